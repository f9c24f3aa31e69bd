''' <summary>
''' One item line for the Sintegra file. CodNf has the same Long type as the header's CodNF.
''' Quantities and rates are Single; amounts are Decimal, so they keep their cents.
''' </summary>
Public Class NotaFiscalDadosParaSintegra
  Public Property CodNf As Long
  Public Property CFOP As String
  Public Property CST As String
  Public Property NumeroItem As Integer
  Public Property CodProduto As String
  Public Property Quantidade As Single
  Public Property Valor As Decimal
  Public Property Desconto_Despesa_Acessoria As Decimal
  Public Property BaseCalculoIcms As Decimal
  Public Property BaseCalculoIcmsST As Decimal
  Public Property ValorIPI As Decimal
  Public Property AliquotaICms As Single
  Public Property Ncm As String
  Public Property Descricao As String
  Public Property Unidade As String
  Public Property AliquotaIPI As Single
  Public Property ReducaoBaseCalculo As Single
  Public Property Pis As Decimal
  Public Property Cofins As Decimal
End Class
