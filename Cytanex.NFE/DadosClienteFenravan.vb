''' <summary>
''' Holds one customer record with identity (Codigo, Nome, CNPJ, CPF), a main address, a second
''' address set whose fields end in C, credit limits, service and tax values, billing flags, and
''' country and taxpayer data. Every property is a plain pass-through to its private field, so the
''' object does no validation, formatting or cross-field checks. The only logic is the Shared
''' TipoPessoa function, which turns a TipoCliente value into a display label. Some fields have
''' explicit initial values and others do not, so an unset property returns either a default or
''' Nothing depending on which field backs it.
''' </summary>
Public Class DadosClienteFenravan
    ''' <summary>
    ''' Starts at 0, so a record whose code was never assigned reads as 0 and cannot be told apart
    ''' from one explicitly given code 0.
    ''' </summary>
    Private _Codigo As Long = 0
    Private _Nome As String = ""
    ''' <summary>
    ''' CNPJ and CPF both start as empty strings and are independent, so nothing here stops both
    ''' from being filled or both from being empty.
    ''' </summary>
    Private _CNPJ As String = ""
    Private _CPF As String = ""
    Private _Endereco As String = ""
    Private _InscricaoEstadual As String = ""
    ''' <summary>
    ''' Both limits are Single values that start at 0, and the class never compares them, so
    ''' LimiteUtilizado may exceed LimiteCredito without any effect here.
    ''' </summary>
    Private _LimiteCredito As Single = 0
    Private _LimiteUtilizado As Single = 0
    ''' <summary>
    ''' From here through _TipoCliente the String fields have no initializer, so they hold Nothing
    ''' until assigned. Code that calls string methods on these properties must guard against
    ''' Nothing, unlike Nome or Endereco, which start as "".
    ''' </summary>
    Private _Numero As String
    Private _Complemento As String
    Private _Bairro As String
    Private _Cidade As String
    Private _CodCidade As String
    Private _Estado As String
    Private _CEP As String
    Private _Telefone As String
    Private _Email As String
    Private _TipoCliente As String
    ''' <summary>
    ''' Starts as False, so a customer counts as not retaining ICMS unless a caller sets it.
    ''' </summary>
    Private _RetemICMS As Boolean = False
    ''' <summary>
    ''' INSS, ISSQN and ValorServico are stored as Single and start at 0, so an unset value reads as
    ''' zero rather than as missing.
    ''' </summary>
    Private _INSS As Single = 0
    Private _ISSQN As Single = 0
    Private _Servico As String = ""
    Private _ValorServico As Single = 0
    Private _ObsServico As String = ""
    ''' <summary>
    ''' The birth date is kept as raw text, with no parsing, so its format is whatever the caller
    ''' stored.
    ''' </summary>
    Private _DataNascimento As String
    Private _Contato As String
    Private _rg As String
    Private _fone1 As String
    Private _fone2 As String
    Private _fax As String
    ''' <summary>
    ''' The C-suffixed fields form a second contact and address set, separate from Endereco, Numero,
    ''' Bairro and the other main address fields. Setting one set never copies to or clears the
    ''' other.
    ''' </summary>
    Private _enderecoC As String
    Private _foneC As String
    Private _ruaC As String
    Private _numeroC As String
    Private _complementoC As String
    Private _bairroC As String
    Private _cidadeC As String
    Private _estadoC As String
    Private _cepC As String
    Private _fantasia As String
    Private _Tempo As String
    Private _item As String
    ''' <summary>
    ''' The Boolean flags from here on have no initializer and take the Visual Basic default of
    ''' False, so a new instance has every flag off.
    ''' </summary>
    Private _NFMensal As Boolean
    Private _Contrato As Boolean
    Private _Avulso As Boolean
    Private _Recibo As Boolean
    Private _Boleto As Boolean
    Private _Observacao As String
    ''' <summary>
    ''' Dia is an Integer with no range check, so it defaults to 0 and accepts any value, including
    ''' negatives or numbers above 31.
    ''' </summary>
    Private _Dia As Integer
    ''' <summary>
    ''' Defaults to False, so a freshly created instance reads as inactive until Ativo is set to
    ''' True.
    ''' </summary>
    Private _Ativo As Boolean
    Private _Pais As String
    ''' <summary>
    ''' The country name and its IBGE code are stored separately, and nothing keeps them consistent
    ''' with each other.
    ''' </summary>
    Private _CodigoIBGEPais As String
    Private _TipoContribuinte As String
    Private _EmailFinanceiro As String
    Private _inscricaosuframa As String

    ''' <summary>
    ''' This and every following property only return or store its backing field, with no validation
    ''' and no change notification, so any value a caller assigns is kept exactly as given.
    ''' </summary>
    Public Property Codigo() As Long
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As Long)
            _Codigo = Value
        End Set
    End Property
    Public Property Nome() As String
        Get
            Return _Nome
        End Get
        Set(ByVal Value As String)
            _Nome = Value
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
    Public Property Endereco() As String
        Get
            Return _Endereco
        End Get
        Set(ByVal Value As String)
            _Endereco = Value
        End Set
    End Property
    Public Property InscricaoEstadual() As String
        Get
            Return _InscricaoEstadual
        End Get
        Set(ByVal Value As String)
            _InscricaoEstadual = Value
        End Set
    End Property
    Public Property LimiteCredito() As Single
        Get
            Return _LimiteCredito
        End Get
        Set(ByVal Value As Single)
            _LimiteCredito = Value
        End Set
    End Property
    Public Property LimiteUtilizado() As Single
        Get
            Return _LimiteUtilizado
        End Get
        Set(ByVal Value As Single)
            _LimiteUtilizado = Value
        End Set
    End Property
    Public Property Numero As String
        Get
            Return _Numero
        End Get
        Set(value As String)
            _Numero = value
        End Set
    End Property
    Public Property Complemento As String
        Get
            Return _Complemento
        End Get
        Set(value As String)
            _Complemento = value
        End Set
    End Property
    Public Property Bairro As String
        Get
            Return _Bairro
        End Get
        Set(value As String)
            _Bairro = value
        End Set
    End Property
    Public Property Cidade As String
        Get
            Return _Cidade
        End Get
        Set(value As String)
            _Cidade = value
        End Set
    End Property
    Public Property CodCidade As String
        Get
            Return _CodCidade
        End Get
        Set(value As String)
            _CodCidade = value
        End Set
    End Property
    Public Property Estado As String
        Get
            Return _Estado
        End Get
        Set(value As String)
            _Estado = value
        End Set
    End Property
    Public Property CEP As String
        Get
            Return _CEP
        End Get
        Set(value As String)
            _CEP = value
        End Set
    End Property
    Public Property Telefone As String
        Get
            Return _Telefone
        End Get
        Set(value As String)
            _Telefone = value
        End Set
    End Property
    Public Property Email As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
        End Set
    End Property
    ''' <summary>
    ''' TipoCliente is free text with no validation. TipoPessoa is the only code here that
    ''' interprets it, and it accepts "0" or "1" as well as the written words.
    ''' </summary>
    Public Property TipoCliente As String
        Get
            Return _TipoCliente
        End Get
        Set(value As String)
            _TipoCliente = value
        End Set
    End Property
    Public Property RetemICMS() As Boolean
        Get
            Return _RetemICMS
        End Get
        Set(ByVal Value As Boolean)
            _RetemICMS = Value
        End Set
    End Property
    Public Property INSS() As Single
        Get
            Return _INSS
        End Get
        Set(ByVal Value As Single)
            _INSS = Value
        End Set
    End Property
    Public Property ISSQN() As Single
        Get
            Return _ISSQN
        End Get
        Set(ByVal Value As Single)
            _ISSQN = Value
        End Set
    End Property
    Public Property Servico() As String
        Get
            Return _Servico
        End Get
        Set(ByVal Value As String)
            _Servico = Value
        End Set
    End Property
    Public Property ValorServico() As Single
        Get
            Return _ValorServico
        End Get
        Set(ByVal Value As Single)
            _ValorServico = Value
        End Set
    End Property
    Public Property ObsServico() As String
        Get
            Return _ObsServico
        End Get
        Set(ByVal Value As String)
            _ObsServico = Value
        End Set
    End Property

    Public Property DataNascimento As String
        Get
            Return _DataNascimento
        End Get
        Set(value As String)
            _DataNascimento = value
        End Set
    End Property
    Public Property Contato As String
        Get
            Return _Contato
        End Get
        Set(value As String)
            _Contato = value
        End Set
    End Property
    Public Property rg As String
        Get
            Return _rg
        End Get
        Set(value As String)
            _rg = value
        End Set
    End Property
    Public Property fone1 As String
        Get
            Return _fone1
        End Get
        Set(value As String)
            _fone1 = value
        End Set
    End Property
    Public Property fone2 As String
        Get
            Return _fone2
        End Get
        Set(value As String)
            _fone2 = value
        End Set
    End Property
    Public Property fax As String
        Get
            Return _fax
        End Get
        Set(value As String)
            _fax = value
        End Set
    End Property
    Public Property enderecoC As String
        Get
            Return _enderecoC
        End Get
        Set(value As String)
            _enderecoC = value
        End Set
    End Property
    Public Property foneC As String
        Get
            Return _foneC
        End Get
        Set(value As String)
            _foneC = value
        End Set
    End Property
    Public Property ruaC As String
        Get
            Return _ruaC
        End Get
        Set(value As String)
            _ruaC = value
        End Set
    End Property
    Public Property numeroC As String
        Get
            Return _numeroC
        End Get
        Set(value As String)
            _numeroC = value
        End Set
    End Property
    Public Property complementoC As String
        Get
            Return _complementoC
        End Get
        Set(value As String)
            _complementoC = value
        End Set
    End Property

    Public Property bairroC As String
        Get
            Return _bairroC
        End Get
        Set(value As String)
            _bairroC = value
        End Set
    End Property

    Public Property cidadeC As String
        Get
            Return _cidadeC
        End Get
        Set(value As String)
            _cidadeC = value
        End Set
    End Property
    Public Property estadoC As String
        Get
            Return _estadoC
        End Get
        Set(value As String)
            _estadoC = value
        End Set
    End Property
    Public Property cepC As String
        Get
            Return _cepC
        End Get
        Set(value As String)
            _cepC = value
        End Set
    End Property

    Public Property fantasia As String
        Get
            Return _fantasia
        End Get
        Set(value As String)
            _fantasia = value
        End Set
    End Property
    Public Property Tempo As String
        Get
            Return _Tempo
        End Get
        Set(value As String)
            _Tempo = value
        End Set
    End Property
    Public Property item As String
        Get
            Return _item
        End Get
        Set(value As String)
            _item = value
        End Set
    End Property
    Public Property NFMensal As Boolean
        Get
            Return _NFMensal
        End Get
        Set(value As Boolean)
            _NFMensal = value
        End Set
    End Property
    Public Property Contrato As Boolean
        Get
            Return _Contrato
        End Get
        Set(value As Boolean)
            _Contrato = value
        End Set
    End Property
    Public Property Avulso As Boolean
        Get
            Return _Avulso
        End Get
        Set(value As Boolean)
            _Avulso = value
        End Set
    End Property

    Public Property Recibo As Boolean
        Get
            Return _Recibo
        End Get
        Set(value As Boolean)
            _Recibo = value
        End Set
    End Property
    Public Property Boleto As Boolean
        Get
            Return _Boleto
        End Get
        Set(value As Boolean)
            _Boleto = value
        End Set
    End Property
    Public Property Observacao As String
        Get
            Return _Observacao
        End Get
        Set(value As String)
            _Observacao = value
        End Set
    End Property
    Public Property Dia As Integer
        Get
            Return _Dia
        End Get
        Set(value As Integer)
            _Dia = value
        End Set
    End Property
    Public Property Ativo As Boolean
        Get
            Return _Ativo
        End Get
        Set(value As Boolean)
            _Ativo = value
        End Set
    End Property
    Public Property Pais As String
        Get
            Return _Pais
        End Get
        Set(value As String)
            _Pais = value
        End Set
    End Property
    Public Property CodigoIBGEPais As String
        Get
            Return _CodigoIBGEPais
        End Get
        Set(value As String)
            _CodigoIBGEPais = value
        End Set
    End Property
    Public Property TipoContribuinte As String
        Get
            Return _TipoContribuinte
        End Get
        Set(value As String)
            _TipoContribuinte = value
        End Set
    End Property
    Public Property EmailFinanceiro As String
        Get
            Return _EmailFinanceiro
        End Get
        Set(value As String)
            _EmailFinanceiro = value
        End Set
    End Property

    Public Property inscricaosuframa As String
        Get
            Return _inscricaosuframa
        End Get
        Set(value As String)
            _inscricaosuframa = value
        End Set
    End Property

    ''' <summary>
    ''' Shared and reads no instance state, so a caller passes a value such as an instance's
    ''' TipoCliente. It returns "Físico", "Jurídico" or "" and never Nothing, so the result can be
    ''' shown without a null check.
    ''' </summary>
    Public Shared Function TipoPessoa(tipoCliente As String) As String
        ' Converte o código (0/1) ou o texto do tipo de cliente no rótulo usado em telas
        Select Case If(tipoCliente, "").Trim().ToLowerInvariant()
            Case "físico", "fisico", "0" : Return "Físico"
            Case "jurídico", "juridico", "1" : Return "Jurídico"
            ' Any value not listed, such as "2", "PF" or an empty string, gives an empty label
            ' rather than an error.
            Case Else : Return ""
        End Select
    End Function

End Class
