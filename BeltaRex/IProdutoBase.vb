' Read-only listings of supplier-code and CNPJ links, of the links for one product, and of product
' sets typed for MDF-e and NFS-e.
Imports BeltaRex.Percistencia

Public Interface IProdutoBase


    Function Lista_Vinculo(ByVal CodProdutoFornec As String, ByVal CNPJFornec As String) As List(Of PProdutoVinculado)

    Function Lista_Produto_Nfe(ByVal CodProduto As Integer) As List(Of PProdutoVinculado)

    Function Lista_Produto_MDFe() As List(Of Produto_Predominate)

    Function Lista_Produto_NFSe() As List(Of Produto_NFSe)


End Interface
