' Holds last and max NSU as text, plus last access date and hour.
Namespace Percistencia
Public Class NSU
    Public Property ID As Integer
    Public Property UltimoNSU As String
    Public Property MaxNSU As String
    Public Property DataUltimoAcesso As Date
    Public Property HoraUltimoAcesso As String

End Class
End Namespace
