' Holds a wide record of text, number and flag values in one mutable object, and its properties
' are simple pass-throughs to private fields. The constructor fills only a few of them, so code
' that reads the others must allow for Nothing in strings and False in Booleans. InscricaoEstadual
' and InscricaoEstaduas share one field, so a write through either is seen by both. Three address
' groups (the main one, the E-suffixed set and the C-suffixed set) are stored side by side, with
' no link or copying between them.
Namespace Percistencia
    Public Class Cliente

#Region "VARIAVES PRIVADAS"

        ''' <summary>
        ''' This is a String, not a number, so codes keep any leading zeros; the constructor starts
        ''' it as an empty string rather than Nothing.
        ''' </summary>
        Private _Codigo As String
        Private _Nome As String
        ''' <summary>
        ''' _CNPJ and _CPF are separate fields, and the constructor fills both of them; nothing here
        ''' requires that only one of them is set.
        ''' </summary>
        Private _CNPJ As String
        Private _CPF As String
        Private _Endereco As String
        ''' <summary>
        ''' Text, so formatting characters and leading zeros are kept exactly as assigned.
        ''' </summary>
        Private _InscricaoEstadual As String
        ''' <summary>
        ''' Single precision keeps about seven significant digits. Assigning 12345678.9 stores
        ''' 12345679, and values like 0.1 are not exact, so sums of many amounts can drift by small
        ''' fractions.
        ''' </summary>
        Private _LimiteCredito As Single
        ''' <summary>
        ''' Nothing in this class compares it with _LimiteCredito, so either one can exceed the
        ''' other or be negative.
        ''' </summary>
        Private _LimiteUtilizado As Single
        Private _Numero As String
        Private _Complemento As String
        Private _Bairro As String
        Private _Cidade As String
        ''' <summary>
        ''' Separate from _Cidade: setting the city name does not update this code, and setting the
        ''' code does not update the name.
        ''' </summary>
        Private _CodCidade As String
        Private _Estado As String
        Private _CEP As String
        Private _Fone1 As String
        Private _Fone2 As String
        Private _Fax As String
        Private _Email As String
        ''' <summary>
        ''' _Fisico and _Juridico are independent flags. Both may be True or both False at once,
        ''' because no setter clears the other.
        ''' </summary>
        Private _Fisico As Boolean
        Private _Juridico As Boolean
        ''' <summary>
        ''' The constructor does not set it, so a new Cliente starts with False here.
        ''' </summary>
        Private _Ativo As Boolean
        Private _contato As String
        Private _Fantasia As String
        Private _rg As String
        Private _Pai As String
        Private _mae As String
        Private _localtrabalho As String
        Private _admissao As String
        Private _FoneTRab As String
        Private _EnderecoTrab As String
        ''' <summary>
        ''' This is a Single like the credit limits and has the same precision limits; the
        ''' constructor sets it and _RendaFamiliar to zero.
        ''' </summary>
        Private _RInd As Single
        Private _RendaFamiliar As Single
        ''' <summary>
        ''' The E-suffixed fields form a second address set stored alongside the main one. Nothing
        ''' copies values between them or falls back to the main address when they are empty.
        ''' </summary>
        Private _EnderecoE As String
        Private _NumeroE As String
        Private _BairroE As String
        Private _CidadeE As String
        Private _UFE As String
        Private _CepE As String
        ''' <summary>
        ''' The C-suffixed fields form a third address set, just as independent of the other two.
        ''' </summary>
        Private _EnderecoC As String
        Private _NumeroC As String
        Private _BairroC As String
        Private _CidadeC As String
        Private _UFC As String
        Private _CepC As String
        Private _CodUsuario As String
        ''' <summary>
        ''' _Telefone2, _Telefone, _Fone1 and _Fone2 are four distinct fields, and writing one
        ''' leaves the others untouched.
        ''' </summary>
        Private _Telefone2 As String
        Private _TipoCliente As String
        Private _Pais As String
        ''' <summary>
        ''' Kept as text, so a code with leading zeros is stored exactly as given.
        ''' </summary>
        Private _CodigoIBGEPais As String
        Private _TipoContribuinte As String
        ''' <summary>
        ''' _InscricaoSuframa and _Suframa are unrelated storage; each has its own property and
        ''' neither updates the other.
        ''' </summary>
        Private _InscricaoSuframa As String
        Private _InscricaoMunicipal As String
        Private _DocEstrangeiro As String
        Private _EmailFinanceiro As String
        Private _Suframa As String
        Private _Telefone As String
        Private _NaoCobrarBoleto As Boolean

#End Region
        ''' <summary>
        ''' Assigns through the public properties rather than the fields, so any logic later added
        ''' to those setters also runs at construction. Only these ten members get values. Every
        ''' other String field stays Nothing and every Boolean stays False, which matters for code
        ''' that calls string methods on them.
        ''' </summary>
        Public Sub New()

            Me.Codigo = ""
            Me.Nome = ""
            Me.CNPJ = ""
            Me.CPF = ""
            Me.Endereco = ""
            ' InscricaoEstaduas reads this same field, so it also returns an empty string after
            ' construction.
            Me.InscricaoEstadual = ""
            ' Zero is already the default for Single, so these four assignments state the starting
            ' values explicitly rather than change them.
            Me.LimiteCredito = 0
            Me.LimiteUtilizado = 0
            Me.RInd = 0
            Me.RendaFamiliar = 0

        End Sub

#Region "PROPRIEDADES PUBLICAS"

        Public Property Codigo() As String
            Get
                Return Me._Codigo
            End Get
            Set(ByVal value As String)
                Me._Codigo = value
            End Set
        End Property
        Public Property Nome() As String
            Get
                Return Me._Nome
            End Get
            Set(ByVal value As String)
                Me._Nome = value
            End Set
        End Property

        ''' <summary>
        ''' No digit, mask or length check is applied, so formatted and unformatted forms are both
        ''' stored as given.
        ''' </summary>
        Public Property CNPJ() As String
            Get
                Return Me._CNPJ
            End Get
            Set(ByVal value As String)
                Me._CNPJ = value
            End Set
        End Property

        Public Property CPF() As String
            Get
                Return Me._CPF
            End Get
            Set(ByVal value As String)
                Me._CPF = value
            End Set
        End Property

        Public Property Endereco() As String
            Get
                Return Me._Endereco
            End Get
            Set(ByVal value As String)
                Me._Endereco = value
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

        ''' <summary>
        ''' Returns the stored Single unchanged. No rounding to cents happens on read or write, so a
        ''' value such as 10.005 stays as the nearest Single.
        ''' </summary>
        Public Property LimiteCredito() As Single
            Get
                Return Me._LimiteCredito
            End Get
            Set(ByVal value As Single)
                Me._LimiteCredito = value
            End Set
        End Property

        ''' <summary>
        ''' Read and written independently of LimiteCredito, so any available-credit figure has to
        ''' be computed by the caller; for example, 1000 minus 250 gives 750.
        ''' </summary>
        Public Property LimiteUtilizado() As Single
            Get
                Return Me._LimiteUtilizado
            End Get
            Set(ByVal value As Single)
                Me._LimiteUtilizado = value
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

        Public Property Complemento() As String
            Get
                Return Me._Complemento
            End Get
            Set(ByVal value As String)
                Me._Complemento = value
            End Set
        End Property

        Public Property Bairro() As String
            Get
                Return Me._Bairro
            End Get
            Set(ByVal value As String)
                Me._Bairro = value
            End Set
        End Property

        Public Property Cidade() As String
            Get
                Return Me._Cidade
            End Get
            Set(ByVal value As String)
                Me._Cidade = value
            End Set
        End Property

        Public Property CodCidade() As String
            Get
                Return Me._CodCidade
            End Get
            Set(ByVal value As String)
                Me._CodCidade = value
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

        Public Property CEP() As String
            Get
                Return Me._CEP
            End Get
            Set(ByVal value As String)
                Me._CEP = value
            End Set
        End Property

        Public Property Fone1() As String
            Get
                Return Me._Fone1
            End Get
            Set(ByVal value As String)
                Me._Fone1 = value
            End Set
        End Property

        Public Property Fone2() As String
            Get
                Return Me._Fone2
            End Get
            Set(ByVal value As String)
                Me._Fone2 = value
            End Set
        End Property

        Public Property Fax() As String
            Get
                Return Me._Fax
            End Get
            Set(ByVal value As String)
                Me._Fax = value
            End Set
        End Property

        Public Property Email() As String
            Get
                Return Me._Email
            End Get
            Set(ByVal value As String)
                Me._Email = value
            End Set
        End Property

        Public Property Fisico() As Boolean
            Get
                Return Me._Fisico
            End Get
            Set(ByVal value As Boolean)
                Me._Fisico = value
            End Set
        End Property

        Public Property Juridico() As Boolean
            Get
                Return Me._Juridico
            End Get
            Set(ByVal value As Boolean)
                Me._Juridico = value
            End Set
        End Property

        Public Property Ativo() As Boolean
            Get
                Return Me._Ativo
            End Get
            Set(ByVal value As Boolean)
                Me._Ativo = value
            End Set
        End Property

        ''' <summary>
        ''' Lower-case names such as contato, rg, mae and localtrabalho can still be called with any
        ''' casing, since Visual Basic identifiers are case-insensitive.
        ''' </summary>
        Public Property contato() As String
            Get
                Return Me._contato
            End Get
            Set(ByVal value As String)
                Me._contato = value
            End Set
        End Property

        Public Property Fantasia() As String
            Get
                Return Me._Fantasia
            End Get
            Set(ByVal value As String)
                Me._Fantasia = value
            End Set
        End Property

        Public Property rg() As String
            Get
                Return Me._rg
            End Get
            Set(ByVal value As String)
                Me._rg = value
            End Set
        End Property

        Public Property Pai() As String
            Get
                Return Me._Pai
            End Get
            Set(ByVal value As String)
                Me._Pai = value
            End Set
        End Property

        Public Property mae() As String
            Get
                Return Me._mae
            End Get
            Set(ByVal value As String)
                Me._mae = value
            End Set
        End Property

        Public Property localtrabalho() As String
            Get
                Return Me._localtrabalho
            End Get
            Set(ByVal value As String)
                Me._localtrabalho = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as text, so any date written here is neither parsed nor validated and comes back
        ''' in the caller's format.
        ''' </summary>
        Public Property admissao() As String
            Get
                Return Me._admissao
            End Get
            Set(ByVal value As String)
                Me._admissao = value
            End Set
        End Property

        Public Property FoneTRab() As String
            Get
                Return Me._FoneTRab
            End Get
            Set(ByVal value As String)
                Me._FoneTRab = value
            End Set
        End Property

        Public Property EnderecoTrab() As String
            Get
                Return Me._EnderecoTrab
            End Get
            Set(ByVal value As String)
                Me._EnderecoTrab = value
            End Set
        End Property

        ''' <summary>
        ''' RInd and RendaFamiliar are both Single. Assigning an Integer such as 2500 widens without
        ''' loss, while whole values above 16777216 can lose their last digits.
        ''' </summary>
        Public Property RInd() As Single
            Get
                Return Me._RInd
            End Get
            Set(ByVal value As Single)
                Me._RInd = value
            End Set
        End Property

        Public Property RendaFamiliar() As Single
            Get
                Return Me._RendaFamiliar
            End Get
            Set(ByVal value As Single)
                Me._RendaFamiliar = value
            End Set
        End Property

        ''' <summary>
        ''' The setter and getter touch only _EnderecoE, so the main Endereco and EnderecoC keep
        ''' their own values.
        ''' </summary>
        Public Property EnderecoE() As String
            Get
                Return Me._EnderecoE
            End Get
            Set(ByVal value As String)
                Me._EnderecoE = value
            End Set
        End Property

        Public Property NumeroE() As String
            Get
                Return Me._NumeroE
            End Get
            Set(ByVal value As String)
                Me._NumeroE = value
            End Set
        End Property

        Public Property BairroE() As String
            Get
                Return Me._BairroE
            End Get
            Set(ByVal value As String)
                Me._BairroE = value
            End Set
        End Property

        Public Property CidadeE() As String
            Get
                Return Me._CidadeE
            End Get
            Set(ByVal value As String)
                Me._CidadeE = value
            End Set
        End Property

        Public Property UFE() As String
            Get
                Return Me._UFE
            End Get
            Set(ByVal value As String)
                Me._UFE = value
            End Set
        End Property

        Public Property CepE() As String
            Get
                Return Me._CepE
            End Get
            Set(ByVal value As String)
                Me._CepE = value
            End Set
        End Property

        Public Property EnderecoC() As String
            Get
                Return Me._EnderecoC
            End Get
            Set(ByVal value As String)
                Me._EnderecoC = value
            End Set
        End Property

        Public Property NumeroC() As String
            Get
                Return Me._NumeroC
            End Get
            Set(ByVal value As String)
                Me._NumeroC = value
            End Set
        End Property

        Public Property BairroC() As String
            Get
                Return Me._BairroC
            End Get
            Set(ByVal value As String)
                Me._BairroC = value
            End Set
        End Property

        Public Property CidadeC() As String
            Get
                Return Me._CidadeC
            End Get
            Set(ByVal value As String)
                Me._CidadeC = value
            End Set
        End Property

        Public Property UFC() As String
            Get
                Return Me._UFC
            End Get
            Set(ByVal value As String)
                Me._UFC = value
            End Set
        End Property

        Public Property CepC() As String
            Get
                Return Me._CepC
            End Get
            Set(ByVal value As String)
                Me._CepC = value
            End Set
        End Property

        ''' <summary>
        ''' CodUsuario is text and independent of Codigo; the constructor leaves it Nothing.
        ''' </summary>
        Public Property CodUsuario() As String
            Get
                Return Me._CodUsuario
            End Get
            Set(ByVal value As String)
                Me._CodUsuario = value
            End Set
        End Property

        Public Property Telefone2() As String
            Get
                Return Me._Telefone2
            End Get
            Set(ByVal value As String)
                Me._Telefone2 = value
            End Set
        End Property

        ''' <summary>
        ''' Free text, with no set of allowed values checked here. Nothing keeps it in step with the
        ''' Fisico and Juridico flags.
        ''' </summary>
        Public Property TipoCliente() As String
            Get
                Return Me._TipoCliente
            End Get
            Set(ByVal value As String)
                Me._TipoCliente = value
            End Set
        End Property

        Public Property Pais() As String
            Get
                Return Me._Pais
            End Get
            Set(ByVal value As String)
                Me._Pais = value
            End Set
        End Property

        Public Property CodigoIBGEPais() As String
            Get
                Return Me._CodigoIBGEPais
            End Get
            Set(ByVal value As String)
                Me._CodigoIBGEPais = value
            End Set
        End Property

        Public Property TipoContribuinte() As String
            Get
                Return Me._TipoContribuinte
            End Get
            Set(ByVal value As String)
                Me._TipoContribuinte = value
            End Set
        End Property

        Public Property InscricaoSuframa() As String
            Get
                Return Me._InscricaoSuframa
            End Get
            Set(ByVal value As String)
                Me._InscricaoSuframa = value
            End Set
        End Property

        Public Property InscricaoMunicipal() As String
            Get
                Return Me._InscricaoMunicipal
            End Get
            Set(ByVal value As String)
                Me._InscricaoMunicipal = value
            End Set
        End Property

        ''' <summary>
        ''' Independent of CPF and CNPJ; filling this does not clear either of them.
        ''' </summary>
        Public Property DocEstrangeiro() As String
            Get
                Return Me._DocEstrangeiro
            End Get
            Set(ByVal value As String)
                Me._DocEstrangeiro = value
            End Set
        End Property

        ''' <summary>
        ''' Separate from Email; reading it never falls back to Email when it is unset.
        ''' </summary>
        Public Property EmailFinanceiro() As String
            Get
                Return Me._EmailFinanceiro
            End Get
            Set(ByVal value As String)
                Me._EmailFinanceiro = value
            End Set
        End Property

        Public Property Suframa() As String
            Get
                Return Me._Suframa
            End Get
            Set(ByVal value As String)
                Me._Suframa = value
            End Set
        End Property

        ''' <summary>
        ''' This is an alias over _InscricaoEstadual. Setting InscricaoEstaduas to "123" makes
        ''' InscricaoEstadual return "123" as well, and the reverse is also true.
        ''' </summary>
        Public Property InscricaoEstaduas() As String
            Get
                Return Me._InscricaoEstadual
            End Get
            Set(ByVal value As String)
                Me._InscricaoEstadual = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as Nothing because the constructor does not set it, so callers that format it
        ''' should test for that first.
        ''' </summary>
        Public Property Telefone() As String
            Get
                Return Me._Telefone
            End Get
            Set(ByVal value As String)
                Me._Telefone = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor does not set it, so it reads False until assigned and a default object
        ''' has this option turned off.
        ''' </summary>
        Public Property NaoCobrarBoleto() As Boolean
            Get
                Return Me._NaoCobrarBoleto
            End Get
            Set(ByVal value As Boolean)
                Me._NaoCobrarBoleto = value
            End Set
        End Property


#End Region

    End Class
End Namespace
