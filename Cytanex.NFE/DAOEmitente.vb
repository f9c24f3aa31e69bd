Imports BeltaRex

''' <summary>
''' Issuer data of the running edition (FabricaEmitente), the ADO twin of DAOEmitenteDapper.
''' This is Cytanex.NFE's own DAOEmitente; BeltaRex.ADO.DAOEmitente is BeltaRex's. Setting Nome_Projeto /
''' Sistema_Implementado fills the shared UtilNFe values the factory reads.
''' </summary>
Public Class DAOEmitente

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property Nome_Projeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_SistemaImplementado = value.ToUpper
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Public Function RecuperaDadosEmitente() As List(Of Emitente)
        Return FabricaEmitente.CriaEmitente().RecuperaDadosEmitente()
    End Function

    Public Function Recupera_Dados_Conta(ID As Long, Conta As String) As List(Of PContaBanco)
        Return FabricaEmitente.CriaEmitente().Recupera_Dados_Conta(ID, Conta)
    End Function

    Public Function AtualizaNossoNumero(Conta As String) As Boolean
        Return FabricaEmitente.CriaEmitente().AtualizaNossoNumero(Conta)
    End Function

End Class
