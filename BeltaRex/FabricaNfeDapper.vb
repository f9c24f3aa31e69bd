' Picks an INFe implementation from the shared UtilNFe.Gl_SistemaImplementado value and hands it
' the caller's connection and transaction. When the connection string contains "OLEDB", the OleDb
' variant is built; otherwise the general Dapper variant is built.
Imports System.Data.Common
Imports Dapper

Public MustInherit Class FabricaNfeDapper
    Public Shared Function CriaNfe(Optional conn As IDbConnection = Nothing,
                                   Optional transaction As IDbTransaction = Nothing) As INFe

        Dim NFeRepository As INFe = Nothing
        Dim connStr As String = If(conn IsNot Nothing, conn.ConnectionString, "")

        ' Gl_SistemaImplementado must be set first, because ToUpper throws on Nothing. "FENROTRO",
        ' "QUALATOR" and unknown values return Nothing.
        Dim s As String = UtilNFe.Gl_SistemaImplementado.ToUpper
        Select Case s
            Case "FENRAVAN"

                ' With no connection, connStr is "", so the general class is built and receives
                ' Nothing.
                If connStr.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    NFeRepository = New NFeFenravanAccessDapper(TryCast(conn, System.Data.OleDb.OleDbConnection), TryCast(transaction, System.Data.OleDb.OleDbTransaction))
                Else
                    NFeRepository = New NFeFenravanDapper(conn, TryCast(transaction, DbTransaction))
                End If

            Case "FENROTRO"
            Case "QUALATOR"
        End Select
        Return NFeRepository
    End Function
End Class
