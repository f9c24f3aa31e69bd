Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' Forwards CFOP searches to FabricaCFOPDapper.CriaCFOP, passing the connection and transaction
''' given to the constructor.
''' </summary>
Public Class DAOCfopDapper
    Implements IDisposable
    Sub New(Conn As IDbConnection, transaction As IDbTransaction)
        _conn = Conn
        _trans = transaction
    End Sub
    ReadOnly _trans As IDbTransaction
    Dim _conn As IDbConnection
    Private disposedValue As Boolean
    Public Function PesquisaCfop(Cfop As String) As List(Of CFOP)
        Return FabricaCFOPDapper.CriaCFOP(_conn, _trans).PesquisaCFOP(Cfop)
    End Function


    ''' <summary>
    ''' Dispose only sets a flag; nothing is closed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            disposedValue = True
        End If
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
