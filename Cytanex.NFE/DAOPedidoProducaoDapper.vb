''' <summary>
''' Each call creates a new implementation through FabricaPedidoProducaoDapper. Every listed edition
''' gets PedidoProducaoFenravan, and an unlisted edition yields Nothing, which makes the call throw.
''' </summary>
Public Class DAOPedidoProducaoDapper
    ''' <summary>
    ''' The constructor keeps no state, and the class has no fields, so the connection and
    ''' transaction exist only for the duration of each call. To run several of these calls
    ''' together, pass the same conn and trans to each one.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The optional conn and trans are handed to the factory, not to Marca_Pedido_Faturado.
    ''' </summary>
    Public Function Marca_Pedido_Faturado(ByVal NumeroPedido As String, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean
        Return FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper(conn, trans).Marca_Pedido_Faturado(NumeroPedido)
    End Function

    ''' <summary>
    ''' Codigo is a Long here, while DAOPedidoClienteDapper takes a String.
    ''' </summary>
    Public Function PesquisaOrcamento_Codigo(ByVal Codigo As Long, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper(conn, trans).PesquisaOrcamento_Codigo(Codigo)
    End Function
    ''' <summary>
    ''' Tipo defaults to 0 and is forwarded unchanged to the factory-built implementation. Nothing
    ''' here checks its value or gives it a meaning.
    ''' </summary>
    Public Function PesquisaOrcamento_Numero_Pedido(ByVal Numero_Pedido As String, Optional ByVal Tipo As Integer = 0, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper(conn, trans).PesquisaOrcamento_Numero_Pedido(Numero_Pedido, Tipo)
    End Function
    ''' <summary>
    ''' DataI and DataF are passed on as given. This wrapper does not check or swap them if DataI is
    ''' later than DataF.
    ''' </summary>
    Public Function PesquisaOrcamento_Periodo_Vencimento(ByVal DataI As Date, ByVal DataF As Date, Optional ByVal Tipo As Integer = 0, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper(conn, trans).PesquisaOrcamento_Periodo_Vencimento(DataI, DataF, Tipo)
    End Function
    ''' <summary>
    ''' The three Lista methods take no filter arguments. They differ only in which implementation
    ''' method they call.
    ''' </summary>
    Public Function ListaPedido_Todos_Em_Aberto(Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper(conn, trans).ListaPedido_Todos_Em_Aberto()
    End Function
    Public Function ListaPedido_Todos_Faturado(Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper(conn, trans).ListaPedido_Todos_Faturado()
    End Function
    Public Function ListaPedido_Todos_Bloqueado(Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As List(Of PedidoCliente)
        Return FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper(conn, trans).ListaPedido_Todos_Bloqueado()
    End Function

    ''' <summary>
    ''' Unlike the other lookups, this one returns PedidoClienteDados entries for the order rather
    ''' than PedidoCliente headers.
    ''' </summary>
    Public Function Lista_Dados_Produto(ByVal Numero_Pedido As String, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As List(Of PedidoClienteDados)
        Return FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper(conn, trans).Lista_Dados_Produto(Numero_Pedido)
    End Function
End Class
