' Looks up a supplier by CNPJ and inserts a Percistencia.Cliente as a supplier, both through
' FabricaFornecedorNfe.CriaFornecedorNfe, and returns that object's integer results. The
' constructor refreshes the shared UtilNFe names before any call.
Namespace ADO
Public Class DAOFornecedorNFE

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        ' Assigning these shared values here affects every later reader of UtilNFe, not just this
        ' instance.
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
#Region "Importação de Vendas NFe"
    Public Function Pesquisa_Fornecedor_CNPJ(CNPJ As String) As Integer
        Return FabricaFornecedorNfe.CriaFornecedorNfe.Pesquisa_Fornecedor_CNPJ(CNPJ)
    End Function

    ''' <summary>
    ''' The parameter named List is a single Cliente, not a collection.
    ''' </summary>
    Public Function Incluir_Fornecedor_NFe(List As Percistencia.Cliente) As Integer
        Return FabricaFornecedorNfe.CriaFornecedorNfe.Incluir_Fornecedor_NFe(List)
    End Function


#End Region

End Class
End Namespace
