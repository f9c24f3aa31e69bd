''' <summary>
''' Form with a Load handler that runs no code of its own.
''' </summary>
Public Class FrmExibeDanfe

    Private Sub FrmExibeDanfe_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
