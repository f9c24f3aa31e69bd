' Carries a response's code, description, protocol and XML file names as public fields with no
' logic.
Namespace Percistencia

Public Class respostaSefaz
    Public Codigo As String
    Public Descricao As String
    Public Tipo As Short
    Public NomeArquivoXml As String
    Public NomeArquivoXmlChave As String
    Public Protocolo As String
    Public DataProtocolo As String
	Public Retorno As String

End Class
End Namespace
