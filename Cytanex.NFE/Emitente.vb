''' <summary>
''' Holds an issuer's identification, address and contact data as get/set pairs over backing fields
''' and auto-properties. Only the CNPJ setter does any work: it checks a non-empty value through
''' BeltaRex.ValidadorCNPJAlfanumerico and stores a normalized form. All the other members just
''' store and return what they are given.
''' </summary>
Public Class Emitente
    ''' <summary>
    ''' These Private fields start at 0 or an empty string, so their properties do not return
    ''' Nothing unless a caller assigns Nothing.
    ''' </summary>
    Private _Codigo As Long = 0
    Private _Nome As String = ""
    Private _CNPJ As String = ""
    Private _CPF As String = ""
    Private _Endereco As String = ""
    Private _InscricaoEstadual As String = ""
    ''' <summary>
    ''' These backing fields are Public, so callers can write them directly and skip the properties.
    ''' Unlike the Private fields above, they start as Nothing rather than an empty string.
    ''' </summary>
    Public _Numero As String
    Public _Bairro As String
    Public _Cidade As String
    Public _Estado As String
    Public _CEP As String
    Public _Telefone As String
    Public _InscricaoMunicipal As String
    Public _CNAC As String


    ''' <summary>
    ''' These auto-implemented properties have no initializer, so they return Nothing until they are
    ''' set.
    ''' </summary>
    Public Property Fax As String
    Public Property CodigoIndentificacaoConvenio As String
    Public Property CodigoIdentificacaoNaturezaOpercao As String
    Public Property Complemento As String
    Public Property Responsavel As String
    Public Property Email As String

    Public Property CNAC As String
        Get
            Return _CNAC
        End Get
        Set(ByVal Value As String)
            _CNAC = Value
        End Set
    End Property

    Public Property InscricaoMunicipal As String
        Get
            Return _InscricaoMunicipal
        End Get
        Set(ByVal Value As String)
            _InscricaoMunicipal = Value
        End Set
    End Property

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

    Public Property CNPJ As String
        Get
            Return _CNPJ
        End Get
        Set(ByVal value As String)
            ' Valida o CNPJ se não estiver vazio
            If Not String.IsNullOrEmpty(value) Then
                ' The input goes through Extrair and the result is checked by
                ' AceitarAmbosFormatos. Normalizar is then applied to the raw value, not to the
                ' extracted one.
                If Not BeltaRex.ValidadorCNPJAlfanumerico.AceitarAmbosFormatos(BeltaRex.ValidadorCNPJAlfanumerico.Extrair(value)) Then
                    ' The throw happens before any assignment, so a rejected value leaves _CNPJ
                    ' holding its previous contents.
                    Throw New ArgumentException("CNPJ inválido. Deve conter até 14 caracteres alfanuméricos.")
                End If

                ' Normaliza o formato antes de armazenar
                _CNPJ = BeltaRex.ValidadorCNPJAlfanumerico.Normalizar(value)
            Else
                ' Null and empty input skip validation entirely, and both are read back as an
                ' empty string.
                _CNPJ = ""
            End If
        End Set
    End Property

    Public Property CPF As String
        Get
            Return _CPF
        End Get
        Set(ByVal Value As String)
            ' Unlike CNPJ, CPF is stored exactly as given, with no validation or normalization.
            _CPF = Value
        End Set
    End Property

    Public Property Endereco As String
        Get
            Return _Endereco
        End Get
        Set(ByVal Value As String)
            _Endereco = Value
        End Set
    End Property

    Public Property Numero As String
        Get
            Return _Numero
        End Get
        Set(ByVal Value As String)
            _Numero = Value
        End Set
    End Property

    Public Property Bairro As String
        Get
            Return _Bairro
        End Get
        Set(ByVal Value As String)
            _Bairro = Value
        End Set
    End Property

    Public Property Cidade As String
        Get
            Return _Cidade
        End Get
        Set(ByVal Value As String)
            _Cidade = Value
        End Set
    End Property

    Public Property Estado As String
        Get
            Return _Estado
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property

    Public Property CEP As String
        Get
            Return _CEP
        End Get
        Set(ByVal Value As String)
            _CEP = Value
        End Set
    End Property

    ''' <summary>
    ''' This property reads and writes _InscricaoEstadual, even though its own name differs from the
    ''' field's.
    ''' </summary>
    Public Property InscricaoEstaduas As String
        Get
            Return _InscricaoEstadual
        End Get
        Set(ByVal Value As String)
            _InscricaoEstadual = Value
        End Set
    End Property
    Public Property Telefone As String
        Get
            Return _Telefone
        End Get
        Set(ByVal Value As String)
            _Telefone = Value
        End Set
    End Property
End Class
