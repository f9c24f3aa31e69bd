' Search, save and delete for POperadora, where the search defaults are 0 and False, so omitting
' Codigo is the same as passing 0.
Imports BeltaRex.Percistencia

Public Interface IOperadora
    Function Pesquisar(Optional Codigo As Integer = Nothing, Optional EmBranco As Boolean = Nothing) As List(Of POperadora)
    Function Gravar(Operador As POperadora) As Boolean
    Function Excluir(Codigo As Integer) As Boolean
End Interface
