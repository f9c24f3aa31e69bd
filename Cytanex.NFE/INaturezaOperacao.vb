''' <summary>
''' Natureza de operação of each edition (Natureza*, Natureza*Dapper).
''' </summary>
Public Interface INaturezaOperacao

    Property NomeProjeto As String

    Sub InciciaAcessoBase()

    Function ListaTodasNatureza() As List(Of NaturezaOperacao)

    ''' <summary>
    ''' Searches by code, name and origin each return a list, possibly empty, rather than one
    ''' record.
    ''' </summary>
    Function PesquisaNatureza_Codigo(ByVal Codigo As Long) As List(Of NaturezaOperacao)

    Function PesquisaNatureza_Nome(ByVal Nome As String) As List(Of NaturezaOperacao)

    Function PesquisaNatureza_Origem(ByVal Origem As String) As List(Of NaturezaOperacao)

    Function SalvaNatureza(ByVal Natureza As NaturezaOperacao) As Boolean

    ''' <summary>
    ''' Deletes by the same Long code used by PesquisaNatureza_Codigo.
    ''' </summary>
    Function Exclui(ByVal Codigo As Long) As Boolean

    ''' <summary>
    ''' Takes the code plus an optional name defaulting to "".
    ''' </summary>
    Function NaoCalcularDifal(ByVal Codigo As Long, Optional ByVal Nome As String = "") As Boolean

End Interface
