' Holds five folder paths named for sending, sent, return, error and validate-only.
Namespace Percistencia

Public Class PPastasConfiguracao


    Property CaminhoEnviar As String
    Property CaminhoEnviados As String
    Property CaminhoRetorno As String
    Property CaminhoErro As String
    Property CaminhoSoValidar As String


End Class

End Namespace
