Imports System.IO
Imports BeltaRex
Imports ComunicaoSefaz
Imports Cytanex.NFE
Imports Xunit

''' <summary>
''' The issue of an NF-e (edition FENRAVAN) on the local SQL Server replacement, as FRMDadosTransp
''' runs it: "Gravar" saves the note; behind the licence refusal of "Confirmar", the XML generated
''' and signed (Gera_Arquivo_NFe_XML), transmitted (TransmissaoNFe) and its answer recorded on the
''' note (DAONotaFiscal), then the DANFE, the boleto and the e-mail of the documents.
''' The project's ini names the SQL Server (127.0.0.1:1433) while these tests run.
''' </summary>
<Collection("Servidores")>
Public Class EmissaoNotaTests
    Implements IDisposable

    Private ReadOnly Servidor As ServidorLocal
    Private ReadOnly Ini As String = Path.Combine(Application.StartupPath, ServidorLocal.NomeProjeto & ".ini")
    Private ReadOnly IniOriginal As String

    Public Sub New(Servidor As ServidorLocal)
        Me.Servidor = Servidor
        Servidor.Prepara()
        IniOriginal = File.ReadAllText(Ini)
        File.WriteAllText(Ini, IniOriginal.Replace("TipoBanco=MYSQL", "TipoBanco=SQLSERVER").Replace("Porta=3306", "Porta=1433"))
        BeltaRex.Variaveis.ClAcesso = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(Ini, IniOriginal)
        BeltaRex.Variaveis.ClAcesso = Nothing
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
            .NomeCliente = "CLIENTE DOS SERVIDORES LTDA", .TipoOperacao = "1 - Saida", .FomaEmissao = "1-Normal",
            .FinalidadeEmissao = "1- NF-e normal", .ConsumidorFinal = "0", .DestinoOperacao = "1 - Operação Interna",
            .TipoAtendimento = "1", .Status = "Em Lançamento", .ChaveAcesso = "", .Protocolo = "", .NumeroRecibo = "",
            .NumeroPedido = "", .ExibeNumeroPedido = "", .CodicaoPagamento = "", .LocalEntrega = "", .CepTransp = "", .FoneTransp = "",
            .ValorProduto = Total, .ValorNota = Total, .BaseCalculoIcms = Total, .ValorIcms = Itens.Sum(Function(I) I.ValorIcms)}
    End Function

    Private Shared Function Campo(Janela As Form, Nome As String) As Control
        Return Janela.Controls.Find(Nome, True).Single()
    End Function

    ''' <summary>FRMDadosTransp as FrmNotaFiscalSaida opens it, "Gravar" clicked.</summary>
    Private Function Gravada(Nota As Percistencia.NotaFiscal, Itens As List(Of NotaFiscalDados)) As FRMDadosTransp
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim Janela As New FRMDadosTransp With {.Lista_nota = Nota, .Lista_nota_Dados = Itens, .Lista_Ref = New List(Of NotaReferencia)}
        Campo(Janela, "Fornecedor").Text = "NÃO"
        Janela.Valor_Total_Nota = Nota.ValorNota
        Janela.Show()
        Campo(Janela, "CondPag").Text = "1 - A Prazo"
        Campo(Janela, "Parcelas").Text = "1"
        Campo(Janela, "Dias1").Text = "30"
        Campo(Janela, "Vencimento1").Text = Format(Date.Today.AddDays(30), "dd/MM/yy")
        Campo(Janela, "Valor1").Text = FormatNumber(Nota.ValorNota, 2)
        CType(Campo(Janela, "CmdSoGravar"), Button).PerformClick()
        Return Janela
    End Function

    <Fact>
    Public Sub GravarDaNotaTomaONumeroDaSerieEGravaOsItens()
        Dim Itens As New List(Of NotaFiscalDados) From {Item(1, "TECLADO", 2D, 50D), Item(2, "MONITOR", 1D, 150D)}
        Dim Anterior = CLng(New DAONotaFiscal(Nothing, Nothing).Busca_Numero_Atual_Nfe(False))
        Dim Nota = NovaNota(Itens)

        Using Janela = Gravada(Nota, Itens)
            Assert.True(Nota.Codigo > 0, Servidor.Log)
        End Using

        Assert.Equal(CStr(Anterior + 1), Nota.NumeroNota)
        Dim Dao As New DAONotaFiscal(Nothing, Nothing)
        Dim Salva = Dao.Pesquisa_Codigo(Nota.Codigo)
        Assert.True(Salva IsNot Nothing AndAlso Salva.Count = 1, If(Salva Is Nothing, "nada", CStr(Salva.Count)) & Servidor.Log)
        Assert.Equal(Nota.NumeroNota, Salva(0).NumeroNota)
        Assert.Equal(Anterior + 1, CLng(Dao.Busca_Numero_Atual_Nfe(False)))
        Dim Salvos = Dao.Busca_Dados_Nota(Nota.Codigo)
        Assert.True(Salvos IsNot Nothing, Servidor.Log)
        Assert.Equal({"TECLADO", "MONITOR"}, Salvos.Select(Function(I) I.NomeProduto).ToArray())
    End Sub

End Class
