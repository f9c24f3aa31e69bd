' Fetches CabecalhoNFe rows for a note number by forwarding the call to
' FabricaNFEntradaNFe.CriaNFEntradaNFe. Construction sets non-blank project and system names in
' the shared UtilNFe settings and keeps their resulting values.
Imports BeltaRex.Percistencia
Namespace ADO
Public Class DAONFEntradaNFE
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
    ''' <summary>
    ''' NumeroNF reaches the factory object unchanged, and the list it returns is passed back as is.
    ''' </summary>
    Public Function Retorna_ChaveAcesso_NFEntrada(NumeroNF As Integer) As List(Of CabecalhoNFe)
        Return FabricaNFEntradaNFe.CriaNFEntradaNFe.Retorna_ChaveAcesso_NFEntrada(NumeroNF)
    End Function

End Class
End Namespace
