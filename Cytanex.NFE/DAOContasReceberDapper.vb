Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.Data.Common
Imports Dapper

''' <summary>
''' Forwards accounts-receivable operations to FabricaContasReceberDapper.CriaContasReceber, passing
''' the connection and transaction given to the constructor.
''' </summary>
Public Class DAOContasReceberDapper
    Implements IDisposable
    Sub New(Conn As IDbConnection, transaction As IDbTransaction)
        _conn = Conn
        _trans = transaction
    End Sub
    ReadOnly _trans As IDbTransaction
    Dim _conn As IDbConnection
    Private disposedValue As Boolean
    Private disposedValue1 As Boolean
    Private disposedValue2 As Boolean
    Private disposedValue3 As Boolean
    Private _Posicao As String
    ''' <summary>
    ''' Starts empty and is refreshed only by LancaReceita and Exclui_Contas, which copy the message
    ''' from the receivable object. Every other method leaves it unchanged.
    ''' </summary>
    Public Property erro() As String = ""
    ''' <summary>
    ''' Clears the receivable object's Erro, posts the receivable for the note, then copies the
    ''' message back into erro.
    ''' </summary>
    Public Function LancaReceita(DadosNota As Percistencia.NotaFiscal) As Boolean
        FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).Erro = ""
        LancaReceita = FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).LancaReceita(DadosNota)
        erro = FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).Erro
        Return LancaReceita
    End Function
    ''' <summary>
    ''' Same clear, run and copy steps as LancaReceita, applied to deleting the accounts for a note
    ''' number and client.
    ''' </summary>
    Public Function Exclui_Contas(NumeroNF As String, Cliente As Long) As Boolean
        FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).Erro = ""
        Exclui_Contas = FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).Exclui_Contas(NumeroNF, Cliente)
        erro = FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).Erro
        Return Exclui_Contas
    End Function
    ''' <summary>
    ''' Returns the Single from the receivable object unchanged.
    ''' </summary>
    Public Function TemContasAtrasadas(CodigoCliente As Long) As Single
        Return FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).TemContasAtrasadas(CodigoCliente)
    End Function
    ''' <summary>
    ''' Every filter is optional and passed through exactly as given, with 0 and empty strings as
    ''' the defaults.
    ''' </summary>
    Public Function ListaReceita(
    Optional Codigo As Long = 0,
    Optional ByVal NF As String = "",
    Optional ByVal EmissaoI As String = "",
    Optional ByVal EmissaoF As String = "",
    Optional ByVal VencimentoI As String = "",
    Optional ByVal VencimentoF As String = "",
    Optional ByVal Cliente As String = "",
    Optional ByVal Gerado As String = "") As List(Of ContasReceber)
        Return FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).ListaReceita(Codigo, NF, EmissaoI,
                                                                                 EmissaoF, VencimentoI,
                                                                                 VencimentoF, Cliente, Gerado)
    End Function
    ''' <summary>
    ''' This overload selects by a range of NFe numbers and two switches instead of the text filters
    ''' above.
    ''' </summary>
    Public Function ListaReceita(ByVal NFe1 As Integer,
                                 ByVal NFe2 As Integer,
                                 ByVal Nao_Incluir_Pago As Boolean,
                                 ByVal SoBoleto As Boolean) As System.Collections.Generic.List(Of ContasReceber)
        Return FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).ListaReceita(NFe1, NFe2, Nao_Incluir_Pago, SoBoleto)
    End Function
    Public Function MarcaBoletoCaixa(Codigo As Integer) As Boolean
        Return FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).MarcaBoletoCaixa(Codigo)
    End Function
    ''' <summary>
    ''' Arguments are passed in the same order they are received.
    ''' </summary>
    Public Function SalvaNossoNumero(LcNossoNumero As String, Venciemnto As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean
        Return FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).SalvaNossoNumero(LcNossoNumero, Venciemnto, LcDoc, Cliente, LinhaDigitavel, CodigoBarra)
    End Function
    Public Function MarcaBoletoGerado(Codigo As Integer) As Boolean
        Return FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).MarcaBoletoGerado(Codigo)
    End Function
    ''' <summary>
    ''' DataPag is passed as text; ValorPago and Acrescimo go through unchanged.
    ''' </summary>
    Public Function QuitaConta(Codigo As Integer, DataPag As String, ValorPago As Double, Acrescimo As Double) As Boolean
        Return FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).QuitaConta(Codigo, DataPag, ValorPago, Acrescimo)
    End Function
    Public Sub Grava_Log_Nosso_Numero(NomeCliente As String, CodCliente As String, Fatura As String, Vencimento As String, Valor As Decimal, NossoNumero As String)
        FabricaContasReceberDapper.CriaContasReceber(_conn, _trans).Grava_Log_Nosso_Numero(NomeCliente, CodCliente, Fatura, Vencimento, Valor, NossoNumero)
    End Sub

    Private disposedValue4 As Boolean

    ''' <summary>
    ''' Dispose only sets a flag; the connection and transaction belong to the caller and are not
    ''' closed here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue4 Then
            Me.disposedValue4 = True
        End If
    End Sub

    ' Visual Basic adicionou este código para implementar corretamente o padrão descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
