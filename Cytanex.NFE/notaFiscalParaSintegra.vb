''' <summary>
''' Invoice header for the Sintegra file. All amounts are Decimal, so totals keep their cents.
''' </summary>
Public Class notaFiscalParaSintegra

  Public Property CodNF As Long
  ''' <summary>
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks>Clase usada para agrupar os campos necessarios para geracao do arquivo de sintegra</remarks>
  Public Property NumeroNF As String
  Public Property Cnpj As String
  Public Property CPF As String
  Public Property Inscricao As String
  Public Property Data As Date
  Public Property Estado As String
  Public Property Serie As String
  Public Property Modelo As String
  Public Property Cancelada As Boolean
  Public Property Desconto As Decimal
  Public Property Pis As Decimal
  Public Property Cofins As Decimal
  Public Property Frete As Decimal
  Public Property Seguro As Decimal
  Public Property Outras As Decimal
  Public Property Total As Decimal
  Public Property IPI As Decimal
  Public Property ICMSSub As Decimal
  Public Property Despesas As Decimal
End Class
