Imports System.Data
Imports System.Data.Common
Imports BeltaRex.UtilNFe
Public MustInherit Class FabricaImpostosDapper
    Public Shared Function CriaFabricaImpostos(Optional conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing) As IImpostos
        ' The variant name is upper-cased, so "fenravan" and "FENRAVAN" match. FENROTRO shares the
        ' AutoPecas implementation. An unknown name returns Nothing, which callers must check.
        Select Case Gl_SistemaImplementado.ToUpper

            Case "SELVINIX"
                Return New ImpostosSelvinixDapper(conn, transaction)

            Case "FENRAVAN"
                Return New ImpostosFenravanDapper(conn, transaction)

            Case "FABRICA"
                Return New ImpostosFabricaDapper(conn, transaction)

            Case "AUTOPECAS"
                Return New ImpostosAutoPecasDapper(conn, transaction)

            Case "FENROTRO"
                Return New ImpostosAutoPecasDapper(conn, transaction)

            Case Else
                Return Nothing

        End Select
    End Function
End Class
