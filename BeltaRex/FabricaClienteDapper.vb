''' <summary>
''' Chooses the Dapper client for the upper-cased global system name and passes the optional
''' connection and transaction to its constructor. An unknown name returns Nothing, so callers must
''' check the result. Gl_SistemaImplementado must be set before the call, because ToUpper is called
''' on it.
''' </summary>
Public MustInherit Class FabricaClienteDapper
    Public Shared Function CriaCliente(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As Icliente

        'obtem o nome do cliente na classe de variaveis
        Dim cAssembly As Icliente = Nothing
        Select Case Gl_SistemaImplementado.ToUpper
            Case "FENRAVAN"
                cAssembly = New ClienteFenravanDapper(conn, transaction)
            ' FENROTRO and AUTOPECAS share the same Dapper data layer.
            Case "FENROTRO", "AUTOPECAS"
                cAssembly = New ClienteFenroTroDapper(conn, transaction)
            Case "QUALATOR"
                cAssembly = New ClienteQualatorDapper(conn, transaction)
            Case "SELVINIX"
                cAssembly = New ClienteSelvinixDapper(conn, transaction)
            Case "FABRICA"
                cAssembly = New ClienteIndustrialDapper(conn, transaction)

        End Select
        Return cAssembly
    End Function
End Class
