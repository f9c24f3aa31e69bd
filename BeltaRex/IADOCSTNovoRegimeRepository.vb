''' <summary>
''' Data-access contract for CSTNovoRegime records: list all, fetch by id or CST, insert returning
''' an Integer, update, delete, and an error-description event.
''' </summary>
Public Interface IADOCSTNovoRegimeRepository
    Event ErroOcorrido(Descricao As String)
    Function ObterTodos() As IEnumerable(Of CSTNovoRegime)
    Function ObterPorId(id As Integer) As CSTNovoRegime
    Function ObterPorCST(CST As String) As CSTNovoRegime
    Function Inserir(item As CSTNovoRegime) As Integer
    Function Atualizar(item As CSTNovoRegime) As Boolean
    Function Excluir(id As Integer) As Boolean
End Interface
