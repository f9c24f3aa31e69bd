Imports System.Data.Common

Public Class FabricaNcmDapper
    Public Shared Function CriaNcm(Optional conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing) As INCM
        Dim RetornoN As INCM = Nothing
        ' ToUpper makes the edition match case-insensitive. SELVINIX, FABRICA, DRALEVEL and any
        ' unlisted edition return Nothing, so callers must check the result.
        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"

            Case "FENRAVAN"
                Dim connectionString As String = If(conn IsNot Nothing, conn.ConnectionString, String.Empty)
                If connectionString.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    RetornoN = New NCMFenravanDapper(conn, transaction)
                Else
                    RetornoN = New NCMFenravanDapper(conn, transaction)
                End If

            Case "FABRICA", "DRALEVEL"

            Case "AUTOPECAS", "FENROTRO"
                RetornoN = New NCMAutoPecasDapper(conn, transaction)
        End Select

        Return RetornoN
    End Function
End Class
