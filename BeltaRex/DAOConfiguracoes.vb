Public Class DAOConfiguracoes
    Public Shared Function BuscaConfiguracoesEmail() As configuracoesEmail
        Dim configEmail As New configuracoesEmail
        ' If the lookup throws, the error is logged and the caller gets the empty instance
        ' created above instead of an exception.
        Try
            configEmail = FabricaConfiguracoes.CriaConfiguracoes.BuscaCOnfiguracoesEmail()
        Catch ex As Exception
            Dim cErro As New ControleErro
            cErro.ErroOcorrido("BeltaRex", "DAOConfiguracoes", ex.Message, "", "BuscaConfiguracoesEmail")
        End Try

        Return configEmail
    End Function
End Class
