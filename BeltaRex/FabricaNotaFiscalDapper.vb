Imports System.Data
Imports System.Data.Common
Imports MySql.Data.MySqlClient

Public Class FabricaNotaFiscalDapper
    Public Shared Function CriaNotaFiscal(Optional conn As IDbConnection = Nothing,
                                          Optional transaction As DbTransaction = Nothing) As INotaFiscal

        Dim retorno As INotaFiscal = Nothing

        ' The edition name is upper-cased, so matching ignores case. An edition not listed here
        ' returns Nothing.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper

            Case "SELVINIX"

                ' SELVINIX and FABRICA require MySql connection and transaction types; DirectCast
                ' throws InvalidCastException for another provider, while Nothing passes through.
                retorno = New NotaSelvinixDapper(DirectCast(conn, MySqlConnection), DirectCast(transaction, MySqlTransaction))

            Case "FENRAVAN"

                Dim connectionString = If(conn IsNot Nothing, conn.ConnectionString, String.Empty)
                ' FENRAVAN runs on either Access or SQL Server. A connection string containing "OLEDB"
                ' in any case selects the Access repository. With no connection the string is
                ' empty, so the non-Access one is built.
                If connectionString.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    retorno = New NotaFenravanAccessDapper(DirectCast(conn, System.Data.OleDb.OleDbConnection), DirectCast(transaction, System.Data.OleDb.OleDbTransaction))
                Else
                    retorno = New NotaFenravanDapper(conn, transaction)
                End If

            Case "FABRICA"

                retorno = New NotaIndustrialDapper(DirectCast(conn, MySqlConnection), DirectCast(transaction, MySqlTransaction))

            Case "AUTOPECAS"

                ' AUTOPECAS requires SqlClient connection and transaction types.
                retorno = New NotaAutoPecasDapper(DirectCast(conn, SqlClient.SqlConnection), DirectCast(transaction, SqlClient.SqlTransaction))

        End Select

        Return retorno

    End Function

End Class
