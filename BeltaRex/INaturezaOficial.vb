' Lists every NaturezaOficial or returns the single entry for one CFOP.
Imports System.Reflection.Emit
Imports BeltaRex.Percistencia

Public Interface INaturezaOficial
    Function ListarTodos() As List(Of NaturezaOficial)

    Function PorCfop(cfop As String) As NaturezaOficial

End Interface
