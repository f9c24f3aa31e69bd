' Branches on the uppercased global system name, but each case is empty. The variable initialised
' to Nothing is returned for every name, and the connection and transaction arguments are never
' passed anywhere.
Imports System.Data

Public Class fabricafornecedorDapper


    Public Shared Function Criafornecedor(Optional ByVal conn As IDbConnection = Nothing, Optional ByVal transaction As IDbTransaction = Nothing) As IFornecedor
        Dim ifornecedor As IFornecedor = Nothing

        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"

            Case "FENRAVAN"

            Case "FABRICA"

            Case "AUTOPECAS"

            Case "FENROTRO"


        End Select

        Return ifornecedor

    End Function
End Class
