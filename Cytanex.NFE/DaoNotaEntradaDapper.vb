''' <summary>
''' Reads incoming invoices through the edition-specific INotaEntrada, on the caller's connection
''' and transaction.
''' </summary>
Public Class DaoNotaEntradaDapper
    Implements IDisposable

    Private ReadOnly _trans As IDbTransaction
    Private _conn As IDbConnection
    Private disposedValue As Boolean
    Private _Erro As String
    Public Property Erro As String
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub
    ''' <summary>
    ''' The factory returns Nothing outside FENRAVAN or on an OLEDB connection. The ?. then yields
    ''' Nothing, and an empty list is returned, so callers never receive Nothing.
    ''' </summary>
    Public Function Lista(ByVal Optional CodNFE As Integer = 0, ByVal Optional CodFornec As Integer = 0, ByVal Optional EmissaoI As String = "", ByVal Optional EmissaoF As String = "", ByVal Optional NumNF As String = "", ByVal Optional Chave As String = "", ByVal Optional Protocolo As String = "") As List(Of NFEntrada)
        Dim _Lista As List(Of NFEntrada)
        _Lista = FabricaNotaEntradaDapper.CriaNotaEntrada(_conn, _trans)?.Lista(CodNFE, CodFornec, EmissaoI, EmissaoF, NumNF, Chave, Protocolo)
        If _Lista IsNot Nothing Then
            Return _Lista
        End If
        Return New List(Of NFEntrada)
    End Function
    ''' <summary>
    ''' Same fallback as Lista: with no implementation, the result is an empty list.
    ''' </summary>
    Public Function ListaDados(ByVal Optional CodNFE As Long = 0, ByVal Optional Parametros As String = "") As List(Of NFEntradaDados)
        Dim _Lista As List(Of NFEntradaDados)
        _Lista = FabricaNotaEntradaDapper.CriaNotaEntrada(_conn, _trans)?.ListaDados(CodNFE, Parametros)
        If _Lista IsNot Nothing Then
            Return _Lista
        End If
        Return New List(Of NFEntradaDados)

    End Function
    ''' <summary>
    ''' Only sets the flag. The connection and transaction stay open for their owner.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            Me.disposedValue = True
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
