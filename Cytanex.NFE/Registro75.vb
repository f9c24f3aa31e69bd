''' <summary>
''' Holds the fields of a type-75 record, each as a plain string property with a backing field and
''' no validation. Any padding, date format or numeric layout must therefore be applied by the code
''' that fills or reads the values. The constructor presets only the type.
''' </summary>
Public Class Registro75

    ''' <summary>
    ''' A new instance already carries "75" as its type; the public setter still allows overwriting
    ''' it later.
    ''' </summary>
    Public Sub New()
        Tipo = "75"
    End Sub

    Private _Tipo As String
    Public Property Tipo As String
        Get
            Return _Tipo
        End Get
        Set(value As String)
            _Tipo = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text rather than Date, so nothing is parsed or range-checked here; the start and end
    ''' dates are independent, and their order is not enforced.
    ''' </summary>
    Private _dataInicio As String
    Public Property dataInicio As String
        Get
            Return _dataInicio
        End Get
        Set(value As String)
            _dataInicio = value
        End Set
    End Property


    Private _DataFinal As String
    Public Property DataFinal As String
        Get
            Return _DataFinal
        End Get
        Set(value As String)
            _DataFinal = value
        End Set
    End Property
    Private _CodigoProduto As String
    Public Property CodigoProduto As String
        Get
            Return _CodigoProduto
        End Get
        Set(value As String)
            _CodigoProduto = value
        End Set
    End Property

    ''' <summary>
    ''' A string keeps leading zeros in the code, which a numeric type would drop.
    ''' </summary>
    Private _NCM As String
    Public Property NCM As String
        Get
            Return _NCM
        End Get
        Set(value As String)
            _NCM = value
        End Set
    End Property
    Private _Descricao As String
    Public Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property
    Private _UnidadeMedida As String
    Public Property UnidadeMedida As String
        Get
            Return _UnidadeMedida
        End Get
        Set(value As String)
            _UnidadeMedida = value
        End Set
    End Property
    ''' <summary>
    ''' Rates and bases are strings too, so their decimal separator and scale are whatever the
    ''' assigning code supplies; this class does no arithmetic on them.
    ''' </summary>
    Private _AliquotaIPI As String
    Public Property AliquotaIPI As String
        Get
            Return _AliquotaIPI
        End Get
        Set(value As String)
            _AliquotaIPI = value
        End Set
    End Property

    Private _AliquotaIcms As String
    Public Property AliquotaIcms As String
        Get
            Return _AliquotaIcms
        End Get
        Set(value As String)
            _AliquotaIcms = value
        End Set
    End Property

    Private _ReducaoBaseCalculo As String
    Public Property ReducaoBaseCalculo As String
        Get
            Return _ReducaoBaseCalculo
        End Get
        Set(value As String)
            _ReducaoBaseCalculo = value
        End Set
    End Property
    Private _BaseCalculoIcmsST As String
    Public Property BaseCalculoIcmsST As String
        Get
            Return _BaseCalculoIcmsST
        End Get
        Set(value As String)
            _BaseCalculoIcmsST = value
        End Set
    End Property



End Class
