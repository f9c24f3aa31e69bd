' Supplier searches by code, name, CNPJ, CPF or for all, plus lookups for note emission and for
' carriers.
Imports System.Data.SqlClient
Imports BeltaRex.Percistencia

Public Interface IFornecedor


    Function PesquisaFornecedor_Codigo(ByVal Codigo As Long) As List(Of fornecedor)
    Function PesquisaFornecedor_Nome(ByVal Nome As String) As List(Of fornecedor)
    Function PesquisaFornecedor_CNPJ(ByVal CNPJ As String) As List(Of fornecedor)
    Function PesquisaFornecedor_CPF(ByVal CPF As String) As List(Of fornecedor)
    Function PesquisaFornecedor_Todos() As List(Of fornecedor)

    ''' <summary>
    ''' Returns Cliente records rather than fornecedor; Codigo defaults to 0 through Nothing and
    ''' Nome to empty.
    ''' </summary>
    Function PesquisaFornecedor_Para_Emissao_Nota(Optional ByVal Codigo As Integer = Nothing, Optional ByVal Nome As String = "") As List(Of Cliente)

    Function PesquisaFornecedor_Transportadora(Optional ByVal Codigo As Integer = Nothing, Optional ByVal Nome As String = "") As List(Of fornecedor)
End Interface
