' Data holder pairing an access key with one event's name, number, justification, status code,
' success flag, NSU, file and manifest text.
Namespace Percistencia
Public Class ClassChaveAcesso
    Public Property ID As Integer
    Public Property Chave As String
    Public Property NomeEvento As String
    Public Property NumeroEvento As Integer
    Public Property Justificativa As String
    Public Property Cstart As Integer
    Public Property Sucesso As Boolean
    Public Property NSU As String
    Public Property Arquivo As String
    Public Property Manifesto As String
End Class
End Namespace
