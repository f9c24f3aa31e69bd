' Searches NFe records. The constructor stores any non-blank project and system names in the
' shared UtilNFe fields. Pesquisa_NFe takes a connection's access string from GetClasseConexao and
' passes it to FabricaNfe.CriaNfe, then forwards its four filters to the object that call returns.
Imports CytanexControleErros.ControleErro
Imports BeltaRex.Percistencia

Namespace ADO
    Public Class AdoNFe
        Protected ReadOnly GlNomeProjeto As String
        Protected ReadOnly SistemaImplementado As String
        ''' <summary>
        ''' A blank argument keeps the UtilNFe value set earlier, possibly by another instance, and
        ''' the read-only fields copy whatever is held there.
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

        Public Function Pesquisa_NFe(NumeroNF As Integer, DataI As String, DataF As String, Cliente As String) As List(Of NFe)
            Return FabricaNfe.CriaNfe(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso).Pesquisa_NFe(NumeroNF, DataI, DataF, Cliente)
        End Function
    End Class
End Namespace
