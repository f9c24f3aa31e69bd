''' <summary>
''' Shows the conditions of the DIFAL on the current note (FrmNotaFiscalSaida.GeraMostraDifal fills
''' the answers and colours in red the ones that stop the calculation).
''' </summary>
Public Class FrmMostraConfDifal

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Me.Close()
    End Sub

End Class
