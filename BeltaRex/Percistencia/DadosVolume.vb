' Describes shipped volumes; weights are Decimal and default to zero, and Numero_do_Volume stays
' text.
Namespace Percistencia
Public Class DadosVolume
   Public Property Quantidade_Volume As Integer
   Public Property Especie As String
   Public Property Marca As String
   Public Property Numero_do_Volume As String
   Public Property Peso_Liquido As Decimal
   Public Property Peso_Bruto As Decimal

End Class
End Namespace
