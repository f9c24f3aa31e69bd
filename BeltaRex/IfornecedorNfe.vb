''' <summary>
''' Finds a supplier id by CNPJ or inserts one from a Cliente, and both calls return an Integer.
''' </summary>
Public Interface IFornecedorNfe
    Function Pesquisa_Fornecedor_CNPJ(ByVal CNPJ As String) As Integer
    Function Incluir_Fornecedor_NFe(ByVal List As Percistencia.Cliente) As Integer
End Interface
