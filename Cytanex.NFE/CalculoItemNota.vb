Imports BeltaRex

''' <summary>
''' Recalculates the computed values of one invoice item (total, IPI, ICMS, ST, PIS, COFINS)
''' from its quantity, prices, rates and the switches of a ConfiguracaoCalculoItem, with the same
''' rules FrmNotaFiscalSaida applies to the whole note (CalculaBaseIcms, CalcularICMS,
''' CalculoSubsTrib, calculaIPI, CalculaPis/CalculaCofins). DIFAL and IBS/CBS are left to the
''' form.
''' </summary>
Public NotInheritable Class CalculoItemNota

    Private Sub New()
    End Sub

    Public Shared Sub Recalcular(ByVal Item As NotaFiscalDados, ByVal Cfg As ConfiguracaoCalculoItem)
        If Item Is Nothing Then Exit Sub
        If Cfg Is Nothing Then Cfg = New ConfiguracaoCalculoItem()

        Item.ValorTotal = Math.Round(Item.Quantidade * Item.ValorUnitario, 2)

        ' IPI first: the ICMS base may carry it.
        Dim AliquotaIPI As Decimal = If(IsNumeric(Item.AliquotaIPI), CDec(Item.AliquotaIPI), 0D)
        Item.BaseCalculoIPI = If(AliquotaIPI > 0, Item.ValorTotal, 0D)
        Item.ValorIPi = Math.Round(Item.BaseCalculoIPI * AliquotaIPI / 100, 2)

        ' ICMS: the base only counts when the item has a rate.
        Dim Base As Decimal = BaseIcms(Item, Cfg)
        Item.BaseIcms = If(Item.Icms > 0, Base, 0D)
        Item.ValorIcms = Math.Round(Item.BaseIcms * Item.Icms / 100, 2)

        ' ST: ICMS base plus the MVA, taxed at the ST rate, less the item's own ICMS.
        If Item.AliquotaICMSST > 0 Then
            Item.BaseCalculoICMSST = Base + Math.Round(Base * Item.PercentualValorAgregado / 100, 2)
            Item.ValorIcmsST = Math.Round(Item.BaseCalculoICMSST * Item.AliquotaICMSST / 100 - Item.ValorIcms, 2)
        Else
            Item.BaseCalculoICMSST = 0
            Item.ValorIcmsST = 0
        End If

        ' PIS and COFINS share one base and keep 4 places.
        Dim BasePisCofins As Decimal = BasePisCofinsDoItem(Item, Cfg)
        Item.BasePis = If(Item.Pis > 0, BasePisCofins, 0D)
        Item.ValorPis = Math.Round(Item.BasePis * Item.Pis / 100, 4)
        Item.BaseCofins = If(Item.confins > 0, BasePisCofins, 0D)
        Item.ValorCofins = Math.Round(Item.BaseCofins * Item.confins / 100, 4)
    End Sub

    ''' <summary>
    ''' Item total, less the discount and plus expenses, freight, insurance and IPI as switched
    ''' on, then less the reduction percentage (rounded to 2 places).
    ''' </summary>
    Private Shared Function BaseIcms(ByVal Item As NotaFiscalDados, ByVal Cfg As ConfiguracaoCalculoItem) As Decimal
        Dim Base As Decimal = Item.ValorTotal
        If Cfg.AbateDescontoImposto Then Base -= Item.Desconto
        If Cfg.TributaDespesasAcessoria Then Base += Item.Outras
        If Cfg.TributaFrete Then Base += Item.Frete
        If Cfg.TributaSeguro Then Base += Item.Seguro
        If Cfg.TributaIPI Then Base += Item.ValorIPi + Item.IPI_Devolucao
        If Item.ReducaoBase > 0 Then
            Base = Math.Round(Base - Base * Item.ReducaoBase / 100, 2)
        End If
        Return Base
    End Function

    Private Shared Function BasePisCofinsDoItem(ByVal Item As NotaFiscalDados, ByVal Cfg As ConfiguracaoCalculoItem) As Decimal
        Dim Base As Decimal = Math.Round(Item.ValorTotal, 2)
        If Cfg.AbateDescontoPisConfins Then Base -= Math.Round(Item.Desconto, 2)
        If Cfg.TributaDespesasAcessoriasPisConfins Then Base += Math.Round(Item.Outras, 2)
        If Cfg.TributaFretePisConfins Then Base += Math.Round(Item.Frete, 2)
        If Cfg.TributaSeguoPisConfins Then Base += Math.Round(Item.Seguro, 2)
        If Cfg.TributaIPI Then Base -= Item.ValorIPi + Item.IPI_Devolucao
        If Cfg.AbaterIcmsPISCofins Then Base -= Item.ValorIcms
        Return Base
    End Function

End Class
