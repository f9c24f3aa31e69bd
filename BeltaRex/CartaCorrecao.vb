''' <summary>
''' Plain data holder with no logic: Data is the only Date property, and the rest, including Hora,
''' are strings.
''' </summary>
Public Class CartaCorrecao

    Public Property notaFiscal As String
    Public Property Chave As String
    Public Property Protocolo As String
    Public Property DescAutorizacao As String
    Public Property Sequencia As String

    Public Property Data As Date
    Public Property Hora As String
    Public Property Ocorrencia As String
End Class
