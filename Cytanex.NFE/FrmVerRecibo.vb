''' <summary>
''' Declares a form class that has no members or event handlers of its own.
''' </summary>
Public Class FrmVerRecibo

End Class
