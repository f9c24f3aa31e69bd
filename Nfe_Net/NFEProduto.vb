''' <summary>
''' Holds a flat record of Long codes, Single quantities and amounts, and String codes as plain
''' mutable state. Each public property reads and writes only its own private backing field, with no
''' validation, conversion or calculation between fields. Callers may set properties in any order
''' and read back exactly what they stored. Numeric fields start at 0 and String fields start as
''' Nothing until set.
''' </summary>
Public Class NFEProduto
    ''' <summary>
    ''' The Long codes are never checked, so 0 is both the starting value and a value a caller can
    ''' store; reading code cannot tell an unset code from a zero one.
    ''' </summary>
    Private _CodCompra As Long
    Private _CodNFE As Long
    Private _Item As Long
    Private _CodMercadoria As Long
    ''' <summary>
    ''' Starts as Nothing, not an empty string, until DescMercadoria is assigned.
    ''' </summary>
    Private _DescMercadoria As String
    ''' <summary>
    ''' Single keeps about seven significant digits: 123456.78 is stored as 123456.78125, because at
    ''' that size the gap between representable values is 1/128.
    ''' </summary>
    Private _Quantidade As Single
    Private _ValorUnitario As Single
    Private _ValorTotal As Single
    Private _CodProVenda As Long
    Private _PrecoParaVenda As Single
    ''' <summary>
    ''' The explicit = 0 on this and the following fields gives the same value the Single and Long
    ''' defaults would, so fields without it also start at 0.
    ''' </summary>
    Private _PrecoOferta As Single = 0
    Private _ValorUnitalt As Single = 0
    Private _CompraAlt As Single = 0
    Private _Icms As Single = 0
    ''' <summary>
    ''' Unlike the other tax amounts this is Long, so a fractional value reaching it through
    ''' implicit conversion is rounded to a whole number with ties to even: 2.5 becomes 2 and 3.5
    ''' becomes 4.
    ''' </summary>
    Private _Ipi As Long = 0
    ''' <summary>
    ''' _Cst, _CFOP and _NCM are text, so leading zeros are kept as given; they start as Nothing.
    ''' </summary>
    Private _Cst As String
    Private _PercIcmsProduto As Single = 0
    Private _CustoMedio As Single
    Private _Estoque As Single
    Private _PrecoMedio As Single
    Private _CFOP As String
    Private _NCM As String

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
    Public Property Item() As Long
        Get
            Return _Item
        End Get
        Set(ByVal Value As Long)
            _Item = Value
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
    Public Property DescMercadoria() As String
        Get
            Return _DescMercadoria
        End Get
        Set(ByVal Value As String)
            _DescMercadoria = Value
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
    ''' Stored independently: changing Quantidade or ValorUnitario does not recompute it, so 3 units
    ''' at 2.5 need 7.5 set here explicitly.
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
    Public Property Estoque() As Single
        Get
            Return _Estoque
        End Get
        Set(ByVal Value As Single)
            _Estoque = Value
        End Set
    End Property

    ''' <summary>
    ''' PrecoMedio and CustoMedio are plain stored values; nothing here averages anything or updates
    ''' them when Estoque changes.
    ''' </summary>
    Public Property PrecoMedio() As Single
        Get
            Return _PrecoMedio
        End Get
        Set(ByVal Value As Single)
            _PrecoMedio = Value
        End Set
    End Property

    Public Property CFOP() As String
        Get
            Return _CFOP
        End Get
        Set(ByVal Value As String)
            _CFOP = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any string, including Nothing or empty, with no trimming, padding or length check.
    ''' </summary>
    Public Property NCM() As String
        Get
            Return _NCM
        End Get
        Set(ByVal Value As String)
            _NCM = Value
        End Set
    End Property
End Class
