Imports System.IO
Imports BeltaRex
Imports ComunicaoSefaz
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The NFC-e/TEF settings, saved as Configuração's NFC-e tab (FrmConfiguracao.CertificadoNFCe) saves them:
''' BeltaRex.ADO.AdoTEFConfig.Gravar into TblTEFConfig, against the local MariaDB (BancoLocal). A save that
''' can't be written is refused and leaves the stored settings as they were. A TEF terminal's settings
''' (FrmConfiguracao_Terminal) that can't be saved leave CliSiTef's files beside the program as they were;
''' saved, they rewrite both files.
''' </summary>
<Collection("Janelas")>
Public Class ConfiguracaoNFCeTests

    <Fact>
    Public Sub GravacaoRecusadaMantemAConfiguracaoSalva()
        BancoLocal.Prepara()
        ' The thread culture is pinned to pt-BR so the result does not depend on the host's
        ' regional settings.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' The checks run on a connection of their own, built from the program's connection string,
        ' apart from the object under test.
        Using Conexao As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Conexao.Open()
            Dim Salva As Long
            ' This is the stored configuration the refused save must not disturb; its Codigo is
            ' kept for both the count and the cleanup.
            Using Comando As New MySqlCommand("INSERT INTO TblTEFConfig (ModeloNFC, VersaoXML, JustificativaCancelamento) VALUES ('65', '4.00', 'Cancelada a pedido do cliente')", Conexao)
                Comando.ExecuteNonQuery()
                Salva = Comando.LastInsertedId
            End Using
            Try
                ' No cancellation justification given.
                Dim Config As New Percistencia.TEFConfig With {
                    .ModeloNFC = "65", .VersaoXML = "4.00", .JustificativaContigencia = "Sem comunicacao com a SEFAZ"}

                ' A config with no JustificativaCancelamento must make Gravar return False, and
                ' the count below shows the stored row was neither removed nor replaced.
                Assert.False(New BeltaRex.ADO.AdoTEFConfig(BancoLocal.NomeProjeto, "FENRAVAN").Gravar(Config))
                Using Comando As New MySqlCommand("SELECT COUNT(*) FROM TblTEFConfig WHERE Codigo = @Codigo", Conexao)
                    Comando.Parameters.AddWithValue("@Codigo", Salva)
                    Assert.Equal(1L, Convert.ToInt64(Comando.ExecuteScalar()))
                End Using
            Finally
                ' Cleanup deletes only the row this case inserted, matched by Codigo.
                Using Comando As New MySqlCommand("DELETE FROM TblTEFConfig WHERE Codigo = @Codigo", Conexao)
                    Comando.Parameters.AddWithValue("@Codigo", Salva)
                    Comando.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TerminalNaoSalvoMantemOsArquivosDoCliSiTef()
        BancoLocal.Prepara()
        ' Both ini files are placed in the test host's base directory, the folder where the window
        ' reads and writes them.
        Dim Arquivos = {"CONFITLS.INI", "CliSiTef.ini"}.Select(Function(N) AppDomain.CurrentDomain.BaseDirectory & N).ToArray()
        For Each Arquivo In Arquivos
            ' Each file gets the same known text, so an untouched file can be compared with it
            ' exactly.
            File.WriteAllText(Arquivo, "[SiTef]" & vbCrLf & "TempoEsperaConexao=10" & vbCrLf)
        Next
        ' The window's messages (the error, then "Salvo com sucesso!") are answered.
        Dim Guarda As New Timer With {.Interval = 200}
        ' On every tick the handler sets DialogResult OK on each open form whose type name
        ' contains MessageBox, so the window's messages close without a user and PerformClick can
        ' return.
        AddHandler Guarda.Tick, Sub()
                                    For Each Caixa In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name.Contains("MessageBox")).ToList()
                                        Caixa.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        Guarda.Start()
        Try
            Using Janela As New FrmConfiguracao_Terminal
                Janela.Show()
                ' This terminal's name is also the key the cleanup uses to delete its row from
                ' tblTefClisitef.
                DirectCast(Janela.Controls.Find("Terminal", True)(0), ComboBox).SelectedItem = "PV000019"
                Dim Salva = DirectCast(Janela.Controls.Find("CmdSalvaConfig", True)(0), Button)
                ' A timeout typed as a word is refused.
                Janela.Controls.Find("TimeOutConexao", True)(0).Text = "dez"
                ' The first save uses a timeout written as a word, so both files must still hold
                ' exactly the text written above.
                Salva.PerformClick()
                For Each Arquivo In Arquivos
                    Assert.Equal("[SiTef]" & vbCrLf & "TempoEsperaConexao=10" & vbCrLf, File.ReadAllText(Arquivo))
                Next
                ' With a numeric timeout of 20 the same button must save, and both files must then
                ' contain the new value.
                Janela.Controls.Find("TimeOutConexao", True)(0).Text = "20"
                Salva.PerformClick()
                For Each Arquivo In Arquivos
                    Assert.Contains("TempoEsperaConexao=20", File.ReadAllText(Arquivo))
                Next
            End Using
        Finally
            ' The timer, both files and the terminal's row are removed even when an assertion
            ' throws, so later cases in the Janelas collection start clean.
            Guarda.Dispose()
            For Each Arquivo In Arquivos
                File.Delete(Arquivo)
            Next
            Using Conexao As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
                Conexao.Open()
                Using Comando As New MySqlCommand("DELETE FROM tblTefClisitef WHERE terminal = 'PV000019'", Conexao)
                    Comando.ExecuteNonQuery()
                End Using
            End Using
        End Try
    End Sub

End Class
