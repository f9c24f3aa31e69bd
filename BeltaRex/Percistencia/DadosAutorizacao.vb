' Carries authorization response values as plain properties, with no validation or conversion.
Namespace Percistencia
Public Class DadosAutorizacao
   Public Property Ambiente As Integer
   Public Property VersaoAplic As String
   Public Property ChaveAcesso As String
   Public Property Recibo As String
   Public Property DataRecibo As String
   Public Property ProtocoloAutorizacao As String
   Public Property DigitoValidacao As String
   ''' <summary>
   ''' Defaults to 0 when never set, the same as Ambiente.
   ''' </summary>
   Public Property CodigoStart As Integer
   Public Property DescricaoCodigo As String
End Class
End Namespace
