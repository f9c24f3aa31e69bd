' Holds two factories. One returns a new CSTNovoRegime repository; the other picks the Dapper
' operator implementation from the upper-cased edition name and hands it the caller's connection
' and transaction.
Imports System.Data

Public Class FabricaNovoCST
    Public Shared Function CriaNovoCST() As IADOCSTNovoRegimeRepository
        ' Same as FabricaNovoCSTDapper: every call builds a repository that opens its own
        ' connection.
        Return New ADOCSTNovoRegimeRepository()

    End Function

End Class


Public MustInherit Class FabricaOperadoraDapper
    Public Shared Function CriaOperadora(Optional conn As IDbConnection = Nothing,
                                         Optional transaction As IDbTransaction = Nothing) As IOperadora

        Dim retorno As IOperadora = Nothing

        ' Editions not listed fall through the Select and return Nothing. conn and transaction are
        ' forwarded unchecked, so Nothing values reach the implementation as they are.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper

            Case "FENRAVAN", "FENROTRO", "AUTOPECAS", "SELVINIX"
                retorno = New OperadoraFenravanDapper(conn, transaction)

            Case "QUALATOR"
                retorno = New OperadoraQualatorDapper(conn, transaction)

        End Select

        Return retorno

    End Function


End Class
