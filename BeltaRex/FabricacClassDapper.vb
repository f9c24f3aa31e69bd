' Chooses the cClass repository by the uppercased global system name and passes the connection and
' transaction through. Names with no case give Nothing.
Imports System.Data
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FabricacClassDapper
    Public Shared Function CriacClassRepository(Optional conn As IDbConnection = Nothing, Optional transaction As Common.DbTransaction = Nothing) As IAdocClassRepository
        Dim Retornocliente As IAdocClassRepository = Nothing

        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Retornocliente = New cClassSelvinixDapper(conn, transaction)
            Case "FENRAVAN"
                ' A missing connection yields Nothing here, which VB string comparison treats as
                ' equal to "". It therefore takes the first case, and cClassFenravanDapper opens
                ' its own connection.
                Select Case conn?.ConnectionString
                    Case ""
                        Retornocliente = New cClassFenravanDapper(conn, transaction)
                    Case Else
                        ' Any connection string containing OLEDB in any letter case, e.g.
                        ' "Provider=...OLEDB...", selects the Access-backed repository.
                        If conn.ConnectionString.IndexOf("OLEDB", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            Retornocliente = New cClassFenravanAccessDapper(conn, transaction)
                        Else
                            Retornocliente = New cClassFenravanDapper(conn, transaction)
                        End If
                End Select

            Case "FABRICA"
                Retornocliente = New cClassIndustrialDapper(conn, transaction)
            Case "AUTOPECAS"
                Retornocliente = New cClassAutoPecasDapper(conn, transaction)


        End Select

        CriacClassRepository = Retornocliente

    End Function
End Class
