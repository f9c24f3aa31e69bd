''' <summary>
''' Chooses which order class to create from the upper-cased system name in
''' UtilNFe.Gl_SistemaImplementado: each of the five known names maps to one class, and any other
''' name returns Nothing, so callers must check the result.
''' </summary>
Public MustInherit Class FabricaPedidoCliente
    Public Shared Function CriaPedidoCliente() As IPedidoCliente
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Return New PedidoSelvinix
            Case "FENRAVAN"
                Return New PedidoFenravan
            Case "FABRICA"
                Return New PedidoIndustrial
            Case "DRALEVEL"
                Return New PedidoDralevel
            Case "AUTOPECAS"
                Return New PedidoAutoPecas
        End Select
        Return Nothing
    End Function
End Class
