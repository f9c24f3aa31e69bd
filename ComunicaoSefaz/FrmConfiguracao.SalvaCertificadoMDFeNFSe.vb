' Lets the configuration form save the digital certificate and the MDF-e and NFS-e settings,
' search for an installed certificate, delete printer rows from the grid, and check the TEF
' terminal. Each save follows the same path: build a data object, pass it to a BeltaRex.ADO
' persistence class, and report the Boolean result in a message box. The certificate save builds
' its persistence object from the form's SistemaImplementado. The MDF-e and NFS-e saves take the
' project and system names from the shared UtilNFe globals instead.
Imports BeltaRex.Percistencia
Imports BeltaRex

Partial Public Class FrmConfiguracao
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the certificate and confirms only on success. A False result or an exception shows
    ''' an error message.
    ''' </summary>
    Private Sub Salva_Certificado(ByVal Lista As Certificado)
        Try
            Dim PercistenciaCert As New BeltaRex.ADO.AdoCertificado(SistemaImplementado, SistemaImplementado, "")
            If (PercistenciaCert.Salvar(Lista)) Then
                MsgBox("Salvo com sucesso!", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("Ocorreu um erro salvando os dados")
                Return
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub


    Private Sub CertificandoFind_Paint_1(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles CertificandoFind.Paint
    End Sub

    ''' <summary>
    ''' Errors from the certificate search are shown to the user instead of escaping the click
    ''' handler.
    ''' </summary>
    Private Sub CertificandoFind_Click(sender As Object, e As EventArgs) Handles CertificandoFind.Click
        Try
            Pesquisar_Certificado_Instalado_Arquivo()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub

    Private Sub Label15_MouseMove(sender As Object, e As MouseEventArgs) Handles Label15.MouseMove
        Label15.Cursor = Cursors.Hand
    End Sub

    Private Sub CertificandoFind_MouseMove(sender As Object, e As MouseEventArgs) Handles CertificandoFind.MouseMove
        CertificandoFind.Cursor = Cursors.Hand
    End Sub

    Private Sub Grid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellContentClick

    End Sub

    ''' <summary>
    ''' Any failure here is swallowed without a message. For example, pressing Delete with no
    ''' current row makes Grid.CurrentRow Nothing, and the error is ignored.
    ''' </summary>
    Private Sub Grid_KeyDown(sender As Object, e As KeyEventArgs) Handles Grid.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                ' Delete removes only the selected printer row, by binding a fresh copy of the
                ' list without it.
                ListaI = New List(Of ConfImpressora)(ListaI)
                ListaI.RemoveAt(Grid.CurrentRow.Index)
                ' Turning off AutoGenerateColumns keeps the grid on its designed columns when the
                ' list is rebound.
                Grid.AutoGenerateColumns = False
                Grid.DataSource = ListaI
                Grid.Refresh()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on every change of Checked, including changes made in code, so the
    ''' notice can appear both when the option is turned on and when it is turned off.
    ''' </summary>
    Private Sub TransmitirEmContigencia_CheckedChanged(sender As Object, e As EventArgs) Handles TransmitirEmContigencia.CheckedChanged
        Try
            MsgBox("Apos salvar está alteração. Saia do aplicativo e acesse novamente.", MsgBoxStyle.Information, "Atenção")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GroupBox8_Enter(sender As Object, e As EventArgs) Handles GroupBox8.Enter

    End Sub

    Private Sub OptUtilizaTef_CheckedChanged(sender As Object, e As EventArgs) Handles OptUtilizaTef.CheckedChanged

    End Sub


    ''' <summary>
    ''' Returns True only when Verifica_Sitef_Configurado reports False and Configura_Terminal then
    ''' succeeds. When the terminal already reports as configured, Configura_Terminal is not called
    ''' and the result stays False. Any exception also leaves the result False.
    ''' </summary>
    Private Function Verifica_Tef_Configurado(ByVal _Terminal As String, ByVal forms As Form) As Boolean
        Verifica_Tef_Configurado = False
        Try
            Dim TransmissaoSitef As New Transmissao_Sifef(GlNomeProjeto, SistemaImplementado, _Terminal, "", forms)
            If (TransmissaoSitef.Verifica_Sitef_Configurado() = False) Then
                Verifica_Tef_Configurado = TransmissaoSitef.Configura_Terminal()
            End If
        Catch ex As Exception
        End Try
        Return Verifica_Tef_Configurado
    End Function


    Private Sub CmdSalvarMDFe_Click(sender As Object, e As EventArgs) Handles CmdSalvarMDFe.Click
        Try
            ' A fresh Configuracao is filled with only the MDF-e fields, so every other member
            ' keeps its default value when passed to SalvaConfiguracao_MDFe.
            Dim dados As New Configuracao
            dados.Homologacao_MDFe = OptModoHomologacao_MDFe.Checked
            dados.LocalArquivoSchema_MFDe = LocalShemaMDFe.Text
            dados.LocalArquivoXML_MDFe = LocalArquivoXMLMDFe.Text
            dados.RNTRC = RNTRC.Text
            dados.CIOT = CIOT.Text
            Dim PercistenciaConf As New BeltaRex.ADO.AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            If PercistenciaConf.SalvaConfiguracao_MDFe(dados) Then
                MsgBox("Salvo com sucesso!", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("Ocorreu um erro salvando os dados")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try

    End Sub

    Private Sub CmdSalvarNFSe_Click(sender As Object, e As EventArgs) Handles CmdSalvarNFSe.Click
        Try
            ' Only the three NFS-e fields are set; the rest of the new Configuracao stays at its
            ' defaults.
            Dim dados As New Configuracao
            dados.Homologacao_NFSe = OptModoHomologacao_NFSe.Checked
            dados.LocalArquivoSchema_NFSe = LocalShemaNFSe.Text
            dados.LocalArquivoXML_NFSe = LocalArquivoXMLNFSe.Text
            Dim PercistenciaConf As New BeltaRex.ADO.AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            ' A False result or an exception shows an error message.
            If PercistenciaConf.SalvaConfiguracao_NFSe(dados) Then
                MsgBox("Salvo com sucesso!", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("Ocorreu um erro salvando os dados")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try

    End Sub

End Class
