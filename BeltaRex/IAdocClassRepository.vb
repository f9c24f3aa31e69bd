' Data-access contract for cClass records, with the same six methods as the CSTNovoRegime contract
' but without its error event.
Imports Dapper
Imports DecisaoControleErros

Public Interface IAdocClassRepository
    Function ObterTodos() As IEnumerable(Of cClass)
    Function ObterPorId(id As Integer) As cClass
    Function ObterPorCST(CST As String) As cClass
    Function Inserir(item As cClass) As Integer
    Function Atualizar(item As cClass) As Boolean
    Function Excluir(id As Integer) As Boolean
End Interface
