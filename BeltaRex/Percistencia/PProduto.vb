' Declares product data classes: an empty base class, a per-item tax record and a code/description
' pair. The tax record mixes product, note and tax fields, mirroring DevolucaoItemNFe under some
' different property names.
Imports AcessoDados


Namespace Percistencia

''' <summary>
''' Has no members.
''' </summary>
Public Class PProdutoBase


End Class
''' <summary>
''' Property initializers set every string to empty, every number to zero and EditaAliquota to
''' False. Lista_CFOP is the only property left Nothing.
''' </summary>
Public Class PProduto_ImpostoNota

    Public Property IdImposto As Integer = 0
    Public Property IdProduto As Integer = 0
    Public Property CodMercadoria As Integer = 0
    Public Property CodigoProduto As String = ""

    ' Dados Produto
    Public Property Descricao As String = ""
    Public Property UnidadeComprada As String = ""

    Public Property Estado As String = ""

    Public Property CFOP As String = ""
    Public Property CodNcm As String = ""
    Public Property CEST As String = ""

    Public Property IdSituacaoTributaria As Integer = 0

    Public Property Modelo As String = ""
    Public Property Serie As String = ""
    ''' <summary>
    ''' EmissaoNota is held as a String, so any parsing or formatting of it is left to callers.
    ''' </summary>
    Public Property EmissaoNota As String = ""


    Public Property Quantidade As Decimal = 0
    Public Property QuantidadeNota As Decimal = 0

    Public Property ValorProdutos As Decimal = 0
    Public Property ValorFrete As Decimal = 0
    Public Property ValorBrutoNota As Decimal = 0
    Public Property ValorUnitario As Decimal = 0


    Public Property OutrasDespesas As Decimal = 0

    Public Property NumeroItem As Integer = 0

    'ICMS

    Public Property CST_ICMS As String = ""


    Public Property ModBC As String = ""

    Public Property BaseICMS As Decimal = 0
    Public Property AliquotaICMS As Decimal = 0
    Public Property ValorICMS As Decimal = 0
    ''' <summary>
    ''' Several names differ from DevolucaoItemNFe: Pro_pRedBC (there pRedBC), cEnq_IPI (cEnq),
    ''' ValorIpiNota (ValorIPINF), CodNcm (NCM). Any copy between the two classes must map these by
    ''' hand.
    ''' </summary>
    Public Property Pro_pRedBC As Decimal = 0

    Public Property ModBCST As String = ""
    Public Property pMVAST As Decimal = 0
    Public Property pRedBCST As Decimal = 0

    Public Property BaseICMSST As Decimal = 0
    Public Property AliquotaICMSST As Decimal = 0
    Public Property ValorICMSST As Decimal = 0
    Public Property Origem As String = ""

    'IPI
    Public Property CST_IPI As String = ""
    Public Property cEnq_IPI As String = ""
    Public Property vBC_IPI As Decimal = 0
    Public Property pIPI As Decimal = 0
    Public Property ValorIPI As Decimal = 0
    Public Property IPI_Descricao_Cst As String = ""
    Public Property ValorIpiNota As Decimal = 0

    ' Pis e Cofins
    Public Property CST_PisCofins As String = ""
    Public Property PisCofins_Descricao As String = ""
    ''' <summary>
    ''' The same flag exists on Pis_Cofins.
    ''' </summary>
    Public Property EditaAliquota As Boolean = False

    Public Property Pis As Decimal = 0
    Public Property Cofins As Decimal = 0

    Public Property Lista_CFOP As List(Of PProduto_Imposto)

End Class

''' <summary>
''' Has no initializers, so Descricao starts as Nothing.
''' </summary>
Public Class PProdutoVinculado
    Public Property CodMercadoria As Integer
    Public Property Descricao As String

End Class

End Namespace
