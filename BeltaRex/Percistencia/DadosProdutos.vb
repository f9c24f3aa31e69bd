' Holds one line item of a fiscal note as a plain mutable record; every public member is either a
' field or a property whose getter and setter only read and write a private backing field, with no
' validation, conversion or calculation. Callers fill an instance member by member and read it
' back later. Nothing in the class links one value to another, so quantities, totals, costs and
' tax amounts stay exactly as assigned. Properties declared without an access modifier are Public
' by VB default, so all of this state is open to any code that holds the instance.
Namespace Percistencia
'Dados dos itens da Nota Fiscal, substitui os dados de itens da NF
Public Class DadosProdutos
    ''' <summary>
    ''' Public field rather than a property, so it has no backing field. It holds 0 until assigned
    ''' and, unlike the properties, is handed directly to a ByRef parameter instead of going through
    ''' copy-in/copy-out.
    ''' </summary>
    Public CodigoSequencial As Integer

    Private _Servico As Boolean
    ''' <summary>
    ''' Defaults to False. The class never consults this flag, so choosing between service and
    ''' product data is left entirely to the caller.
    ''' </summary>
    Property Servico As Boolean
        Get
            Return Me._Servico
        End Get
        Set(value As Boolean)
            Me._Servico = value
        End Set
    End Property

    Private _Item As Integer
    ''' <summary>
    ''' Defaults to 0. No uniqueness or range check is made, so two items of the same note can carry
    ''' the same number.
    ''' </summary>
    Property Item As Integer
        Get
            Return Me._Item
        End Get
        Set(value As Integer)
            Me._Item = value
        End Set
    End Property

    ''' <summary>
    ''' Public field like CodigoSequencial; it stays Nothing until set, and no check keeps it
    ''' consistent with the Servico flag.
    ''' </summary>
    Public ItemServico As String

    Private _Codigo As String
    ''' <summary>
    ''' String members default to Nothing, not an empty string. Concatenation with &amp; treats
    ''' Nothing as empty, but calling a method such as Length or Trim on an unset value throws.
    ''' </summary>
    Property Codigo As String
        Get
            Return Me._Codigo
        End Get
        Set(value As String)
            Me._Codigo = value
        End Set
    End Property

    Private _CodServicoMunicipio As String
    Property CodServicoMunicipio As String
        Get
            Return Me._CodServicoMunicipio
        End Get
        Set(value As String)
            Me._CodServicoMunicipio = value
        End Set
    End Property


    Private _Nome As String
    Property Nome As String
        Get
            Return Me._Nome
        End Get
        Set(value As String)
            Me._Nome = value
        End Set
    End Property

    Private _NCM As String
    ''' <summary>
    ''' NCM, CEST and CFOP are kept as free text, with no format or length check. Any value,
    ''' including Nothing, is accepted and returned unchanged.
    ''' </summary>
    Property NCM As String
        Get
            Return Me._NCM
        End Get
        Set(value As String)
            Me._NCM = value
        End Set
    End Property

    Private _CEST As String
    Property CEST As String
        Get
            Return Me._CEST
        End Get
        Set(value As String)
            Me._CEST = value
        End Set
    End Property

    Private _CFOP As String
    Property CFOP As String
        Get
            Return Me._CFOP
        End Get
        Set(value As String)
            Me._CFOP = value
        End Set
    End Property

    Private _Unidade As String
    Property Unidade As String
        Get
            Return Me._Unidade
        End Get
        Set(value As String)
            Me._Unidade = value
        End Set
    End Property

    Private _TipoUnidade As String
    Property TipoUnidade As String
        Get
            Return Me._TipoUnidade
        End Get
        Set(value As String)
            Me._TipoUnidade = value
        End Set
    End Property

    Private _Quantidade As Decimal
    ''' <summary>
    ''' Zero and negative quantities are accepted. Decimal keeps the exact digits assigned, with no
    ''' rounding applied here.
    ''' </summary>
    Property Quantidade As Decimal
        Get
            Return Me._Quantidade
        End Get
        Set(value As Decimal)
            Me._Quantidade = value
        End Set
    End Property

    Private _ValorUnitario As Decimal
    Property ValorUnitario As Decimal
        Get
            Return Me._ValorUnitario
        End Get
        Set(value As Decimal)
            Me._ValorUnitario = value
        End Set
    End Property

    Private _ValorTotal As Decimal
    ''' <summary>
    ''' Not derived from Quantidade and ValorUnitario. With Quantidade 3 and ValorUnitario 2.50,
    ''' ValorTotal stays 0 until the caller assigns 7.50 itself, so whoever fills the item must keep
    ''' these consistent.
    ''' </summary>
    Property ValorTotal As Decimal
        Get
            Return Me._ValorTotal
        End Get
        Set(value As Decimal)
            Me._ValorTotal = value
        End Set
    End Property

    Private _CEAN As String
    Property CEAN As String
        Get
            Return Me._CEAN
        End Get
        Set(value As String)
            Me._CEAN = value
        End Set
    End Property

    Private _CEANTrib As String
    Property CEANTrib As String
        Get
            Return Me._CEANTrib
        End Get
        Set(value As String)
            Me._CEANTrib = value
        End Set
    End Property

    Private _Frete As Decimal
    ''' <summary>
    ''' Frete, Seguro, Desconto and Outros are stored separately and are never added to or
    ''' subtracted from ValorTotal by this class.
    ''' </summary>
    Property Frete As Decimal
        Get
            Return Me._Frete
        End Get
        Set(value As Decimal)
            Me._Frete = value
        End Set
    End Property

    Private _Seguro As Decimal
    Property Seguro As Decimal
        Get
            Return Me._Seguro
        End Get
        Set(value As Decimal)
            Me._Seguro = value
        End Set
    End Property

    Private _Desconto As Decimal
    Property Desconto As Decimal
        Get
            Return Me._Desconto
        End Get
        Set(value As Decimal)
            Me._Desconto = value
        End Set
    End Property

    Private _Outros As Decimal
    Property Outros As Decimal
        Get
            Return Me._Outros
        End Get
        Set(value As Decimal)
            Me._Outros = value
        End Set
    End Property

    Private _CompoeTotalNota As Integer
    ''' <summary>
    ''' Declared as Integer rather than Boolean, so any integer is accepted. What each value means
    ''' is decided entirely by the code that reads it.
    ''' </summary>
    Property CompoeTotalNota As Integer
        Get
            Return Me._CompoeTotalNota
        End Get
        Set(value As Integer)
            Me._CompoeTotalNota = value
        End Set
    End Property

    Private _OrdemCompra As String
    Property OrdemCompra As String
        Get
            Return Me._OrdemCompra
        End Get
        Set(value As String)
            Me._OrdemCompra = value
        End Set
    End Property

    Private _ItemOrdemCompra As Integer
    Property ItemOrdemCompra As Integer
        Get
            Return Me._ItemOrdemCompra
        End Get
        Set(value As Integer)
            Me._ItemOrdemCompra = value
        End Set
    End Property


    Private _ICMS As DadosICMS
    ''' <summary>
    ''' The tax object references (ICMS, ISS, both IPI kinds, PIS, Cofins) start as Nothing. Reading
    ''' a member through one before it is assigned throws NullReferenceException, so check for
    ''' Nothing first.
    ''' </summary>
    Property ICMS As DadosICMS
        Get
            Return Me._ICMS
        End Get
        Set(value As DadosICMS)
            Me._ICMS = value
        End Set
    End Property

    Private _ISS As DadosISS
    Property ISS As DadosISS
        Get
            Return Me._ISS
        End Get
        Set(value As DadosISS)
            Me._ISS = value
        End Set
    End Property

    Private _IPI_Aliquota As DadosIPIAliquota
    ''' <summary>
    ''' Rate-based and quantity-based IPI sit in separate properties, and nothing here stops both
    ''' from being set, or neither, on the same item.
    ''' </summary>
    Property IPI_Aliquota As DadosIPIAliquota
        Get
            Return Me._IPI_Aliquota
        End Get
        Set(value As DadosIPIAliquota)
            Me._IPI_Aliquota = value
        End Set
    End Property

    Private _IPI_Quantidade As DadosIPIQuantidade
    Property IPI_Quantidade As DadosIPIQuantidade
        Get
            Return Me._IPI_Quantidade
        End Get
        Set(value As DadosIPIQuantidade)
            Me._IPI_Quantidade = value
        End Set
    End Property

    Private _PIS As DadosPIS
    Property PIS As DadosPIS
        Get
            Return Me._PIS
        End Get
        Set(value As DadosPIS)
            Me._PIS = value
        End Set
    End Property

    Private _Cofins As DadosCofins
    Property Cofins As DadosCofins
        Get
            Return Me._Cofins
        End Get
        Set(value As DadosCofins)
            Me._Cofins = value
        End Set
    End Property

    Private _PercentualDevIPI As Decimal
    ''' <summary>
    ''' The devolution percentage and value are independent. Setting PercentualDevIPI to 10 does not
    ''' fill ValorIPIDevolucao, which stays 0 until assigned.
    ''' </summary>
    Property PercentualDevIPI As Decimal
        Get
            Return Me._PercentualDevIPI
        End Get
        Set(value As Decimal)
            Me._PercentualDevIPI = value
        End Set
    End Property

    Private _ValorIPIDevolucao As Decimal
    Property ValorIPIDevolucao As Decimal
        Get
            Return Me._ValorIPIDevolucao
        End Get
        Set(value As Decimal)
            Me._ValorIPIDevolucao = value
        End Set
    End Property

    Private _TotalTributo As Decimal
    ''' <summary>
    ''' Not summed from the ICMS, IPI, PIS, Cofins or the Valor_* amounts. It holds only what the
    ''' caller stores.
    ''' </summary>
    Property TotalTributo As Decimal
        Get
            Return Me._TotalTributo
        End Get
        Set(value As Decimal)
            Me._TotalTributo = value
        End Set
    End Property

    Private _custoUnitario As Decimal
    ''' <summary>
    ''' Lower-case name, unlike its neighbours; callers must use it as written. Unit cost, total
    ''' cost and profit are not computed from one another or from ValorTotal.
    ''' </summary>
    Property custoUnitario As Decimal
        Get
            Return Me._custoUnitario
        End Get
        Set(value As Decimal)
            Me._custoUnitario = value
        End Set
    End Property

    Private _CustoTotal As Decimal
    Property CustoTotal As Decimal
        Get
            Return Me._CustoTotal
        End Get
        Set(value As Decimal)
            Me._CustoTotal = value
        End Set
    End Property
    Private _LucroTotal As Decimal
    Property LucroTotal As Decimal
        Get
            Return Me._LucroTotal
        End Get
        Set(value As Decimal)
            Me._LucroTotal = value
        End Set
    End Property

    Private _ProdutoID As String
    ''' <summary>
    ''' Product identity appears in three forms here: ProdutoID as String, CodigoPesquisa as String,
    ''' and ProdutoPrincipal as Long. The class does not keep them in step.
    ''' </summary>
    Property ProdutoID As String
        Get
            Return Me._ProdutoID
        End Get
        Set(value As String)
            Me._ProdutoID = value
        End Set
    End Property

    Private _CodigoPesquisa As String
    Property CodigoPesquisa As String
        Get
            Return Me._CodigoPesquisa
        End Get
        Set(value As String)
            Me._CodigoPesquisa = value
        End Set
    End Property

    Private _ProdutoPrincipal As Long
    ''' <summary>
    ''' ProdutoPrincipal, QuantidadeProdutoPrincipal and ItemProdutoPrincipal are independent
    ''' values. A zero in one does not clear or validate the others.
    ''' </summary>
    Property ProdutoPrincipal As Long
        Get
            Return Me._ProdutoPrincipal
        End Get
        Set(value As Long)
            Me._ProdutoPrincipal = value
        End Set
    End Property

    Private _QuantidadeProdutoPrincipal As Decimal
    Property QuantidadeProdutoPrincipal As Decimal
        Get
            Return Me._QuantidadeProdutoPrincipal
        End Get
        Set(value As Decimal)
            Me._QuantidadeProdutoPrincipal = value
        End Set
    End Property

    Private _ItemProdutoPrincipal As Integer
    Property ItemProdutoPrincipal As Integer
        Get
            Return Me._ItemProdutoPrincipal
        End Get
        Set(value As Integer)
            Me._ItemProdutoPrincipal = value
        End Set
    End Property

    Private _TipoBaixaInsumo As String
    ''' <summary>
    ''' Free text with no allowed set of values enforced here. Unset, it is Nothing.
    ''' </summary>
    Property TipoBaixaInsumo As String
        Get
            Return Me._TipoBaixaInsumo
        End Get
        Set(value As String)
            Me._TipoBaixaInsumo = value
        End Set
    End Property

    Private _CodFuncionarioComissao As Integer
    ''' <summary>
    ''' Defaults to 0 when no employee code is assigned. Comissao is stored beside it without being
    ''' tied to ValorTotal or LucroTotal.
    ''' </summary>
    Property CodFuncionarioComissao As Integer
        Get
            Return Me._CodFuncionarioComissao
        End Get
        Set(value As Integer)
            Me._CodFuncionarioComissao = value
        End Set
    End Property

    Private _Comissao As Decimal
    Property Comissao As Decimal
        Get
            Return Me._Comissao
        End Get
        Set(value As Decimal)
            Me._Comissao = value
        End Set
    End Property

    Private _CodANP As String
    ''' <summary>
    ''' The three ANP strings are stored as given, with no check that they are filled together.
    ''' </summary>
    Property CodANP As String
        Get
            Return Me._CodANP
        End Get
        Set(value As String)
            Me._CodANP = value
        End Set
    End Property

    Private _DescricaoANP As String
    Property DescricaoANP As String
        Get
            Return Me._DescricaoANP
        End Get
        Set(value As String)
            Me._DescricaoANP = value
        End Set
    End Property

    Private _UFANP As String
    Property UFANP As String
        Get
            Return Me._UFANP
        End Get
        Set(value As String)
            Me._UFANP = value
        End Set
    End Property


    Private _CodigoNF As Integer
    ''' <summary>
    ''' Integer, so it defaults to 0 until set. The class does not use it to link this item to any
    ''' other object.
    ''' </summary>
    Property CodigoNF As Integer
        Get
            Return Me._CodigoNF
        End Get
        Set(value As Integer)
            Me._CodigoNF = value
        End Set
    End Property
    'Implementação para NFCe 4.01v8
    Private _Tem_IS As Boolean
    ''' <summary>
    ''' Defaults to False. No code here reads it to decide whether I_S or Valor_IS apply, so those
    ''' values are kept even when the flag is False.
    ''' </summary>
    Public Property Tem_IS As Boolean
        Get
            Return Me._Tem_IS
        End Get
        Set(value As Boolean)
            Me._Tem_IS = value
        End Set
    End Property
    'Implementação do campo BFe
    Private _CST_IBS_CBS As String
    ''' <summary>
    ''' Held as free text, like the other code strings, with no format check.
    ''' </summary>
    Public Property CST_IBS_CBS As String
        Get
            Return Me._CST_IBS_CBS
        End Get
        Set(ByVal value As String)
            Me._CST_IBS_CBS = value
        End Set
    End Property
    Private _cCLASS_TRIB As String
    Public Property cCLASS_TRIB As String
        Get
            Return Me._cCLASS_TRIB
        End Get
        Set(ByVal value As String)
            Me._cCLASS_TRIB = value
        End Set
    End Property

    Private _CBS As Decimal
    ''' <summary>
    ''' CBS, IBS and I_S are stored apart from Valor_CBS, Valor_IBS and Valor_IS. Setting one never
    ''' fills the other, so a caller that sets CBS and leaves Valor_CBS unset sees Valor_CBS as 0.
    ''' </summary>
    Public Property CBS As Decimal
        Get
            Return Me._CBS
        End Get
        Set(value As Decimal)
            Me._CBS = value
        End Set
    End Property

    Private _IBS As Decimal
    Public Property IBS As Decimal
        Get
            Return Me._IBS
        End Get
        Set(value As Decimal)
            Me._IBS = value
        End Set
    End Property

    Private _I_S As Decimal
    ''' <summary>
    ''' The empty parentheses after the property name make no difference in VB; I_S is read and
    ''' written like the other properties.
    ''' </summary>
    Public Property I_S() As Decimal
        Get
            Return Me._I_S
        End Get
        Set(ByVal value As Decimal)
            Me._I_S = value
        End Set
    End Property

    Private _Valor_CBS As Decimal
    Public Property Valor_CBS As Decimal
        Get
            Return Me._Valor_CBS
        End Get
        Set(value As Decimal)
            Me._Valor_CBS = value
        End Set
    End Property

    Private _Valor_IBS As Decimal
    Public Property Valor_IBS As Decimal
        Get
            Return Me._Valor_IBS
        End Get
        Set(value As Decimal)
            Me._Valor_IBS = value
        End Set
    End Property

    Private _Valor_IS As Decimal
    ''' <summary>
    ''' Like Valor_CBS and Valor_IBS, this is not calculated from I_S or any base value here. It
    ''' holds 0 until the caller assigns it.
    ''' </summary>
    Public Property Valor_IS() As Decimal
        Get
            Return Me._Valor_IS
        End Get
        Set(ByVal value As Decimal)
            Me._Valor_IS = value
        End Set
    End Property
End Class
End Namespace
