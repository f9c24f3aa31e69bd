' Holds vehicle plate, state and RNTC as unvalidated strings.
Namespace Percistencia
Public Class DadosVeiculo
   Public Property Placa As String
   Public Property Estado As String
   Public Property RNTC As String
End Class
End Namespace
