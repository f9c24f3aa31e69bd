''' <summary>
''' Holds the same kind of flat, mutable record as NFEProduto, and each property it shares with that
''' class has the same name and type. It has no Item, DescMercadoria, PrecoMedio, CFOP or NCM. Each
''' property passes values straight to its backing field with no checks and no derived values.
''' Values move between the two classes only by assigning each shared property in turn, and the
''' fields missing here have nowhere to go.
''' </summary>
Public Class NFEProdutoE
    ''' <summary>
    ''' The Long codes start at 0 and are never validated, so zero and unset look the same to a
    ''' reader.
    ''' </summary>
    Private _CodCompra As Long
    Private _CodNFE As Long
    Private _CodMercadoria As Long
    Private _Quantidade As Single
    Private _ValorUnitario As Single
    Private _ValorTotal As Single
    Private _CodProVenda As Long
    Private _PrecoParaVenda As Single
    ''' <summary>
    ''' These fields have no initializers, but Single and Long already default to 0, so instances
    ''' start with the same values as NFEProduto.
    ''' </summary>
    Private _PrecoOferta As Single
    Private _ValorUnitalt As Single
    Private _CompraAlt As Single
    Private _Icms As Single
    ''' <summary>
    ''' Long, like the matching field in NFEProduto, so a fractional value converted into it is
    ''' rounded with ties to even: 4.5 becomes 4.
    ''' </summary>
    Private _Ipi As Long
    ''' <summary>
    ''' Starts as Nothing; code reading it before a set must allow for that.
    ''' </summary>
    Private _Cst As String
    Private _PercIcmsProduto As Single
    Private _CustoMedio As Single
    Private _Estoque As Single

    Public Property CodCompra() As Long
        Get
            Return _CodCompra
        End Get
        Set(ByVal Value As Long)
            _CodCompra = Value
        End Set
    End Property
    Public Property CodNFE() As Long
        Get
            Return _CodNFE
        End Get
        Set(ByVal Value As Long)
            _CodNFE = Value
        End Set
    End Property
    Public Property CodMercadoria() As Long
        Get
            Return _CodMercadoria
        End Get
        Set(ByVal Value As Long)
            _CodMercadoria = Value
        End Set
    End Property
    Public Property Quantidade() As Single
        Get
            Return _Quantidade
        End Get
        Set(ByVal Value As Single)
            _Quantidade = Value
        End Set
    End Property
    Public Property ValorUnitario() As Single
        Get
            Return _ValorUnitario
        End Get
        Set(ByVal Value As Single)
            _ValorUnitario = Value
        End Set
    End Property
    ''' <summary>
    ''' Not computed from Quantidade and ValorUnitario; the caller keeps the three consistent.
    ''' </summary>
    Public Property ValorTotal() As Single
        Get
            Return _ValorTotal
        End Get
        Set(ByVal Value As Single)
            _ValorTotal = Value
        End Set
    End Property
    Public Property CodProVenda() As Long
        Get
            Return _CodProVenda
        End Get
        Set(ByVal Value As Long)
            _CodProVenda = Value
        End Set
    End Property
    Public Property PrecoParaVenda() As Single
        Get
            Return _PrecoParaVenda
        End Get
        Set(ByVal Value As Single)
            _PrecoParaVenda = Value
        End Set
    End Property
    Public Property PrecoOferta() As Single
        Get
            Return _PrecoOferta
        End Get
        Set(ByVal Value As Single)
            _PrecoOferta = Value
        End Set
    End Property
    Public Property ValorUnitalt() As Single
        Get
            Return _ValorUnitalt
        End Get
        Set(ByVal Value As Single)
            _ValorUnitalt = Value
        End Set
    End Property
    Public Property CompraAlt() As Single
        Get
            Return _CompraAlt
        End Get
        Set(ByVal Value As Single)
            _CompraAlt = Value
        End Set
    End Property
    Public Property Icms() As Single
        Get
            Return _Icms
        End Get
        Set(ByVal Value As Single)
            _Icms = Value
        End Set
    End Property
    Public Property Ipi() As Long
        Get
            Return _Ipi
        End Get
        Set(ByVal Value As Long)
            _Ipi = Value
        End Set
    End Property

    Public Property Cst() As String
        Get
            Return _Cst
        End Get
        Set(ByVal Value As String)
            _Cst = Value
        End Set
    End Property

    Public Property PercIcmsProduto() As Single
        Get
            Return _PercIcmsProduto
        End Get
        Set(ByVal Value As Single)
            _PercIcmsProduto = Value
        End Set
    End Property

    Public Property CustoMedio() As Single
        Get
            Return _CustoMedio
        End Get
        Set(ByVal Value As Single)
            _CustoMedio = Value
        End Set
    End Property
    ''' <summary>
    ''' Negative or fractional stock values are stored as given, with no range check.
    ''' </summary>
    Public Property Estoque() As Single
        Get
            Return _Estoque
        End Get
        Set(ByVal Value As Single)
            _Estoque = Value
        End Set
    End Property

End Class
