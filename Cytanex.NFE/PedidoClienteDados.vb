''' <summary>
''' Holds one line of a customer order or quote as a plain mutable record. Each property just reads
''' or writes its own backing field, with no validation, rounding or derived values. Strings start
''' as Nothing and numeric fields start at zero until assigned, so readers must expect an unset text
''' field to be Nothing rather than an empty string.
''' </summary>
Public Class PedidoClienteDados
    ''' <summary>
    ''' This Long stays 0 until a caller assigns it, so a zero value cannot be told apart from an
    ''' unset one.
    ''' </summary>
    Private _Codigo As Long
    Private _NumeroOrcamento As String
    Private _Item As Integer
    ''' <summary>
    ''' Quantidade and QuantidadeUnidade are kept separately, and nothing here converts one into the
    ''' other through Unidade. The caller decides which quantity a given total refers to.
    ''' </summary>
    Private _Quantidade As Decimal
    Private _QuantidadeUnidade As Decimal
    Private _Unidade As String
    Private _ValorUnitario As Decimal
    ''' <summary>
    ''' ValorTotal is stored, not computed. With Quantidade 3 and ValorUnitario 10 it still reads 0
    ''' until assigned, and a later change to either input leaves it untouched.
    ''' </summary>
    Private _ValorTotal As Decimal
    Private _CodigoProduto As Long
    Private _NomeProduto As String
    Private _CodigoPesquisa As String
    Private _OrdemCompra As String
    Private _NumeroOrdemCompra As String
    ''' <summary>
    ''' DescontoTotal, DescontoUnitario and SubTotal are independent Decimal fields. The class does
    ''' not check that the unit discount times the quantity matches the total discount, or that
    ''' SubTotal reflects either one.
    ''' </summary>
    Private _DescontoTotal As Decimal
    Private _DescontoUnitario As Decimal
    Private _SubTotal As Decimal
    ''' <summary>
    ''' Selecao is free text, and the class attaches no meaning to any of its values.
    ''' </summary>
    Private _Selecao As String


    ''' <summary>
    ''' CodigoPesquisa is a string kept beside the Long CodigoProduto. The two are not linked, so
    ''' changing one does not update the other.
    ''' </summary>
    Property CodigoPesquisa As String
        Get
            Return _CodigoPesquisa
        End Get
        Set(value As String)
            _CodigoPesquisa = value
        End Set
    End Property

    Property OrdemCompra As String
        Get
            Return _OrdemCompra
        End Get
        Set(value As String)
            _OrdemCompra = value
        End Set
    End Property


    ''' <summary>
    ''' OrdemCompra and NumeroOrdemCompra are separate strings, and nothing checks that they agree.
    ''' </summary>
    Property NumeroOrdemCompra As String
        Get
            Return _NumeroOrdemCompra
        End Get
        Set(value As String)
            _NumeroOrdemCompra = value
        End Set
    End Property


    Property DescontoTotal As Decimal
        Get
            Return _DescontoTotal
        End Get
        Set(value As Decimal)
            _DescontoTotal = value
        End Set
    End Property

    Property DescontoUnitario As Decimal
        Get
            Return _DescontoUnitario
        End Get
        Set(value As Decimal)
            _DescontoUnitario = value
        End Set
    End Property


    Property SubTotal As Decimal
        Get
            Return _SubTotal
        End Get
        Set(value As Decimal)
            _SubTotal = value
        End Set
    End Property


    Property Selecao As String
        Get
            Return _Selecao
        End Get
        Set(value As String)
            _Selecao = value
        End Set
    End Property


    Property Codigo As Long
        Get
            Return _Codigo
        End Get
        Set(value As Long)
            _Codigo = value
        End Set
    End Property

    Property NumeroOrcamento As String
        Get
            Return _NumeroOrcamento
        End Get
        Set(value As String)
            _NumeroOrcamento = value
        End Set
    End Property

    Property Item As Integer
        Get
            Return _Item
        End Get
        Set(value As Integer)
            _Item = value
        End Set
    End Property

    Property Quantidade As Decimal
        Get
            Return _Quantidade
        End Get
        Set(value As Decimal)
            _Quantidade = value
        End Set
    End Property

    Property Unidade As String
        Get
            Return _Unidade
        End Get
        Set(value As String)
            _Unidade = value
        End Set
    End Property

    Property QuantidadeUnidade As Decimal
        Get
            Return _QuantidadeUnidade
        End Get
        Set(value As Decimal)
            _QuantidadeUnidade = value
        End Set
    End Property


    Property ValorUnitario As Decimal
        Get
            Return _ValorUnitario
        End Get
        Set(value As Decimal)
            _ValorUnitario = value
        End Set
    End Property

    Property ValorTotal As Decimal
        Get
            Return _ValorTotal
        End Get
        Set(value As Decimal)
            _ValorTotal = value
        End Set
    End Property

    Property CodigoProduto As Long
        Get
            Return _CodigoProduto
        End Get
        Set(value As Long)
            _CodigoProduto = value
        End Set
    End Property

    Property NomeProduto As String
        Get
            Return _NomeProduto
        End Get
        Set(value As String)
            _NomeProduto = value
        End Set
    End Property

End Class
