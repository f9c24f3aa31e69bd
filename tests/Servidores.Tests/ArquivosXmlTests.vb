Imports System.IO
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports Cytanex.NFE
Imports Xunit

''' <summary>
''' The XMLs the program keeps of its notes (table ArquivoXml), written out again from NFe's Fiscal
''' menu: Exportar XML Saída (FrmExportaXMLsaida, the issued notes of a period) and Recuperar XML
''' (FrmRecuperaXML, the stored XMLs of a period by kind). FENRAVAN keeps them through SQL Server
''' code (ArquivoFenravan, DAONotaFiscal), so they run on the fixture's ini and the local SQL Server
''' stand-in.
''' </summary>
<Collection("Servidores")>
Public Class ArquivosXmlTests
    Private ReadOnly Servidor As ServidorLocal

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    Private Shared Function Controle(Of T As Control)(Janela As Form, Nome As String) As T
        Return CType(Janela.Controls.Find(Nome, True).First(), T)
    End Function

    ''' <summary>
    ''' A sale saved as FRMDadosTransp.Gravar does, under a number of its own, and the XML that its
    ''' authorisation keeps (as TransmissaoNFe does, through AdoArquivoXML).
    ''' </summary>
    Private Function NotaComXml() As NotaFiscal
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim Dao As New DAONotaFiscal(BeltaRex.Variaveis.IniciaBase(Nothing).ConexaoBase, Nothing)
        Threading.Thread.Sleep(20)
        Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {
            .CodProduto = 1, .NomeProduto = "TECLADO", .ClassificacaoFiscal = "84713012", .CFOP = "5102", .CST = "00",
            .Unidade = "UN", .Quantidade = 2D, .ValorUnitario = 50D, .ValorTotal = 100D, .BaseIcms = 100D, .Icms = 18D,
            .ValorIcms = 18D, .CstPis = "07", .CstCofins = "07"}}
        Dim Nota As New NotaFiscal With {
            .NumeroNota = "6" & Date.Now.ToString("HHmmssff"), .Modelo = "55", .Serie = "1", .Natureza = "VENDA", .Emissao = Date.Today, .Cliente = Servidor.CodigoCliente(),
            .NomeCliente = "CLIENTE DOS SERVIDORES LTDA", .TipoOperacao = "1 - Saida", .FomaEmissao = "1- Normal", .FinalidadeEmissao = "1",
            .ConsumidorFinal = "0", .Status = "Autorizado o uso da NF-e", .ValorProduto = 100D, .ValorNota = 100D, .CodicaoPagamento = "0 - A Vista", .dias = "0",
            .InformacoesComplementares = "", .FormaPagamanto = "", .NumeroPedido = "", .NumeroRecibo = "", .Oc = "", .EnderecoEntrega = "",
            .Transportadora = "", .TipoTrans = "", .PlacaTrans = "", .UFTrans = "", .EndTrans = "", .MunicipioTrans = "", .InscricaoTransp = ""}
        Assert.True(Dao.Grava_Nota(Nota, Itens), Dao.Erro & Servidor.Log)
        Dim Ado As New BeltaRex.ADO.AdoArquivoXML(ServidorLocal.NomeProjeto, ServidorLocal.Sistema)
        Assert.True(Ado.Incluir(New ArquivoXML With {
            .Arquivo = "<NFe><nNF>" & Nota.NumeroNota & "</nNF></NFe>", .Data = Format(Date.Today, "dd/MM/yyyy"), .NumeroNF = Nota.NumeroNota,
            .Operacao = TipoServico.TransmitirNFe, .ChaveAcesso = "", .TipoNota = "55"}), Servidor.Log)
        Ado.Commit()
        Return Nota
    End Function

    ''' <summary>Fiscal > Exportar XML Saída: the period's issued notes are listed and their XMLs written to the folder.</summary>
    <Fact>
    Public Sub ExportaXmlSaidaListaANotaDoPeriodoEGravaNaPasta()
        Dim Nota = NotaComXml()
        Dim Pasta = Path.Combine(Path.GetTempPath(), "exporta-" & Guid.NewGuid().ToString("N"))
        ' As in NFe.exe after its licence check, whose read of the emitter ends the shared connection (emitenteFenravan).
        BeltaRex.Variaveis.ClAcesso = Nothing
        Try
            Using Janela As New FrmExportaXMLsaida With {.Nome_do_Projeto = ServidorLocal.NomeProjeto, .Sistema_Implementado = ServidorLocal.Sistema}
                Janela.Show()
                Controle(Of TextBox)(Janela, "NFe").Text = Nota.NumeroNota
                Controle(Of Button)(Janela, "CmdFiltrar").PerformClick()
                Dim Grade = Controle(Of DataGridView)(Janela, "Itens")
                Assert.True(Grade.Rows.Count = 1, "notas listadas: " & Grade.Rows.Count & Servidor.Log)
                Controle(Of TextBox)(Janela, "Pasta").Text = Pasta
                Controle(Of Button)(Janela, "CmdExportar").PerformClick()
            End Using
            ' "Separa os Arquivos por Mês" (ticked): a folder per month of issue.
            Dim Arquivo = Path.Combine(Pasta, Format(Date.Today, "yyyyMM"), Nota.NumeroNota & " - CLIENTE DOS SERVIDORES LTDA.XML")
            Assert.True(File.Exists(Arquivo), String.Join(" ", Directory.GetFileSystemEntries(Path.GetTempPath(), "exporta-*")) & Servidor.Log)
            Assert.Contains("<nNF>" & Nota.NumeroNota & "</nNF>", File.ReadAllText(Arquivo))
        Finally
            If Directory.Exists(Pasta) Then Directory.Delete(Pasta, True)
        End Try
    End Sub

    ''' <summary>Fiscal > Recuperar XML: the XML kept for a note issued in the period is written to the folder chosen.</summary>
    <Fact>
    Public Sub RecuperaXMLGravaAsNotasDoPeriodo()
        Dim Nota = NotaComXml()
        Dim Pasta = Path.Combine(Path.GetTempPath(), "recupera-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Pasta)
        Try
            Using Janela As New ComunicaoSefaz.FrmRecuperaXML With {.GLNomeProgeto = ServidorLocal.NomeProjeto, .SistemaImplementado = ServidorLocal.Sistema}
                Janela.Show()
                Controle(Of DateTimePicker)(Janela, "Inicio").Value = Date.Today
                Controle(Of DateTimePicker)(Janela, "Final").Value = Date.Today
                Controle(Of TextBox)(Janela, "LocalArquivo").Text = Pasta
                For Each Opcao In {"NotasCanceladas", "Inutilizados", "ContigenciaNaoTransmitida", "NFeEntrada"}
                    Controle(Of CheckBox)(Janela, Opcao).Checked = False
                Next
                Controle(Of CheckBox)(Janela, "NotasEmitidas").Checked = True
                Controle(Of Button)(Janela, "Button1").PerformClick()
            End Using
            Dim Arquivo = Path.Combine(Pasta, Nota.NumeroNota & ".Xml")
            Assert.True(File.Exists(Arquivo), Directory.GetFiles(Pasta).Length & " arquivos" & Servidor.Log)
            Assert.Contains("<nNF>" & Nota.NumeroNota & "</nNF>", File.ReadAllText(Arquivo))
        Finally
            Directory.Delete(Pasta, True)
        End Try
    End Sub
End Class
