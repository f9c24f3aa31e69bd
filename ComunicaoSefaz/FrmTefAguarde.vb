''' <summary>
''' Mostra uma mensagem do TEF e fecha sozinha depois do tempo pedido.
''' </summary>
Public Class FrmTefAguarde
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblMensagem As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents tmrFechar As New Timer

    Public Sub New(ByVal _msg As String, Optional ByVal _tempoMilisegundos As Integer = 2000)
        lblMensagem.Text = _msg
        Controls.Add(lblMensagem)
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(420, 120)
        ' A zero or negative time becomes 1 ms, since a Timer interval below 1 is rejected, and
        ' the form then closes on its first tick.
        tmrFechar.Interval = Math.Max(1, _tempoMilisegundos)
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        ' The countdown starts once the form is shown, not when it is built, so the message stays
        ' on screen for the full time.
        tmrFechar.Start()
    End Sub

    Private Sub tmrFechar_Tick(sender As Object, e As EventArgs) Handles tmrFechar.Tick
        tmrFechar.Stop()
        Close()
    End Sub

End Class
