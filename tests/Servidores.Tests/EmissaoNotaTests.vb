Imports System.IO
Imports BeltaRex
Imports ComunicaoSefaz
Imports Cytanex.NFE
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The issue of an NF-e (edition FENRAVAN) on the local SQL Server replacement, as FRMDadosTransp
''' runs it: "Gravar" saves the note; behind the licence refusal of "Confirmar", the XML generated
''' and signed (Gera_Arquivo_NFe_XML), transmitted (TransmissaoNFe) and its answer recorded on the
''' note (DAONotaFiscal), then the boleto of the instalments and the e-mail of the documents.
''' </summary>
<Collection("Servidores")>
Public Class EmissaoNotaTests

    Private ReadOnly Servidor As ServidorLocal

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    Private Shared Function Item(Codigo As Long, Nome As String, Quantidade As Decimal, Unitario As Decimal) As NotaFiscalDados
        Dim Total = Quantidade * Unitario
        Return New NotaFiscalDados With {
            .CodProduto = Codigo, .NomeProduto = Nome, .ClassificacaoFiscal = "84713012", .CFOP = "5102", .CST = "00",
            .Unidade = "UN", .Quantidade = Quantidade, .ValorUnitario = Unitario, .ValorTotal = Total, .Com = 1,
            .BaseIcms = Total, .Icms = 18D, .ValorIcms = Math.Round(Total * 0.18D, 2), .CstPis = "07", .CstCofins = "07"}
    End Function

    ''' <summary>
    ''' The note FrmNotaFiscalSaida hands to FRMDadosTransp (GeraListNota): a sale of two products to
    ''' the test customer, without a number yet.
    ''' </summary>
    Private Function NovaNota(Itens As List(Of NotaFiscalDados)) As Percistencia.NotaFiscal
        Dim Total = Itens.Sum(Function(I) I.ValorTotal)
        Return New Percistencia.NotaFiscal With {
            .NumeroNota = "", .Modelo = "55", .Natureza = "VENDA NO ESTADO", .Emissao = Date.Now, .Cliente = Servidor.CodigoCliente(),
            .NomeCliente = "CLIENTE DOS SERVIDORES LTDA", .TipoOperacao = "1 - Saida", .FomaEmissao = "1- Normal",
            .FinalidadeEmissao = "1- NF-e normal", .ConsumidorFinal = "0", .DestinoOperacao = "1 - Operação Interna",
            .TipoAtendimento = "1", .Status = "Em Lançamento", .ChaveAcesso = "", .Protocolo = "", .NumeroRecibo = "",
            .NumeroPedido = "", .ExibeNumeroPedido = "", .CodicaoPagamento = "", .LocalEntrega = "", .CepTransp = "", .FoneTransp = "",
            .ValorProduto = Total, .ValorNota = Total, .BaseCalculoIcms = Total, .ValorIcms = Itens.Sum(Function(I) I.ValorIcms)}
    End Function

    Private Shared Function Campo(Janela As Form, Nome As String) As Control
        Return Janela.Controls.Find(Nome, True).Single()
    End Function

    ''' <summary>FRMDadosTransp as FrmNotaFiscalSaida opens it, "Gravar" clicked and "Só gravar" chosen.</summary>
    Private Function Gravada(Nota As Percistencia.NotaFiscal, Itens As List(Of NotaFiscalDados), Parcelas As Integer) As FRMDadosTransp
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim Janela As New FRMDadosTransp With {.Lista_nota = Nota, .Lista_nota_Dados = Itens, .Lista_Ref = New List(Of NotaReferencia)}
        Campo(Janela, "Fornecedor").Text = "NÃO"
        Janela.Valor_Total_Nota = Nota.ValorNota
        Janela.Show()
        ' The instalments as the window spreads them when the term sale is chosen.
        Campo(Janela, "Parcelas").Text = CStr(Parcelas)
        Campo(Janela, "CondPag").Text = "1 - A Prazo"
        GravaNotaTests.Gravar(Janela, False)
        Return Janela
    End Function

    ''' <summary>The base connection, as FRMDadosTransp.Conexao gives it.</summary>
    Private Shared Function Conexao() As IDbConnection
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Cytanex.NFE.Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
        End If
        Return BeltaRex.Variaveis.ClAcesso.ConexaoBase
    End Function

    Private Shared Function Itens() As List(Of NotaFiscalDados)
        Return New List(Of NotaFiscalDados) From {Item(1, "TECLADO", 2D, 50D), Item(2, "MONITOR", 1D, 150D)}
    End Function

    ''' <summary>
    ''' What "Confirmar" runs after the licence check (FRMDadosTransp.CmdConfirmar_Click and
    ''' Transmite): the XML generated and signed in a transaction, its key recorded, the XML sent
    ''' and the answer recorded on the note. Returns the answer.
    ''' </summary>
    Private Function Transmitida(Nota As Percistencia.NotaFiscal, Lista As List(Of NotaFiscalDados), ByRef Protocolo As String) As Percistencia.respostaSefaz
        Dim Conexoes = Cytanex.NFE.Variaveis.GetConexao()
        Dim Gerador As New Gera_Arquivo_NFe_XML(Conexoes.Item1, Conexoes.Item2)
        Gerador.Nome_Projeto = UtilNFe.Gl_NomeProjeto
        Gerador.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado
        Gerador.eFornecedor = Nota.efornecedor
        Dim Gerou = Gerador.GerarNFe(Nota, Lista)
        If Gerou Then Conexoes.Item2.Commit() Else Conexoes.Item2.Rollback()
        Conexoes.Item1.Close()
        Assert.True(Gerou, Servidor.Log)
        Nota.ChaveAcesso = Gerador.Chave_Acesso
        Dim Dao As New DAONotaFiscal(Conexao(), Nothing)
        Dao.GravaChaveAcesso(Nota.Codigo, Nota.ChaveAcesso)
        Dim Xml As String = File.ReadAllText(Path.Combine(Application.StartupPath, Gerador.NomeArquivoXML))

        UtilNFe.LeConfiguracaoSomaNFE()
        Dim Transmissao As New TransmissaoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        Transmissao.AmbienteNFe = If(BeltaRex.Variaveis.ConfigSoma.AmientedeTeste, 2, 1)
        Transmissao.Local_Armazenamento = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
        Dim ProtocoloSefaz As String = ""
        AddHandler Transmissao.onResposta_TransmissaoNFe, Sub(Codigo, ProtocoloNFE, Chave, Motivo, QrCode, Data) ProtocoloSefaz = If(ProtocoloNFE, "")
        Dim Resposta = Transmissao.Transmitir(Nota.NumeroNota, Xml, False)
        If Resposta.Tipo = 1 Then
            Dao.RegistraProtocolo_Status_Recibo(Nota.Codigo, "Autorizado o uso da NF-e", Nota.NumeroNota, ProtocoloSefaz, If(Nota.NumeroRecibo, ""), Nota.ChaveAcesso)
            Dao.GravaTransmitida(Nota.Codigo)
        Else
            Dao.GravaStatus(Nota.Codigo, Resposta.Codigo & " - " & Resposta.Descricao, Nota.ChaveAcesso)
        End If
        Protocolo = ProtocoloSefaz
        Return Resposta
    End Function

    <Fact>
    Public Sub ConfirmarTransmiteERegistraStatusEProtocoloNaNota()
        Dim Lista = Itens()
        Dim Nota = NovaNota(Lista)
        Gravada(Nota, Lista, 2).Dispose()
        Dim Protocolo As String = ""

        Dim Resposta = Transmitida(Nota, Lista, Protocolo)

        Assert.True(Resposta.Codigo = "100", Resposta.Codigo & " " & Resposta.Descricao & " " & Servidor.Log)
        Dim Salva = New DAONotaFiscal(Nothing, Nothing).Pesquisa_Codigo(Nota.Codigo)(0)
        Assert.Equal("Autorizado o uso da NF-e", Salva.Status)
        Assert.Matches("^1\d{14}$", Salva.Protocolo)
        Assert.Equal(Protocolo, Salva.Protocolo)
        Assert.Equal(44, Salva.ChaveAcesso.Length)
        Assert.True(Salva.Transmitida)
    End Sub

    ''' <summary>
    ''' "E-mail" of the authorised note (FRMDadosTransp.CmdEmail_Click, then "Enviar" in FRMEnviarEmail)
    ''' through the SMTP server of the e-mail settings (table configuracoes), here a local SMTP peer.
    ''' A recipient list ending in ";" is sent to the one address it names.
    ''' </summary>
    <Theory>
    <InlineData("compras@cliente.example")>
    <InlineData("compras@cliente.example;")>
    Public Sub EmailDaNotaAutorizadaChegaComOXml(Para As String)
        Dim Lista = Itens()
        Dim Nota = NovaNota(Lista)
        Gravada(Nota, Lista, 10).Dispose()
        Dim Protocolo As String = ""
        Assert.Equal("100", Transmitida(Nota, Lista, Protocolo).Codigo)

        ' The SMTP peer: aiosmtpd (Debian package python3-aiosmtpd) keeping what it receives in a maildir.
        Dim Caixa = Path.Combine(Path.GetTempPath(), "emissao-" & Guid.NewGuid().ToString("N"))
        Dim Escuta As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Escuta.Start()
        Dim Porta = CType(Escuta.LocalEndpoint, Net.IPEndPoint).Port
        Escuta.Stop()
        Dim Peer = Process.Start(New ProcessStartInfo("/usr/bin/python3",
            $"-m aiosmtpd -n -l 127.0.0.1:{Porta} -c aiosmtpd.handlers.Mailbox ""{Caixa}""") With {.UseShellExecute = False})
        Dim PortaOriginal = Configuracao("PortaSMTP", CStr(Porta))
        Try
            EsperaPorta(Porta)
            Using Janela As New FRMEnviarEmail
                Dim Caminhos = UtilNFe.Get_Caminho_NFe_Completo(0, Nota.ChaveAcesso, CStr(Nota.Emissao), Nota.NumeroNota, 0, False, Nota.NomeCliente)
                Campo(Janela, "Arquivo").Text = If(File.Exists(Caminhos.Item1), Caminhos.Item1, Caminhos.Item2)
                Janela.Show()
                Campo(Janela, "Para").Text = Para
                CType(Campo(Janela, "CmdEnviaEmail"), Button).PerformClick()
            End Using

            Dim Recebidos = If(Directory.Exists(Path.Combine(Caixa, "new")), Directory.GetFiles(Path.Combine(Caixa, "new")), New String() {})
            Assert.True(Recebidos.Length = 1, Servidor.Log)
            Dim Mensagem = File.ReadAllText(Recebidos(0))
            Assert.Contains("To: compras@cliente.example", Mensagem)
            Assert.Contains(Nota.ChaveAcesso & "-procNFe.xml", Mensagem)
        Finally
            Configuracao("PortaSMTP", PortaOriginal)
            If Not Peer.HasExited Then Peer.Kill()
            Peer.WaitForExit(5000)
            If Directory.Exists(Caixa) Then Directory.Delete(Caixa, True)
        End Try
    End Sub

    Private Shared Sub EsperaPorta(Porta As Integer)
        For Tentativa = 1 To 50
            Try
                Using Cliente As New Net.Sockets.TcpClient()
                    Cliente.Connect(Net.IPAddress.Loopback, Porta)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(200)
            End Try
        Next
        Throw New TimeoutException("aiosmtpd did not listen on " & Porta)
    End Sub

    ''' <summary>Sets a column of the e-mail settings (table configuracoes); returns its old value.</summary>
    Private Shared Function Configuracao(Coluna As String, Valor As String) As String
        Using Banco = ServidorLocal.Banco()
            Dim Antigo = CStr(New MySqlCommand("SELECT " & Coluna & " FROM configuracoes", Banco).ExecuteScalar())
            Dim Comando As New MySqlCommand("UPDATE configuracoes SET " & Coluna & " = @Valor", Banco)
            Comando.Parameters.AddWithValue("@Valor", Valor)
            Comando.ExecuteNonQuery()
            Return Antigo
        End Using
    End Function

    ''' <summary>
    ''' "Emitir boleto" of the authorised note (FRMDadosTransp.CmdEmiteBoleto_Click): with the Caixa
    ''' boleto chosen in the settings (ConfiguracaoSoma.txt Boleto) and the company's Caixa account
    ''' (table ContaBancaria), BoletosBancario makes the boleto of each instalment through Boleto.Net
    ''' and the Crystal report CryCaixaBoleto, exported as a file.
    ''' </summary>
    <Fact>
    Public Sub BoletoDaParcelaDaNotaAutorizada()
        Dim Lista = Itens()
        Dim Nota = NovaNota(Lista)
        Gravada(Nota, Lista, 10).Dispose()
        Dim Protocolo As String = ""
        Assert.Equal("100", Transmitida(Nota, Lista, Protocolo).Codigo)

        Dim Soma = Path.Combine(Application.StartupPath, "ConfiguracaoSoma.txt")
        Dim SomaOriginal = File.ReadAllText(Soma)
        Dim Pasta = Path.Combine(Path.GetTempPath(), "emissao-boletos-" & Guid.NewGuid().ToString("N"))
        Dim Conta As Long
        Using Banco = ServidorLocal.Banco()
            Dim Comando As New MySqlCommand("INSERT INTO ContaBancaria (NOME, Banco, CodigoBanco, Agencia, DVAgencia, Conta, DigitoConta, Carteira, CodConvenio, EspecieDoc, NossoNumero, NumRemessa, Mora, Dias, PadraoBoleto) " &
                                            "VALUES (@Nome, 'CEF', 104, '1234', 0, '56789', '0', 'RG', 123456, 'DM', 1, 1, 0, 0, 0)", Banco)
            Comando.Parameters.AddWithValue("@Nome", "CAIXA DOS TESTES DE EMISSAO")
            Comando.ExecuteNonQuery()
            Conta = Comando.LastInsertedId
        End Using
        Dim Fecha As New Timer With {.Interval = 300}
        AddHandler Fecha.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(F) TypeOf F Is Visualizar).ToList().ForEach(Sub(F) F.Close())
        Try
            File.WriteAllText(Soma, SomaOriginal.Replace("Boleto=" & vbCrLf, "Boleto=CEF  - A4" & vbCrLf).Replace("Boleto=" & vbLf, "Boleto=CEF  - A4" & vbLf))
            Fecha.Start()
            Directory.CreateDirectory(Pasta)
            Dim Boleto As New BoletosBancario
            Boleto.NomeProjeto = UtilNFe.Gl_NomeProjeto
            Boleto.NotaFiscal = Nota
            Boleto.InciciaAcessoBase()
            Boleto.GerarBoleto(Pasta)

            ' One file per instalment in the folder given; the last one is kept for the e-mail. What the
            ' report was handed: the last instalment, its value, the customer and the digitable line.
            Assert.Equal(10, Directory.GetFiles(Pasta).Length)
            Assert.Equal(Pasta, Path.GetDirectoryName(Boleto.Nome_Completo_Arquivo_Boleto))
            Dim Dados = File.ReadAllText(Boleto.Nome_Completo_Arquivo_Boleto)
            Assert.Contains("NumeroDoc=" & Nota.NumeroNota & "/10;", Dados)
            Assert.Contains("ValorDocumento=R$ 25,00;", Dados)
            Assert.Contains("Pagador=CLIENTE DOS SERVIDORES LTDA;", Dados)
            Assert.Matches("Barra=104\d{2}\.\d{5} \d{5}\.\d{6} \d{5}\.\d{6} \d \d{14};", Dados)
        Finally
            Fecha.Stop()
            File.WriteAllText(Soma, SomaOriginal)
            Using Banco = ServidorLocal.Banco()
                Dim Comando As New MySqlCommand("DELETE FROM ContaBancaria WHERE Codigo = @Codigo", Banco)
                Comando.Parameters.AddWithValue("@Codigo", Conta)
                Comando.ExecuteNonQuery()
            End Using
            If Directory.Exists(Pasta) Then Directory.Delete(Pasta, True)
        End Try
    End Sub

End Class
