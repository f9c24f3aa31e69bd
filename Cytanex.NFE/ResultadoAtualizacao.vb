''' <summary>
''' Outcome of an update run; Mensagem and Comando default to empty strings.
''' </summary>
Public Class ResultadoAtualizacao
    Public Property Sucesso As Boolean
    Public Property VersaoComErro As Integer?
    Public Property Mensagem As String = ""
    Public Property Comando As String = ""
End Class
