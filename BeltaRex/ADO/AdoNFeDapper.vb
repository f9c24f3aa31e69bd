' Runs an NFe search over a SQL Server connection that it opens itself. The constructor first
' records the project and system names in the shared UtilNFe settings. The search then hands the
' open connection to an object created by FabricaNfeDapper.
Imports BeltaRex.Percistencia
Imports System.Data.SqlClient

Namespace ADO
Public Class AdoNFeDapper

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        ' A blank or null argument leaves the shared value as it was, so New("", "") keeps
        ' whatever an earlier instance set.
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub

    Public Function Pesquisa_NFe(NumeroNF As Integer, DataI As String, DataF As String, Cliente As String) As List(Of Percistencia.NFe)
        ' The Using block disposes the connection as soon as the list is returned, so the factory
        ' object cannot keep using it afterward.
        Using CD As IDbConnection = New SqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Return FabricaNfeDapper.CriaNfe(CD, Nothing).Pesquisa_NFe(NumeroNF, DataI, DataF, Cliente)
        End Using
    End Function

End Class
End Namespace
