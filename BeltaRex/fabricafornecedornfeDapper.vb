' Switches on the uppercased global system name, but no case assigns anything. Every name
' therefore returns the Nothing the variable was initialised with.
Imports System.Data
Public MustInherit Class FabricaFornecedorNfeDapper

    Public Shared Function CriaFornecedorNfe(Optional ByVal conn As IDbConnection = Nothing, Optional ByVal transaction As IDbTransaction = Nothing) As IFornecedorNfe
        Dim iFornecedor As IFornecedorNfe = Nothing

        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "FENRAVAN"

            Case "FENROTRO"

            Case "QUALATOR"

        End Select

        Return iFornecedor
    End Function
End Class
