''' <summary>
''' Shows a waiting window with a row of dots animated in the Pontos label. Each tick moves the
''' label through empty, one, two and three dots and back to empty, then calls DoEvents so the
''' change is painted. LcCarregado makes the activation handler refresh the form only on its first
''' activation.
''' </summary>
Public Class FrmAtualizaOnServer

    Dim LcCarregado As Boolean = False

    Private Sub FrmAtualizaOnServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.Width = 500
            Me.Height = 139

            Timer1.Enabled = True
            Timer1.Interval = 0

        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmAtualizaOnServer_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            If LcCarregado = True Then
            Else

                Me.Refresh()
                LcCarregado = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer1_Tick()
        Try
            ' Any other text in Pontos matches no branch and is left as it is, so the cycle stops.
            If Pontos.Text = "" Then
                Pontos.Text = "."
            ElseIf Pontos.Text = "." Then
                Pontos.Text = ".  ."
            ElseIf Pontos.Text = ".  ." Then
                Pontos.Text = ".  .  ."
            ElseIf Pontos.Text = ".  .  ." Then
                Pontos.Text = ""
            End If

            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
        End Try
    End Sub
End Class
