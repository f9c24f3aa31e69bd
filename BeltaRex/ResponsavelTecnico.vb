''' <summary>
''' Holds the details of a technical responsible party: company, Cnpj, telephone, contact person,
''' email and the CSRT pair, as plain get/set properties. The empty constructor leaves every string
''' Nothing and Codigo at 0. Setters store values unchanged, so neither the Cnpj digits nor the
''' email format are checked here.
''' </summary>
Public Class ResponsavelTecnico

    Public Sub New()

    End Sub
    'Codigo ResponsavelTecnico específico
    Private _Codigo As Integer
    ''' <summary>
    ''' Codigo is the only non-string field and stays 0 until assigned.
    ''' </summary>
    Public Property Codigo() As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal value As Integer)
            _Codigo = value
        End Set
    End Property
    'Empresa do Responsável Técnico 
    Private _Empresa As String
    Public Property Empresa() As String
        Get
            Return _Empresa
        End Get
        Set(ByVal value As String)
            _Empresa = value
        End Set
    End Property
    'Cnpj Do Responsavel Tecnico
    Private _Cnpj As String
    Public Property Cnpj() As String
        Get
            Return _Cnpj
        End Get
        Set(ByVal value As String)
            _Cnpj = value
        End Set
    End Property

    'Telefone Do Responsavel Tecnico
    Private _Telefone As String
    Public Property Telefone() As String
        Get
            Return _Telefone
        End Get
        Set(ByVal value As String)
            _Telefone = value
        End Set
    End Property

    'Responsavel Do Responsavel Tecnico
    Private _Responsavel As String
    Public Property Responsavel() As String
        Get
            Return _Responsavel
        End Get
        Set(ByVal value As String)
            _Responsavel = value
        End Set
    End Property

    'Email Do Responsavel Tecnico
    Private _Email As String
    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property

    'CSRT Do Responsavel Tecnico
    Private _CSRT As String
    ''' <summary>
    ''' CSRT and hash_CSRT are stored separately. Setting CSRT does not compute or refresh
    ''' hash_CSRT, so keeping the two consistent is left to the caller.
    ''' </summary>
    Public Property CSRT() As String
        Get
            Return _CSRT
        End Get
        Set(ByVal value As String)
            _CSRT = value
        End Set
    End Property

    'hash_CSRT Do Responsavel Tecnico
    Private _hash_CSRT As String
    Public Property hash_CSRT() As String
        Get
            Return _hash_CSRT
        End Get
        Set(ByVal value As String)
            _hash_CSRT = value
        End Set
    End Property
End Class
