''' <summary>
''' Holds one product record as a flat set of get/set properties covering pricing, stock, packaging,
''' grouping, fiscal classification and tax codes. The only logic is the computed
''' TemPisCofinsProprio flag. Every setter stores its value unchanged, so no range, sign or format
''' checks happen here and callers must validate. Defaults come from two places: inline initializers
''' on the first block of fields and the constructor for a handful of strings. The remaining strings
''' start as Nothing and the numbers at zero. Several quantities and prices are held in more than
''' one field, sometimes of different types, and this class never keeps them in sync.
''' </summary>
Public Class Produto
    ''' <summary>
    ''' Runs after the field initializers, so these assignments are the final defaults. They turn
    ''' Descricao, Base, Prefixo, Sufixo, CfopDentro, CfopFora and CstPisCofins from Nothing into
    ''' "", so, for example, Descricao.Length is 0 on a new product instead of throwing.
    ''' </summary>
    Sub New()
        ' Método construtor
        Descricao = ""
        QuantFiscal = 0
        Base = ""
        Prefixo = ""
        Sufixo = ""
        CfopDentro = ""
        CfopFora = ""
        ' Setting this to "" keeps TemPisCofinsProprio False on a fresh product until a non-blank
        ' CST is assigned.
        CstPisCofins = ""

    End Sub
    ''' <summary>
    ''' Fields from here through _Embalagem carry inline initializers; their public properties are
    ''' declared near the end of the class, after the tax fields.
    ''' </summary>
    Private _Codigo As Long = 0
    Private _Nome As String = ""
    Private _CodigoManual As String = ""
    ''' <summary>
    ''' The price and stock fields in this block are Single, binary floating point with about seven
    ''' significant digits, unlike the Decimal price fields further down. A value such as 0.1 is
    ''' stored approximately, so moving values between PrecoVenda and PrecoMedio or PrecoOferta can
    ''' change their last digits.
    ''' </summary>
    Private _PrecoVenda As Single = 0.0
    Private _PrecoCusto As Single = 0.0
    Private _Estoque As Single = 0.0

    Private _ClassificacaoFiscal As String = ""
    ''' <summary>
    ''' _Com is the only numeric field that starts at a non-zero value, so a new product reports Com
    ''' = 1 rather than 0.
    ''' </summary>
    Private _Com As Single = 1.0
    Private _Unidade As String = ""
    Private _Embalagem As String = ""
    ''' <summary>
    ''' No initializer here; the constructor assigns "" instead.
    ''' </summary>
    Private _Descricao As String
    Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property
    ''' <summary>
    ''' From here on, fields have no initializer unless the constructor sets them, so strings start
    ''' as Nothing, numbers at 0 and Booleans such as Ativo and Balanca at False.
    ''' </summary>
    Private _CodMarcaFab As Integer
    Property CodMarcaFab As Integer
        Get
            Return _CodMarcaFab
        End Get
        Set(value As Integer)
            _CodMarcaFab = value
        End Set
    End Property
    ''' <summary>
    ''' Quantidade, Estoque, QuantEstoque, QuantFiscal and EstoqueExibicao are five separate fields
    ''' of mixed Decimal and Single types; writing one never updates another.
    ''' </summary>
    Private _Quantidade As Decimal
    Property Quantidade As Decimal
        Get
            Return _Quantidade
        End Get
        Set(value As Decimal)
            _Quantidade = value
        End Set
    End Property

    Private _PrecoMedio As Decimal
    Property PrecoMedio As Decimal
        Get
            Return _PrecoMedio
        End Get
        Set(value As Decimal)
            _PrecoMedio = value
        End Set
    End Property
    Private _PrecoAlternativo As Decimal
    Property PrecoAlternativo As Decimal
        Get
            Return _PrecoAlternativo
        End Get
        Set(value As Decimal)
            _PrecoAlternativo = value
        End Set
    End Property
    Private _PrecoOferta As Decimal
    Property PrecoOferta As Decimal
        Get
            Return _PrecoOferta
        End Get
        Set(value As Decimal)
            _PrecoOferta = value
        End Set
    End Property
    ''' <summary>
    ''' Aliquota is held as text while Icms beside it is Decimal; this class does no conversion
    ''' between them.
    ''' </summary>
    Private _Aliquota As String
    Property Aliquota As String
        Get
            Return _Aliquota
        End Get
        Set(value As String)
            _Aliquota = value
        End Set
    End Property
    Private _Icms As Decimal
    Property Icms As Decimal
        Get
            Return _Icms
        End Get
        Set(value As Decimal)
            _Icms = value
        End Set
    End Property
    ''' <summary>
    ''' Pesavel is a String rather than a Boolean, so the values it can hold are whatever callers
    ''' store; it starts as Nothing.
    ''' </summary>
    Private _Pesavel As String
    Property Pesavel As String
        Get
            Return _Pesavel
        End Get
        Set(value As String)
            _Pesavel = value
        End Set
    End Property
    Private _Locacao As String
    Property Locacao As String
        Get
            Return _Locacao
        End Get
        Set(value As String)
            _Locacao = value
        End Set
    End Property
    Private _Ativo As Boolean
    Public Property Ativo() As Boolean
        Get
            Return _Ativo
        End Get
        Set(value As Boolean)
            _Ativo = value
        End Set
    End Property
    ''' <summary>
    ''' minimo and maximo are Integers with no ordering check, so a product can hold minimo = 10
    ''' with maximo = 5, or negative limits.
    ''' </summary>
    Private _minimo As Integer
    Property minimo As Integer
        Get
            Return _minimo
        End Get
        Set(value As Integer)
            _minimo = value
        End Set
    End Property
    Private _maximo As Integer
    Property maximo As Integer
        Get
            Return _maximo
        End Get
        Set(value As Integer)
            _maximo = value
        End Set
    End Property
    Private _obs As String
    Public Property obs() As String
        Get
            Return _obs
        End Get
        Set(value As String)
            _obs = value
        End Set
    End Property
    'Porcentagem de Venda
    Private _PercVenda As Decimal
    ''' <summary>
    ''' Stored as a plain Decimal; nothing here ties PercVenda to PrecoVenda, so a caller that
    ''' changes one has to recompute the other itself.
    ''' </summary>
    Public Property PercVenda() As Decimal
        Get
            Return _PercVenda
        End Get
        Set(value As Decimal)
            _PercVenda = value
        End Set
    End Property
    'Porcentagem de Preço Alternativo
    Private _PercAlternativo As Decimal
    Public Property PercAlternativo() As Decimal
        Get
            Return _PercAlternativo
        End Get
        Set(value As Decimal)
            _PercAlternativo = value
        End Set
    End Property
    'Flag de uso da balança CAS
    Private _Balanca As Boolean
    Public Property Balanca() As Boolean
        Get
            Return _Balanca
        End Get
        Set(value As Boolean)
            _Balanca = value
        End Set
    End Property
    'Cor do produto demonstrativo
    Private _Cor As String
    Public Property Cor() As String
        Get
            Return _Cor
        End Get
        Set(value As String)
            _Cor = value
        End Set
    End Property
    '[Detalhe] produto demonstrativo
    Private _Detalhe As String
    Public Property Detalhe() As String
        Get
            Return _Detalhe
        End Get
        Set(value As String)
            _Detalhe = value
        End Set
    End Property
    'Percentual de  Fob
    Private _PrecoFob As Decimal
    ''' <summary>
    ''' Stored as a Decimal with no scaling or rounding; whether callers treat it as a percentage or
    ''' an amount is not fixed by this class.
    ''' </summary>
    Public Property PrecoFob() As Decimal
        Get
            Return _PrecoFob
        End Get
        Set(value As Decimal)
            _PrecoFob = value
        End Set
    End Property
    'Percentual ipi
    Private _ipi As Decimal
    Public Property ipi() As Decimal
        Get
            Return _ipi
        End Get
        Set(value As Decimal)
            _ipi = value
        End Set
    End Property
    'Porcentagem Custo Total
    Private _CustoTotal As Decimal
    ''' <summary>
    ''' CustoTotal, MargemAplicada and PercCusto are stored values, not computed from PrecoCusto,
    ''' ipi or PrecoFob. For example, setting ipi to 10 leaves CustoTotal unchanged.
    ''' </summary>
    Public Property CustoTotal() As Decimal
        Get
            Return _CustoTotal
        End Get
        Set(value As Decimal)
            _CustoTotal = value
        End Set
    End Property
    'Porcentagem de Margem Aplicada
    Private _MargemAplicada As Decimal
    Public Property MargemAplicada() As Decimal
        Get
            Return _MargemAplicada
        End Get
        Set(value As Decimal)
            _MargemAplicada = value
        End Set
    End Property
    'Porcentagem de Percentual de Custo
    Private _PercCusto As Decimal
    Public Property PercCusto() As Decimal
        Get
            Return _PercCusto
        End Get
        Set(value As Decimal)
            _PercCusto = value
        End Set
    End Property
    Private _CodFabricante As Double
    ''' <summary>
    ''' CodFabricante is a Double while CodMarcaFab is an Integer. A Double holds whole numbers
    ''' exactly only up to 2^53, and larger codes are rounded to the nearest representable value.
    ''' </summary>
    Public Property CodFabricante() As Double
        Get
            Return _CodFabricante
        End Get
        Set(value As Double)
            _CodFabricante = value
        End Set
    End Property
    Private _SubGrupo As Integer
    ''' <summary>
    ''' Grupo and SubGrupo hold numeric codes, and NomeGrupo and NomeSubGrupo hold names next to
    ''' them. The class does not check that a name matches its code.
    ''' </summary>
    Property SubGrupo As Integer
        Get
            Return _SubGrupo
        End Get
        Set(value As Integer)
            _SubGrupo = value
        End Set
    End Property

    Private _Grupo As Integer
    Property Grupo As Integer
        Get
            Return _Grupo
        End Get
        Set(value As Integer)
            _Grupo = value
        End Set
    End Property
    Private _NomeGrupo As String
    Property NomeGrupo As String
        Get
            Return _NomeGrupo
        End Get
        Set(value As String)
            _NomeGrupo = value
        End Set
    End Property
    Private _NomeSubGrupo As String
    Property NomeSubGrupo As String
        Get
            Return _NomeSubGrupo
        End Get
        Set(value As String)
            _NomeSubGrupo = value
        End Set
    End Property
    Private _QuantFiscal As Single
    Property QuantFiscal As Single
        Get
            Return _QuantFiscal
        End Get
        Set(value As Single)
            _QuantFiscal = value
        End Set
    End Property
    Private _Base As String
    ''' <summary>
    ''' Base, Prefixo and Sufixo are independent strings set to "" by the constructor; the class
    ''' never combines them.
    ''' </summary>
    Property Base As String
        Get
            Return _Base
        End Get
        Set(value As String)
            _Base = value
        End Set
    End Property
    Private _Prefixo As String
    Property Prefixo As String
        Get
            Return _Prefixo
        End Get
        Set(value As String)
            _Prefixo = value
        End Set
    End Property
    Private _Sufixo As String
    Property Sufixo As String
        Get
            Return _Sufixo
        End Get
        Set(value As String)
            _Sufixo = value
        End Set
    End Property
    Private _EstoqueExibicao As Decimal
    ''' <summary>
    ''' EstoqueExibicao is not derived from Estoque, so any display value has to be copied in by the
    ''' caller.
    ''' </summary>
    Property EstoqueExibicao As Decimal
        Get
            Return _EstoqueExibicao
        End Get
        Set(ByVal value As Decimal)
            _EstoqueExibicao = value
        End Set
    End Property
    Private _CEST As String
    Property CEST As String
        Get
            Return _CEST
        End Get
        Set(ByVal value As String)
            _CEST = value
        End Set
    End Property

    Private _Barra As String
    ''' <summary>
    ''' Barra stays Nothing after construction, unlike CodigoManual, which starts as "".
    ''' </summary>
    Property Barra As String
        Get
            Return _Barra
        End Get
        Set(value As String)
            _Barra = value
        End Set
    End Property
    ' Valor da Base de Cálculo da Substituição Tributária (BC ICMS ST)
    Private _vBCSTRet As Decimal
    ''' <summary>
    ''' The four stored ST amounts below are independent Decimals; none is computed from another, so
    ''' vICMSSTRet is not derived from vBCSTRet and pST.
    ''' </summary>
    Public Property vBCSTRet() As Decimal
        Get
            Return _vBCSTRet
        End Get
        Set(value As Decimal)
            _vBCSTRet = value
        End Set
    End Property

    ' Alíquota do ICMS proveniente da tributação anterior na Substituição Tributária, em percentual.
    Private _pST As Decimal
    Public Property pST() As Decimal
        Get
            Return _pST
        End Get
        Set(value As Decimal)
            _pST = value
        End Set
    End Property

    ' Valor do ICMS proveniente da tributação anterior - próprio
    Private _vICMSSubstituto As Decimal
    Public Property vICMSSubstituto() As Decimal
        Get
            Return _vICMSSubstituto
        End Get
        Set(value As Decimal)
            _vICMSSubstituto = value
        End Set
    End Property

    ' Valor Total do ICMS OP - Próprio e ST
    Private _vICMSSTRet As Decimal
    Public Property vICMSSTRet() As Decimal
        Get
            Return _vICMSSTRet
        End Get
        Set(value As Decimal)
            _vICMSSTRet = value
        End Set
    End Property
    Private _Custo_NFentrada As Decimal
    ''' <summary>
    ''' Kept apart from PrecoCusto, which is Single; the two are never reconciled here.
    ''' </summary>
    Public Property Custo_NFentrada As Decimal
        Get
            Return _Custo_NFentrada
        End Get
        Set(value As Decimal)
            _Custo_NFentrada = value
        End Set
    End Property
    Private _CodANP As String
    ''' <summary>
    ''' CodANP, DescricaoANP and UFANP are separate strings with no shared validation; any of them
    ''' can stay Nothing while the others are set.
    ''' </summary>
    Public Property CodANP As String
        Get
            Return _CodANP
        End Get
        Set(value As String)
            _CodANP = value
        End Set
    End Property
    Private _DescricaoANP As String
    Public Property DescricaoANP As String
        Get
            Return _DescricaoANP
        End Get
        Set(value As String)
            _DescricaoANP = value
        End Set
    End Property
    Private _UFANP As String
    Public Property UFANP As String
        Get
            Return _UFANP
        End Get
        Set(value As String)
            _UFANP = value
        End Set
    End Property
    Private _CfopDentro As String

    ''' <summary>
    ''' CfopDentro and CfopFora both default to "" from the constructor. The class never chooses
    ''' between them, so that choice is left to callers.
    ''' </summary>
    Public Property CfopDentro As String
        Get
            Return _CfopDentro
        End Get
        Set(Value As String)
            _CfopDentro = Value
        End Set
    End Property
    Private _CfopFora As String

    Public Property CfopFora As String
        Get
            Return _CfopFora
        End Get
        Set(Value As String)
            _CfopFora = Value
        End Set
    End Property

    Private _CstPisCofins As String

    Public Property CstPisCofins As String
        Get
            Return _CstPisCofins
        End Get
        Set(Value As String)
            _CstPisCofins = Value
        End Set
    End Property

    Private _AliquotaPis As Decimal
    ''' <summary>
    ''' AliquotaPis and AliquotaCofins are independent of CstPisCofins, so a product can carry
    ''' non-zero rates while TemPisCofinsProprio is False.
    ''' </summary>
    Public Property AliquotaPis As Decimal
        Get
            Return _AliquotaPis
        End Get
        Set(Value As Decimal)
            _AliquotaPis = Value
        End Set
    End Property

    Private _AliquotaCofins As Decimal
    Public Property AliquotaCofins As Decimal
        Get
            Return _AliquotaCofins
        End Get
        Set(Value As Decimal)
            _AliquotaCofins = Value
        End Set
    End Property

    ' Novo campo calculado
    Public ReadOnly Property TemPisCofinsProprio As Boolean
        Get
            ' True only when CstPisCofins has at least one non-whitespace character: "01" gives
            ' True, while Nothing, "" (the constructor default) and "   " give False. It is
            ' evaluated on every read, so it follows later changes to CstPisCofins.
            Return Not String.IsNullOrWhiteSpace(CstPisCofins)
        End Get
    End Property

    ''' <summary>
    ''' Properties from here through Unidade expose the initialized fields declared at the top of
    ''' the class.
    ''' </summary>
    Public Property Embalagem() As String
        Get
            Return _Embalagem
        End Get
        Set(ByVal value As String)
            _Embalagem = value
        End Set
    End Property
    ''' <summary>
    ''' A new product has Codigo 0 until a caller assigns one.
    ''' </summary>
    Public Property Codigo() As Long
        Get
            Return _Codigo
        End Get
        Set(ByVal value As Long)
            _Codigo = value
        End Set
    End Property
    Public Property Nome() As String
        Get
            Return _Nome
        End Get
        Set(ByVal value As String)
            _Nome = value
        End Set
    End Property
    Public Property ClassificacaoFiscal() As String
        Get
            Return _ClassificacaoFiscal
        End Get
        Set(ByVal value As String)
            _ClassificacaoFiscal = value
        End Set
    End Property
    Public Property CodigoManual() As String
        Get
            Return _CodigoManual
        End Get
        Set(ByVal value As String)
            _CodigoManual = value
        End Set
    End Property
    Public Property PrecoVenda() As Single
        Get
            Return _PrecoVenda
        End Get
        Set(ByVal value As Single)
            _PrecoVenda = value
        End Set
    End Property
    Public Property PrecoCusto() As Single
        Get
            Return _PrecoCusto
        End Get
        Set(ByVal value As Single)
            _PrecoCusto = value
        End Set
    End Property
    Public Property Estoque() As Single
        Get
            Return _Estoque
        End Get
        Set(ByVal value As Single)
            _Estoque = value
        End Set
    End Property
    Public Property Com() As Single
        Get
            Return _Com
        End Get
        Set(ByVal value As Single)
            _Com = value
        End Set
    End Property
    Public Property Unidade() As String
        Get
            Return _Unidade
        End Get
        Set(ByVal value As String)
            _Unidade = value
        End Set
    End Property

    Private _CSTIbsCbs As String
    ''' <summary>
    ''' CSTIbsCbs and cCLASStRIB are free-form strings, while CBS, IBS and I_S are Decimals; none of
    ''' them is validated or derived from the others.
    ''' </summary>
    Property CSTIbsCbs As String
        Get
            Return _CSTIbsCbs
        End Get
        Set(value As String)
            _CSTIbsCbs = value
        End Set
    End Property
    Private _cCLASStRIB As String
    Property cCLASStRIB As String
        Get
            Return _cCLASStRIB
        End Get
        Set(value As String)
            _cCLASStRIB = value
        End Set
    End Property
    Private _CBS As Decimal
    Public Property CBS() As Decimal
        Get
            Return _CBS
        End Get
        Set(value As Decimal)
            _CBS = value
        End Set
    End Property
    Private _IBS As Decimal
    Public Property IBS() As Decimal
        Get
            Return _IBS
        End Get
        Set(value As Decimal)
            _IBS = value
        End Set
    End Property
    Private _I_S As Decimal
    Public Property I_S() As Decimal
        Get
            Return _I_S
        End Get
        Set(value As Decimal)
            _I_S = value
        End Set
    End Property
    Private _Santa1 As Decimal
    ''' <summary>
    ''' Santa1, Santa2 and California are plain Decimals that start at 0 and have no logic attached.
    ''' </summary>
    Property Santa1 As Decimal
        Get
            Return _Santa1
        End Get
        Set(value As Decimal)
            _Santa1 = value
        End Set
    End Property
    Private _Santa2 As Decimal
    Property Santa2 As Decimal
        Get
            Return _Santa2
        End Get
        Set(value As Decimal)
            _Santa2 = value
        End Set
    End Property
    Private _California As Decimal
    Property California As Decimal
        Get
            Return _California
        End Get
        Set(value As Decimal)
            _California = value
        End Set
    End Property

    ' informações de controle do usuário
    Private _CodUsuario As String

    ''' <summary>
    ''' Stored unchanged and Nothing until set.
    ''' </summary>
    Property CodUsuario As String
        Get
            Return _CodUsuario
        End Get
        Set(value As String)
            _CodUsuario = value
        End Set
    End Property
    Private _UnidMedida As String
    ''' <summary>
    ''' UnidMedida, QuantEstoque, preco and QtdMedida are separate from Unidade, Estoque and
    ''' PrecoVenda. For example, setting preco to 9.90 leaves PrecoVenda at its previous value.
    ''' </summary>
    Public Property UnidMedida() As String
        Get
            Return _UnidMedida
        End Get
        Set(value As String)
            _UnidMedida = value
        End Set
    End Property
    Private _QuantEstoque As Decimal
    Public Property QuantEstoque() As Decimal
        Get
            Return _QuantEstoque
        End Get
        Set(value As Decimal)
            _QuantEstoque = value
        End Set
    End Property

    Private _preco As Decimal
    Public Property preco() As Decimal
        Get
            Return _preco
        End Get
        Set(value As Decimal)
            _preco = value
        End Set
    End Property

    Private _QtdMedida As Decimal
    Public Property QtdMedida() As Decimal
        Get
            Return _QtdMedida
        End Get
        Set(value As Decimal)
            _QtdMedida = value
        End Set
    End Property
End Class
