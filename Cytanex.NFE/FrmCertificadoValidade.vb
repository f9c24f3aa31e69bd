' Form code that lets the user dismiss the window by pressing Escape.
Imports System.Security.Cryptography.X509Certificates

Public Class FrmCertificadoValidade
    Private Sub FrmCertificadoValidade_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub
    Private Sub FrmCertificadoValidade_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Only Escape is acted on here; any other key is left for other handlers.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub


    Private Sub LbResto_Click(sender As Object, e As EventArgs) Handles LbResto.Click

    End Sub
End Class
