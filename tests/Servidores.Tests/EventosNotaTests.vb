Imports System.IO
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports ComunicaoSefaz
Imports Cytanex.NFE
Imports Xunit

''' <summary>
''' The event jobs of an authorised NF-e, FENRAVAN edition on the local SQL Server stand-in, each
''' through its window as the user drives it: FrmCancelaNFe (Filtrar, Cancelar), FrmInutilizacao,
''' FRMPesquisaNotaSaida with FrmCartaCorrecaoEletronica, FrmConsultaNFE and FrmHistoricoNota.
''' The note is saved and authorised the way FRMDadosTransp does behind the licence refusal:
''' DAONotaFiscal.Grava_Nota, Gera_Arquivo_NFe_XML.GerarNFe, TransmissaoNFe.Transmitir and the
''' protocol recorded on the note.
''' </summary>
<Collection("Servidores")>
Public Class EventosNotaTests

    ''' <summary>
    ''' Collection fixture shared by every test in the "Servidores" collection; its Log is appended
    ''' to assertion messages so a failure shows what the servers recorded, and CodigoCliente gives
    ''' the customer each note is issued to.
    ''' </summary>
    Private ReadOnly Servidor As ServidorLocal

    ''' <summary>
    ''' The FENRAVAN note classes are SQL Server code: the fixture's ini names the SQL Server stand-in
    ''' (stubs/SqlServerLocal) on 1433; each test starts from a fresh shared connection.
    ''' </summary>
    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        ' xUnit builds a new instance for every Fact, so Prepara runs before each test, ahead of
        ' any use of Conexao or the windows.
        Servidor.Prepara()
    End Sub

    ''' <summary>
    ''' Searches nested containers too (the True argument); First throws when no control has that
    ''' name and CType throws when it has another type, so a renamed or retyped control fails the
    ''' test here.
    ''' </summary>
    Private Shared Function Controle(Of T As Control)(Janela As Form, Nome As String) As T
        Return CType(Janela.Controls.Find(Nome, True).First(), T)
    End Function

    ''' <summary>
    ''' Opens the program-wide ClAcesso through IniciaBase only when it or its connection is
    ''' missing, otherwise reuses it; every DAONotaFiscal built in these tests gets this one
    ''' connection and Nothing as its second argument.
    ''' </summary>
    Private Shared Function Conexao() As IDbConnection
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Cytanex.NFE.Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
        End If
        Return BeltaRex.Variaveis.ClAcesso.ConexaoBase
    End Function

    Private Shared Function Item(Codigo As Long, Nome As String, Quantidade As Decimal, Unitario As Decimal) As NotaFiscalDados
        ' ICMS base is the whole line total at 18%, rounded to cents: TECLADO 2 × 50 = 100 gives
        ' 18.00, MONITOR 1 × 150 = 150 gives 27.00.
        Dim Total = Quantidade * Unitario
        Return New NotaFiscalDados With {
            .CodProduto = Codigo, .NomeProduto = Nome, .ClassificacaoFiscal = "84713012", .CFOP = "5102", .CST = "00",
            .Unidade = "UN", .Quantidade = Quantidade, .ValorUnitario = Unitario, .ValorTotal = Total,
            .BaseIcms = Total, .Icms = 18D, .ValorIcms = Math.Round(Total * 0.18D, 2), .CstPis = "07", .CstCofins = "07"}
    End Function

    ''' <summary>
    ''' A sale saved as FRMDadosTransp.Gravar does, under a number of its own (from the clock: the
    ''' database is shared with other runs).
    ''' </summary>
    Private Function NotaSalva(Optional Itens As List(Of NotaFiscalDados) = Nothing) As NotaFiscal
        If Itens Is Nothing Then Itens = New List(Of NotaFiscalDados) From {Item(1, "TECLADO", 2D, 50D), Item(2, "MONITOR", 1D, 150D)}
        ' With the default two items the note and product value is 100 + 150 = 250.
        Dim Total = Itens.Sum(Function(I) I.ValorTotal)
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim Dao As New DAONotaFiscal(Conexao, Nothing)
        ' The number carries hundredths of a second ("ff"), so the 20 ms pause keeps two notes
        ' saved back to back in one run from sharing a number: at 14:03:27.45 the number is
        ' "514032745".
        Threading.Thread.Sleep(20)
        Dim Nota As New NotaFiscal With {
            .NumeroNota = "5" & Date.Now.ToString("HHmmssff"), .Modelo = "55", .Serie = "1", .Natureza = "VENDA", .Emissao = Date.Today, .Cliente = Servidor.CodigoCliente(),
            .NomeCliente = "CLIENTE DOS SERVIDORES LTDA", .TipoOperacao = "1 - Saida", .FomaEmissao = "1- Normal", .FinalidadeEmissao = "1",
            .ConsumidorFinal = "0", .Status = "Em Lançamento", .ValorProduto = Total, .ValorNota = Total, .CodicaoPagamento = "0 - A Vista", .dias = "0",
            .InformacoesComplementares = "", .FormaPagamanto = "", .NumeroPedido = "", .NumeroRecibo = "", .Oc = "", .EnderecoEntrega = "",
            .Transportadora = "", .TipoTrans = "", .PlacaTrans = "", .UFTrans = "", .EndTrans = "", .MunicipioTrans = "", .InscricaoTransp = ""}
        ' Callers go on to use Nota.Codigo from this same object, so a failed save must stop the
        ' test here, with the DAO's error text in the message.
        Assert.True(Dao.Grava_Nota(Nota, Itens), Dao.Erro & Servidor.Log)
        Return Nota
    End Function

    ''' <summary>The sale then generated, transmitted and recorded as FRMDadosTransp.Confirmar does it.</summary>
    Private Function NotaAutorizada() As NotaFiscal
        ' The same list goes to NotaSalva and GerarNFe, so the generated XML describes exactly the
        ' saved lines.
        Dim Itens As New List(Of NotaFiscalDados) From {Item(1, "TECLADO", 2D, 50D), Item(2, "MONITOR", 1D, 150D)}
        Dim Nota = NotaSalva(Itens)
        Dim Dao As DAONotaFiscal
        ' GetConexao gives a connection and a transaction; the generator works inside that
        ' transaction, which is committed on success and rolled back otherwise, and the connection
        ' is closed before the assertion so a failure does not leave it open.
        Dim Conexoes = Cytanex.NFE.Variaveis.GetConexao()
        Dim Gerador As New Gera_Arquivo_NFe_XML(Conexoes.Item1, Conexoes.Item2)
        Gerador.Nome_Projeto = UtilNFe.Gl_NomeProjeto
        Gerador.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado
        Dim Gerou = Gerador.GerarNFe(Nota, Itens)
        If Gerou Then Conexoes.Item2.Commit() Else Conexoes.Item2.Rollback()
        Conexoes.Item1.Close()
        Assert.True(Gerou, Servidor.Log)
        ' The access key exists only after GerarNFe; it is stored on the note before transmission
        ' because the cancellation, letter and history steps all look the note up by it.
        Nota.ChaveAcesso = Gerador.Chave_Acesso
        Dao = New DAONotaFiscal(Conexao, Nothing)
        Dao.GravaChaveAcesso(Nota.Codigo, Nota.ChaveAcesso)
        ' The generated XML lies in the application folder under the generator's file name; it is
        ' read as text for transmission and then deleted.
        Dim Arquivo = Path.Combine(Application.StartupPath, Gerador.NomeArquivoXML)
        Dim Transmissao As New TransmissaoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        ' Environment 2 when the settings mark the test environment, 1 otherwise.
        Transmissao.AmbienteNFe = If(BeltaRex.Variaveis.ConfigSoma.AmientedeTeste, 2, 1)
        Transmissao.Local_Armazenamento = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento
        ' The protocol arrives through this event while Transmitir runs, so the handler has to be
        ' attached first; it is what fills Nota.Protocolo.
        AddHandler Transmissao.onProtocolo_TransmissaoNFe, Sub(P) Nota.Protocolo = P
        Dim Resposta = Transmissao.Transmitir(Nota.NumeroNota, File.ReadAllText(Arquivo), False)
        File.Delete(Arquivo)
        ' Only Tipo 1 counts as success; the code and description of any other response go into
        ' the failure message.
        Assert.True(Resposta.Tipo = 1, Resposta.Codigo & " " & Resposta.Descricao & Servidor.Log)
        ' This exact text is what HistoricoPeloNumeroLevaAConsultaPelaChave later expects to find
        ' unchanged on the stored note.
        Nota.Status = "Autorizado o uso da NF-e"
        Dao = New DAONotaFiscal(Conexao, Nothing)
        Dao.RegistraProtocolo_Status_Recibo(Nota.Codigo, Nota.Status, Nota.NumeroNota, Nota.Protocolo, "", Nota.ChaveAcesso)
        Dao.GravaTransmitida(Nota.Codigo)
        ' A new history row takes code 0 (GravaHistorico updates the row of any other code).
        Dao.GravaHistorico(0, Nota.NumeroNota, Nota.ChaveAcesso, "Transmissão da NF-e Resposta Sefaz:" & Resposta.Codigo & " - " & Resposta.Descricao, True, CStr(Nota.Cliente))
        ' The returned object holds Codigo, ChaveAcesso, Protocolo and Status, which the tests
        ' compare with what is read back from the database.
        Return Nota
    End Function

    ''' <summary>
    ''' Single throws when no row or more than one row has the code, so a missing note fails at the
    ''' lookup.
    ''' </summary>
    Private Function NotaGravada(Codigo As Long) As NotaFiscal
        Return New DAONotaFiscal(Conexao, Nothing).Pesquisa_Codigo(Codigo).Single()
    End Function

    <Fact>
    Public Sub CancelamentoPelaJanelaMarcaANotaEGravaOHistorico()
        Dim Nota = NotaAutorizada()
        ' Avisos accumulates across tests, so only the notices added after this count are
        ' inspected.
        Dim Vistos = ServidorLocal.Avisos.Count
        Using Janela As New FrmCancelaNFe
            Janela.Show()
            Controle(Of TextBox)(Janela, "Chave").Text = Nota.ChaveAcesso
            Controle(Of Button)(Janela, "CmdFiltrar").PerformClick()
            Dim Grade = Controle(Of DataGridView)(Janela, "Item")
            Assert.True(Grade.Rows.Count = 1, "notas filtradas: " & Grade.Rows.Count & Servidor.Log)
            Assert.Equal(Nota.Protocolo, Controle(Of TextBox)(Janela, "TxtProtocolo").Text)
            ' Making a cell of the only row current is how the window learns which note to cancel.
            Grade.CurrentCell = Grade.Rows(0).Cells("NF")
            Controle(Of TextBox)(Janela, "Justificativa").Text = "Cancelamento por erro de digitacao do pedido"
            Controle(Of Button)(Janela, "CmdCancelar").PerformClick()
        End Using

        Assert.Contains(ServidorLocal.Avisos.Skip(Vistos), Function(A) A.Contains("135 - "))
        Dim Gravada = NotaGravada(Nota.Codigo)
        Assert.Equal("CANCELADA", Gravada.Status)
        ' The cancellation protocol must be "1" followed by 14 digits, 15 characters in all.
        Assert.Matches("^1\d{14}$", Gravada.ProtocoloCancelamento)
        Dim Historico = New DAONotaFiscal(Conexao, Nothing).PesquisaHistorico(Nota.NumeroNota, "", "", "", "")
        ' The approved cancellation is recorded as confirmed (Libera).
        Assert.Contains(Historico, Function(H) H.Retorno.StartsWith("Gerando Cancelamento da NFe Resposta Sefaz:135") AndAlso H.Libera)
        ' Then ImprimeCancelamento (direct transmission) hands the note's authorised XML to UniDANFE
        ' (C:\Unimake\unidanfe.exe, put there by scripts/test.sh), which writes the DANFE beside it.
        Dim Xml = UtilNFe.Get_Caminho_NFe_Completo(0, Nota.ChaveAcesso, CStr(Nota.Emissao), Nota.NumeroNota).CaminhoAutorizado
        ' The DANFE is expected in the authorised XML's folder, named after the access key with
        ' "-danfe.txt".
        Dim Danfe = Path.Combine(Path.GetDirectoryName(Xml), Nota.ChaveAcesso & "-danfe.txt")
        ' The DANFE is written by a separate program after the window returns, so the file is
        ' polled every 200 ms for up to 20 seconds.
        Dim Limite = Date.Now.AddSeconds(20)
        While Not File.Exists(Danfe) AndAlso Date.Now < Limite
            Threading.Thread.Sleep(200)
        End While
        Assert.True(File.Exists(Danfe), Danfe & Servidor.Log)
    End Sub

    ''' <summary>
    ''' "Visualizar DANFE" of an authorised note (FrmNotaFiscalSaida.CmdDanfe, direct transmission) prints
    ''' when UtilNFe.Recupera_XML_Base_NF_E_Salva gives the note's XML: here from the file the
    ''' authorisation filed, as on every reprint after the first.
    ''' </summary>
    <Fact>
    Public Sub ReimpressaoDoDanfeLeOXmlGuardado()
        Dim Nota = NotaAutorizada()
        Dim Xml = UtilNFe.Recupera_XML_Base_NF_E_Salva(Nota.ChaveAcesso, CStr(Nota.Emissao), Nota.NumeroNota, 0, Nota.NomeCliente)
        ' The note's infNFe Id is "NFe" followed by the key, so finding it shows the stored XML
        ' belongs to this note.
        Assert.Contains("NFe" & Nota.ChaveAcesso, Xml.InnerXml)
    End Sub

    <Fact>
    Public Sub InutilizacaoPelaJanelaGravaAFaixaEMarcaANota()
        ' The note is only saved, never authorised, so its number can still be voided.
        Dim Nota = NotaSalva()
        Dim Vistos = ServidorLocal.Avisos.Count
        Using Janela As New FrmInutilizacao
            Janela.Show()
            ' Same first and last number: a range of exactly one note.
            Controle(Of TextBox)(Janela, "Inicial").Text = Nota.NumeroNota
            Controle(Of TextBox)(Janela, "Final").Text = Nota.NumeroNota
            Controle(Of TextBox)(Janela, "Justificativa").Text = "Numeracao pulada por falha no sistema"
            Controle(Of Button)(Janela, "CmdConfirma").PerformClick()
        End Using

        Assert.True(ServidorLocal.Avisos.Skip(Vistos).Any(Function(A) A.Contains("Inutilização efetuada com sucesso!")), Servidor.Log)
        ' Ranges voided today, narrowed to the one starting at this number; Single fails on none
        ' or a duplicate.
        Dim Faixa = New DAONumerosInutilizados().Pesquisa_Inutilizacao(Date.Today.ToString("dd/MM/yyyy"), Date.Today.ToString("dd/MM/yyyy")).
            Single(Function(F) F.Inicio = Nota.NumeroNota)
        Assert.Matches("^1\d{14}$", Faixa.Protocolo)
        Assert.Equal("INUTILIZADA", NotaGravada(Nota.Codigo).Status)
    End Sub

    <Fact>
    Public Sub CartaDeCorrecaoDaNotaPesquisadaGuardaASequencia()
        Dim Nota = NotaAutorizada()
        Dim Escolhida As String = ""
        Using Pesquisa As New FRMPesquisaNotaSaida
            ' The window reports the chosen note's code, not its number, as a string; the Duplicar
            ' flag is ignored.
            AddHandler Pesquisa.Nota_Fiscal_Selecionada, Sub(Codigo, Duplicar) Escolhida = Codigo
            Pesquisa.Show()
            Controle(Of TextBox)(Pesquisa, "TxtNumeroNota").Text = Nota.NumeroNota
            Controle(Of Button)(Pesquisa, "CmdFiltrar").PerformClick()
            Dim Grade = Controle(Of DataGridView)(Pesquisa, "Itens")
            Assert.True(Grade.Rows.Count = 1, "notas achadas: " & Grade.Rows.Count & Servidor.Log)
            Grade.CurrentCell = Grade.Rows(0).Cells("NumeroNota")
            ' Finaliza raises Nota_Fiscal_Selecionada for the current row.
            Pesquisa.Finaliza()
        End Using
        Assert.Equal(CStr(Nota.Codigo), Escolhida)

        ' FrmNotaFiscalSaida (CmdCartaCorrecao) opens the letter with the chosen note's data.
        Dim Escolha = NotaGravada(CLng(Escolhida))
        ' The letter's schema is looked for in the schema folder (ControlaArquivoXML checks that
        ' it is there); the fixture's small set has none.
        File.WriteAllText(Path.Combine(New DAONotaFiscal(Conexao, Nothing).Recupera_Local_Schema(), "envCCe_v1.00.xsd"),
            "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""http://www.portalfiscal.inf.br/nfe"" " &
            "elementFormDefault=""qualified""><xs:element name=""envEvento"" type=""xs:anyType""/></xs:schema>")
        Dim Vistos = ServidorLocal.Avisos.Count
        Using Carta As New FrmCartaCorrecaoEletronica
            ' A note with no events yet has NumeroEvento 0, so the letter goes out as sequence 1,
            ' which is what is asserted after sending.
            Controle(Of TextBox)(Carta, "Sequencia").Text = CStr(Escolha.NumeroEvento + 1)
            Controle(Of TextBox)(Carta, "Chave").Text = Escolha.ChaveAcesso
            Controle(Of TextBox)(Carta, "Protocolo").Text = Escolha.Protocolo
            Controle(Of Label)(Carta, "NumeroNota").Text = Escolhida
            Controle(Of Label)(Carta, "Nfe").Text = Escolha.NumeroNota
            Controle(Of Label)(Carta, "CodCliente").Text = CStr(Escolha.Cliente)
            Controle(Of TextBox)(Carta, "DataNota").Text = Escolha.Emissao.ToString("dd/MM/yyyy")
            Controle(Of Label)(Carta, "Emissao").Text = Escolha.Emissao.ToString("dd/MM/yyyy")
            ' The fields are filled before Show, as the invoice window fills them, so the form
            ' opens already holding the chosen note.
            Carta.Show()
            Controle(Of RichTextBox)(Carta, "Ocorrencia").Text = "Quantidade do segundo item corrigida para 1 unidade"
            Controle(Of Button)(Carta, "CmdEnviar").PerformClick()
        End Using

        Assert.True(ServidorLocal.Avisos.Skip(Vistos).Any(Function(A) A.Contains("e lançamentos Confirmados.")), Servidor.Log)
        Dim Dao As New DAONotaFiscal(Conexao, Nothing)
        Dim Gravada = Dao.BuscaCarta(Escolhida).Single()
        ' After one letter, the stored sequence is "1", the note's event count is 1 and
        ' BuscaSequencia offers "2" as the next.
        Assert.Equal("1", Gravada.Sequencia)
        Assert.Equal(Nota.ChaveAcesso, Gravada.Chave)
        Assert.Equal(1, NotaGravada(Nota.Codigo).NumeroEvento)
        Assert.Equal("2", Dao.BuscaSequencia(Escolhida))
        ' The letter's XML filed under the note's number and its sequence.
        Assert.Single(New AdoGravaArquivo().Lista(Nota.NumeroNota, 2, 1, "", ""))
    End Sub

    <Fact>
    Public Sub HistoricoPeloNumeroLevaAConsultaPelaChave()
        Dim Nota = NotaAutorizada()
        Using Historico As New FrmHistoricoNota
            Historico.Show()
            Controle(Of TextBox)(Historico, "Nfe").Text = Nota.NumeroNota
            Controle(Of Button)(Historico, "CmdFiltrar").PerformClick()
            Dim Grade = Controle(Of DataGridView)(Historico, "DataGrid")
            Assert.True(Grade.Rows.Count = 1, "historicos: " & Grade.Rows.Count & Servidor.Log)
            ' The only history row is the one GravaHistorico wrote in NotaAutorizada, ending in
            ' the transmission's response code 100.
            Assert.StartsWith("Transmissão da NF-e Resposta Sefaz:100", CStr(Grade.Rows(0).Cells("GrRetorno").Value))
            Grade.CurrentCell = Grade.Rows(0).Cells("GrNf")
            Controle(Of Button)(Historico, "CmdConsultar").PerformClick()

            ' The query window is opened by the history window but not owned by its Using block,
            ' so it is found among the open forms and disposed explicitly.
            Dim Consulta = Application.OpenForms.OfType(Of FrmConsultaNFE)().Single()
            Assert.Equal(Nota.ChaveAcesso, Controle(Of TextBox)(Consulta, "Chave").Text)
            Controle(Of Button)(Consulta, "CmdConsultar").PerformClick()
            ' On failure the query's MSG box explains why the code was not 100.
            Assert.True(Controle(Of TextBox)(Consulta, "CodigoResposta").Text = "100", Controle(Of TextBox)(Consulta, "MSG").Text & Servidor.Log)
            Assert.Equal(Nota.Protocolo, Controle(Of TextBox)(Consulta, "Protocolo").Text)
            Consulta.Dispose()
        End Using
        ' Running the status query must leave the stored status and protocol as the authorisation
        ' recorded them.
        Dim Gravada = NotaGravada(Nota.Codigo)
        Assert.Equal("Autorizado o uso da NF-e", Gravada.Status)
        Assert.Equal(Nota.Protocolo, Gravada.Protocolo)
    End Sub

End Class
