Public MustInherit Class FabricaNotaEntradaDapper
    Public Shared Function CriaNotaEntrada(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As INotaEntrada
        Dim _NotaEntrada As INotaEntrada = Nothing
            ' Returns an implementation only for FENRAVAN with a non-OLEDB connection string. Other
            ' editions and OLEDB connections get Nothing, so callers must handle that.
            Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
                Case "SELVINIX"
                Case "FENRAVAN"
                    ' A missing connection counts as an empty string, so FENRAVAN without a connection
                    ' still gets NotaEntradaFenravanDapper.
                    Dim c As String = If(conn IsNot Nothing, conn.ConnectionString, Nothing)
                    If (c Is Nothing) Then c = ""
                    If c.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) < 0 Then
                        _NotaEntrada = New NotaEntradaFenravanDapper(conn, transaction)
                    End If
                Case "FABRICA"
                Case "AUTOPECAS"
            End Select
        Return _NotaEntrada
    End Function
End Class
