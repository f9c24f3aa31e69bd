''' <summary>
''' Per-CFOP totals of one invoice. Valor is Decimal, so a group total keeps its cents; the ICMS
''' rate and IPI are Single.
''' </summary>
Public Class NotaFiscalDadosParaSintegraCFOP
  Public Property CodNf As Long
  Public Property CFOP As String
  Public Property Valor As Decimal
  Public Property Icms As Single
  Public Property IPI As Single
  Public Property CST As String
End Class
