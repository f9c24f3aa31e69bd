' Picks the production-order implementation from the upper-cased system name in
' UtilNFe.Gl_SistemaImplementado; each of the five listed names yields PedidoProducaoFenravan, and
' any other name yields Nothing.
Imports BeltaRex
Public MustInherit Class FabricaPedidoProducaoCliente
    Shared Function CriaPedidoCliente() As Cytanex.NFE.IPedidoProducao
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX" : Return New PedidoProducaoFenravan
            Case "FENRAVAN" : Return New PedidoProducaoFenravan
            Case "FABRICA" : Return New PedidoProducaoFenravan
            Case "DRALEVEL" : Return New PedidoProducaoFenravan
            Case "AUTOPECAS" : Return New PedidoProducaoFenravan
            Case Else : Return Nothing
        End Select
    End Function
End Class
