''' <summary>
''' A form that edits one configuration record holding the error-log folder and the SMTP sending
''' settings. On load it fills the fields from the first entry returned by AdoConfiguracao, or shows
''' defaults when there is none. Save builds a Configuracao from the fields. It inserts when the
''' code label is 0 and otherwise updates. It then reloads the form, so the fields reflect what was
''' stored.
''' </summary>
Public Class FrmConfiguracao
    Dim Lista As New List(Of Configuracao)
    Dim DaoConfig As New AdoConfiguracao

    Public Sub CarregaConfig()

        Lista = DaoConfig.Lista(False)

        If Lista.Count > 0 Then
            LbCodigo.Text = Lista(0).Id
            LocalArquivoErro.Text = Lista(0).LocalTxtLocal
            EmailEnvio.Text = Lista(0).EmailEnvio
            ServidorSMTP.Text = Lista(0).ServidorSMPT
            UsuarioEmail.Text = Lista(0).UsuarioEmail
            SenhaSMTP.Text = Lista(0).senha
            PortaSMTP.Text = Lista(0).PortaSMTP
            SSL.Checked = Lista(0).SSL
        Else
            ' A zero code here is what makes the next save call Incluir instead of Alterar.
            LbCodigo.Text = 0
            LocalArquivoErro.Text = "C:\log"
            PortaSMTP.Text = "587"
        End If

    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Me.Close()
    End Sub

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        Try

            Dim Config As New Configuracao

            ' A non-numeric label falls back to 0, which routes the save to Incluir.
            Config.Id = IIf(IsNumeric(LbCodigo.Text), LbCodigo.Text, 0)
            Config.LocalTxtLocal = LocalArquivoErro.Text
            Config.EmailEnvio = EmailEnvio.Text
            Config.ServidorSMPT = ServidorSMTP.Text
            Config.UsuarioEmail = UsuarioEmail.Text
            Config.senha = SenhaSMTP.Text
            Config.PortaSMTP = PortaSMTP.Text
            Config.SSL = SSL.Checked

            Dim ok As Boolean
            If Config.Id = 0 Then
                ok = DaoConfig.Incluir(Config)
            Else
                ok = DaoConfig.Alterar(Config)
            End If

            If ok Then
                MsgBox("Configuração salva com sucesso.", MsgBoxStyle.Information, "Atenção")
            End If

            ' Reloading after saving refreshes every field, including the code label, from the
            ' stored record.
            CarregaConfig()

        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro ao salvar: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub

    Private Sub FrmConfiguracao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CarregaConfig()
    End Sub
End Class
