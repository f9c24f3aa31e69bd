''' <summary>
''' Viewer window whose Crystal control shows the generated reports in a modal dialog.
''' </summary>
Public Class ExibeRel

End Class
