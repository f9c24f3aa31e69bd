' One payment entry in DadosCobranca; Cartao_Credito stays Nothing unless card details are
' assigned.
Namespace Percistencia
Public Class DadosInformacaoPagamento
   Public Property indicador_Pagamento As Integer
   Public Property Meio_Pagamento As String
   Public Property Valor_Pagamento As Decimal
   Public Property Cartao_Credito As DadosCartao

End Class
End Namespace
