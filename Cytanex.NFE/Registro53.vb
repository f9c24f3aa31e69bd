''' <summary>
''' Stores one type-53 record as raw strings. It shares Registro50's identifying fields from CNPJ
''' through Emitente, plus SituacaoNota, but holds BaseCalculoIcmsST, IcmsRetido, DespesasAcessorias
''' and CodigoAntecipacao instead of Registro50's amount fields. The two classes have no common base
''' type, so a change to a shared field must be made in both. New sets Tipo to "53" through the
''' property, and all other fields stay Nothing until the caller fills them.
''' </summary>
Public Class Registro53
    Private _Tipo As String
    Private _CNPJ As String
    Private _InscricaoEstadual As String
    Private _DataEmissao As String
    Private _Estado As String
    Private _Modelo As String
    Private _serie As String
    Private _Numero As String
    Private _CFOP As String
    Private _Emitente As String
    ''' <summary>
    ''' BaseCalculoIcmsST and IcmsRetido are separate strings. Nothing here derives one from the
    ''' other or checks how they relate.
    ''' </summary>
    Private _BaseCalculoIcmsST As String
    Private _IcmsRetido As String
    ''' <summary>
    ''' DespesasAcessorias is stored exactly as given. A zero amount must be supplied as text by the
    ''' caller, since an unset field stays Nothing, not "0".
    ''' </summary>
    Private _DespesasAcessorias As String
    Private _SituacaoNota As String
    ''' <summary>
    ''' CodigoAntecipacao is an opaque code string with no default.
    ''' </summary>
    Private _CodigoAntecipacao As String

    ''' <summary>
    ''' Without this assignment Tipo would be Nothing. The setter is public, so callers can still
    ''' replace "53".
    ''' </summary>
    Sub New()
        Me.Tipo = "53"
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
    ''' Uses the same lowercase serie spelling as Registro50 and Registro54, which keeps name-based
    ''' mapping consistent across these record classes.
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

    Public Property BaseCalculoIcmsST() As String
        Get
            Return Me._BaseCalculoIcmsST
        End Get
        Set(ByVal value As String)
            Me._BaseCalculoIcmsST = value
        End Set
    End Property

    Public Property IcmsRetido() As String
        Get
            Return Me._IcmsRetido
        End Get
        Set(ByVal value As String)
            Me._IcmsRetido = value
        End Set
    End Property


    Public Property DespesasAcessorias() As String
        Get
            Return Me._DespesasAcessorias
        End Get
        Set(ByVal value As String)
            Me._DespesasAcessorias = value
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


    Public Property CodigoAntecipacao() As String
        Get
            Return Me._CodigoAntecipacao
        End Get
        Set(ByVal value As String)
            Me._CodigoAntecipacao = value
        End Set
    End Property

End Class
