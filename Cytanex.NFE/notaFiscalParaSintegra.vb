''' <summary>
''' Invoice header for the Sintegra file. All amounts are Single, which holds about 7 significant
''' digits, so large totals are rounded when stored.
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
  Public Property Desconto As Single
  Public Property Pis As Single
  Public Property Cofins As Single
  Public Property Frete As Single
  Public Property Seguro As Single
  Public Property Outras As Single
  Public Property Total As Single
  Public Property IPI As Single
  Public Property ICMSSub As Single
  Public Property Despesas As Single
End Class
