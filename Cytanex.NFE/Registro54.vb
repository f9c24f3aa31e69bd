''' <summary>
''' Represents one item of a type-54 record as strings. It carries the document keys CNPJ, Modelo,
''' serie, Numero and CFOP, which also appear in Registro50, plus per-item fields such as
''' NumeroDoItem, CodigoProduto and the item amounts. Every value, including Quantidade and the item
''' number, is a string, so ordering, numbering and numeric formatting belong to whoever fills the
''' object. New sets Tipo to "54" through the setter, and all other fields start as Nothing.
''' </summary>
Public Class Registro54
    Private _Tipo As String
    Private _CNPJ As String
    Private _Modelo As String
    Private _serie As String
    Private _Numero As String
    Private _CFOP As String
    ''' <summary>
    ''' CST is a free string, and no list of allowed codes is enforced.
    ''' </summary>
    Private _CST As String
    ''' <summary>
    ''' NumeroDoItem is text, so "2" and "002" are different values here. Sorting by it is lexical,
    ''' so "10" sorts before "9".
    ''' </summary>
    Private _NumeroDoItem As String
    Private _CodigoProduto As String
    ''' <summary>
    ''' Quantidade is a string, unlike the Decimal quantity in PedidoClienteDados. Converting
    ''' between them, and choosing the decimal separator, happens outside this class.
    ''' </summary>
    Private _Quantidade As String
    Private _ValorTotalProduto As String
    ''' <summary>
    ''' A single string backs ValorDesconto_DespesaAcessoria with no separate flag, so nothing here
    ''' tells apart the two cases the name lists.
    ''' </summary>
    Private _ValorDesconto_DespesaAcessoria As String
    Private _BaseCalculoIcms As String
    Private _BaseCalculoIcmsST As String
    Private _ValorIPI As String
    ''' <summary>
    ''' AliquotaIcms is stored beside BaseCalculoIcms without being applied to it, and this class
    ''' has no field for the resulting tax value.
    ''' </summary>
    Private _AliquotaIcms As String

    ''' <summary>
    ''' Fresh instances report "54", and Tipo stays writable afterward.
    ''' </summary>
    Sub New()
        Me.Tipo = "54"
    End Sub

    Public Property Tipo() As String
        Get
            Return Me._Tipo
        End Get
        Set(ByVal value As String)
            Me._Tipo = value
        End Set
    End Property

    Public Property CNPJ() As String
        Get
            Return Me._CNPJ
        End Get
        Set(ByVal value As String)
            Me._CNPJ = value
        End Set
    End Property

    Public Property Modelo() As String
        Get
            Return Me._Modelo
        End Get
        Set(ByVal value As String)
            Me._Modelo = value
        End Set
    End Property


    Public Property serie() As String
        Get
            Return Me._serie
        End Get
        Set(ByVal value As String)
            Me._serie = value
        End Set
    End Property

    Public Property Numero() As String
        Get
            Return Me._Numero
        End Get
        Set(ByVal value As String)
            Me._Numero = value
        End Set
    End Property


    Public Property CFOP() As String
        Get
            Return Me._CFOP
        End Get
        Set(ByVal value As String)
            Me._CFOP = value
        End Set
    End Property

    Public Property CST() As String
        Get
            Return Me._CST
        End Get
        Set(ByVal value As String)
            Me._CST = value
        End Set
    End Property

    Public Property NumeroDoItem() As String
        Get
            Return Me._NumeroDoItem
        End Get
        Set(ByVal value As String)
            Me._NumeroDoItem = value
        End Set
    End Property

    Public Property CodigoProduto() As String
        Get
            Return Me._CodigoProduto
        End Get
        Set(ByVal value As String)
            Me._CodigoProduto = value
        End Set
    End Property


    Public Property Quantidade() As String
        Get
            Return Me._Quantidade
        End Get
        Set(ByVal value As String)
            Me._Quantidade = value
        End Set
    End Property


    Public Property ValorTotalProduto() As String
        Get
            Return Me._ValorTotalProduto
        End Get
        Set(ByVal value As String)
            Me._ValorTotalProduto = value
        End Set
    End Property

    Public Property ValorDesconto_DespesaAcessoria() As String
        Get
            Return Me._ValorDesconto_DespesaAcessoria
        End Get
        Set(ByVal value As String)
            Me._ValorDesconto_DespesaAcessoria = value
        End Set
    End Property

    Public Property BaseCalculoIcms() As String
        Get
            Return Me._BaseCalculoIcms
        End Get
        Set(ByVal value As String)
            Me._BaseCalculoIcms = value
        End Set
    End Property


    Public Property BaseCalculoIcmsST() As String
        Get
            Return Me._BaseCalculoIcmsST
        End Get
        Set(ByVal value As String)
            Me._BaseCalculoIcmsST = value
        End Set
    End Property


    Public Property ValorIPI() As String
        Get
            Return Me._ValorIPI
        End Get
        Set(ByVal value As String)
            Me._ValorIPI = value
        End Set
    End Property

    Public Property AliquotaIcms() As String
        Get
            Return Me._AliquotaIcms
        End Get
        Set(ByVal value As String)
            Me._AliquotaIcms = value
        End Set
    End Property
End Class
