''' <summary>
''' Customer orders of each edition (Pedido*).
''' </summary>
Public Interface IPedidoCliente

    Property NomeProjeto As String

    ''' <summary>
    ''' Optional conn and trans let the order be marked inside a caller's transaction.
    ''' IPedidoProducao's version has no such arguments.
    ''' </summary>
    Function Marca_Pedido_Faturado(ByVal NumeroPedido As String, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean

    ''' <summary>
    ''' The order number is a String, as in PesquisaOrcamento_Numero_Pedido.
    ''' </summary>
    Function Lista_Dados_Produto(ByVal Numero_Pedido As String) As List(Of PedidoClienteDados)

    ''' <summary>
    ''' The three ListaPedido_Todos members take no filter; each returns every order in one state.
    ''' </summary>
    Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente)

    Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente)

    Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente)

    ''' <summary>
    ''' The code is a String here but a Long in IPedidoProducao.
    ''' </summary>
    Function PesquisaOrcamento_Codigo(ByVal Codigo As String) As List(Of PedidoCliente)

    ''' <summary>
    ''' Tipo is optional and defaults to 0, as in the period search.
    ''' </summary>
    Function PesquisaOrcamento_Numero_Pedido(ByVal Numero_Pedido As String, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente)

    ''' <summary>
    ''' Dates are real Date values here, unlike the string dates of the receivables interface.
    ''' </summary>
    Function PesquisaOrcamento_Periodo_Vencimento(ByVal DataI As Date, ByVal DataF As Date, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente)

    ''' <summary>
    ''' Number, dates and client are required. The NF-e, NFC-e and budget flags all default to
    ''' False, so callers set only the ones they need.
    ''' </summary>
    Function PesquisaOrcamento_Geral(ByVal Numero_Pedido As String, ByVal DataI As Date, ByVal DataF As Date, ByVal Cliente As String, Optional ByVal Tipo As Integer = 0,
                                     Optional ByVal _NFe_NaoEmitido As Boolean = False, Optional ByVal _NFe_Emitido As Boolean = False,
                                     Optional ByVal _NFCe_NaoEmitido As Boolean = False, Optional ByVal _NFCe_Emitido As Boolean = False,
                                     Optional ByVal _Incluir_Orcamento As Boolean = False) As List(Of PedidoCliente)

End Interface
