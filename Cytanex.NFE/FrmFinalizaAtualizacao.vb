''' <summary>
''' Clicking CmdFechar only raises FinalizarAPP, leaving any shutdown to its handlers.
''' </summary>
Public Class FrmFinalizaAtualizacao
    Public Event FinalizarAPP()

    Private Sub CmdFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFechar.Click
        RaiseEvent FinalizarAPP()
    End Sub
End Class
