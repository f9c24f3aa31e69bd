''' <summary>
''' Holds the details of another fiscal document that an invoice refers to: its type, number, access
''' key, model, series, state and month/year, plus a CNPJ or CPF, an IE with an exemption flag, and
''' a numeric CodNota. Each property only stores what it is given, with no format or consistency
''' checks.
''' </summary>
Public Class NotaReferencia
    Private _Tipo As String
    Private _Numero As String
    Private _ChaveAcesso As String
    Private _Modelo As String
    Private _Serie As String
    Private _UF As String
    Private _MesAno As String
    Private _TipoCliente As String
    Private _CNPJ As String
    ''' <summary>
    ''' Kept alongside _CNPJ, and nothing ties either one to _TipoCliente. Both can be filled or
    ''' both left Nothing, so callers decide which one applies.
    ''' </summary>
    Private _CPF As String
    ''' <summary>
    ''' Independent of _IE. Setting it True does not clear the IE text, and a False value does not
    ''' require one.
    ''' </summary>
    Private _Isento As Boolean
    Private _IE As String
    Private _CodNota As Integer
    Public Property Tipo() As String
        Get
            Return _Tipo
        End Get
        Set(ByVal Value As String)
            _Tipo = Value
        End Set
    End Property
    Public Property Numero() As String
        Get
            Return _Numero
        End Get
        Set(ByVal Value As String)
            _Numero = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored exactly as given, with no check of its length or digits here.
    ''' </summary>
    Public Property ChaveAcesso() As String
        Get
            Return _ChaveAcesso
        End Get
        Set(ByVal Value As String)
            _ChaveAcesso = Value
        End Set
    End Property
    Public Property Modelo() As String
        Get
            Return _Modelo
        End Get
        Set(ByVal Value As String)
            _Modelo = Value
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
    Public Property UF() As String
        Get
            Return _UF
        End Get
        Set(ByVal Value As String)
            _UF = Value
        End Set
    End Property
    Public Property MesAno() As String
        Get
            Return _MesAno
        End Get
        Set(ByVal Value As String)
            _MesAno = Value
        End Set
    End Property
    Public Property TipoCliente() As String
        Get
            Return _TipoCliente
        End Get
        Set(ByVal Value As String)
            _TipoCliente = Value
        End Set
    End Property
    Public Property CNPJ() As String
        Get
            Return _CNPJ
        End Get
        Set(ByVal Value As String)
            _CNPJ = Value
        End Set
    End Property
    Public Property CPF() As String
        Get
            Return _CPF
        End Get
        Set(ByVal Value As String)
            _CPF = Value
        End Set
    End Property
    Public Property Isento() As Boolean
        Get
            Return _Isento
        End Get
        Set(ByVal Value As Boolean)
            _Isento = Value
        End Set
    End Property
    Public Property IE() As String
        Get
            Return _IE
        End Get
        Set(ByVal Value As String)
            _IE = Value
        End Set
    End Property
    ''' <summary>
    ''' IBGE code of UF, filled by the NF-e writers before the reference is written.
    ''' </summary>
    Public Property CodigoEstado As String
    ''' <summary>
    ''' Declared as Integer, so values above 2,147,483,647 cannot be stored.
    ''' </summary>
    Public Property CodNota() As Integer
        Get
            Return _CodNota
        End Get
        Set(ByVal Value As Integer)
            _CodNota = Value
        End Set
    End Property
End Class
