' Passes each customer-order request straight to the object returned by
' FabricaPedidoProducaoCliente.CriaPedidoCliente, which does the actual query or update. The class
' keeps no state and adds no logic of its own. Every method asks the factory again, so no call
' depends on another having run first.
Imports BeltaRex

Public Class DAOPedidoProducao

    ''' <summary>
    ''' Returns the factory object's Boolean unchanged; the order is identified only by its number
    ''' as a string.
    ''' </summary>
    Public Function Marca_Pedido_Faturado(NumeroPedido As String) As Boolean
        Return FabricaPedidoProducaoCliente.CriaPedidoCliente.Marca_Pedido_Faturado(NumeroPedido)

    End Function

    Public Function PesquisaOrcamento_Codigo(Codigo As Long) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoCliente.CriaPedidoCliente.PesquisaOrcamento_Codigo(Codigo)
    End Function

    ''' <summary>
    ''' Tipo defaults to 0 and is forwarded as is, so how it filters is decided by the factory
    ''' object, not here.
    ''' </summary>
    Public Function PesquisaOrcamento_Numero_Pedido(Numero_Pedido As String, Optional Tipo As Integer = 0) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoCliente.CriaPedidoCliente.PesquisaOrcamento_Numero_Pedido(Numero_Pedido, Tipo)
    End Function

    ''' <summary>
    ''' Both dates are passed through unvalidated; a DataI later than DataF is not rejected here.
    ''' </summary>
    Public Function PesquisaOrcamento_Periodo_Vencimento(DataI As Date, DataF As Date, Optional Tipo As Integer = 0) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoCliente.CriaPedidoCliente.PesquisaOrcamento_Periodo_Vencimento(DataI, DataF, Tipo)
    End Function


    Public Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente)
        Return FabricaPedidoProducaoCliente.CriaPedidoCliente.ListaPedido_Todos_Em_Aberto()
    End Function

    Public Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente)
        Return FabricaPedidoProducaoCliente.CriaPedidoCliente.ListaPedido_Todos_Faturado()
    End Function

    Public Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente)
        Return FabricaPedidoProducaoCliente.CriaPedidoCliente.ListaPedido_Todos_Bloqueado()
    End Function

    ''' <summary>
    ''' Returns the product lines of one order, keyed by the same order number the search methods
    ''' use.
    ''' </summary>
    Public Function Lista_Dados_Produto(Numero_Pedido As String) As List(Of PedidoClienteDados)
        Return FabricaPedidoProducaoCliente.CriaPedidoCliente.Lista_Dados_Produto(Numero_Pedido)
    End Function
End Class
