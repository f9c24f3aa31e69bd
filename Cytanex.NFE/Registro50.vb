''' <summary>
''' Carries the values of one type-50 record entirely as strings: party identifiers, document data
''' and monetary amounts. New assigns "50" to Tipo through its setter, and every other property
''' passes through to its field, starting as Nothing. Because amounts and rates are text, this class
''' neither sums nor rounds them. Any formatting, such as fixed decimals or zero padding, and any
''' agreement among the totals must come from the code that fills it.
''' </summary>
Public Class Registro50
    Private _Tipo As String
    Private _CNPJ As String
    ''' <summary>
    ''' CNPJ and InscricaoEstadual are plain strings, with no digit-count or check-digit validation.
    ''' </summary>
    Private _InscricaoEstadual As String
    Private _DataEmissao As String
    Private _Estado As String
    Private _Modelo As String
    Private _serie As String
    Private _Numero As String
    Private _CFOP As String
    Private _Emitente As String
    ''' <summary>
    ''' ValorTotal is just text. Assigning "100.00" here and "90.00" to BaseCalculoIcms leaves both
    ''' as written, with no check that the base fits inside the total.
    ''' </summary>
    Private _ValorTotal As String
    Private _BaseCalculoIcms As String
    Private _ValorIcms As String
    Private _ValorIsentaNaoTributada As String
    Private _Outras As String
    ''' <summary>
    ''' AliquotaIcms is not applied to BaseCalculoIcms, so ValorIcms must be computed by the caller.
    ''' A mismatch such as base "100", rate "18" and value "10" is stored without complaint.
    ''' </summary>
    Private _AliquotaIcms As String
    ''' <summary>
    ''' SituacaoNota holds whatever status text the caller gives, and the class treats no value
    ''' specially.
    ''' </summary>
    Private _SituacaoNota As String

    ''' <summary>
    ''' This second group of amounts sits alongside ValorTotal, Outras and the fields above. Nothing
    ''' relates ValorNFTotal to ValorTotal, so callers decide which one a reader uses.
    ''' </summary>
    Private _ValorIcmsST As String
    Private _ValorIPI As String
    Private _ValorOutros As String
    Private _ValorNFTotal As String
    Private _ValorIcmsSub As String

    ''' <summary>
    ''' Setting Tipo here means a fresh instance already reports "50". Without this line, Tipo would
    ''' be Nothing.
    ''' </summary>
    Sub New()
        Me.Tipo = "50"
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

    Public Property InscricaoEstadual() As String
        Get
            Return Me._InscricaoEstadual
        End Get
        Set(ByVal value As String)
            Me._InscricaoEstadual = value
        End Set
    End Property

    Public Property DataEmissao() As String
        Get
            Return Me._DataEmissao
        End Get
        Set(ByVal value As String)
            Me._DataEmissao = value
        End Set
    End Property

    Public Property Estado() As String
        Get
            Return Me._Estado
        End Get
        Set(ByVal value As String)
            Me._Estado = value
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


    ''' <summary>
    ''' The property name is the lowercase serie. VB source can write it in any case, but lookups by
    ''' name through reflection or data binding may be case-sensitive.
    ''' </summary>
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


    Public Property Emitente() As String
        Get
            Return Me._Emitente
        End Get
        Set(ByVal value As String)
            Me._Emitente = value
        End Set
    End Property


    Public Property ValorTotal() As String
        Get
            Return Me._ValorTotal
        End Get
        Set(ByVal value As String)
            Me._ValorTotal = value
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

    Public Property ValorIcms() As String
        Get
            Return Me._ValorIcms
        End Get
        Set(ByVal value As String)
            Me._ValorIcms = value
        End Set
    End Property

    Public Property ValorIsentaNaoTributada() As String
        Get
            Return Me._ValorIsentaNaoTributada
        End Get
        Set(ByVal value As String)
            Me._ValorIsentaNaoTributada = value
        End Set
    End Property


    Public Property Outras() As String
        Get
            Return Me._Outras
        End Get
        Set(ByVal value As String)
            Me._Outras = value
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

    Public Property SituacaoNota() As String
        Get
            Return Me._SituacaoNota
        End Get
        Set(ByVal value As String)
            Me._SituacaoNota = value
        End Set
    End Property


    Public Property ValorIcmsST() As String
        Get
            Return Me._ValorIcmsST
        End Get
        Set(ByVal value As String)
            Me._ValorIcmsST = value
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


    Public Property ValorOutros() As String
        Get
            Return Me._ValorOutros
        End Get
        Set(ByVal value As String)
            Me._ValorOutros = value
        End Set
    End Property

    Public Property ValorNFTotal() As String
        Get
            Return Me._ValorNFTotal
        End Get
        Set(ByVal value As String)
            Me._ValorNFTotal = value
        End Set
    End Property


    Public Property ValorIcmsSub() As String
        Get
            Return Me._ValorIcmsSub
        End Get
        Set(ByVal value As String)
            Me._ValorIcmsSub = value
        End Set
    End Property
End Class
