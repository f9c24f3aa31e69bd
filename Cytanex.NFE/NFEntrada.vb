''' <summary>
''' Header of an incoming note, as INotaEntrada.Lista reads it.
''' </summary>
Public Class NFEntrada
    ''' <summary>
    ''' Long key of the note. The items in NFEntradaDados point back to it through their own CodNFE.
    ''' </summary>
    Public Property CodNFE As Long
    ''' <summary>
    ''' Every String property here starts as an empty string, so a new instance holds no Nothing
    ''' strings until code assigns one.
    ''' </summary>
    Public Property NumNFE As String = ""
    Public Property Serie As String = ""
    Public Property Modelo As String = ""
    Public Property Natureza As String = ""
    Public Property CodFornecedor As Long
    Public Property Fornecedor As String = ""
    Public Property Referencia As String = ""
    Public Property Observacao As String = ""
    Public Property ChaveAcesso As String = ""
    Public Property Protocolo As String = ""
    ''' <summary>
    ''' The Date properties have no initializer, so one left unset reads as Date.MinValue.
    ''' </summary>
    Public Property Emissao As Date
    Public Property Entrada As Date
    Public Property Lancamento As Date
    Public Property EntradaFinanceiro As String = ""
    Public Property Finalizado As Boolean
    Public Property EstoqueNormal As Boolean
    Public Property EstoqueFiscal As Boolean
    Public Property Sintegra As Boolean
    Public Property Avulsa As Boolean
    Public Property Filial As Boolean
    Public Property FinanceiroLiberado As Boolean
    ''' <summary>
    ''' These nine totals are Single and keep about seven significant digits. For example, 123456.78
    ''' is stored as 123456.78125.
    ''' </summary>
    Public Property TFrete As Single
    Public Property TOutrasDesp As Single
    Public Property TSeguro As Single
    Public Property TDesconto As Single
    Public Property TPis As Single
    Public Property TBaseCalcPIS As Single
    Public Property TCofins As Single
    Public Property TBaseCalcCofins As Single
    Public Property TDiferencaICMS As Single
    ''' <summary>
    ''' From here the totals are Decimal. In Visual Basic, Decimal combined with Single yields
    ''' Single, so summing across both groups loses exactness.
    ''' </summary>
    Public Property TBaseCalcIcms As Decimal
    Public Property TIcms As Decimal
    Public Property TBaseCalcSIcms As Decimal
    Public Property TSubIcms As Decimal
    Public Property TValorIpi As Decimal
    Public Property TTotalMerc As Decimal
    Public Property TTotalMercAlter As Decimal
    Public Property TTotalNFE As Decimal
    Public Property TTotalNFEAlter As Decimal
End Class
