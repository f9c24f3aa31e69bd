' Chooses the INaturezaOperacao storage class from the upper-cased global system name and hands
' the caller's connection and transaction straight to its constructor. An unrecognised name yields
' Nothing.
Imports BeltaRex

Public MustInherit Class FabricaNaturezaDapper
    Public Shared Function CriaNatureza(Optional conn As IDbConnection = Nothing, Optional transaction As System.Data.Common.DbTransaction = Nothing) As INaturezaOperacao
        ' ToUpper makes the match case-insensitive, for example "Fabrica" selects the FABRICA
        ' branch. If Gl_SistemaImplementado is Nothing, ToUpper throws.
        Dim sistema As String = UtilNFe.Gl_SistemaImplementado.ToUpper
        Select Case sistema
            Case "SELVINIX"
                Return New NaturezaSelvinixDapper(conn, transaction)
            Case "FENRAVAN"
                Return New NaturezaFenravanDapper(conn, transaction)
            Case "FABRICA"
                Return New NaturezaIndustrialDapper(conn, transaction)
            Case "AUTOPECAS"
                Return New NaturezaAutoPecasDapper(conn, transaction)

            ' FENROTRO shares the AUTOPECAS storage class.
            Case "FENROTRO"
                Return New NaturezaAutoPecasDapper(conn, transaction)
        End Select
        ' Reached when no Case matches, so callers must check for Nothing before use.
        Return Nothing
    End Function
End Class
