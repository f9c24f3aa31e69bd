''' <summary>
''' Preview window; its Crystal member receives a report source before display.
''' </summary>
Public Class Visualizar

End Class
