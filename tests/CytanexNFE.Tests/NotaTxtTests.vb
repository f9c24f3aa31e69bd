Imports System.IO
Imports System.Reflection
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' An order brought as a TXT into the invoice window (Buscar Pedido TXT: FrmNotaFiscalSaida.ProcessaArquivo).
''' </summary>
<Collection("Janelas")>
Public Class NotaTxtTests

    ''' <summary>
    ''' The note's complementary information keeps a value holding "=" whole, and each "|" becomes
    ''' a line break (CR LF). An empty line between two blocks does not end the reading: the block
    ''' after it is read too.
    ''' </summary>
    <Fact>
    Public Sub InformacoesComplementaresComIgualEQuebraDeLinha()
        BancoLocal.Prepara("FENRAVAN")
        BancoLocal.CopiaConfiguracaoSoma()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")

        Dim Arquivo = Path.GetTempFileName()
        File.WriteAllLines(Arquivo, {"Informacoes Nota", "VendedorNome=Maria", "Fim Informacoes Nota", "",
                                     "Informacoes Nota", "InformacoesComplementares=Desconto=5%|Entregar pela manha", "Fim Informacoes Nota"},
                           Text.Encoding.GetEncoding("ISO-8859-1"))
        Try
            Using Janela As New FrmNotaFiscalSaida("FENRAVAN")
                Janela.ProcessaArquivo(Arquivo)
                Dim DadosNF = GetType(FrmNotaFiscalSaida).GetField("DadosNF", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Janela)
                Assert.Equal("Maria", CStr(DadosNF.GetType().GetField("VendedorNome").GetValue(DadosNF)))
                Dim Informacoes = CStr(DadosNF.GetType().GetField("InformacoesComplementares").GetValue(DadosNF))
                Assert.Equal("Desconto=5%" & vbCrLf & "Entregar pela manha", Informacoes)
            End Using
        Finally
            File.Delete(Arquivo)
        End Try
    End Sub

    ''' <summary>
    ''' A value holding "Fim" after its key is read as a value: only a line that starts with "Fim"
    ''' ends the block.
    ''' </summary>
    <Fact>
    Public Sub ValorComFimNaoEncerraOBloco()
        BancoLocal.Prepara("FENRAVAN")
        BancoLocal.CopiaConfiguracaoSoma()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")

        Dim Arquivo = Path.GetTempFileName()
        File.WriteAllLines(Arquivo, {"Informacoes Nota", "InformacoesComplementares=Fim de obra, entregar no portao", "Fim Informacoes Nota"},
                           Text.Encoding.GetEncoding("ISO-8859-1"))
        Try
            Using Janela As New FrmNotaFiscalSaida("FENRAVAN")
                Janela.ProcessaArquivo(Arquivo)
                Dim DadosNF = GetType(FrmNotaFiscalSaida).GetField("DadosNF", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Janela)
                Assert.Equal("Fim de obra, entregar no portao", CStr(DadosNF.GetType().GetField("InformacoesComplementares").GetValue(DadosNF)))
            End Using
        Finally
            File.Delete(Arquivo)
        End Try
    End Sub

End Class
