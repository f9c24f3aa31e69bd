Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.Data.Common
Imports Dapper

''' <summary>
''' Forwards commission operations to the object built by FabricaComissaoDapper.CriaComissao from
''' the connection and transaction given to the constructor.
''' </summary>
Public Class DAOComissaoDapper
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
    ''' Each step calls CriaComissao again: it clears that object's Erro, posts the commission, then
    ''' copies that object's Erro into this class's Erro.
    ''' </summary>
    Public Function LancaComissao(dadosNota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean
        FabricaComissaoDapper.CriaComissao(_conn, _trans).Erro = ""
        LancaComissao = FabricaComissaoDapper.CriaComissao(_conn, _trans).LancaComissao(dadosNota, DadosItemNota)
        Erro = FabricaComissaoDapper.CriaComissao(_conn, _trans).Erro
        Return LancaComissao
    End Function
    Public Function LancaComissaoPorItem(DadosNota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean
        FabricaComissaoDapper.CriaComissao(_conn, _trans).Erro = ""

        LancaComissaoPorItem = FabricaComissaoDapper.CriaComissao(_conn, _trans).LancaComissaoPorItem(DadosNota, DadosItemNota)

        Erro = FabricaComissaoDapper.CriaComissao(_conn, _trans).Erro
        Return LancaComissaoPorItem
    End Function
    ''' <summary>
    ''' Unlike the two methods above, this neither resets nor copies Erro, so Erro keeps whatever an
    ''' earlier call left there.
    ''' </summary>
    Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean
        Return FabricaComissaoDapper.CriaComissao(_conn, _trans).Exlui_Comissao(Nf, Cliente)
    End Function
    Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao)
        Return FabricaComissaoDapper.CriaComissao(_conn, _trans).Pesquisa_Comisao(DataI, dataf, codigoVendedor)
    End Function
    ''' <summary>
    ''' Dispose only records that it ran; the connection and transaction belong to the caller and
    ''' are not closed here.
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
