Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.Data.Common
Imports Dapper

''' <summary>
''' Forwards emitter queries to FabricaEmitenteDapper.CriaEmitente, passing the connection and
''' transaction given to the constructor.
''' </summary>
Public Class DAOEmitenteDapper
    Implements IDisposable
    Sub New(Conn As IDbConnection, transaction As IDbTransaction)
        _conn = Conn
        _trans = transaction
    End Sub
    ReadOnly _trans As IDbTransaction
    Dim _conn As IDbConnection
    Private disposedValue As Boolean
    Private _Erro As String
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the emitter list from the factory object unchanged.
    ''' </summary>
    Public Function RecuperaDadosEmitente() As System.Collections.Generic.List(Of Emitente)
        Return FabricaEmitenteDapper.CriaEmitente(_conn, _trans).RecuperaDadosEmitente
    End Function
    ''' <summary>
    ''' Looks up bank account data by account ID and bank.
    ''' </summary>
    Public Function Recupera_Dados_Conta(ID As Long, Banco As String) As List(Of PContaBanco)
        Return FabricaEmitenteDapper.CriaEmitente(_conn, _trans).Recupera_Dados_Conta(ID, Banco)
    End Function
    ''' <summary>
    ''' Forwards Conta and returns the factory object's Boolean result.
    ''' </summary>
    Public Function AtualizaNossoNumero(Conta As String) As Boolean
        Return FabricaEmitenteDapper.CriaEmitente(_conn, _trans).AtualizaNossoNumero(Conta)
    End Function
    ''' <summary>
    ''' Dispose only records that it ran; nothing is released.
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
