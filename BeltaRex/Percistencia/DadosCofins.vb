' Stores COFINS figures as independent values; nothing here derives ValorCofins from the base,
' rate or quantity.
Namespace Percistencia
Public Class DadosCofins
   Public Property CST As String
   Public Property BaseCalculo As Decimal
   Public Property AliquotaCofins As Decimal
   Public Property ValorCofins As Decimal
   Public Property QuantidadeVendida As Decimal
   Public Property AliquotaPorUnidade As Decimal
End Class
End Namespace
