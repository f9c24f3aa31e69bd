''' <summary>
''' Customer order. The three amount properties expose Decimal but are stored as Single.
''' </summary>
Public Class PedidoCliente
    Private _ValorProduto As Single
    Private _ValorNota As Single
    Private _Desconto As Single

    ''' <summary>
    ''' Gerado carcaterisiticas a tabela pedidocliente
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Codigo As Long
    Public Property NumeroOrcamento As String
    Public Property Emissao As Date
    Public Property Natureza As String
    Public Property Cliente As Long

    ''' <summary>
    ''' The Decimal-to-Single round trip keeps only about 7 significant digits. For example, setting
    ''' 1234567.89 stores 1234567.875, which reads back as 1234568.
    ''' </summary>
    Public Property ValorProduto As Decimal
        Get
            Return CDec(_ValorProduto)
        End Get
        Set(ByVal Value As Decimal)
            _ValorProduto = CSng(Value)
        End Set
    End Property

    ''' <summary>
    ''' Same Single storage and rounding as ValorProduto.
    ''' </summary>
    Public Property ValorNota As Decimal
        Get
            Return CDec(_ValorNota)
        End Get
        Set(ByVal Value As Decimal)
            _ValorNota = CSng(Value)
        End Set
    End Property

    Public Property Vendedor As Long
    Public Property FormaPagamanto As String
    Public Property Status As String

    ''' <summary>
    ''' Same Single storage and rounding as ValorProduto.
    ''' </summary>
    Public Property Desconto As Decimal
        Get
            Return CDec(_Desconto)
        End Get
        Set(ByVal Value As Decimal)
            _Desconto = CSng(Value)
        End Set
    End Property

    Public Property DataPrevisao As Date
    Public Property Liberado As Boolean
    Public Property Faturado As Boolean
    Public Property Bloqueado As Boolean
    Public Property NomeCliente As String
    Public Property NomeVendedor As String


    Public Property InformacaoComplementar As String

End Class
