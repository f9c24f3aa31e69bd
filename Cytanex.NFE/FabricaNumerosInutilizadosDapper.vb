''' <summary>
''' Picks the Inumerosinutilizados implementation from the upper-cased edition name in
''' BeltaRex.UtilNFe.Gl_SistemaImplementado. Callers must check the result for Nothing.
''' </summary>
Public MustInherit Class FabricaNumerosInutilizadosDapper
    Public Shared Function CriaNumerosInutilizados(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As Inumerosinutilizados
        Dim _v As Inumerosinutilizados = Nothing

        ' Only FENRAVAN with a non-OLEDB connection string gets an implementation. Every other case
        ' returns Nothing.
        Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
            Case "FENRAVAN"
                ' A null connection or connection string is treated as empty, which contains no
                ' OLEDB. FENRAVAN with no connection therefore still gets
                ' NumerosInutilizadosFenravanDapper.
                Dim c As String = If(conn IsNot Nothing, conn.ConnectionString, Nothing)
                If (c Is Nothing) Then c = ""
                If c.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) < 0 Then
                    _v = New NumerosInutilizadosFenravanDapper(conn, transaction)
                End If
            Case "FABRICA"
            Case "DRALEVEL"
            Case "AUTOPECAS"
        End Select
        Return _v
    End Function
End Class
