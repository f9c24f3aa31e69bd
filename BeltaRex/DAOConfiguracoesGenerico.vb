''' <summary>
''' Wraps DAOGenerico for Configuracoes with a company id; as written, Configuracao and
''' BuscaConfiguracoesEmail return Nothing, gravaConfiguracoesEmail does nothing, and the shared
''' instance field is never assigned.
''' </summary>
Public Class DAOConfiguracoes
    Inherits DAOGenerico(Of Configuracoes)
    Private Shared instance As DAOConfiguracoes


    Public Shared Function Configuracao(idEmpresa As Long) As DAOConfiguracoes
        Return Nothing
    End Function
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
    End Sub

    Public Shared Sub gravaConfiguracoesEmail(configemail As DecisaoDTO.configuracoesEmail)

    End Sub

    Public Shared Function BuscaConfiguracoesEmail() As DecisaoDTO.configuracoesEmail

        Return Nothing
    End Function

End Class
