Imports Dapper
Imports AcessoDados
Public Class TipoMonetarioDapper
    Implements IDisposable

    Private ReadOnly _trans As IDbTransaction
    Private _conn As IDbConnection
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    ''' <summary>
    ''' Retorna a lista com todos os tipos monetários
    ''' </summary>
    Public Function PesquisaTipo_Todos() As List(Of TipoMonetario)
        ' Each call goes through FabricaTipoMonetarioDapper.CriaTipoMonetario with the stored
        ' connection and transaction.
        Return FabricaTipoMonetarioDapper.CriaTipoMonetario(_conn, _trans).PesquisaTipo_Todos
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Para detectar chamadas redundantes

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            ' Only the flag is set. _conn and _trans are not closed or disposed here, so the
            ' caller keeps ownership of them.
            Me.disposedValue = True
        End If
    End Sub

    ' Adicionado por Visual Basic para implementar corretamente o padrão descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean) acima.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
