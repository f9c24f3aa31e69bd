Imports System.IO
Imports System.Reflection
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' An order brought as a TXT into the invoice window (Buscar Pedido TXT: FrmNotaFiscalSaida.ProcessaArquivo),
''' and the window's other automatic fills.
''' </summary>
<Collection("Janelas")>
Public Class NotaTxtTests

    ''' <summary>
    ''' The note's complementary information keeps a value holding "=" whole, and each "|" becomes
    ''' a line break (CR LF). An empty line between two blocks does not end the reading: the block
    ''' after it is read too. A value holding "Fim" is read as a value: only a line that starts
    ''' with "Fim" ends the block.
    ''' </summary>
    <Fact>
    Public Sub InformacoesComplementaresComIgualEQuebraDeLinha()
        BancoLocal.Prepara("FENRAVAN")
        BancoLocal.CopiaConfiguracaoSoma()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")

        Dim Arquivo = Path.GetTempFileName()
        File.WriteAllLines(Arquivo, {"Informacoes Nota", "VendedorNome=Maria", "Fim Informacoes Nota", "",
                                     "Informacoes Nota", "InformacoesComplementares=Desconto=5%|Fim de obra, entregar pela manha", "Fim Informacoes Nota"},
                           Text.Encoding.GetEncoding("ISO-8859-1"))
        Try
            Using Janela As New FrmNotaFiscalSaida("FENRAVAN")
                Janela.ProcessaArquivo(Arquivo)
                Dim DadosNF = GetType(FrmNotaFiscalSaida).GetField("DadosNF", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Janela)
                Assert.Equal("Maria", CStr(DadosNF.GetType().GetField("VendedorNome").GetValue(DadosNF)))
                Dim Informacoes = CStr(DadosNF.GetType().GetField("InformacoesComplementares").GetValue(DadosNF))
                Assert.Equal("Desconto=5%" & vbCrLf & "Fim de obra, entregar pela manha", Informacoes)
            End Using
        Finally
            File.Delete(Arquivo)
        End Try
    End Sub

    ''' <summary>
    ''' Lançar itens com estoque automático, with the initial order number's box cancelled: the
    ''' error is shown and the window keeps its title.
    ''' </summary>
    <Fact>
    Public Sub LancamentoAutomaticoCanceladoMostraOErro()
        BancoLocal.Prepara("FENRAVAN")
        BancoLocal.CopiaConfiguracaoSoma()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Dim Avisos = RespondeCaixas(DialogResult.Cancel,
                                    Sub()
                                        Using Janela As New FrmNotaFiscalSaida("FENRAVAN")
                                            Janela.Show()
                                            Dim Titulo = Janela.Text
                                            DirectCast(GetType(FrmNotaFiscalSaida).GetProperty("LançarItensComEstoqueAutomáticoToolStripMenuItem", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Janela), ToolStripMenuItem).PerformClick()
                                            Assert.Equal(Titulo, Janela.Text)
                                        End Using
                                    End Sub)
        Assert.Contains(Avisos, Function(A) A.StartsWith("Erros Encontrados."))
    End Sub

    ''' <summary>
    ''' A supplier's invoice handed back for a return (Devolução XML) while the window holds no
    ''' company to compare the supplier's state with: the fill stops and the error is shown.
    ''' </summary>
    <Fact>
    Public Sub DevolucaoSemEmitenteMostraOErro()
        BancoLocal.Prepara("FENRAVAN")
        BancoLocal.CopiaConfiguracaoSoma()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Dim Avisos = RespondeCaixas(DialogResult.OK,
                                    Sub()
                                        Using Janela As New FrmNotaFiscalSaida("FENRAVAN")
                                            Dim Devolucao As New BeltaRex.Percistencia.PDevolucaoNFe With {.ChaveAcesso = "35260112345678000195550010000001231000001234", .NumeroNota = "123", .UF = "SP", .IdFornecedor = 1,
                                                .Itens = New List(Of BeltaRex.Percistencia.DevolucaoItemNFe) From {New BeltaRex.Percistencia.DevolucaoItemNFe With {.CodMercadoria = 1, .Quantidade = 2, .ValorUnitario = 10, .ValorTotal = 20, .CFOP = "5202"}}}
                                            GetType(FrmNotaFiscalSaida).GetMethod("FrmDev_Event_Lista_Itens_Devolucao", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Janela, {Devolucao})
                                        End Using
                                    End Sub)
        Assert.Contains(Avisos, Function(A) A.StartsWith("Erros Encontrados."))
    End Sub

    ''' <summary>
    ''' Runs Acao while JanelasFiscaisTests' guard answers the message boxes (Yes) and keeps their
    ''' text, and this one answers the other dialogs (Resposta); returns each message box as
    ''' "title: text".
    ''' </summary>
    Private Shared Function RespondeCaixas(Resposta As DialogResult, Acao As Action) As List(Of String)
        JanelasFiscaisTests.Vigia()
        Using Guarda As New Timer With {.Interval = 200}
            AddHandler Guarda.Tick, Sub()
                                        For Each Caixa In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal AndAlso Not F.GetType().Name.Contains("MessageBox")).ToList()
                                            Caixa.DialogResult = Resposta
                                        Next
                                    End Sub
            Guarda.Start()
            Acao()
        End Using
        Return JanelasFiscaisTests.Avisos.ToList()
    End Function

End Class
