''' <summary>
''' Holds one fatura record as read-write properties over private fields, with no checks and no
''' derived values. Valor, Valor_Desconto and Valor_Liquido are each stored independently, so
''' nothing here keeps them consistent with one another. The Serializable attribute makes the
''' private field names and types part of the serialized shape.
''' </summary>
<Serializable()> _
Public Class NotaFiscalFatura
#Region "Propriedades"

    Private _Codigo As Integer
    Public Property Codigo() As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal value As Integer)
            _Codigo = value
        End Set
    End Property


    Private _Nota_Fiscal As String
    Public Property Nota_Fiscal() As String
        Get
            Return _Nota_Fiscal
        End Get
        Set(ByVal value As String)
            _Nota_Fiscal = value
        End Set
    End Property

    Private _Numero_Fatura As String
    Public Property Numero_Fatura() As String
        Get
            Return _Numero_Fatura
        End Get
        Set(ByVal value As String)
            _Numero_Fatura = value
        End Set
    End Property

    Private _Valor As Decimal
    Public Property Valor() As Decimal
        Get
            Return _Valor
        End Get
        Set(ByVal value As Decimal)
            _Valor = value
        End Set
    End Property

    Private _Valor_Desconto As Decimal
    Public Property Valor_Desconto() As Decimal
        Get
            Return _Valor_Desconto
        End Get
        Set(ByVal value As Decimal)
            _Valor_Desconto = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, not computed from Valor and Valor_Desconto, so callers that change either
    ''' must set this too.
    ''' </summary>
    Private _Valor_Liquido As Decimal
    Public Property Valor_Liquido() As Decimal
        Get
            Return _Valor_Liquido
        End Get
        Set(ByVal value As Decimal)
            _Valor_Liquido = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a String rather than a date, so no format is enforced and any text, or Nothing, is
    ''' accepted.
    ''' </summary>
    Private _Vencimento As String
    Public Property Vencimento() As String
        Get
            Return _Vencimento
        End Get
        Set(ByVal value As String)
            _Vencimento = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from Nota_Fiscal: setting one does not update the other, and this Integer reads as
    ''' 0 when unset.
    ''' </summary>
    Private _Codigo_NotaFiscal As Integer
    Public Property Codigo_NotaFiscal() As Integer
        Get
            Return _Codigo_NotaFiscal
        End Get
        Set(ByVal value As Integer)
            _Codigo_NotaFiscal = value
        End Set
    End Property

#End Region

 
End Class
