' Carries export location fields as plain strings, with no checks.
Namespace Percistencia
Public Class DadosExportacao
   Public Property UFSaidaPais As String
   Public Property LocExporta As String


   Public Property LocDespacho As String


End Class
End Namespace
