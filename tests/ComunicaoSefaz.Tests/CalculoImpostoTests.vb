Imports BeltaRex
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The tax rules: ICMS by CST (CalculoImposto), DIFAL and FCP (CalculoDifal) and the note
''' totals (CalculadorTotalizadores).
''' </summary>
Public Class CalculoImpostoTests

    ''' <summary>
    ''' With CST 20 the base is reduced before the rate applies: 200 less 40% leaves 120, and 18% of
    ''' 120 is 21.60.
    ''' </summary>
    <Fact>
    Public Sub Cst20ReduzABaseAntesDaAliquota()
        Dim produto As New Percistencia.DadosProdutos With {
            .Codigo = "1", .Nome = "PRODUTO", .NCM = "", .CEST = "", .CFOP = "5102", .ValorTotal = 200D,
            .ICMS = New Percistencia.DadosICMS With {.CST = "20", .AliquotaICMS = 18D, .PercentualReducaoBaseCalculo = 40D}
        }

        ' Prepara runs before CalculoImposto is built, because that constructor takes the project
        ' name Prepara registers and the rules it applies look values up in the database.
        BancoLocal.Prepara()
        Call New CalculoImposto(BancoLocal.NomeProjeto, "FENRAVAN").CalcularImposto(produto, "SP")

        ' Both expectations are rounded to two places, so the test checks cent values and not raw
        ' decimal products.
        Dim baseEsperada = Math.Round(200D - 200D * 40D / 100D, 2)
        Assert.Equal(baseEsperada, produto.ICMS.BaseCalculo)
        Assert.Equal(Math.Round(baseEsperada * 18D / 100D, 2), produto.ICMS.ValorICMS)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub DifalPorDentroEPorFora(porDentro As Boolean)
        ' The inputs are value 1000, interstate rate 12%, internal rate 18%, FCP 2%, and the mode
        ' from the theory data.
        Dim r = CalculoDifal.Calcular(1000D, 12D, 18D, 2D, porDentro)

        ' Por dentro the base carries the internal rate and the FCP; por fora it is the value.
        Dim base = If(porDentro, Math.Round(1000D / (1D - 20D / 100D), 2), 1000D)
        ' By dentro the base is 1000 / (1 − 0.20) = 1250, which gives DIFAL 1250 × 6% = 75 and FCP
        ' 25; by fora the base stays 1000, giving 60 and 20.
        Assert.Equal(base, r.BaseDestino)
        Assert.Equal(Math.Round(base * (18D - 12D) / 100D, 2), r.Difal)
        Assert.Equal(Math.Round(base * 2D / 100D, 2), r.Fcp)
        ' The origin ICMS is 12% of the 1000 value in both modes, never of the grossed-up base.
        Assert.Equal(120D, r.IcmsOrigem)
    End Sub

    <Fact>
    Public Sub DifalNegativoFicaZeroMasOFcpContinua()
        ' The internal 7% is below the interstate 12%, so the rate difference is negative, while
        ' the FCP rate is 1% by fora.
        Dim r = CalculoDifal.Calcular(500D, 12D, 7D, 1D, False)

        Assert.Equal(0D, r.Difal)
        ' DIFAL is floored at zero, but the FCP is still charged: 500 × 1% = 5.
        Assert.Equal(5D, r.Fcp)
    End Sub

    <Fact>
    Public Sub TotalizadoresSomamOsItensEFechamOValorDaNota()
        Dim contexto As New ContextoNFe()
        contexto.Dados.Nota = New Percistencia.NotaFiscal With {
            .ValorProduto = 300D, .frete = 10D, .seguro = 5D, .outrasdespesas = 2D, .Desconto = 7D, .ConsumidorFinal = "0"}
        contexto.Dados.Itens = New List(Of NotaFiscalDados) From {
            New NotaFiscalDados With {.ValorTotal = 100D, .BaseIcms = 100D, .ValorIcms = 18D, .ValorPis = 1.65D, .ValorCofins = 7.6D, .cCLASStRIB = "000001"},
            New NotaFiscalDados With {.ValorTotal = 200D, .BaseIcms = 200D, .ValorIcms = 24D, .ValorPis = 3.3D, .ValorCofins = 15.2D, .cCLASStRIB = "200010"}
        }

        ' Calcular fills the totals from the items in contexto and also writes results back onto
        ' contexto.Dados.Nota.
        Dim totais = New CalculadorTotalizadores(New LoggerConsole(), New EstrategiaNFe400()).Calcular(contexto)

        ' The item sums are ICMS 18 + 24 = 42, base 100 + 200 = 300, PIS 1.65 + 3.3 = 4.95 and
        ' COFINS 7.6 + 15.2 = 22.8.
        Assert.Equal(42D, totais.ValorICMS)
        Assert.Equal(300D, totais.BaseCalculoICMS)
        Assert.Equal(4.95D, totais.ValorPIS)
        Assert.Equal(22.8D, totais.ValorCOFINS)
        Assert.Equal(42D, contexto.Dados.Nota.ValorIcms)
        ' The note value is products 300 plus freight 10, insurance 5 and other expenses 2, less
        ' the 7 discount, which is 310.
        Assert.Equal(300D + 10D + 5D + 2D - 7D, contexto.Dados.Nota.ValorNota)
        ' Default CBS 0.9% and IBS 0.1%; cClassTrib 200010 keeps 20% of the rate.
        Assert.Equal(100D * 0.9D / 100D + 200D * (0.9D * 0.2D) / 100D, totais.ValorTotalCBS)
        ' CBS comes to 0.90 + 0.36 = 1.26 and IBS to 0.10 + 0.04 = 0.14, since the item with class
        ' 200010 keeps only 20% of each rate.
        Assert.Equal(100D * 0.1D / 100D + 200D * (0.1D * 0.2D) / 100D, totais.ValorTotalIBS)
    End Sub

    <Fact>
    Public Sub FcpDoDestinoEntraUmaVezSoNoFcpST()
        Dim contexto As New ContextoNFe()
        contexto.Dados.Nota = New Percistencia.NotaFiscal With {.ValorProduto = 1000D, .ConsumidorFinal = "1"}
        contexto.Dados.Itens = New List(Of NotaFiscalDados) From {
            New NotaFiscalDados With {.ValorTotal = 1000D, .BaseFCP = 1000D, .pFCPUFDest = 2D, .VIcmsFCPDestino = 20D}
        }

        Dim totais = New CalculadorTotalizadores(New LoggerConsole(), New EstrategiaNFe400()).Calcular(contexto)

        ' The destination FCP of 20 (1000 × 2%) must be counted once in ValorFCPST and not added a
        ' second time from BaseFCP and pFCPUFDest.
        Assert.Equal(20D, totais.ValorFCPST)
        ' No item holds an FCP retained earlier by ST.
        Assert.Equal(0D, totais.ValorFCPSTRetido)
    End Sub

End Class
