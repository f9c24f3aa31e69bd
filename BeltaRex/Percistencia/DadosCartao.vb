' Holds card payment details, referenced from DadosInformacaoPagamento.Cartao_Credito; values pass
' through unchecked.
Namespace Percistencia
Public Class DadosCartao
   Public Property Tipo_Integracao As Integer
   Public Property CNPJ As String
   Public Property Bandeira As String
   Public Property Numero_Autorizacao As String
   Public Property Valor_Troco As Decimal

End Class
End Namespace
