''' <summary>
''' Forwards customer-order queries, and the marking of an order as invoiced, to the IPedidoCliente
''' that FabricaPedidoClienteDapper selects for the current edition. Each call asks the factory for
''' a new instance without a connection or transaction. Marca_Pedido_Faturado is the only method
''' that can join an outer transaction, which it does by taking conn and trans as arguments. The
''' class holds no state.
''' </summary>
Public Class DAOPedidoClienteDapper
    Public Sub New()
    End Sub
    ''' <summary>
    ''' conn and trans default to Nothing and go straight to the implementation. Passing them here
    ''' is the only way to run the marking inside the caller's unit of work.
    ''' </summary>
    Public Function Marca_Pedido_Faturado(ByVal NumeroPedido As String, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean

        ' For an edition the factory does not list, it returns Nothing, and this call then throws
        ' NullReferenceException. The same applies to every method in this class.
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().Marca_Pedido_Faturado(NumeroPedido, conn, trans)
    End Function

    Public Function PesquisaOrcamento_Codigo(ByVal Codigo As String) As List(Of PedidoCliente)
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().PesquisaOrcamento_Codigo(Codigo)
    End Function
    Public Function PesquisaOrcamento_Numero_Pedido(ByVal Numero_Pedido As String, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente)
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().PesquisaOrcamento_Numero_Pedido(Numero_Pedido, Tipo)
    End Function
    Public Function PesquisaOrcamento_Periodo_Vencimento(ByVal DataI As Date, ByVal DataF As Date, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente)
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().PesquisaOrcamento_Periodo_Vencimento(DataI, DataF, Tipo)
    End Function
    Public Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente)
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().ListaPedido_Todos_Em_Aberto()
    End Function
    Public Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente)
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().ListaPedido_Todos_Faturado()
    End Function
    Public Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente)
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().ListaPedido_Todos_Bloqueado()
    End Function

    Public Function Lista_Dados_Produto(ByVal Numero_Pedido As String) As List(Of PedidoClienteDados)
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().Lista_Dados_Produto(Numero_Pedido)
    End Function

    ''' <summary>
    ''' Every filter is forwarded in the same order, including the four NFe/NFCe emission flags and
    ''' the quote flag. When omitted, all five flags default to False and Tipo defaults to 0.
    ''' </summary>
    Public Function PesquisaOrcamento_Geral(ByVal Numero_Pedido As String, ByVal DataI As Date, ByVal DataF As Date, ByVal Cliente As String, Optional ByVal Tipo As Integer = 0, Optional ByVal _NFe_NaoEmitido As Boolean = False, Optional ByVal _NFe_Emitido As Boolean = False, Optional ByVal _NFCe_NaoEmitido As Boolean = False, Optional ByVal _NFCe_Emitido As Boolean = False, Optional ByVal _Incluir_Orcamento As Boolean = False) As List(Of PedidoCliente)
        Return FabricaPedidoClienteDapper.CriaPedidoClienteDapper().PesquisaOrcamento_Geral(Numero_Pedido, DataI, DataF, Cliente, Tipo, _NFe_NaoEmitido, _NFe_Emitido, _NFCe_NaoEmitido, _NFCe_Emitido, _Incluir_Orcamento)
    End Function
End Class
