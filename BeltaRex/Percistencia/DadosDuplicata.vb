' One installment; Vencimento is kept as a string, not a date.
Namespace Percistencia
Public Class DadosDuplicata
   Public Property Numero_Duplicata As String
   Public Property Vencimento As String
   Public Property Valor_Parcela As Decimal

End Class
End Namespace
