Imports System.IO
Imports System.Reflection
Imports GerarBoletoAutomatico
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' GerarBoletoAutomatico (FrmGeraBoleto, SELVINIX, on the SELVINIX.ini its build ships): the window opened as the
''' program starts, the receivables of an NF-e number range listed from the database, and the
''' boletos e-mailed to a local SMTP peer (Debian's Python smtpd, which prints what it receives).
''' </summary>
Public Class BoletoAutomaticoTests
    Private Const Conexao As String = "server=127.0.0.1;user id=nfe;password=nfe;database=nfe;Port=3306"

    Private Shared Sub Prepara()
        IniciaGuarda()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' As a new process: AcessoDados's and BeltaRex's names are set once per process, and the FENRAVAN tests of
        ' this host may have set them and left their connection.
        For Each Tipo In {GetType(AcessoDados.Utilitarios), GetType(BeltaRex.UtilNFe)}
            For Each Campo In {"varNomeProjeto", "varSistemaImplementado"}
                Tipo.GetField(Campo, BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, Nothing)
            Next
        Next
        BeltaRex.Variaveis.ClAcesso = Nothing
        ' As the program's start does.
        BeltaRex.UtilNFe.Gl_NomeProjeto = "SELVINIX"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "SELVINIX"
        AcessoDados.Utilitarios.NomeProjeto = "SELVINIX"
        ' The settings GerarBoletoAutomatico's build ships beside its exe (its own engine, MYSQL).
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SELVINIX.ini"), Path.Combine(Application.StartupPath, "SELVINIX.ini"), True)
    End Sub

    Private Shared Sub Executa(Sql As String, ParamArray Valores() As Object)
        Using Cn As New MySqlConnection(Conexao)
            Cn.Open()
            Using Cmd As New MySqlCommand(Sql, Cn)
                For I = 0 To Valores.Length - 1
                    Cmd.Parameters.AddWithValue("@p" & I, Valores(I))
                Next
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact(Skip:="SELVINIX reads payment types (TipoMonetarioSelvinix, alid008) and customers through Access/OleDb, which Mono has not (001 ContasReceberSelvinix.CriaLista)")>
    Public Sub FiltrarListaAsReceitasDasNotas()
        Prepara()
        Dim Nota = CInt(Now.Ticks Mod 100000) + 500000
        Executa("delete from alid015 where nf in (@p0, @p1)", Nota, Nota + 1)
        Executa("insert into alid015 (nf, cliente, data, DTVENC, valor, VALPAGO, TPMONET) values (@p0, '1', '2025-03-01', '2025-04-01', 100, '0', '03')", Nota & "/1")
        Executa("insert into alid015 (nf, cliente, data, DTVENC, valor, VALPAGO, TPMONET) values (@p0, '1', '2025-03-01', '2025-05-01', 200, '0', '03')", Nota & "/2")
        Executa("insert into alid015 (nf, cliente, data, DTVENC, valor, VALPAGO, TPMONET) values (@p0, '1', '2025-03-01', '2025-04-01', 300, '0', '03')", (Nota + 2) & "/1")
        Using Janela As New FrmGeraBoleto
            Controle(Of TextBox)(Janela, "NFe1").Text = CStr(Nota)
            Controle(Of TextBox)(Janela, "Nfe2").Text = CStr(Nota + 1)
            GetType(FrmGeraBoleto).GetMethod("cmdFiltrar_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Janela, {Nothing, EventArgs.Empty})
            Dim Contas = DirectCast(Controle(Of DataGridView)(Janela, "Grid").DataSource, List(Of Cytanex.NFE.ContasReceber))
            Assert.Equal({100.0F, 200.0F}, Contas.Select(Function(C) C.Valor).ToArray())
        End Using
        Executa("delete from alid015 where nf like @p0", Nota & "%")
    End Sub

    ''' <summary>
    ''' GerarBoletoAutomatico started as its My.MyApplication does (OnCreateMainForm, then the main form shown), with its
    ''' SELVINIX.ini: the Load builds the SELVINIX note classes on that engine and the window is up.
    ''' </summary>
    <Fact>
    Public Sub JanelaAbreComAsConfiguracoesDoPrograma()
        Prepara()
        Dim Aplicacao = Activator.CreateInstance(GetType(FrmGeraBoleto).Assembly.GetType("GerarBoletoAutomatico.My.MyApplication"), True)
        Aplicacao.GetType().GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Aplicacao, Nothing)
        Using Janela = DirectCast(Aplicacao.GetType().GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Aplicacao), FrmGeraBoleto)
            Janela.Show()
            Assert.True(Janela.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' A note with no receivables, processed with e-mail on after a row that made a slip: it yields "OK" with no slip,
    ''' and the earlier row's slip is not sent to this row's client (nothing is sent, so the result is empty).
    ''' </summary>
    <Fact>
    Public Sub NotaSemReceitasNaoEnviaOBoletoDaLinhaAnterior()
        Prepara()
        Using Janela As New FrmGeraBoleto
            Controle(Of CheckBox)(Janela, "Chk_Envia_Email").Checked = True
            ' The slip the previous row's note made.
            GetType(FrmGeraBoleto).GetField("LcNomeBoleto", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Janela, Path.Combine(Path.GetTempPath(), "4321-1-01042025.pdf"))
            Assert.Equal("OK", Janela.GeraBoleto(CStr(CInt(Now.Ticks Mod 100000) + 700000)))
            Assert.Equal("", Janela.Enviar_Email(1))
        End Using
    End Sub

    <Fact>
    Public Sub BoletosEnviadosPorEmailComOsPdfsDoDocumento()
        Prepara()
        ' The program's settings rows are kept aside and put back as they were.
        Executa("create table configuracoes_guardadas as select * from configuracoes")
        Executa("delete from configuracoes")
        Executa("insert into configuracoes (EmailEnvio, UsuarioEmail, senha, ServidorSMPT, PortaSMTP, `SSL`) values (@p0, @p0, 'x', '127.0.0.1', '587', 0)", "boletos@empresa.example")
        Try
            Dim Pasta = Path.Combine(Path.GetTempPath(), "boletos_" & Now.Ticks)
            Directory.CreateDirectory(Pasta)
            For Each Nome In {"4321-1-01042025.pdf", "4321-2-01052025.pdf", "9999-1-01042025.pdf"}
                File.WriteAllText(Path.Combine(Pasta, Nome), Nome)
            Next
            Dim Peer = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m smtpd -n -c DebuggingServer 127.0.0.1:587") With {
                                     .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim Saida = Peer.StandardOutput.ReadToEndAsync()
            Dim Ouvindo = False
            While Not Ouvindo
                Try
                    Using Teste As New Net.Sockets.TcpClient("127.0.0.1", 587)
                    End Using
                    Ouvindo = True
                Catch
                    Threading.Thread.Sleep(100)
                End Try
            End While
            Using Janela As New FrmGeraBoleto
                Controle(Of TextBox)(Janela, "Assunto").Text = "Boleto"
                Controle(Of TextBox)(Janela, "Corpo").Text = "Segue o boleto."
                Assert.True(Janela.EnviaEmailBoleto("cliente@teste.example", "financeiro@cliente.example", Path.Combine(Pasta, "4321-1-01042025.pdf")), String.Join(" | ", Avisos))
            End Using
            Threading.Thread.Sleep(500)
            Peer.Kill()
            Dim Recebido = Saida.Result
            Assert.Contains("To: cliente@teste.example, financeiro@cliente.example, financeiro@empresa.example", Recebido)
            ' Every PDF of the folder whose name holds the document's number goes along.
            Assert.Contains("filename=4321-1-01042025.pdf", Recebido)
            Assert.Contains("filename=4321-2-01052025.pdf", Recebido)
            Assert.DoesNotContain("9999", Recebido)
            Directory.Delete(Pasta, True)
        Finally
            Executa("delete from configuracoes; insert into configuracoes select * from configuracoes_guardadas; drop table configuracoes_guardadas")
        End Try
    End Sub
End Class
