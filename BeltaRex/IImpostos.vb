''' <summary>
''' Tax contract that pairs a table check and a creation call with save, single fetch and per-state
''' listing.
''' </summary>
Public Interface IImpostos

    Function VerificaSeTemTabelaCadastrada() As Boolean

    Function SalvarImposto(Imposto As Imposto) As Boolean

    Function ObtemImposto() As Imposto

    Function CriarTabelaImpostos() As Boolean

    Function ListaImposto(ByVal Estado As String) As List(Of Imposto)

End Interface
