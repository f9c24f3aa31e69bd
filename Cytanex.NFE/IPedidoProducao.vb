''' <summary>
''' Production orders (PedidoProducaoFenravan).
''' </summary>
Public Interface IPedidoProducao

    Property NomeProjeto As String

    Sub InciciaAcessoBase()

    ''' <summary>
    ''' Maps the rows of an IDataReader supplied by the caller into orders.
    ''' </summary>
    Function CriaLista(ByVal Dr As IDataReader) As List(Of PedidoCliente)

    ''' <summary>
    ''' Same signature as IPedidoCliente.Lista_Dados_Produto.
    ''' </summary>
    Function Lista_Dados_Produto(ByVal Numero_Pedido As String) As List(Of PedidoClienteDados)

    Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente)

    Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente)

    Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente)

    ''' <summary>
    ''' The code is a Long here, unlike the String in IPedidoCliente.
    ''' </summary>
    Function PesquisaOrcamento_Codigo(ByVal Codigo As Long) As List(Of PedidoCliente)

    ''' <summary>
    ''' Tipo is optional and defaults to 0.
    ''' </summary>
    Function PesquisaOrcamento_Numero_Pedido(ByVal Numero_Pedido As String, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente)

    Function PesquisaOrcamento_Periodo_Vencimento(ByVal DataI As Date, ByVal DataF As Date, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente)

    ''' <summary>
    ''' Takes only the order number, with no transaction arguments.
    ''' </summary>
    Function Marca_Pedido_Faturado(ByVal NumeroPedido As String) As Boolean

End Interface
