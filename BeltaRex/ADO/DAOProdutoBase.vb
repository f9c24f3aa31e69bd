' Offers four product listings, each delegated to an object from
' FabricaProdutoBase.CriaProdutoBase. These are links by supplier product code and CNPJ, NFe
' products by code, and MDFe and NFSe lists that take no arguments. The constructor updates the
' shared UtilNFe names only for non-blank input and copies the resulting values into its read-only
' fields.
Imports BeltaRex.Percistencia
Namespace ADO
Public Class DAOProdutoBase
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        ' The fields are read back from UtilNFe after the assignments, so they hold the global
        ' value even when the argument was blank.
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub
    Public Function Lista_Vinculo(CodProdutoFornec As String, CNPJFornec As String) As List(Of PProdutoVinculado)
        Return FabricaProdutoBase.CriaProdutoBase.Lista_Vinculo(CodProdutoFornec, CNPJFornec)
    End Function

    Public Function Lista_Produto_Nfe(CodProduto As Integer) As List(Of PProdutoVinculado)
        Return FabricaProdutoBase.CriaProdutoBase.Lista_Produto_Nfe(CodProduto)
    End Function

    ''' <summary>
    ''' No filter is passed, so the list is whatever the factory object returns.
    ''' </summary>
    Public Function Lista_Produto_MDFe() As List(Of Produto_Predominate)
        Return FabricaProdutoBase.CriaProdutoBase.Lista_Produto_MDFe()
    End Function

    Public Function Lista_Produto_NFSe() As List(Of Produto_NFSe)
        Return FabricaProdutoBase.CriaProdutoBase.Lista_Produto_NFSe()
    End Function


End Class
End Namespace
