''' <summary>
''' Serializable record tying a key string to event data, a success flag and file text; ID is a
''' plain field, unlike the other members.
''' </summary>
<Serializable()>
Public Class ChavesAcesso
    Public ID As Integer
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
