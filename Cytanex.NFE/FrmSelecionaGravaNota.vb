''' <summary>
''' Clicking CmdGravar raises Gravar_NFe with the checked state of SoGravar and then closes the
''' form, so subscribers finish handling the event before it closes.
''' </summary>
Public Class FrmSelecionaGravaNota

    Public Event Gravar_NFe(ByVal SoGravar As Boolean)

    Private Sub CmdGravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGravar.Click
        RaiseEvent Gravar_NFe(SoGravar.Checked)
        Me.Close()
    End Sub


End Class
