''' <summary>
''' Describes one kind of operation as a set of independent values: a code, a name, an origin, a
''' default CFOP, three further CFOP strings, a name for the NFe and three Boolean switches. No
''' member reads or changes another, so each value is only stored and returned.
''' </summary>
Public Class NaturezaOperacao
    ''' <summary>
    ''' These fields have no initializer, so the strings start as Nothing, Codigo starts at 0 and
    ''' the Booleans start as False.
    ''' </summary>
    Private _Codigo As Long
    Private _Nome As String
    Private _Origem As String
    Private _CFOPPadrao As String
    Private _LancaReceita As Boolean
    Private _UsarFornecedor As Boolean
    Private _NaoCalcularDifal As Boolean

    ''' <summary>
    ''' These auto-properties start as empty strings, while the field-backed strings below start as
    ''' Nothing. Code that reads both kinds must handle both values.
    ''' </summary>
    Public Property CfopDentro As String = ""

    Public Property CfopFora As String = ""

    Public Property CfopExterior As String = ""

    Public Property NomeNfe As String = ""

    Public Property Codigo As Long
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As Long)
            _Codigo = Value
        End Set
    End Property

    Public Property Nome As String
        Get
            Return _Nome
        End Get
        Set(ByVal Value As String)
            _Nome = Value
        End Set
    End Property

    Public Property Origem As String
        Get
            Return _Origem
        End Get
        Set(ByVal Value As String)
            _Origem = Value
        End Set
    End Property

    ''' <summary>
    ''' CFOPPadrao is kept separately from CfopDentro, CfopFora and CfopExterior, so setting one
    ''' never changes the others.
    ''' </summary>
    Public Property CFOPPadrao As String
        Get
            Return _CFOPPadrao
        End Get
        Set(ByVal Value As String)
            _CFOPPadrao = Value
        End Set
    End Property

    Public Property LancaReceita As Boolean
        Get
            Return _LancaReceita
        End Get
        Set(ByVal Value As Boolean)
            _LancaReceita = Value
        End Set
    End Property

    Public Property UsarFornecedor As Boolean
        Get
            Return _UsarFornecedor
        End Get
        Set(ByVal Value As Boolean)
            _UsarFornecedor = Value
        End Set
    End Property

    Public Property NaoCalcularDifal As Boolean
        Get
            Return _NaoCalcularDifal
        End Get
        Set(ByVal Value As Boolean)
            _NaoCalcularDifal = Value
        End Set
    End Property
End Class
