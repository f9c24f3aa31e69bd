' Holds one set of tax settings for a product as a plain data object, with ICMS, substitution,
' IPI, PIS and Confins values, CFOP and CST codes, and state and origin fields. Each private field
' backs exactly one public property. Every getter returns its field unchanged and every setter
' stores the value unchanged, with no validation, conversion or cross-field logic. Filling and
' reading the object happen elsewhere, so any order of property calls is valid. A newly created
' instance holds the language defaults: 0 for numbers, False for the Boolean and Nothing for
' strings.
Imports AcessoDados
Imports System.Data.SqlClient
Imports DecisaoControleErros
Imports MySql.Data.MySqlClient

Namespace Percistencia
Public Class PProduto_Imposto
    ''' <summary>
    ''' Fields are never initialized here, so any value a caller has not set reads back as 0 or
    ''' Nothing rather than raising an error.
    ''' </summary>
    Private _Id As Integer
	Private _CodProduto As Integer
	Private _ModalidadeST As String
	''' <summary>
	''' Defaults to False until set, and nothing here ensures that only one record per product is
	''' marked this way.
	''' </summary>
	Private _Padrao As Boolean
	Private _pFCPUFDest As Decimal
	''' <summary>
	''' Stored as text while the neighbouring rates are Decimal, so a caller needing arithmetic must
	''' parse it, and an unparsable value is kept as is.
	''' </summary>
	Private _pICMSInter As String
	Private _DescricaoCFOP As String
	Private _AliquotaInternaDestino As Decimal
	Private _AliquotaInternaOrigem As Decimal
	Private _ValorIcmsDesoneracao As Decimal
	Private _MotivoDesoneracao As String
	Private _AliquotaCreditoICMS As Decimal
	Private _ModalidadeBcST As String
	Private _OrigemProduto As String
    Private _ValorPorUnidade As Decimal
    Private _AliquotaIPI As Decimal
    Private _TipoCalculoIPI As String
    ''' <summary>
    ''' Kept as free text despite the quantity meaning, so numeric checks fall to whoever reads it.
    ''' </summary>
    Private _QuantidadeSeloControle As String
    Private _CodigoSeloControloIPI As String
    Private _CNPJProdutorIPI As String
    Private _CodigoEnquadramentoIPI As String
    Private _ClasseEnquadramentoIPI As String
    Private _SituacaoTributariaIPI As String
    Private _SituacaoTributariaPIS As String
    Private _SituacaoTributariaConfins As String
    Private _CSTPisCofins As String
    Private _AliquotaPis As Decimal
    Private _AliquotaPisST As Decimal
    Private _AliquotaConfins As Decimal
    Private _AliquotaConfinsSt As Decimal
	Private _AliquotaIcmsConsumidor As Decimal
	Private _InformacaoComplementar As String
	Private _CFOP As String
	Private _Estado As String
	Private _CST As String
	Private _CSTDescricao As String
	Private _Origem As String
	Private _PercentualReducaoBaseCalculo As Decimal
	Private _AliquotaICMS As Decimal
	Private _AliquotaIcmsSubstituicao As Decimal
	Private _PercentualReducaoBaseCalculoSubstituicao As Decimal
	Private _PercentualMargemvalorAgregadoIcmsSubstituicao As Decimal
	''' <summary>
	''' Returns and stores the key unchanged, and it stays 0 until a caller assigns it.
	''' </summary>
	Public Property Id() As Integer
		Get
			Return _Id
		End Get
		Set(value As Integer)
			_Id = value
		End Set
	End Property
	''' <summary>
	''' Links these settings to a product only by this integer, and the class does not check that
	''' the product exists.
	''' </summary>
	Public Property CodProduto() As Integer
		Get
			Return _CodProduto
		End Get
		Set(value As Integer)
			_CodProduto = value
		End Set
	End Property
	Public Property ModalidadeST() As String
		Get
			Return _ModalidadeST
		End Get
		Set(value As String)
			_ModalidadeST = value
		End Set
	End Property
	''' <summary>
	''' Assigning True here does not clear the flag on any other instance.
	''' </summary>
	Public Property Padrao() As Boolean
		Get
			Return _Padrao
		End Get
		Set(value As Boolean)
			_Padrao = value
		End Set
	End Property
	''' <summary>
	''' No range check is made, so whether a rate is held as 18 or as 0.18 is set entirely by
	''' callers and must stay consistent with AliquotaICMS and the other rates.
	''' </summary>
	Public Property pFCPUFDest() As Decimal
		Get
			Return _pFCPUFDest
		End Get
		Set(value As Decimal)
			_pFCPUFDest = value
		End Set
	End Property
	Public Property pICMSInter() As String
		Get
			Return _pICMSInter
		End Get
		Set(value As String)
			_pICMSInter = value
		End Set
	End Property
	''' <summary>
	''' Stored apart from CFOP, so changing one does not update the other.
	''' </summary>
	Public Property DescricaoCFOP() As String
		Get
			Return _DescricaoCFOP
		End Get
		Set(value As String)
			_DescricaoCFOP = value
		End Set
	End Property
	''' <summary>
	''' The destination and origin internal rates are separate fields, and nothing here derives one
	''' from the other or from AliquotaICMS.
	''' </summary>
	Public Property AliquotaInternaDestino() As Decimal
		Get
			Return _AliquotaInternaDestino
		End Get
		Set(value As Decimal)
			_AliquotaInternaDestino = value
		End Set
	End Property
	Public Property AliquotaInternaOrigem() As Decimal
		Get
			Return _AliquotaInternaOrigem
		End Get
		Set(value As Decimal)
			_AliquotaInternaOrigem = value
		End Set
	End Property
	''' <summary>
	''' An amount, not a rate, and it is kept next to MotivoDesoneracao with no rule tying the two
	''' together.
	''' </summary>
	Public Property ValorIcmsDesoneracao() As Decimal
		Get
			Return _ValorIcmsDesoneracao
		End Get
		Set(value As Decimal)
			_ValorIcmsDesoneracao = value
		End Set
	End Property
	Public Property MotivoDesoneracao() As String
		Get
			Return _MotivoDesoneracao
		End Get
		Set(value As String)
			_MotivoDesoneracao = value
		End Set
	End Property
	Public Property AliquotaCreditoICMS() As Decimal
		Get
			Return _AliquotaCreditoICMS
		End Get
		Set(value As Decimal)
			_AliquotaCreditoICMS = value
		End Set
	End Property
	Public Property ModalidadeBcST() As String
		Get
			Return _ModalidadeBcST
		End Get
		Set(value As String)
			_ModalidadeBcST = value
		End Set
	End Property
	Public Property OrigemProduto() As String
		Get
			Return _OrigemProduto
		End Get
		Set(value As String)
			_OrigemProduto = value
		End Set
    End Property

    ''' <summary>
    ''' Decimal keeps base-10 values exactly, so a setting of 0.35 reads back as 0.35, with no
    ''' floating-point drift.
    ''' </summary>
    Public Property ValorPorUnidade() As Decimal
        Get
            Return _ValorPorUnidade
        End Get
        Set(value As Decimal)
            _ValorPorUnidade = value
        End Set
    End Property
    ''' <summary>
    ''' Only stored here, and reading TipoCalculoIPI to choose between this rate and ValorPorUnidade
    ''' is the job of calling code.
    ''' </summary>
    Public Property AliquotaIPI() As Decimal
        Get
            Return _AliquotaIPI
        End Get
        Set(value As Decimal)
            _AliquotaIPI = value
        End Set
    End Property
    Public Property TipoCalculoIPI() As String
        Get
            Return _TipoCalculoIPI
        End Get
        Set(value As String)
            _TipoCalculoIPI = value
        End Set
    End Property
    Public Property QuantidadeSeloControle() As String
        Get
            Return _QuantidadeSeloControle
        End Get
        Set(value As String)
            _QuantidadeSeloControle = value
        End Set
    End Property
    Public Property CodigoSeloControloIPI() As String
        Get
            Return _CodigoSeloControloIPI
        End Get
        Set(value As String)
            _CodigoSeloControloIPI = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as a plain string, so any punctuation or formatting a caller supplies is preserved as
    ''' given.
    ''' </summary>
    Public Property CNPJProdutorIPI() As String
        Get
            Return _CNPJProdutorIPI
        End Get
        Set(value As String)
            _CNPJProdutorIPI = value
        End Set
    End Property
    Public Property CodigoEnquadramentoIPI() As String
        Get
            Return _CodigoEnquadramentoIPI
        End Get
        Set(value As String)
            _CodigoEnquadramentoIPI = value
        End Set
    End Property
    Public Property ClasseEnquadramentoIPI() As String
        Get
            Return _ClasseEnquadramentoIPI
        End Get
        Set(value As String)
            _ClasseEnquadramentoIPI = value
        End Set
    End Property
    Public Property SituacaoTributariaIPI() As String
        Get
            Return _SituacaoTributariaIPI
        End Get
        Set(value As String)
            _SituacaoTributariaIPI = value
        End Set
    End Property
    Public Property SituacaoTributariaPIS() As String
        Get
            Return _SituacaoTributariaPIS
        End Get
        Set(value As String)
            _SituacaoTributariaPIS = value
        End Set
    End Property
    Public Property SituacaoTributariaConfins() As String
        Get
            Return _SituacaoTributariaConfins
        End Get
        Set(value As String)
            _SituacaoTributariaConfins = value
        End Set
    End Property
    ''' <summary>
    ''' Held independently of SituacaoTributariaPIS and SituacaoTributariaConfins, so a caller that
    ''' sets only one of them leaves the others as they were.
    ''' </summary>
    Public Property CSTPisCofins() As String
        Get
            Return _CSTPisCofins
        End Get
        Set(value As String)
            _CSTPisCofins = value
        End Set
    End Property
    Public Property AliquotaPis() As Decimal
        Get
            Return _AliquotaPis
        End Get
        Set(value As Decimal)
            _AliquotaPis = value
        End Set
    End Property
    ''' <summary>
    ''' The ordinary and substitution rates for PIS and Confins sit in four separate Decimal fields,
    ''' and none is computed from another.
    ''' </summary>
    Public Property AliquotaPisST() As Decimal
        Get
            Return _AliquotaPisST
        End Get
        Set(value As Decimal)
            _AliquotaPisST = value
        End Set
    End Property
    Public Property AliquotaConfins() As Decimal
        Get
            Return _AliquotaConfins
        End Get
        Set(value As Decimal)
            _AliquotaConfins = value
        End Set
    End Property
    Public Property AliquotaConfinsSt() As Decimal
        Get
            Return _AliquotaConfinsSt
        End Get
        Set(value As Decimal)
            _AliquotaConfinsSt = value
        End Set
    End Property

    Public Property AliquotaIcmsConsumidor() As Decimal
		Get
			Return _AliquotaIcmsConsumidor
		End Get
		Set(value As Decimal)
			_AliquotaIcmsConsumidor = value
		End Set
	End Property
	Public Property InformacaoComplementar() As String
		Get
			Return _InformacaoComplementar
		End Get
		Set(value As String)
			_InformacaoComplementar = value
		End Set
	End Property
	''' <summary>
	''' Not checked against DescricaoCFOP or Estado, so callers must keep the code and its
	''' description matched.
	''' </summary>
	Public Property CFOP() As String
		Get
			Return _CFOP
		End Get
		Set(value As String)
			_CFOP = value
		End Set
	End Property
	Public Property Estado() As String
		Get
			Return _Estado
		End Get
		Set(value As String)
			_Estado = value
		End Set
	End Property
	''' <summary>
	''' Independent of CSTDescricao, so assigning a new code leaves the old description in place
	''' until that is set too.
	''' </summary>
	Public Property CST() As String
		Get
			Return _CST
		End Get
		Set(value As String)
			_CST = value
		End Set
	End Property
	Public Property CSTDescricao() As String
		Get
			Return _CSTDescricao
		End Get
		Set(value As String)
			_CSTDescricao = value
		End Set
	End Property
	''' <summary>
	''' A separate field from OrigemProduto, and the class never copies one into the other.
	''' </summary>
	Public Property Origem() As String
		Get
			Return _Origem
		End Get
		Set(value As String)
			_Origem = value
		End Set
	End Property
	''' <summary>
	''' Holds the base-reduction percentage exactly as given, and no calculation is applied when it
	''' is read.
	''' </summary>
	Public Property PercentualReducaoBaseCalculo() As Decimal
		Get
			Return _PercentualReducaoBaseCalculo
		End Get
		Set(value As Decimal)
			_PercentualReducaoBaseCalculo = value
		End Set
	End Property
	Public Property AliquotaICMS() As Decimal
		Get
			Return _AliquotaICMS
		End Get
		Set(value As Decimal)
			_AliquotaICMS = value
		End Set
	End Property
	Public Property AliquotaIcmsSubstituicao() As Decimal
		Get
			Return _AliquotaIcmsSubstituicao
		End Get
		Set(value As Decimal)
			_AliquotaIcmsSubstituicao = value
		End Set
	End Property
	''' <summary>
	''' The substitution reduction and margin sit beside AliquotaIcmsSubstituicao with no computed
	''' link between them.
	''' </summary>
	Public Property PercentualReducaoBaseCalculoSubstituicao() As Decimal
		Get
			Return _PercentualReducaoBaseCalculoSubstituicao
		End Get
		Set(value As Decimal)
			_PercentualReducaoBaseCalculoSubstituicao = value
		End Set
	End Property
	''' <summary>
	''' Returns the stored margin as is, and it stays 0 until assigned.
	''' </summary>
	Public Property PercentualMargemvalorAgregadoIcmsSubstituicao() As Decimal
		Get
			Return _PercentualMargemvalorAgregadoIcmsSubstituicao
		End Get
		Set(value As Decimal)
			_PercentualMargemvalorAgregadoIcmsSubstituicao = value
		End Set
	End Property
End Class
End Namespace
