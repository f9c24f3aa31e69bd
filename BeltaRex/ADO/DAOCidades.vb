' Searches cities. The constructor stores any non-blank project and system names in the shared
' UtilNFe fields and keeps their current values. Pesquisa_Cidades passes its id, state and city
' filters to the object from FabricaCidades.CriaCidades, which takes no connection string.
Imports CytanexControleErros.ControleErro
Imports BeltaRex.Percistencia

Namespace ADO
    Public Class DAOCidades
        Protected ReadOnly GlNomeProjeto As String
        Protected ReadOnly SistemaImplementado As String
        ''' <summary>
        ''' Blank arguments keep the shared values set earlier.
        ''' </summary>
        Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
            If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
                UtilNFe.Gl_NomeProjeto = NomeProjeto
            End If
            If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
                UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Sub
        Public Function Pesquisa_Cidades(Id As Integer, Optional ByVal Estado As String = "", Optional ByVal Cidade As String = "") As List(Of Cidade)
            Return FabricaCidades.CriaCidades().Pesquisa_Cidades(Id, Estado, Cidade)
        End Function
    End Class
End Namespace
