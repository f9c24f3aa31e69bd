''' <summary>
''' What goes into the tax bases of an item, the same switches as BeltaRex.Variaveis.ConfigSoma
''' (FrmNotaFiscalSaida.ConfiguracaoCalculoDaEmpresa copies them). A new instance has them all
''' off: bases are the item total alone.
''' </summary>
Public Class ConfiguracaoCalculoItem
    Public Property AbateDescontoImposto As Boolean
    Public Property TributaDespesasAcessoria As Boolean
    Public Property TributaFrete As Boolean
    Public Property TributaSeguro As Boolean
    Public Property TributaIPI As Boolean
    Public Property AbateDescontoPisConfins As Boolean
    Public Property TributaDespesasAcessoriasPisConfins As Boolean
    Public Property TributaFretePisConfins As Boolean
    Public Property TributaSeguoPisConfins As Boolean
    Public Property AbaterIcmsPISCofins As Boolean
End Class
