Imports BeltaRex
Imports Cytanex.NFE
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' FRMDadosTransp "Gravar" with the choice of FrmSelecionaGravaNota "Gravar e Finalizar a Nota": the
''' note saved, marked transmitted and posted as an authorised note (with stock posting on in the
''' settings, Configuracaogeral.Baixa_Estoque_Aplicacao), then read back through the program's
''' shared connection.
''' </summary>
<Collection("Servidores")>
Public Class GravaNotaTests

    Private ReadOnly Servidor As ServidorLocal

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
    End Sub

    ''' <summary>
    ''' Clicks "Gravar" of the window and answers FrmSelecionaGravaNota (save only, or finish) with
    ''' its button, as the user does.
    ''' </summary>
    Friend Shared Sub Gravar(Janela As Form, Finalizar As Boolean)
        Dim Resposta As New Timer With {.Interval = 100}
        AddHandler Resposta.Tick,
            Sub()
                For Each Escolha In Application.OpenForms.OfType(Of FrmSelecionaGravaNota)().ToList()
                    Resposta.Stop()
                    CType(Escolha.Controls.Find(If(Finalizar, "Finalizar", "SoGravar"), True)(0), RadioButton).Checked = True
                    CType(Escolha.Controls.Find("CmdGravar", True)(0), Button).PerformClick()
                Next
            End Sub
        Resposta.Start()
        Try
            CType(Janela.Controls.Find("CmdSoGravar", True)(0), Button).PerformClick()
        Finally
            Resposta.Dispose()
        End Try
    End Sub

    ''' <summary>FRMDadosTransp as FrmNotaFiscalSaida opens it, a cash sale ("0 - A Vista"), saved with "Gravar".</summary>
    Private Shared Sub GravarAVista(Nota As Percistencia.NotaFiscal, Itens As List(Of NotaFiscalDados), Finalizar As Boolean)
        UtilNFe.LeConfiguracaoSomaNFE()
        Using Janela As New FRMDadosTransp With {.Lista_nota = Nota, .Lista_nota_Dados = Itens, .Lista_Ref = New List(Of NotaReferencia)}
            Janela.Controls.Find("Fornecedor", True)(0).Text = "NÃO"
            Janela.Valor_Total_Nota = Nota.ValorNota
            Janela.Show()
            Janela.Controls.Find("CondPag", True)(0).Text = "0 - A Vista"
            Gravar(Janela, Finalizar)
        End Using
    End Sub

    <Fact>
    Public Sub GravarEFinalizarMarcaTransmitidaEBaixaOEstoque()
        Dim Produto = CLng(ServidorLocal.Executa("INSERT INTO tblMercadoria (Descricao, Quantidade, QuantFiscal, Unidade, PrecoVenda) VALUES (@Valor, 10, 10, 'UN', 50); SELECT LAST_INSERT_ID()", "TECLADO DE GRAVAR E FINALIZAR"))
        Dim Baixa = ServidorLocal.Executa("SELECT CAST(Baixa_Estoque_Aplicacao AS UNSIGNED) FROM Configuracaogeral")
        ServidorLocal.Executa("UPDATE Configuracaogeral SET Baixa_Estoque_Aplicacao = 1")
        Try
            Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {
                .CodProduto = Produto, .NomeProduto = "TECLADO DE GRAVAR E FINALIZAR", .ClassificacaoFiscal = "84713012", .CFOP = "5102",
                .CST = "00", .Unidade = "UN", .Quantidade = 3D, .ValorUnitario = 50D, .ValorTotal = 150D, .Com = 1,
                .BaseIcms = 150D, .Icms = 18D, .ValorIcms = 27D, .CstPis = "07", .CstCofins = "07"}}
            Dim Nota As New Percistencia.NotaFiscal With {
                .NumeroNota = "", .Modelo = "55", .Natureza = "VENDA NO ESTADO", .Emissao = Date.Now, .Cliente = Servidor.CodigoCliente(),
                .NomeCliente = "CLIENTE DOS SERVIDORES LTDA", .TipoOperacao = "1 - Saida", .FomaEmissao = "1- Normal",
                .FinalidadeEmissao = "1- NF-e normal", .ConsumidorFinal = "0", .DestinoOperacao = "1 - Operação Interna",
                .TipoAtendimento = "1", .Status = "Em Lançamento", .ChaveAcesso = "", .Protocolo = "", .NumeroRecibo = "",
                .NumeroPedido = "", .ExibeNumeroPedido = "", .CodicaoPagamento = "", .LocalEntrega = "", .CepTransp = "", .FoneTransp = "",
                .ValorProduto = 150D, .ValorNota = 150D, .BaseCalculoIcms = 150D, .ValorIcms = 27D}
            GravarAVista(Nota, Itens, True)

            ' Read back as the invoice windows do, through the program's shared connection.
            Dim Salvas = New DAONotaFiscal(Nothing, Nothing).Pesquisa_Numero_Serie_Model(Nota.NumeroNota, BeltaRex.Variaveis.ConfigSoma.SerieNfe, "55")
            Assert.True(Salvas IsNot Nothing AndAlso Salvas.Count = 1, Servidor.Log)
            Assert.Equal(Nota.Codigo, Salvas(0).Codigo)
            Assert.True(Salvas(0).Transmitida, Servidor.Log)
            Dim Salvos = New DAONotaFiscal(Nothing, Nothing).Busca_Dados_Nota(Nota.Codigo)
            Assert.Equal({"TECLADO DE GRAVAR E FINALIZAR"}, Salvos.Select(Function(I) I.NomeProduto).ToArray())
            ' The sale posted: stock down by the quantity sold, with its line in the stock card.
            Assert.Equal(7D, CDec(ServidorLocal.Executa("SELECT Quantidade FROM tblMercadoria WHERE CodMercadoria = @Valor", Produto)))
            Assert.Equal(1L, CLng(ServidorLocal.Executa("SELECT COUNT(*) FROM tblFichaEstoque WHERE CodMercadoria = @Valor AND Tipo LIKE 'Venda - NF-eletronica %'", Produto)))
        Finally
            ServidorLocal.Executa("UPDATE Configuracaogeral SET Baixa_Estoque_Aplicacao = @Valor", Baixa)
            ServidorLocal.Executa("DELETE FROM tblFichaEstoque WHERE CodMercadoria = @Valor", Produto)
            ServidorLocal.Executa("DELETE FROM tblMercadoria WHERE CodMercadoria = @Valor", Produto)
        End Try
    End Sub

    ''' <summary>
    ''' "Só gravar" of a note with a delivery place, a payment condition and a print seller name of its
    ''' own; loaded back as the invoice window loads a note to edit it (Pesquisa_Codigo), each keeps its
    ''' value, so saving it again writes back what the user gave.
    ''' </summary>
    <Fact>
    Public Sub GravarMantemLocalEntregaENomeVendedorImprimir()
        Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {
            .CodProduto = 1, .NomeProduto = "MOUSE DE GRAVAR", .ClassificacaoFiscal = "84716053", .CFOP = "5102",
            .CST = "00", .Unidade = "UN", .Quantidade = 1D, .ValorUnitario = 40D, .ValorTotal = 40D, .Com = 1,
            .BaseIcms = 40D, .Icms = 18D, .ValorIcms = 7.2D, .CstPis = "07", .CstCofins = "07"}}
        Dim Nota As New Percistencia.NotaFiscal With {
            .NumeroNota = "", .Modelo = "55", .Natureza = "VENDA NO ESTADO", .Emissao = Date.Now, .Cliente = Servidor.CodigoCliente(),
            .NomeCliente = "CLIENTE DOS SERVIDORES LTDA", .TipoOperacao = "1 - Saida", .FomaEmissao = "1- Normal",
            .FinalidadeEmissao = "1- NF-e normal", .ConsumidorFinal = "0", .DestinoOperacao = "1 - Operação Interna",
            .TipoAtendimento = "1", .Status = "Em Lançamento", .ChaveAcesso = "", .Protocolo = "", .NumeroRecibo = "",
            .NumeroPedido = "", .ExibeNumeroPedido = "", .CodicaoPagamento = "30/60 DIAS", .LocalEntrega = "RUA DOS TUPIS, 100 - DEPOSITO",
            .NomeVendedor = "JOSE", .NomeVendedorImprimir = "JOSE DA SILVA", .CepTransp = "", .FoneTransp = "",
            .ValorProduto = 40D, .ValorNota = 40D, .BaseCalculoIcms = 40D, .ValorIcms = 7.2D}
        GravarAVista(Nota, Itens, False)

        Dim Salvas = New DAONotaFiscal(Nothing, Nothing).Pesquisa_Codigo(Nota.Codigo)
        Assert.True(Salvas IsNot Nothing AndAlso Salvas.Count = 1, Servidor.Log)
        Assert.Equal({"RUA DOS TUPIS, 100 - DEPOSITO", "JOSE DA SILVA"}, {Salvas(0).LocalEntrega, Salvas(0).NomeVendedorImprimir})
    End Sub
End Class
