''' <summary>
''' Payment types of each edition (TipoMonetario*).
''' </summary>
Public Interface ITipoMonetario

    Property NomeProjeto As String

    Sub InciciaAcessoBase()

    Function PesquisaTipo_Todos() As List(Of TipoMonetario)

End Interface
