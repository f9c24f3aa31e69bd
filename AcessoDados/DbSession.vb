Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Wraps a connection opened per session, optionally with a transaction; the caller commits
''' explicitly, and Dispose rolls back any work not yet committed.
''' </summary>
Public NotInheritable Class DbSession
    Implements IDisposable

    Public ReadOnly Property Conn As SqlConnection
    Public ReadOnly Property Trans As SqlTransaction

    Private _disposed As Boolean
    Private _committed As Boolean
    Private Sub New(conn As SqlConnection, trans As SqlTransaction)
        Me.Conn = conn
        Me.Trans = trans
    End Sub

    ''' <summary>
    ''' Trans is Nothing here, so Commit and Rollback do nothing on this session.
    ''' </summary>
    Public Shared Function OpenReadOnly(_Nome_Ini) As DbSession
        Dim ctx = New DapperContext(_Nome_Ini)
        ' DapperContext only supplies a new connection here; the session itself opens, closes and
        ' disposes it.
        Dim Conexao = ctx.CreateConnection()
        Conexao.Open()
        Return New DbSession(Conexao, Nothing)
    End Function

    Public Shared Function OpenTransactional(_Nome_Ini As String, Optional iso As IsolationLevel = IsolationLevel.ReadCommitted) As DbSession
        Dim ctx = New DapperContext(_Nome_Ini)
        Dim Conexao = ctx.CreateConnection()
        Conexao.Open()
        Dim Tran = Conexao.BeginTransaction(iso)
        Return New DbSession(Conexao, Tran)
    End Function

    Public Sub Commit()
        If Trans IsNot Nothing AndAlso Not _committed Then
            Trans.Commit()
            ' Marking the session as committed keeps Dispose from rolling back.
            _committed = True
        End If
    End Sub

    Public Sub Rollback()
        If Trans IsNot Nothing AndAlso Not _committed Then
            Try
                ' Rollback leaves _committed False, so Dispose rolls back again, and that failure
                ' is swallowed as well.
                Trans.Rollback()
            Catch
            End Try
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Repeated Dispose calls return here without touching the connection again.
        If _disposed Then Exit Sub
        _disposed = True

        If Trans IsNot Nothing AndAlso Not _committed Then
            Try
                Trans.Rollback()
            Catch
            End Try
        End If

        If Trans IsNot Nothing Then
            Try
                Trans.Dispose()
            Catch
            End Try
        End If

        If Conn IsNot Nothing Then
            Try
                Conn.Close()
            Catch
            End Try
            Try
                Conn.Dispose()
            Catch
            End Try
        End If
        GC.SuppressFinalize(Me)
    End Sub
End Class
