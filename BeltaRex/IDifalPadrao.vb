' Query and command contract for DifalPadrao records, where lookup by state yields one record
' rather than a list and inserts return an Integer.
Imports System.Collections.Generic

Public Interface IDifalPadrao
    ' Consultas
    Function ListarTodos() As IEnumerable(Of DifalPadrao)
    Function ObterPorId(ByVal id As Integer) As DifalPadrao
    Function ObterPorEstado(ByVal Estado As String) As DifalPadrao

    ' Comandos (Modificação de Dados)
    Function Inserir(ByVal entidade As DifalPadrao) As Integer
    Function Atualizar(ByVal entidade As DifalPadrao) As Boolean
    Function Excluir(ByVal id As Integer) As Boolean

    ''' <summary>
    ''' A schema step with no arguments or result, kept apart from the data commands.
    ''' </summary>
    Sub AdicionarColunasPisCofinsSeNaoExistirem()

End Interface
