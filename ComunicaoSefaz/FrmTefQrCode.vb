''' <summary>
''' Mostra o QR Code que o SiTef mandou ler (gStrQrCode) sob gTitulo.
''' </summary>
Public Class FrmTefQrCode
    Inherits System.Windows.Forms.Form

    Public gTitulo As String = ""
    ''' <summary>
    ''' The text to encode. It must be set before the form is shown, since the image is built only
    ''' in OnLoad.
    ''' </summary>
    Public gStrQrCode As String = ""

    Public ReadOnly lblQrCode As New Label With {.Dock = DockStyle.Fill, .ImageAlign = ContentAlignment.MiddleCenter}
    Private ReadOnly lblTitulo As New Label With {.Dock = DockStyle.Top, .Height = 40, .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Private WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Left}

    Public Sub New()
        Dim rodape As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        rodape.Controls.Add(btnOk)
        rodape.Controls.Add(btnCancelar)
        Controls.Add(lblQrCode)
        Controls.Add(lblTitulo)
        Controls.Add(rodape)
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(360, 420)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        lblTitulo.Text = gTitulo
        MyBase.OnLoad(e)
        ' The code is sized to the label's width and height at load, filling the space between the
        ' title and the footer. It is not rebuilt if the form is resized later.
        lblQrCode.Image = Functions.Gerar_QRCode(lblQrCode.Width, lblQrCode.Height, gStrQrCode)
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' Closing the window also returns Cancel, so the caller sees it the same as this button.
        DialogResult = DialogResult.Cancel
    End Sub

End Class
