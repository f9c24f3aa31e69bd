' Reads and updates receivables in tblContasRec, and looks up payment-form codes in TblFormaPag,
' through Dapper. Query methods build their SQL by appending filters to a base statement and
' collect the values by name in a dictionary. Those values are then copied into DynamicParameters
' before the query runs. Methods that touch the database catch exceptions and store the message in
' Erro instead of throwing, so callers must check the returned list or Boolean and then read Erro.
' NomeProjeto keeps its value in step with the global BeltaRex.UtilNFe.Gl_NomeProjeto.
Option Strict On

Imports System.Data
Imports BeltaRex
Imports Dapper

''' <summary>
''' FENRAVAN receivables over Dapper. Every query runs on the connection and transaction given to
''' the constructor.
''' </summary>
Public Class ContasReceberFenravanDapper
    Inherits BeltaRex.AdoBase
    Implements IContasReceber

    Protected GlNomeProjeto As String
    ''' <summary>
    ''' Holds the message of the last caught exception. No method in this class resets it, so read
    ''' it only after a call reports failure.
    ''' </summary>
    Public Property Erro As String Implements IContasReceber.Erro
    Protected SistemaImplementado As String
    ''' <summary>
    ''' These are the connection and transaction used by every Dapper call in this class. The same
    ''' pair is also handed to the AdoBase constructor.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction

    Public Property NomeProjeto As String Implements IContasReceber.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' Only a non-blank value overwrites the shared global, but the field is always
            ' reloaded from the global. For example, if the global is "X" and the property is set
            ' to "  ", the global stays "X" and the property returns "X".
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Sub New(conn As IDbConnection, trans As IDbTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    Private Function CriaLista(dados As IEnumerable(Of ContasReceber), Optional NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)

        Dim RetorNota As New List(Of ContasReceber)

        Try

            For Each Dado As ContasReceber In dados

                Dim Conta As New ContasReceber

                Dim IsNumero As String

                IsNumero = Dado.Codigo.ToString

                If IsNumero.Length > 0 Then
                    Conta.Codigo = CLng(IsNumero)
                    Conta.Acrescimo = CSng(Dado.Acrescimo.ToString)
                    Conta.Cliente = CLng(Dado.Cliente.ToString)
                    Conta.CodigoTipoMonetario = BuscaCodigoTipoMonetario(Dado.TipoMonetario.ToString)

                    Dim IsData As String

                    IsData = Dado.DataPagamento.ToString
                    If IsData.Length > 0 Then
                        If IsDate(IsData) Then
                            Conta.DataPagamento = CDate(IsData)
                        End If
                    End If

                    IsData = Dado.Emissao.ToString
                    If IsData.Length > 0 Then
                        If IsDate(IsData) Then
                            Conta.Emissao = CDate(IsData)
                        End If
                    End If

                    Conta.NF = CStr(Dado.NF.ToString)
                    Conta.Valor = CSng(Dado.Valor.ToString)
                    Conta.ValorPago = CSng(Dado.ValorPago.ToString)

                    IsData = Dado.Vencimento.ToString
                    If IsData.Length > 0 Then
                        If IsDate(IsData) Then
                            Conta.Vencimento = CDate(IsData)
                        End If
                    End If

                    RetorNota.Add(Conta)
                End If
            Next

        Catch Ex As Exception
            RetorNota = Nothing
            Erro = Ex.Message
        End Try

        Return RetorNota

    End Function

    Public Function LancaReceita(DadosNota As Percistencia.NotaFiscal) As Boolean Implements IContasReceber.LancaReceita
        Return True
    End Function

    ''' <summary>
    ''' Returns the Codigo of the first TblFormaPag row whose nome equals Nome. It returns an empty
    ''' string when no row matches or when the query fails, and in the failure case Erro is also
    ''' set.
    ''' </summary>
    Public Function BuscaCodigoTipoMonetario(Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario
        Dim Codigo = ""
        Try
            Dim sql As String = "SELECT Codigo FROM TblFormaPag WHERE nome = @nome"


            ' QueryFirstOrDefault yields Nothing when there is no row, which is why Nothing is
            ' checked before the value is copied.
            Dim BuscaCodigo As String = _conn.QueryFirstOrDefault(Of String)(sql, New With {.nome = Nome}, _trans)
            If BuscaCodigo IsNot Nothing Then
                Codigo = BuscaCodigo
            End If
        Catch ex As Exception
            Erro = ex.Message
            Codigo = ""
        End Try
        Return Codigo
    End Function

    Public Function Exclui_Contas(NumeroNF As String, Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas
        Return True
    End Function

    Public Function TemContasAtrasadas(CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas
        Return 0.0
    End Function

    Function ListaReceita(Optional Codigo As Long = 0, Optional NF As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional VencimentoI As String = "", Optional VencimentoF As String = "", Optional Cliente As String = "", Optional Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim Result As New List(Of ContasReceber)

        Try
            ' WHERE 1=1 lets each optional filter be appended with a leading AND, whichever
            ' filters end up present.
            Dim sql As String = "SELECT Valor, Vencimento, NF, TipoPag FROM tblContasRec WHERE 1=1"

            Dim Parametro As New Dictionary(Of String, Object)

            ' A Codigo of 0 or less adds no Documento filter, and an empty NF adds no NF filter.
            ' With both unset, the query returns every row.
            If Codigo > 0 Then
                sql &= " AND Documento = @codigo"
                Parametro("codigo") = Codigo
            End If
            If NF.Length > 0 Then
                sql &= " AND NF = @nf"
                Parametro("nf") = NF
            End If
            ' Results are ordered by due date, with CodigoCR breaking ties between rows that share
            ' a date.
            sql &= " ORDER BY Vencimento, CodigoCR"


            ' The named dictionary entries become Dapper parameters whose names match the @codigo
            ' and @nf placeholders.
            Dim Paranetros As New DynamicParameters
            For Each p In Parametro
                Paranetros.Add(p.Key, p.Value)
            Next

            Dim Retorno As List(Of ContasReceber) = _conn.Query(Of ContasReceber)(sql, Paranetros, _trans).ToList

            ' Rows are reshaped by CriaListaReceita. If an exception occurs, Result stays an empty
            ' list and Erro holds the message.
            Result = CriaListaReceita(Retorno)
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Copies only Valor, Vencimento and TipoMonetario (as text) into new objects, with Codigo set
    ''' to 0 on every copy. An exception part-way through sets Erro and returns the items copied so
    ''' far.
    ''' </summary>
    Private Function CriaListaReceita(dados As List(Of ContasReceber)) As List(Of ContasReceber)

        Dim RetorNota As New List(Of ContasReceber)

        Try

            For Each Dado As ContasReceber In dados

                Dim Conta As New ContasReceber

                Conta.Codigo = 0
                Conta.Valor = Dado.Valor
                Conta.Vencimento = Dado.Vencimento
                Conta.TipoMonetario = Dado.TipoMonetario.ToString

                RetorNota.Add(Conta)

            Next

        Catch Ex As Exception
            Erro = Ex.Message
        End Try

        Return RetorNota

    End Function

    Public Function SalvaNossoNumero(LcNossoNumero As String, Vencimento As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero

        Try
            ' Flags every row whose Documento equals LcDoc as having a slip generated. It also
            ' stores the nosso número, clears ContaEnviado and stamps EnvioBoleto with today's
            ' date.
            Dim sql As String = "UPDATE tblcontasrec SET BoletoGerado = @gerado, NossoNumero = @nosso, ContaEnviado = @enviado, EnvioBoleto = @data WHERE Documento = @doc"


            Dim ret As Integer = _conn.Execute(sql, New With {.gerado = True, .nosso = LcNossoNumero, .enviado = "", .data = Today, .doc = LcDoc}, _trans)

            ' Returns True when at least one row matched. No matching Documento, or a caught
            ' exception, gives False.
            Return ret <> 0

        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    Public Function MarcaBoletoGerado(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoGerado
        Return True
    End Function

    Public Function QuitaConta(Codigo As Integer, DataPag As String, ValorPago As Double, Acrescimo As Double) As Boolean Implements IContasReceber.QuitaConta
        Try
            ' Rows are matched by Codigo here, whereas SalvaNossoNumero matches them by Documento.
            Dim sql As String = "UPDATE tblContasRec SET DataPagamento = @datapag, ValorPago = @valorpago, Acrescimo = @acrescimo WHERE Codigo = @codigo"


            ' CDate runs inside the Try, so a DataPag that is not a valid date returns False with
            ' Erro set rather than raising an exception to the caller.
            Dim ret As Integer = _conn.Execute(sql, New With {.datapag = CDate(DataPag), .valorpago = ValorPago, .acrescimo = Acrescimo, .codigo = Codigo}, _trans)

            Return ret <> 0

        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    Public Sub Grava_Log_Nosso_Numero(NomeCliente As String, CodCliente As String, Fatura As String, Vencimento As String, Valor As Decimal, NossoNumero As String) Implements IContasReceber.Grava_Log_Nosso_Numero

    End Sub

    Public Function ListaReceita(NFe1 As Integer, NFe2 As Integer, Nao_Incluir_Pago As Boolean, SoBoleto As Boolean) As List(Of ContasReceber) Implements IContasReceber.ListaReceita


        Dim Result As New List(Of ContasReceber)

        Try
            ' BETWEEN includes both ends. For example, NFe1=100 and NFe2=105 return Documento
            ' values 100 through 105.
            Dim sql As String = "SELECT * FROM tblContasRec WHERE Documento BETWEEN @nfe1 AND @nfe2"
            Dim Parametro As New Dictionary(Of String, Object)

            Parametro("nfe1") = NFe1
            Parametro("nfe2") = NFe2

            If Nao_Incluir_Pago Then
                ' Keeps only unpaid rows, treating both a NULL and an empty-text DataPagamento as
                ' unpaid.
                sql += " AND (DataPagamento IS NULL OR DataPagamento = '')"
            End If
            If SoBoleto Then
                ' Keeps only rows whose slip has been flagged by SalvaNossoNumero.
                sql += " AND BoletoGerado = 1"
            End If


            Dim Paranetros As New DynamicParameters
            For Each p In Parametro
                Paranetros.Add(p.Key, p.Value)
            Next

            Dim Retorno As List(Of ContasReceber) = _conn.Query(Of ContasReceber)(sql, Paranetros, _trans).ToList

            ' Rows are returned as Dapper mapped them, without CriaListaReceita, so every selected
            ' column that matches a property is filled.
            Result = Retorno
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Result

    End Function

    Public Sub InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        Try
            ' The value returned by IniciaBase is discarded; only a thrown exception is recorded,
            ' in Erro.
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' tblContasRec has no mark for a Caixa slip; as in ContasReceberFenravan nothing is written
    ''' and False is returned.
    ''' </summary>
    Public Function MarcaBoletoCaixa(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoCaixa
        Return False
    End Function
End Class
