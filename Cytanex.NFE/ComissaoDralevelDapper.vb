' Implements IComissao with no commission logic. Each launch or delete reports True, the search
' returns a new empty list, and the constructor only stores the connection and transaction it is
' given. Erro is a plain field-backed property that callers can read after a call.
Imports System.Data
Imports BeltaRex

Public Class ComissaoDralevelDapper
    Implements IComissao


    Private _Erro As String
    Property Erro As String Implements IComissao.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property

    Private _conn As IDbConnection
    Private _trans As IDbTransaction


    ''' <summary>
    ''' conn and trans are kept as given with no checks, so Nothing is accepted for either one.
    ''' </summary>
    Public Sub New(conn As IDbConnection, trans As IDbTransaction)
        _conn = conn
        _trans = trans
    End Sub

    Public Function LancaComissao(dadosNota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissao
        Return True
    End Function

    Public Function LancaComissaoPorItem(DadosNota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem
        Return True
    End Function

    Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean Implements IComissao.Exlui_Comissao
        Return True
    End Function
    Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao) Implements IComissao.Pesquisa_Comisao
        Return New List(Of Comissao)
    End Function
End Class
