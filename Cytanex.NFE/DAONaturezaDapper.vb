''' <summary>
''' Wraps nature-of-operation data access. Each method asks FabricaNaturezaDapper.CriaNatureza for a
''' new implementation built on the connection and transaction given to the constructor, then
''' returns that call's result unchanged. Between calls the class keeps only those two references,
''' so every call runs on the same caller-supplied connection and transaction.
''' </summary>
Public Class DAONaturezaDapper
    Implements IDisposable

    Private ReadOnly _trans As IDbTransaction
    Private _conn As IDbConnection
    Private disposedValue As Boolean
    Private disposedValue1 As Boolean

    ''' <summary>
    ''' Both arguments are stored as given and reused by every method. Nothing in this class opens,
    ''' commits or closes them.
    ''' </summary>
    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub
    Public Function PesquisaNatureza_Codigo(ByVal Codigo As Long) As List(Of NaturezaOperacao)
        Dim _Lista As List(Of NaturezaOperacao)
        _Lista = FabricaNaturezaDapper.CriaNatureza(_conn, _trans).PesquisaNatureza_Codigo(Codigo)
        Return _Lista

    End Function

    Public Function PesquisaNatureza_Nome(ByVal Nome As String) As List(Of NaturezaOperacao)
        Dim _Lista As List(Of NaturezaOperacao)
        _Lista = FabricaNaturezaDapper.CriaNatureza(_conn, _trans).PesquisaNatureza_Nome(Nome)
        Return _Lista

    End Function
    Public Function PesquisaNatureza_Origem(ByVal Origem As String) As List(Of NaturezaOperacao)
        Return FabricaNaturezaDapper.CriaNatureza(_conn, _trans).PesquisaNatureza_Origem(Origem)
    End Function

    Public Function ListaTodasNatureza() As List(Of NaturezaOperacao)
        Return FabricaNaturezaDapper.CriaNatureza(_conn, _trans).ListaTodasNatureza()
    End Function

    Public Function SalvaNatureza(ByVal Natureza As NaturezaOperacao) As Boolean
        Return FabricaNaturezaDapper.CriaNatureza(_conn, _trans).SalvaNatureza(Natureza)
    End Function
    Public Function Exclui(ByVal Codigo As Long) As Boolean
        Return FabricaNaturezaDapper.CriaNatureza(_conn, _trans).Exclui(Codigo)
    End Function
    ''' <summary>
    ''' Returns the negation of NaoCalcularDifal, so True from the implementation becomes False
    ''' here. Nome is an empty string when the caller omits it.
    ''' </summary>
    Public Function CalcularDifal(ByVal Codigo As Long, Optional ByVal Nome As String = "") As Boolean
        Return Not FabricaNaturezaDapper.CriaNatureza(_conn, _trans).NaoCalcularDifal(Codigo, Nome)
    End Function
    ''' <summary>
    ''' Only sets disposedValue1, once. The connection and transaction are not closed or disposed
    ''' here and remain the caller's responsibility.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue1 Then
            Me.disposedValue1 = True
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
