''' <summary>
''' Per-CFOP totals of one invoice. Amounts are Single, like the other Sintegra classes.
''' </summary>
Public Class NotaFiscalDadosParaSintegraCFOP
  Public Property CodNf As Long
  Public Property CFOP As String
  Public Property Valor As Single
  Public Property Icms As Single
  Public Property IPI As Single
  Public Property CST As String
End Class
