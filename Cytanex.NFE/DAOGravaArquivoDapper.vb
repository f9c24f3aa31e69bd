Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.Data.Common
Imports Dapper

''' <summary>
''' Forwards file-record operations to FabricaGravaArquivo.CriaGravaArquivoDapper, passing the
''' connection and transaction given to the constructor.
''' </summary>
Public Class DAOGravaArquivoDapper
    Implements IDisposable
    Sub New(Conn As IDbConnection, transaction As IDbTransaction)
        _conn = Conn
        _trans = transaction
    End Sub
    ReadOnly _trans As IDbTransaction
    Dim _conn As IDbConnection
    Private disposedValue As Boolean
    ''' <summary>
    ''' Returns the String from the factory object unchanged.
    ''' </summary>
    Public Function Grava_Em_Disco(NF As String, Tipo As Integer, Data As String, LocalArquivo As String) As String
        Return FabricaGravaArquivo.CriaGravaArquivoDapper(_conn, _trans).Grava_Em_Disco(NF, Tipo, Data, LocalArquivo)
    End Function
    ''' <summary>
    ''' Takes the same arguments as Grava_Em_Disco plus evento.
    ''' </summary>
    Public Function Salva_Registro(NF As String, Tipo As Integer, Data As String, LocalArquivo As String, evento As Integer) As Boolean

        Return FabricaGravaArquivo.CriaGravaArquivoDapper(_conn, _trans).Salva_Registro(NF, Tipo, Data, LocalArquivo, evento)
    End Function
    ''' <summary>
    ''' Deletes by note number and type only.
    ''' </summary>
    Public Function Exclui(NF As String, Tipo As Integer) As Boolean
        Return FabricaGravaArquivo.CriaGravaArquivoDapper(_conn, _trans).Exclui(NF, Tipo)
    End Function
    ''' <summary>
    ''' Filters by note, type and event, with the date range passed as text.
    ''' </summary>
    Public Function Lista(NF As String, Tipo As Integer, evento As Integer, DataI As String, DataF As String) As List(Of Grava_Arquivo)
        Return FabricaGravaArquivo.CriaGravaArquivoDapper(_conn, _trans).Lista(NF, Tipo, evento, DataI, DataF)
    End Function
    ''' <summary>
    ''' Dispose only sets a flag; the caller keeps ownership of the connection and transaction.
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
