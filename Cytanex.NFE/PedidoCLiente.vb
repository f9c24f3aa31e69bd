''' <summary>
''' Customer order.
''' </summary>
Public Class PedidoCliente
    ''' <summary>
    ''' Backing fields for the three Decimal properties below. Each getter and setter only passes
    ''' the value through, so no rounding or range check happens here.
    ''' </summary>
    Private _ValorProduto As Decimal
    Private _ValorNota As Decimal
    Private _Desconto As Decimal

    ''' <summary>
    ''' Gerado carcaterisiticas a tabela pedidocliente
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Codigo As Long
    Public Property NumeroOrcamento As String
    Public Property Emissao As Date
    Public Property Natureza As String
    ''' <summary>
    ''' Cliente is a Long and NomeCliente a separate String. The class never fills one from the
    ''' other, so callers set both.
    ''' </summary>
    Public Property Cliente As Long

    Public Property ValorProduto As Decimal
        Get
            Return _ValorProduto
        End Get
        Set(ByVal Value As Decimal)
            _ValorProduto = Value
        End Set
    End Property

    Public Property ValorNota As Decimal
        Get
            Return _ValorNota
        End Get
        Set(ByVal Value As Decimal)
            _ValorNota = Value
        End Set
    End Property

    Public Property Vendedor As Long
    Public Property FormaPagamanto As String
    Public Property Status As String

    ''' <summary>
    ''' Desconto is stored as given. Nothing ties it to ValorProduto or ValorNota.
    ''' </summary>
    Public Property Desconto As Decimal
        Get
            Return _Desconto
        End Get
        Set(ByVal Value As Decimal)
            _Desconto = Value
        End Set
    End Property

    Public Property DataPrevisao As Date
    ''' <summary>
    ''' The three flags are independent Booleans, each False by default. The class enforces no
    ''' combination of them.
    ''' </summary>
    Public Property Liberado As Boolean
    Public Property Faturado As Boolean
    Public Property Bloqueado As Boolean
    Public Property NomeCliente As String
    Public Property NomeVendedor As String


    Public Property InformacaoComplementar As String

End Class
