''' <summary>
''' One item of an incoming note, as INotaEntrada.ListaDados reads it.
''' </summary>
Public Class NFEntradaDados
    ''' <summary>
    ''' Item and CodNFE are Long, but CodFornecedor below is a String, unlike the Long CodFornecedor
    ''' of NFEntrada. Comparing the two needs a conversion.
    ''' </summary>
    Public Property Item As Long
    ''' <summary>
    ''' Matches NFEntrada.CodNFE. ListaDados selects items on this value and orders them by
    ''' CodCompra.
    ''' </summary>
    Public Property CodNFE As Long
    Public Property CodCompra As String = ""
    Public Property CodMercadoria As String = ""
    Public Property CodPesquisa As String = ""
    Public Property CodFornecedor As String = ""
    Public Property Descricao As String = ""
    Public Property DescricaoFornecedor As String = ""
    Public Property Unidade As String = ""
    Public Property NCM As String = ""
    Public Property CFOP As String = ""
    Public Property CST As String = ""
    ''' <summary>
    ''' Quantities, prices and tax amounts are all Decimal, so item values keep exact decimal cents.
    ''' </summary>
    Public Property Quantidade As Decimal
    Public Property ValorUnitario As Decimal
    Public Property ValorTotal As Decimal
    Public Property PrecoParaVenda As Decimal
    Public Property CustoMedio As Decimal
    Public Property Icms As Decimal
    Public Property BaseICMS As Decimal
    Public Property ValorICMS As Decimal
    Public Property BaseICMSSub As Decimal
    Public Property ValorICMSSub As Decimal
    Public Property Ipi As Decimal
    Public Property ValorIPI As Decimal
    ''' <summary>
    ''' The PIS fields and the Cofins fields below have the same shape: a text CST, then base, rate,
    ''' quantity base, a second rate and the value.
    ''' </summary>
    Public Property CSTPis As String = ""
    Public Property BaseCalcPis As Decimal
    Public Property AliquotaPIS As Decimal
    Public Property QuantBaseCalcPis As Decimal
    Public Property AliquotaPisReal As Decimal
    Public Property ValorPis As Decimal
    Public Property CSTCofins As String = ""
    Public Property BaseCalcCofins As Decimal
    Public Property AliquotaCofins As Decimal
    Public Property QuantBaseCalcCofins As Decimal
    Public Property AliquotaCofinsReal As Decimal
    Public Property ValorCofins As Decimal
End Class
