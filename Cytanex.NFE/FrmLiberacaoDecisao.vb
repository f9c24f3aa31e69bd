''' <summary>
''' Sizes a small dialog when it loads and closes it when CmdFechar is clicked, ignoring any error
''' in either step.
''' </summary>
Public Class FrmLiberacaoDecisao

    Private Sub FrmLiberacaoDecisao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Width = 484
            Me.Height = 179

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmdFechar_Click() Handles CmdFechar.Click
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
