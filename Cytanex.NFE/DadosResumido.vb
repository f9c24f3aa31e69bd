''' <summary>
''' Holds one summary row as a mutable record, with each property passing its private field straight
''' through and no validation. Valor, Emissao, DataImportacao and Hora are kept as String, so the
''' class does no number or date parsing or formatting, and any arithmetic or sorting needs
''' conversion first. ID and Evento are Integers that default to 0, which cannot be told apart from
''' a real 0. Cancelada, Manifesto and Baixada are independent Booleans that default to False, and
''' the class allows any combination of them, such as both Cancelada and Baixada being True. Chave
''' and NumeroNFE are stored without any length or format check.
''' </summary>
Public Class DadosResumido

    Private _NumeroNFE As String
    Private _Chave As String
    Private _NomeFornecedor As String
    Private _Cnpj As String
    Private _Valor As String
    Private _CodigoLeitura As String
    Private _ID As Integer
    Private _Emissao As String
    Private _DataImportacao As String
    Private _Hora As String
    Private _Evento As Integer
    Private _Cancelada As Boolean
    Private _Manifesto As Boolean
    Private _Baixada As Boolean


    Public Property NumeroNFE As String
        Get
            Return _NumeroNFE
        End Get
        Set(value As String)
            _NumeroNFE = value
        End Set
    End Property

    Public Property Chave As String
        Get
            Return _Chave
        End Get
        Set(value As String)
            _Chave = value
        End Set
    End Property

    Public Property NomeFornecedor As String
        Get
            Return _NomeFornecedor
        End Get
        Set(value As String)
            _NomeFornecedor = value
        End Set
    End Property

    Public Property Cnpj As String
        Get
            Return _Cnpj
        End Get
        Set(value As String)
            _Cnpj = value
        End Set
    End Property

    Public Property Valor As String
        Get
            Return _Valor
        End Get
        Set(value As String)
            _Valor = value
        End Set
    End Property

    Public Property CodigoLeitura As String
        Get
            Return _CodigoLeitura
        End Get
        Set(value As String)
            _CodigoLeitura = value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return _ID
        End Get
        Set(value As Integer)
            _ID = value
        End Set
    End Property

    Public Property Emissao As String
        Get
            Return _Emissao
        End Get
        Set(value As String)
            _Emissao = value
        End Set
    End Property

    Public Property DataImportacao As String
        Get
            Return _DataImportacao
        End Get
        Set(value As String)
            _DataImportacao = value
        End Set
    End Property

    Public Property Hora As String
        Get
            Return _Hora
        End Get
        Set(value As String)
            _Hora = value
        End Set
    End Property

    Public Property Evento As Integer
        Get
            Return _Evento
        End Get
        Set(value As Integer)
            _Evento = value
        End Set
    End Property

    Public Property Cancelada As Boolean
        Get
            Return _Cancelada
        End Get
        Set(value As Boolean)
            _Cancelada = value
        End Set
    End Property

    Public Property Manifesto As Boolean
        Get
            Return _Manifesto
        End Get
        Set(value As Boolean)
            _Manifesto = value
        End Set
    End Property

    Public Property Baixada As Boolean
        Get
            Return _Baixada
        End Get
        Set(value As Boolean)
            _Baixada = value
        End Set
    End Property
End Class
