' Mirrors DadosCofins for PIS; ValorPis is stored, never computed from base, rate or quantity
' here.
Namespace Percistencia
Public Class DadosPIS
   Public Property CST As String
   Public Property BaseCalculo As Decimal
   Public Property AliquotaPis As Decimal
   Public Property ValorPis As Decimal
   Public Property QuantidadeVendida As Decimal
   Public Property AliquotaPorUnidade As Decimal
End Class
End Namespace
