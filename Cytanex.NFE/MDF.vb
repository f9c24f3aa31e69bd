''' <summary>
''' Holds one record as a flat, mutable property bag: every property passes its private field
''' through unchanged, and nothing is validated or derived. Dates and times live in separate String
''' pairs (Emissao/HoraEmissao, DataViagem/HoraViagrem), so no combining or parsing takes place
''' here. Each of the loading and unloading places is stored three ways, as an Integer Cod value, a
''' Nome string and an IBGE string, and the class does not keep these in agreement. FormaEmissao,
''' TipoEmitente, TipoTransportador and Modalidade are Integers that default to 0, so an unset value
''' looks the same as 0. Tara is text, not a number.
''' </summary>
Public Class MDF

    Private _Codigo As Integer
    Private _NumeroMDF As String
    Private _ChaveAcesso As String
    Private _Modelo As String
    Private _Serie As String
    Private _Protocolo As String
    Private _Emissao As String
    Private _HoraEmissao As String
    Private _DataViagem As String
    Private _HoraViagrem As String
    Private _FormaEmissao As Integer
    Private _TipoEmitente As Integer
    Private _TipoTransportador As Integer
    Private _Modalidade As Integer
    Private _UFCarregamento As String
    Private _CodCidadeCarregamento As Integer
    Private _NomeCidadeCarregamento As String
    Private _UFDesCarregamento As String
    Private _IBGECidadeCarregamento As String
    Private _CodCidadeDesCarregamento As Integer
    Private _NomeCidadeDesCarregamento As String
    Private _IBGECidadeDesCarregamento As String
    Private _RNTRC As String
    Private _Placa As String
    Private _UFVeiculo As String
    Private _Tara As String
    Private _TipoRodado As String
    Private _TipoCarroceria As String
    Private _Motorista As String
    Private _CPF_CNPJ_Motorista As String
    Private _Status As String

    Public Property Codigo As Integer
        Get
            Return _Codigo
        End Get
        Set(value As Integer)
            _Codigo = value
        End Set
    End Property

    Public Property NumeroMDF As String
        Get
            Return _NumeroMDF
        End Get
        Set(value As String)
            _NumeroMDF = value
        End Set
    End Property

    Public Property ChaveAcesso As String
        Get
            Return _ChaveAcesso
        End Get
        Set(value As String)
            _ChaveAcesso = value
        End Set
    End Property

    Public Property Modelo As String
        Get
            Return _Modelo
        End Get
        Set(value As String)
            _Modelo = value
        End Set
    End Property

    Public Property Serie As String
        Get
            Return _Serie
        End Get
        Set(value As String)
            _Serie = value
        End Set
    End Property

    Public Property Protocolo As String
        Get
            Return _Protocolo
        End Get
        Set(value As String)
            _Protocolo = value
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

    Public Property HoraEmissao As String
        Get
            Return _HoraEmissao
        End Get
        Set(value As String)
            _HoraEmissao = value
        End Set
    End Property

    Public Property DataViagem As String
        Get
            Return _DataViagem
        End Get
        Set(value As String)
            _DataViagem = value
        End Set
    End Property

    Public Property HoraViagrem As String
        Get
            Return _HoraViagrem
        End Get
        Set(value As String)
            _HoraViagrem = value
        End Set
    End Property

    Public Property FormaEmissao As Integer
        Get
            Return _FormaEmissao
        End Get
        Set(value As Integer)
            _FormaEmissao = value
        End Set
    End Property

    Public Property TipoEmitente As Integer
        Get
            Return _TipoEmitente
        End Get
        Set(value As Integer)
            _TipoEmitente = value
        End Set
    End Property

    Public Property TipoTransportador As Integer
        Get
            Return _TipoTransportador
        End Get
        Set(value As Integer)
            _TipoTransportador = value
        End Set
    End Property

    Public Property Modalidade As Integer
        Get
            Return _Modalidade
        End Get
        Set(value As Integer)
            _Modalidade = value
        End Set
    End Property

    Public Property UFCarregamento As String
        Get
            Return _UFCarregamento
        End Get
        Set(value As String)
            _UFCarregamento = value
        End Set
    End Property

    Public Property CodCidadeCarregamento As Integer
        Get
            Return _CodCidadeCarregamento
        End Get
        Set(value As Integer)
            _CodCidadeCarregamento = value
        End Set
    End Property

    Public Property NomeCidadeCarregamento As String
        Get
            Return _NomeCidadeCarregamento
        End Get
        Set(value As String)
            _NomeCidadeCarregamento = value
        End Set
    End Property

    Public Property UFDesCarregamento As String
        Get
            Return _UFDesCarregamento
        End Get
        Set(value As String)
            _UFDesCarregamento = value
        End Set
    End Property

    Public Property IBGECidadeCarregamento As String
        Get
            Return _IBGECidadeCarregamento
        End Get
        Set(value As String)
            _IBGECidadeCarregamento = value
        End Set
    End Property

    Public Property CodCidadeDesCarregamento As Integer
        Get
            Return _CodCidadeDesCarregamento
        End Get
        Set(value As Integer)
            _CodCidadeDesCarregamento = value
        End Set
    End Property

    Public Property NomeCidadeDesCarregamento As String
        Get
            Return _NomeCidadeDesCarregamento
        End Get
        Set(value As String)
            _NomeCidadeDesCarregamento = value
        End Set
    End Property

    Public Property IBGECidadeDesCarregamento As String
        Get
            Return _IBGECidadeDesCarregamento
        End Get
        Set(value As String)
            _IBGECidadeDesCarregamento = value
        End Set
    End Property

    Public Property RNTRC As String
        Get
            Return _RNTRC
        End Get
        Set(value As String)
            _RNTRC = value
        End Set
    End Property

    Public Property Placa As String
        Get
            Return _Placa
        End Get
        Set(value As String)
            _Placa = value
        End Set
    End Property

    Public Property UFVeiculo As String
        Get
            Return _UFVeiculo
        End Get
        Set(value As String)
            _UFVeiculo = value
        End Set
    End Property

    Public Property Tara As String
        Get
            Return _Tara
        End Get
        Set(value As String)
            _Tara = value
        End Set
    End Property

    Public Property TipoRodado As String
        Get
            Return _TipoRodado
        End Get
        Set(value As String)
            _TipoRodado = value
        End Set
    End Property

    Public Property TipoCarroceria As String
        Get
            Return _TipoCarroceria
        End Get
        Set(value As String)
            _TipoCarroceria = value
        End Set
    End Property

    Public Property Motorista As String
        Get
            Return _Motorista
        End Get
        Set(value As String)
            _Motorista = value
        End Set
    End Property

    Public Property CPF_CNPJ_Motorista As String
        Get
            Return _CPF_CNPJ_Motorista
        End Get
        Set(value As String)
            _CPF_CNPJ_Motorista = value
        End Set
    End Property

    Public Property Status As String
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
        End Set
    End Property
End Class
