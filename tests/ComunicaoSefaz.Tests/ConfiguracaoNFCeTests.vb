Imports BeltaRex
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The NFC-e/TEF settings, saved as Configuração's NFC-e tab (FrmConfiguracao.CertificadoNFCe) saves them:
''' BeltaRex.ADO.AdoTEFConfig.Gravar into TblTEFConfig, against the local MariaDB (BancoLocal). A save that
''' can't be written is refused and leaves the stored settings as they were.
''' </summary>
Public Class ConfiguracaoNFCeTests

    <Fact>
    Public Sub GravacaoRecusadaMantemAConfiguracaoSalva()
        BancoLocal.Prepara()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Using Conexao As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Conexao.Open()
            Dim Salva As Long
            Using Comando As New MySqlCommand("INSERT INTO TblTEFConfig (ModeloNFC, VersaoXML, JustificativaCancelamento) VALUES ('65', '4.00', 'Cancelada a pedido do cliente')", Conexao)
                Comando.ExecuteNonQuery()
                Salva = Comando.LastInsertedId
            End Using
            Try
                ' No cancellation justification given.
                Dim Config As New Percistencia.TEFConfig With {
                    .ModeloNFC = "65", .VersaoXML = "4.00", .JustificativaContigencia = "Sem comunicacao com a SEFAZ"}

                Assert.False(New BeltaRex.ADO.AdoTEFConfig(BancoLocal.NomeProjeto, "FENRAVAN").Gravar(Config))
                Using Comando As New MySqlCommand("SELECT COUNT(*) FROM TblTEFConfig WHERE Codigo = @Codigo", Conexao)
                    Comando.Parameters.AddWithValue("@Codigo", Salva)
                    Assert.Equal(1L, Convert.ToInt64(Comando.ExecuteScalar()))
                End Using
            Finally
                Using Comando As New MySqlCommand("DELETE FROM TblTEFConfig WHERE Codigo = @Codigo", Conexao)
                    Comando.Parameters.AddWithValue("@Codigo", Salva)
                    Comando.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

End Class
