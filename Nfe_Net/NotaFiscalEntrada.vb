''' <summary>
''' Groups the fields of one record as public auto-properties with no methods or validation, so
''' every rule about their values lives in the code that fills and reads them. Numeric fields start
''' at zero, Booleans at False and strings at Nothing.
''' </summary>
Public Class NotaFiscalEntrada

    Public Property CodNFE As Long
    ''' <summary>
    ''' Date is a value type, so an unassigned date holds its minimum value rather than Nothing.
    ''' </summary>
    Public Property Entrada As Date
    Public Property Emissao As Date
    Public Property CodFornec As Long
    Public Property NomeFornec As String
    Public Property NumNFE As String
    Public Property Especie As String
    Public Property Serie As String
    Public Property CodFiscal As String
    ''' <summary>
    ''' Frete, OutrasDesp and Seguro are text, so any arithmetic on them needs parsing by the
    ''' caller.
    ''' </summary>
    Public Property Frete As String
    Public Property OutrasDesp As String
    Public Property Seguro As String
    ''' <summary>
    ''' Long keeps no fraction, so assigning a decimal value rounds it, unlike the Single
    ''' BaseCalcIcmsE.
    ''' </summary>
    Public Property BaseCalcIcms As Long
    Public Property Icms As Single = 0
    Public Property BaseCalSIcmsE As Long
    Public Property BaseCalcSIcms As Long
    Public Property SubIcmsE As Single = 0
    Public Property ValorIpiE As Single = 0
    Public Property SubIcms As Single = 0
    Public Property ValorIpi As Single = 0
    Public Property NumParcelas As String
    Public Property PrimeiraParc As String
    Public Property Intervalo As String
    Public Property FormaPag As String
    ''' <summary>
    ''' Single keeps about seven significant digits, so 123456.78 is stored as 123456.78125.
    ''' </summary>
    Public Property TotalMerc As Single = 0
    Public Property TotalNFE As Single = 0
    ''' <summary>
    ''' Each name ending in E has a counterpart without it; the class stores both separately and
    ''' nothing here keeps them in step.
    ''' </summary>
    Public Property BaseCalcIcmsE As Single = 0
    Public Property IcmsE As Single = 0
    Public Property TotalMercE As Single = 0
    Public Property TotalNFEE As Single = 0
    Public Property MODELO As String
    Public Property OPERACAO As String
    Public Property VOLUMES As Single
    Public Property MARCA As String
    Public Property COMPLEMENT1 As String
    Public Property COMPLEMENT2 As String
    Public Property COMPLEMENT3 As String
    Public Property COMPLEMENT4 As String
    Public Property DiferencialCMS As Single = 0
    Public Property DiferencialCMSE As Single = 0
    Public Property MeiaNota As Boolean
    Public Property Finalizado As Boolean
    Public Property PercDesconto As Single = 0
    Public Property Desconto As Single = 0
    Public Property Indice As Single
    Public Property CFOP As String
    Public Property Sintegra As Boolean
    Public Property Filial As Boolean
    Public Property ChaveAcesso As String
    Public Property ProtocoloAutorizacao As String

End Class
