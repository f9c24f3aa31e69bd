' Exposes customer-order queries and the operation that marks an order invoiced as instance
' methods. Each method makes one call to the object returned by
' FabricaPedidoCliente.CriaPedidoCliente. The class holds no state and adds no logic of its own.
' Arguments, including omitted optional values, are forwarded unchanged and results are returned
' as they come. Each method's behaviour is therefore set entirely by whatever implementation that
' factory returns.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports AcessoDados
Imports BeltaRex

Public Class DAOPedidoCliente
    ''' <summary>
    ''' The optional connection and transaction let the marking join a caller's unit of work. When
    ''' they are omitted, Nothing is forwarded and the callee decides how to handle it.
    ''' </summary>
    Public Function Marca_Pedido_Faturado(ByVal NumeroPedido As String, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean
        Return FabricaPedidoCliente.CriaPedidoCliente.Marca_Pedido_Faturado(NumeroPedido, conn, trans)
    End Function

    Public Function PesquisaOrcamento_Codigo(ByVal Codigo As String) As System.Collections.Generic.List(Of PedidoCliente)
        Return FabricaPedidoCliente.CriaPedidoCliente.PesquisaOrcamento_Codigo(Codigo)
    End Function

    ''' <summary>
    ''' Tipo defaults to 0 and is passed through unchanged; its meaning belongs to the delegated
    ''' implementation.
    ''' </summary>
    Public Function PesquisaOrcamento_Numero_Pedido(ByVal Numero_Pedido As String, Optional Tipo As Integer = 0) As System.Collections.Generic.List(Of PedidoCliente)
        Return FabricaPedidoCliente.CriaPedidoCliente.PesquisaOrcamento_Numero_Pedido(Numero_Pedido, Tipo)
    End Function

    Public Function PesquisaOrcamento_Periodo_Vencimento(ByVal DataI As Date, ByVal DataF As Date, Optional Tipo As Integer = 0) As System.Collections.Generic.List(Of PedidoCliente)
        Return FabricaPedidoCliente.CriaPedidoCliente.PesquisaOrcamento_Periodo_Vencimento(DataI, DataF, Tipo)
    End Function

    Public Function ListaPedido_Todos_Em_Aberto() As System.Collections.Generic.List(Of PedidoCliente)
        Return FabricaPedidoCliente.CriaPedidoCliente.ListaPedido_Todos_Em_Aberto()
    End Function

    Public Function ListaPedido_Todos_Faturado() As System.Collections.Generic.List(Of PedidoCliente)
        Return FabricaPedidoCliente.CriaPedidoCliente.ListaPedido_Todos_Faturado()
    End Function

    Public Function ListaPedido_Todos_Bloqueado() As System.Collections.Generic.List(Of PedidoCliente)
        Return FabricaPedidoCliente.CriaPedidoCliente.ListaPedido_Todos_Bloqueado()
    End Function

    ''' <summary>
    ''' Returns PedidoClienteDados items rather than PedidoCliente, selected by the order-number
    ''' string.
    ''' </summary>
    Public Function Lista_Dados_Produto(ByVal Numero_Pedido As String) As System.Collections.Generic.List(Of PedidoClienteDados)
        Return FabricaPedidoCliente.CriaPedidoCliente.Lista_Dados_Produto(Numero_Pedido)
    End Function

    ''' <summary>
    ''' Arguments are forwarded by position in the declared order, so adding or reordering a
    ''' parameter here must also be done in the call below. Every filter flag defaults to False.
    ''' </summary>
    Public Function PesquisaOrcamento_Geral(ByVal Numero_Pedido As String, ByVal DataI As Date, ByVal DataF As Date, ByVal Cliente As String, Optional Tipo As Integer = 0,
                                            Optional _NFe_NaoEmitido As Boolean = False,
                                            Optional _NFe_Emitido As Boolean = False,
                                            Optional _NFCe_NaoEmitido As Boolean = False,
                                            Optional _NFCe_Emitido As Boolean = False,
                                            Optional _Incluir_Orcamento As Boolean = False) As System.Collections.Generic.List(Of PedidoCliente)
        Return FabricaPedidoCliente.CriaPedidoCliente.PesquisaOrcamento_Geral(Numero_Pedido, DataI, DataF, Cliente, Tipo,
                                                                              _NFe_NaoEmitido, _NFe_Emitido, _NFCe_NaoEmitido, _NFCe_Emitido, _Incluir_Orcamento)
    End Function

End Class
