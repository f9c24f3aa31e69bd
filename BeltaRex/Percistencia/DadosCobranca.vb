' Groups billing amounts with installment and payment entry lists.
Namespace Percistencia
Public Class DadosCobranca
   Public Property Numero_Fatura As String
   Public Property Valor_Original_Fatura As Decimal
   Public Property Valor_Desconto As Decimal
   Public Property Valor_Liquido As Decimal
   ''' <summary>
   ''' Nothing until assigned, unlike InformacaoPagamento, which As New creates with each instance.
   ''' </summary>
   Public Property Duplicatas As List(Of DadosDuplicata)
   Public Property InformacaoPagamento As New List(Of DadosInformacaoPagamento)

   Public Sub New()

   End Sub

End Class
End Namespace
