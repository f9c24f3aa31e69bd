' Collects note-level totals as independent Decimal properties that start at zero; no property
' sums or checks another, so TotalNotaFiscal and TotalTributos hold whatever the caller assigns.
Namespace Percistencia
Public Class DadosTotalizacaoNota
   Public Property TotalBaseCalculoIcms As Decimal
   Public Property TotalBaseCalculoISS As Decimal
   Public Property TotalIcms As Decimal
   Public Property TotalISS As Decimal
   Public Property TotalIcmsDesoneracao As Decimal
   Public Property TotalFCP As Decimal
   Public Property TotalBaseCalculoIcmsST As Decimal
   Public Property TotalValorIcmsST As Decimal
   Public Property TotalFCPST As Decimal
   Public Property TotalFCPSTRetido As Decimal
   Public Property ValorTotalProduto As Decimal
   Public Property TotalFrete As Decimal
   Public Property TotalSeguro As Decimal
   Public Property TotalDesconto As Decimal
   Public Property TotalImpostoImportacao As Decimal
   Public Property TotalIPI As Decimal
   Public Property TotalIPIDevolucao As Decimal
   Public Property TotalPis As Decimal
   Public Property TotalCofins As Decimal
   Public Property TotalOutros As Decimal
   ''' <summary>
   ''' Set independently of the product, freight, tax and discount totals above; nothing here keeps
   ''' them consistent.
   ''' </summary>
   Public Property TotalNotaFiscal As Decimal
   Public Property TotalTributos As Decimal
End Class
End Namespace
