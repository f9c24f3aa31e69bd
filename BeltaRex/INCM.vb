' Looks up one NCM record by its code, passed as a String.
Imports System.Reflection.Emit
Imports BeltaRex.Percistencia

Public Interface INCM

    Function PesquisaNCM(ByVal NCM As String) As BeltaRex.Percistencia.NCM


End Interface
