''' <summary>
''' Card operators of QUALATOR (table Operadora). Each call runs OperadoraQualatorDapper on the
''' connection of the program's settings.
''' </summary>
Partial Public Class OperadoraQualator

    Private Function Repositorio() As OperadoraQualatorDapper
        Return New OperadoraQualatorDapper(Variaveis.IniciaBase(Nothing).AbreConexao(), Nothing)
    End Function

    Public Function Pesquisar(Optional Codigo As Integer = 0, Optional EmBranco As Boolean = False) As List(Of POperadora) Implements IOperadora.Pesquisar
        Return Repositorio().Pesquisar(Codigo, EmBranco)
    End Function

    Public Function Gravar(Operador As POperadora) As Boolean Implements IOperadora.Gravar
        Return Repositorio().Gravar(Operador)
    End Function

    Public Function Excluir(Codigo As Integer) As Boolean Implements IOperadora.Excluir
        Return Repositorio().Excluir(Codigo)
    End Function
End Class
