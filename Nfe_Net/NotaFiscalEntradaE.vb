''' <summary>
''' Holds the values of one header record as plain mutable state: two dates, a Long supplier code,
''' text fields, Long and Single amounts, four free-text complement fields and a Boolean flag. Every
''' property reads and writes its own backing field directly, with no validation and no value
''' computed from another. Totals, bases and tax amounts therefore stay exactly as the caller sets
''' them. Frete, OutrasDesp, Seguro and the installment fields are String while the totals are
''' Single, so callers convert between text and numbers themselves.
''' </summary>
Public Class NotaFiscalEntradaE
    Private _CodNFE As Long
    ''' <summary>
    ''' Both dates start as Date.MinValue until set, so an unfilled instance shows that value rather
    ''' than Nothing.
    ''' </summary>
    Private _Entrada As Date
    Private _Emissao As Date
    Private _CodFornec As Long
    ''' <summary>
    ''' Kept as text, so a number with leading zeros keeps them and sorts as text, not numerically.
    ''' </summary>
    Private _NumNFE As String
    Private _Especie As String
    Private _Serie As String
    Private _CodFiscal As String
    ''' <summary>
    ''' _Frete, _OutrasDesp and _Seguro are text; arithmetic needs a parse by the caller, and "1,50"
    ''' reads as 150 under the invariant culture but as 1.5 where the comma is the decimal
    ''' separator.
    ''' </summary>
    Private _Frete As String
    Private _OutrasDesp As String
    Private _Seguro As String
    ''' <summary>
    ''' _BaseCalcIcms and _BaseCalcSIcms are Long while _BaseCalcIcmsE is Single, so 1234.56 keeps
    ''' its fraction only in the E field; converted into a Long it becomes 1235.
    ''' </summary>
    Private _BaseCalcIcms As Long
    Private _Icms As Single
    Private _BaseCalcSIcms As Long
    Private _SubIcms As Single
    Private _ValorIpi As Single
    ''' <summary>
    ''' _NumParcelas, _PrimeiraParc and _Intervalo are also text, so the class holds no count or
    ''' interval it could check, and "3" and "03" are stored as different values.
    ''' </summary>
    Private _NumParcelas As String
    Private _PrimeiraParc As String
    Private _Intervalo As String
    Private _FormaPag As String
    Private _TotalMerc As Single
    Private _TotalNFE As Single
    Private _DiferencaICMS As Single
    Private _MODELO As String
    Private _OPERACAO As String
    ''' <summary>
    ''' Single, so a fractional volume count is accepted as given.
    ''' </summary>
    Private _VOLUMES As Single
    Private _MARCA As String
    ''' <summary>
    ''' Four separate fields rather than a collection; this class never splits longer text across
    ''' them.
    ''' </summary>
    Private _COMPLEMEN1 As String
    Private _COMPLEMEN2 As String
    Private _COMPLEMEN3 As String
    Private _COMPLEMEN4 As String
    ''' <summary>
    ''' The E-suffixed fields are a second set of base, tax and totals beside the plain ones; the
    ''' class never compares or copies between the two sets.
    ''' </summary>
    Private _BaseCalcIcmsE As Single
    Private _IcmsE As Single
    Private _TotalMercE As Single
    Private _TotalNFEE As Single
    ''' <summary>
    ''' Starts False; nothing in the class reads it to change any other value.
    ''' </summary>
    Private _MeiaNota As Boolean

    Public Property CodNFE() As Long
        Get
            Return _CodNFE
        End Get
        Set(ByVal Value As Long)
            _CodNFE = Value
        End Set
    End Property

    Public Property Entrada() As Date
        Get
            Return _Entrada
        End Get
        Set(ByVal Value As Date)
            _Entrada = Value
        End Set
    End Property
    Public Property Emissao() As Date
        Get
            Return _Emissao
        End Get
        Set(ByVal Value As Date)
            _Emissao = Value
        End Set
    End Property
    Public Property CodFornec() As Long
        Get
            Return _CodFornec
        End Get
        Set(ByVal Value As Long)
            _CodFornec = Value
        End Set
    End Property
    Public Property NumNFE() As String
        Get
            Return _NumNFE
        End Get
        Set(ByVal Value As String)
            _NumNFE = Value
        End Set
    End Property
    Public Property Especie() As String
        Get
            Return _Especie
        End Get
        Set(ByVal Value As String)
            _Especie = Value
        End Set
    End Property
    Public Property Serie() As String
        Get
            Return _Serie
        End Get
        Set(ByVal Value As String)
            _Serie = Value
        End Set
    End Property
    Public Property CodFiscal() As String
        Get
            Return _CodFiscal
        End Get
        Set(ByVal Value As String)
            _CodFiscal = Value
        End Set
    End Property
    Public Property Frete() As String
        Get
            Return _Frete
        End Get
        Set(ByVal Value As String)
            _Frete = Value
        End Set
    End Property
    Public Property OutrasDesp() As String
        Get
            Return _OutrasDesp
        End Get
        Set(ByVal Value As String)
            _OutrasDesp = Value
        End Set
    End Property
    Public Property Seguro() As String
        Get
            Return _Seguro
        End Get
        Set(ByVal Value As String)
            _Seguro = Value
        End Set
    End Property
    Public Property BaseCalcIcms() As Long
        Get
            Return _BaseCalcIcms
        End Get
        Set(ByVal Value As Long)
            _BaseCalcIcms = Value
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
    Public Property BaseCalcSIcms() As Long
        Get
            Return _BaseCalcSIcms
        End Get
        Set(ByVal Value As Long)
            _BaseCalcSIcms = Value
        End Set
    End Property
    Public Property SubIcms() As Single
        Get
            Return _SubIcms
        End Get
        Set(ByVal Value As Single)
            _SubIcms = Value
        End Set
    End Property
    Public Property ValorIpi() As Single
        Get
            Return _ValorIpi
        End Get
        Set(ByVal Value As Single)
            _ValorIpi = Value
        End Set
    End Property
    Public Property NumParcelas() As String
        Get
            Return _NumParcelas
        End Get
        Set(ByVal Value As String)
            _NumParcelas = Value
        End Set
    End Property
    Public Property PrimeiraParc() As String
        Get
            Return _PrimeiraParc
        End Get
        Set(ByVal Value As String)
            _PrimeiraParc = Value
        End Set
    End Property
    Public Property Intervalo() As String
        Get
            Return _Intervalo
        End Get
        Set(ByVal Value As String)
            _Intervalo = Value
        End Set
    End Property
    Public Property FormaPag() As String
        Get
            Return _FormaPag
        End Get
        Set(ByVal Value As String)
            _FormaPag = Value
        End Set
    End Property
    Public Property TotalMerc() As Single
        Get
            Return _TotalMerc
        End Get
        Set(ByVal Value As Single)
            _TotalMerc = Value
        End Set
    End Property
    ''' <summary>
    ''' Not recomputed from TotalMerc, ValorIpi or the text charges above; it holds whatever final
    ''' figure the caller stores.
    ''' </summary>
    Public Property TotalNFE() As Single
        Get
            Return _TotalNFE
        End Get
        Set(ByVal Value As Single)
            _TotalNFE = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds whatever the caller assigns; it is not derived from Icms and IcmsE.
    ''' </summary>
    Public Property DiferencaICMS() As Single
        Get
            Return _DiferencaICMS
        End Get
        Set(ByVal Value As Single)
            _DiferencaICMS = Value
        End Set
    End Property
    Public Property MODELO() As String
        Get
            Return _MODELO
        End Get
        Set(ByVal Value As String)
            _MODELO = Value
        End Set
    End Property
    Public Property OPERACAO() As String
        Get
            Return _OPERACAO
        End Get
        Set(ByVal Value As String)
            _OPERACAO = Value
        End Set
    End Property
    Public Property VOLUMES() As Single
        Get
            Return _VOLUMES
        End Get
        Set(ByVal Value As Single)
            _VOLUMES = Value
        End Set
    End Property
    Public Property MARCA() As String
        Get
            Return _MARCA
        End Get
        Set(ByVal Value As String)
            _MARCA = Value
        End Set
    End Property
    Public Property COMPLEMEN1() As String
        Get
            Return _COMPLEMEN1
        End Get
        Set(ByVal Value As String)
            _COMPLEMEN1 = Value
        End Set
    End Property
    Public Property COMPLEMEN2() As String
        Get
            Return _COMPLEMEN2
        End Get
        Set(ByVal Value As String)
            _COMPLEMEN2 = Value
        End Set
    End Property
    Public Property COMPLEMEN3() As String
        Get
            Return _COMPLEMEN3
        End Get
        Set(ByVal Value As String)
            _COMPLEMEN3 = Value
        End Set
    End Property
    Public Property COMPLEMEN4() As String
        Get
            Return _COMPLEMEN4
        End Get
        Set(ByVal Value As String)
            _COMPLEMEN4 = Value
        End Set
    End Property
    Public Property BaseCalcIcmsE() As Single
        Get
            Return _BaseCalcIcmsE
        End Get
        Set(ByVal Value As Single)
            _BaseCalcIcmsE = Value
        End Set
    End Property
    Public Property IcmsE() As Single
        Get
            Return _IcmsE
        End Get
        Set(ByVal Value As Single)
            _IcmsE = Value
        End Set
    End Property
    Public Property TotalMercE() As Single
        Get
            Return _TotalMercE
        End Get
        Set(ByVal Value As Single)
            _TotalMercE = Value
        End Set
    End Property
    ''' <summary>
    ''' Independent of TotalNFE; the two can hold different values with nothing here reconciling
    ''' them.
    ''' </summary>
    Public Property TotalNFEE() As Single
        Get
            Return _TotalNFEE
        End Get
        Set(ByVal Value As Single)
            _TotalNFEE = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting this flag has no side effect on any other property of the instance.
    ''' </summary>
    Public Property MeiaNota() As Boolean
        Get
            Return _MeiaNota
        End Get
        Set(ByVal Value As Boolean)
            _MeiaNota = Value
        End Set
    End Property

End Class
