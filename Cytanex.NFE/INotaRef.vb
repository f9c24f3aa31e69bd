Imports BeltaRex

''' <summary>
''' Referenced notes (NFref) of each edition (NotaRef*, NotaRef*Dapper).
''' </summary>
Public Interface INotaRef

    Sub InciciaAcessoBase()

    Function PesquisaNota(ByVal CodigoNF As Integer) As List(Of NotaReferencia)

    ''' <summary>
    ''' Optional conn and trans let the insert join a caller's open transaction; both default to
    ''' Nothing.
    ''' </summary>
    Function incluir(ByVal Dados As List(Of NotaReferencia), Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean

    ''' <summary>
    ''' Keys by the same Integer note code as PesquisaNota.
    ''' </summary>
    Function Excluir(ByVal CodNota As Integer, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean

End Interface
