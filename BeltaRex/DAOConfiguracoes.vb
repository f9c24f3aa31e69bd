Public Class DAOConfiguracoes
    Public Shared Function BuscaConfiguracoesEmail() As configuracoesEmail
        Dim configEmail As New configuracoesEmail
        ' If the lookup throws, the caller gets the empty instance created above instead of an
        ' exception.
        Try
            configEmail = FabricaConfiguracoes.CriaConfiguracoes.BuscaCOnfiguracoesEmail()
        Catch ex As Exception

        End Try

        Return configEmail
    End Function
End Class
