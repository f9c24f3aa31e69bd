''' <summary>
''' One item line for the Sintegra file. CodNf has the same Long type as the header's CodNF.
''' Quantities and amounts are Single and carry the same rounding.
''' </summary>
Public Class NotaFiscalDadosParaSintegra
  Public Property CodNf As Long
  Public Property CFOP As String
  Public Property CST As String
  Public Property NumeroItem As Integer
  Public Property CodProduto As String
  Public Property Quantidade As Single
  Public Property Valor As Single
  Public Property Desconto_Despesa_Acessoria As Single
  Public Property BaseCalculoIcms As Single
  Public Property BaseCalculoIcmsST As Single
  Public Property ValorIPI As Single
  Public Property AliquotaICms As Single
  Public Property Ncm As String
  Public Property Descricao As String
  Public Property Unidade As String
  Public Property AliquotaIPI As Single
  Public Property ReducaoBaseCalculo As Single
  Public Property Pis As Single
  Public Property Cofins As Single
End Class
