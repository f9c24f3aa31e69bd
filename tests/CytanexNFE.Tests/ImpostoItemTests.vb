Imports System.Reflection
Imports Xunit
Imports BeltaRex
Imports Cytanex.NFE

''' <summary>
''' Tax and total of an invoice item as FrmNotaFiscalSaida recalculates it (CalculoItemNota with
''' the company's switches) and adds it up (NotaFiscalDados.TotalItem).
''' </summary>
<Collection("Janelas")>
Public Class ImpostoItemTests

    ''' <summary>
    ''' 10 x 100.00 = 1000.00; IPI 10% of 1000 = 100.00. The discount is taken off and the freight
    ''' added to the ICMS base: 1000 - 100 + 50 = 950, ICMS 18% = 171.00. ST: 950 plus MVA 40%
    ''' (380) = 1330, at 18% = 239.40, less own ICMS = 68.40. PIS/COFINS base 1000 - 100 = 900:
    ''' PIS 1.65% = 14.85, COFINS 7.6% = 68.40. Item total: 1000 - 100 + 50 + IPI 100 + ST 68.40
    ''' = 1118.40.
    ''' </summary>
    <Fact>
    Public Sub Recalcula_impostos_e_total_do_item()
        Dim Item As New NotaFiscalDados With {
            .Quantidade = 10, .ValorUnitario = 100, .Desconto = 100, .Frete = 50,
            .AliquotaIPI = "10", .Icms = 18, .PercentualValorAgregado = 40, .AliquotaICMSST = 18,
            .Pis = 1.65D, .confins = 7.6D}
        Dim Cfg As New ConfiguracaoCalculoItem With {
            .AbateDescontoImposto = True, .TributaFrete = True, .AbateDescontoPisConfins = True}

        CalculoItemNota.Recalcular(Item, Cfg)

        Assert.Equal(1000D, Item.ValorTotal)
        Assert.Equal(100D, Item.ValorIPi)
        Assert.Equal(950D, Item.BaseIcms)
        Assert.Equal(171D, Item.ValorIcms)
        Assert.Equal(1330D, Item.BaseCalculoICMSST)
        Assert.Equal(68.4D, Item.ValorIcmsST)
        Assert.Equal(14.85D, Item.ValorPis)
        Assert.Equal(68.4D, Item.ValorCofins)
        Assert.Equal(1118.4D, Item.TotalItem)
    End Sub

    ''' <summary>
    ''' A 20% reduction applies to the ICMS base only after the freight is in: (1000 + 50) x 0.8
    ''' = 840, ICMS 12% = 100.80; an item without an ICMS rate keeps base 0.
    ''' </summary>
    <Fact>
    Public Sub Reducao_da_base_e_item_sem_aliquota()
        Dim Cfg As New ConfiguracaoCalculoItem With {.TributaFrete = True}
        Dim ComReducao As New NotaFiscalDados With {.Quantidade = 1, .ValorUnitario = 1000, .Frete = 50, .ReducaoBase = 20, .Icms = 12}
        Dim SemAliquota As New NotaFiscalDados With {.Quantidade = 1, .ValorUnitario = 1000, .Frete = 50}

        CalculoItemNota.Recalcular(ComReducao, Cfg)
        CalculoItemNota.Recalcular(SemAliquota, Cfg)

        Assert.Equal(840D, ComReducao.BaseIcms)
        Assert.Equal(100.8D, ComReducao.ValorIcms)
        Assert.Equal(0D, SemAliquota.BaseIcms)
        Assert.Equal(0D, SemAliquota.ValorIcms)
    End Sub

    ''' <summary>
    ''' The unit price taken from the loaded product (RecalculaValorUnitario) with the box of the
    ''' quantity the unit holds left empty: the box takes 1, and the price is that of 1 of the
    ''' product's package of 12 at 24.00: 24 / 12 x 1 = 2.00.
    ''' </summary>
    <Fact>
    Public Sub Valor_unitario_com_a_quantidade_da_unidade_vazia()
        BancoLocal.Prepara("FENRAVAN")
        BancoLocal.CopiaConfiguracaoSoma()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Using Janela As New FrmNotaFiscalSaida("FENRAVAN")
            GetType(FrmNotaFiscalSaida).GetField("List_Produto", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Janela, New List(Of Produto) From {New Produto With {.PrecoVenda = 24, .Com = 12}})
            Janela.Controls.Find("TxtCom", True)(0).Text = ""

            Janela.RecalculaValorUnitario()

            Assert.Equal("1", Janela.Controls.Find("TxtCom", True)(0).Text)
            Assert.Equal(2D, CDec(Janela.Controls.Find("TxtValorUnitario", True)(0).Text))
        End Using
    End Sub

End Class
