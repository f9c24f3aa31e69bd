''' <summary>
''' Chooses the INotaRef implementation from the upper-cased edition name in
''' BeltaRex.UtilNFe.Gl_SistemaImplementado and passes the connection and transaction to it.
''' </summary>
Public MustInherit Class FabricaNotaRefDapper
    ''' <summary>
    ''' Editions not listed, such as DRALEVEL, return Nothing.
    ''' </summary>
    Public Shared Function CriaNotaRef(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As INotaRef
        Dim _NotaRef As INotaRef = Nothing
            Select Case BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper
                Case "SELVINIX"
                    _NotaRef = New NotaRefSelvinixDapper(conn, transaction)
                Case "FENRAVAN"
                    ' A missing connection or connection string counts as empty, so FENRAVAN
                    ' without a connection still gets an instance.
                    Dim c As String = If(conn IsNot Nothing, conn.ConnectionString, Nothing)
                    If (c Is Nothing) Then c = ""
                    ' Both branches build NotaRefFenravanDapper, so FENRAVAN gets the same type
                    ' whether or not the string contains OLEDB.
                    If c.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        _NotaRef = New NotaRefFenravanDapper(conn, transaction)
                    Else
                        _NotaRef = New NotaRefFenravanDapper(conn, transaction)
                    End If
                Case "FABRICA"
                    _NotaRef = New NotaRefIndustrialDapper(conn, transaction)
                Case "AUTOPECAS"
                    _NotaRef = New NotaRefAutoPecasDapper(conn, transaction)
            End Select
        Return _NotaRef
    End Function
End Class
