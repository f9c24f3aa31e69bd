''' <summary>
''' Upper-cases the edition name before matching, so a lower-case edition name still matches. conn
''' and transaction are ignored, and PedidoProducaoFenravan is built without arguments.
''' </summary>
Public MustInherit Class FabricaPedidoProducaoDapper
    Public Shared Function CriaPedidoProducaoDapper(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IPedidoProducao
        Dim _v As IPedidoProducao = Nothing
        ' Every listed edition gets PedidoProducaoFenravan. A new edition must be added here, or it
        ' returns Nothing.
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                _v = New PedidoProducaoFenravan()
            Case "FENRAVAN"
                _v = New PedidoProducaoFenravan()
            Case "FABRICA"
                _v = New PedidoProducaoFenravan()
            Case "DRALEVEL"
                _v = New PedidoProducaoFenravan()
            Case "AUTOPECAS"
                _v = New PedidoProducaoFenravan()
        End Select
        Return _v
    End Function
End Class
