''' <summary>
''' Maps the upper-cased edition name to a new IPedidoCliente and returns Nothing for any edition
''' not listed. conn and transaction are ignored, and every implementation is built without
''' arguments.
''' </summary>
Public MustInherit Class FabricaPedidoClienteDapper
    Public Shared Function CriaPedidoClienteDapper(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IPedidoCliente
        Dim _v As IPedidoCliente = Nothing
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                _v = New PedidoSelvinix()
            Case "FENRAVAN"
                _v = New PedidoFenravan()
            Case "FABRICA"
                _v = New PedidoIndustrial()
            Case "DRALEVEL"
                _v = New PedidoDralevel()
            Case "AUTOPECAS"
                _v = New PedidoAutoPecas()
        End Select
        Return _v
    End Function
End Class
