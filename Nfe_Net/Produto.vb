''' <summary>
''' Holds one product's catalogue, pricing, stock-limit and tax fields as a plain mutable record
''' with no logic of its own. Outside code sets and reads every value. No property validates,
''' derives or links to another, so fields such as CustoTotal, MargemAplicada or PercCusto stay
''' whatever the caller assigns.
''' </summary>
Public Class Produto
    Public Property CodMercadoria As Long
    Public Property Descricao As String
    Public Property CodMarcaFab As Long
    Public Property Marca As String
    ''' <summary>
    ''' Quantidade and the earlier price fields use Double, PercVenda and PercAlternativo use
    ''' Single, and the later price and tax fields use Decimal, so arithmetic that mixes them needs
    ''' explicit conversion.
    ''' </summary>
    Public Property Quantidade As Double
    Public Property PrecoMedio As Double
    Public Property PrecoCusto As Double
    Public Property PrecoVenda As Double
    Public Property PrecoAlternativo As Double
    Public Property PrecoOferta As Double
    Public Property CodFabricante As String
    Public Property SubGrupo As Long
    Public Property Grupo As Long
    Public Property NomeGrupo As String

    Public Property Unidade As String
    Public Property Embalagem As String

    Public Property Aliquota As String
    Public Property Icms As String
    Public Property Pesavel As String
    Public Property Locacao As String
    Public Property Ativo As Boolean
    Public Property minimo As Double
    Public Property maximo As Double
    Public Property barra As String
    Public Property obs As String
    Public Property ClassificacaoFiscal As String

    Public Property PercVenda As Single
    Public Property PercAlternativo As Single
    Public Property Balanca As Boolean

    Public Property Cor As String
    Public Property Detalhe As String
    Public Property Numero As String
    Public Property PrecoFob As Decimal
    Public Property ipi As Decimal
    Public Property CustoTotal As Decimal
    Public Property MargemAplicada As Decimal
    Public Property PercCusto As Decimal

    Public Property vBCSTRet As Decimal
    Public Property pST As Decimal
    Public Property vICMSSubstituto As Decimal
    Public Property vICMSSTRet As Decimal

    Public Property CstIBSCbs As String
    Public Property ClassTrib As String
    Public Property Ibs As Decimal
    Public Property Cbs As Decimal
    Public Property I_S As Decimal

    ''' <summary>
    ''' Unlike the other String properties, these three start as an empty string instead of Nothing,
    ''' so an unset value can be concatenated or compared without a null check.
    ''' </summary>
    Public Property CfopDentro As String = ""
    Public Property CfopFora As String = ""

    Public Property CstPisCofins As String = ""
    Public Property AliquotaPis As Decimal
    Public Property AliquotaCofins As Decimal
End Class
