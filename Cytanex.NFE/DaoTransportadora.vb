' Searches, inserts and updates carriers by forwarding the caller's connection and transaction to
' FabricaTransportadoraDapper. As a result, all of these operations run inside whatever
' transaction the caller supplied.
Imports BeltaRex
Public Class DaoTransportadora
    Implements IDisposable

    Private ReadOnly _trans As IDbTransaction

    Private _conn As IDbConnection

    ''' <summary>
    ''' The caller owns both the connection and the transaction; this class never opens, commits or
    ''' closes them.
    ''' </summary>
    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub


    Public Function Pesquisa(Codigo As Long, Optional Cnpj As String = "") As List(Of Transportadora)
        Return FabricaTransportadoraDapper.CriaTransportadora(_conn, _trans).Pesquisa(Codigo, Cnpj)
    End Function

    Public Function Incluir(Lista As Transportadora) As Boolean
        Return FabricaTransportadoraDapper.CriaTransportadora(_conn, _trans).Incluir(Lista)
    End Function
    Public Function Alterar(Lista As Transportadora) As Boolean
        Return FabricaTransportadoraDapper.CriaTransportadora(_conn, _trans).Alterar(Lista)
    End Function

#Region "Disposable Repository Pattern"
    Private disposedValue As Boolean
    ''' <summary>
    ''' Only sets the flag; neither _conn nor _trans is closed or disposed here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            disposedValue = True
        End If
    End Sub
    Public Sub Dispose() _
        Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
