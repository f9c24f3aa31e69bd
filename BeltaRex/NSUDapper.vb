' Keeps the NSU table's counters and last-access values, using the connection and transaction the
' caller passed in. Incluir inserts a row and Alterar overwrites one, both sending the two access
' values as text in the form yyyy-MM-dd HH:mm:ss. Alterar's Update has no Where clause, so it
' writes the same values to every row of the table. Lista maps the first row back into an NSU
' object and turns columns into text where the object expects it.
Imports Dapper
Imports System.Data
Imports System.Data.SqlClient
Imports BeltaRex.Percistencia

''' <summary>
''' Reads and writes NSU rows through the caller's connection and transaction. This class never
''' opens, commits or closes them. Failures are logged and reported as False, except in Lista,
''' which rethrows them.
''' </summary>
Public Class NSUDapper
    ''' <summary>
    ''' Both are set once in the constructor and passed to every query, so every call joins the
    ''' caller's transaction.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Public Sub New(conn As IDbConnection, transaction As Data.IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Function Alterar(nsu As NSU) As Boolean
        Dim result As Boolean = False
        Try
            Dim Sql As String
            Sql = "Update NSU set UltimoNSU=@UltimoNSU,MaxNSU=@MaxNSU,HoraUltimoAcesso=@HoraUltimoAcesso,DataUltimoAcesso=@DataUltimoAcesso"
            ' HoraUltimoAcesso is converted to DateTime before formatting, so a value that won't
            ' convert throws and ends in False. A time of 2:07:09 in the afternoon is sent with
            ' hour 14, as 14:07:09. An empty table means zero rows updated, which also gives
            ' False.
            result = _conn.Execute(Sql, New With {.UltimoNSU = nsu.UltimoNSU,
                                                  .MaxNSU = nsu.MaxNSU,
                                                  .HoraUltimoAcesso = Format(CType(nsu.HoraUltimoAcesso, DateTime), "yyyy-MM-dd HH:mm:ss"),
                                                  .DataUltimoAcesso = Format(nsu.DataUltimoAcesso, "yyyy-MM-dd HH:mm:ss")}, Me._trans, Nothing, Nothing) > 0
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "NSUDapper", ex.Message, "", "Alterar")
            result = False
        End Try
        Return result
    End Function

    Function Incluir(nsu As NSU) As Boolean
        Dim result As Boolean = False
        Try
            Dim Sql As String
            Sql = "Insert Into NSU(UltimoNSU,MaxNSU,HoraUltimoAcesso,DataUltimoAcesso) values(@UltimoNSU,@MaxNSU,@HoraUltimoAcesso,@DataUltimoAcesso)"
            ' The row count is compared with zero, so True means the insert wrote at least one
            ' row.
            result = _conn.Execute(Sql, New With {.UltimoNSU = nsu.UltimoNSU,
                                                  .MaxNSU = nsu.MaxNSU,
                                                  .HoraUltimoAcesso = Format(CType(nsu.HoraUltimoAcesso, DateTime), "yyyy-MM-dd HH:mm:ss"),
                                                  .DataUltimoAcesso = Format(nsu.DataUltimoAcesso, "yyyy-MM-dd HH:mm:ss")}, Me._trans, Nothing, Nothing) > 0
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "NSUDapper", ex.Message, "", "Incluir")
            result = False
        End Try
        Return result
    End Function

    Function Lista() As NSU
        Dim result As New NSU
        Try
            Dim Sql As String
            Sql = "Select * From NSU (nolock)"
            ' Only the first row is read. With no row, the blank NSU created above is returned.
            ' An error is logged and passed on to the caller.
            Dim result_ As Object = _conn.Query(Sql, Nothing, Me._trans).FirstOrDefault
            If result_ IsNot Nothing Then
                result.MaxNSU = result_.MaxNSU.ToString
                result.UltimoNSU = result_.UltimoNSU.ToString
                ' DataUltimoAcesso is copied only when its text reads as a date; otherwise the
                ' blank NSU's default stays. A Nothing column makes ToString throw, and that error
                ' goes to the Catch.
                If IsDate(result_.DataUltimoAcesso.ToString) Then
                    result.DataUltimoAcesso = result_.DataUltimoAcesso
                End If
                result.HoraUltimoAcesso = result_.HoraUltimoAcesso.ToString
                result.ID = result_.ID
            End If
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "NSUDapper", ex.Message, "", "Lista")
            Throw
        End Try
        Return result
    End Function
End Class
