' Salesperson lookups by Long code, by name or for all, plus commission generation and insertion.
Imports System.Reflection.Emit
Imports BeltaRex.Percistencia


Public Interface IVendedor


    Function PesquisaVendedor_Codigo(ByVal Codigo As Long) As List(Of Vendedor)

    Function PesquisaVendedor_Nome(ByVal Nome As String) As List(Of Vendedor)

    Function PesquisaVendedor_Todos() As List(Of Vendedor)

    ''' <summary>
    ''' The sale value is a Single, and IncluirVendedor below returns an Integer even though the
    ''' searches take Long codes.
    ''' </summary>
    Function GeraComissaoVendedor(ByVal Codigo As Long, ByVal ValorVenda As Single, ByVal CodigoVenda As Long, ByVal CodigoCliente As Long, ByVal DataVenda As Date) As Boolean

    Function IncluirVendedor(ByVal Nome As String) As Integer

End Interface
