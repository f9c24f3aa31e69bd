' CRUD-style contract for ImpostoGeral, with full and active-only listings, lookup by id or by the
' default PIS/COFINS entry, an Integer-returning save, and table creation.
Imports System.Reflection.Emit
Imports BeltaRex.Percistencia

Public Interface IImpostoGeral
    Function ListarTodos() As List(Of ImpostoGeral)
    Function ListarAtivos() As List(Of ImpostoGeral)
    Function ObterPorId(id As Integer) As ImpostoGeral
    Function ObterPadraoPisCofins() As ImpostoGeral
    Function Salvar(entidade As ImpostoGeral) As Integer
    Function Excluir(id As Integer) As Boolean
    Sub CriarTabelaSeNaoExistir()
End Interface
