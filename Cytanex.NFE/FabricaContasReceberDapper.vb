' Picks the IContasReceber implementation for the running system from
' BeltaRex.UtilNFe.Gl_SistemaImplementado, matched case-insensitively, and passes on the optional
' connection and transaction.
Imports System.Data
Imports BeltaRex
Imports System.Data.Common


Public MustInherit Class FabricaContasReceberDapper


    Public Shared Function CriaContasReceber(Optional conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing) As IContasReceber

        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "SELVINIX"
                Return New ContasReceberSelvinixDapper(conn, transaction)
            Case "FENRAVAN"
                Return New ContasReceberFenravanDapper(conn, transaction)
            Case "FABRICA"
                Return New ContasReceberIndustrialDapper(conn, transaction)
            Case "AUTOPECAS", "FENROTRO"
                Return New ContasReceberAutoPecasDapper(conn, transaction)
            ' Any other system name returns Nothing, so callers must check the result.
            Case Else
                Return Nothing
        End Select

    End Function


End Class
