' Describes one service endpoint by address, state and TipoServico; nothing here keeps the
' Homologacao and Producao flags exclusive.
Namespace Percistencia
Public Class WebService

    Public Property Homologacao As Boolean
    Public Property Endereco As String
    Public Property Estado As String
    Public Property ID As Integer
    Public Property Producao As Boolean
    Public Property Servico As TipoServico

End Class

End Namespace
