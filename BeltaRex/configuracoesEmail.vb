''' <summary>
''' Holds mail-sending settings: an SMTP port stored as a string, an SSL flag, server and local
''' paths for text and images, sender credentials, and a scheduled time.
''' </summary>
Public Class configuracoesEmail

    Public Property PortaSMTP As String
    Public Property SSl As Boolean
    Public Property LocalTxtServidor As String
    Public Property LocalTxtLocal As String
    Public Property LocalImagemServidor As String
    Public Property LocalImagemLocal As String
    Public Property EmailEnvio As String
    Public Property ServidorSMPT As String
    Public Property UsuarioEmail As String
    Public Property SenhaEmail As String
    Public Property MaquinaAuto As String
    Public Property HoraProgramada As Date
End Class
