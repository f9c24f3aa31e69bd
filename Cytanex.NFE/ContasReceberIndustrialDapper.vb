' Posts receivables for a note into the MySQL receita table, using Dapper over the connection and
' transaction passed in; the BeltaRex.AdoBase base class receives the same pair. LancaReceita
' resolves the payment type code from tipoMonetario, deletes the note's earlier NFE rows and then
' inserts one row per installment, so posting a note twice replaces its rows. Exclui_Contas
' removes a note's rows for one client with a plain MySqlCommand. The methods that touch the
' database catch exceptions and leave the message in Erro.
Imports Dapper
Imports BeltaRex

Public Class ContasReceberIndustrialDapper
    Inherits BeltaRex.AdoBase

    Implements IContasReceber

    ''' <summary>
    ''' Last error message. Nothing in this class clears it, so it holds the most recent failure
    ''' until overwritten.
    ''' </summary>
    Private _Erro As String
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Kept alongside the base class's copy for the Dapper calls. Every statement passes _trans,
    ''' and nothing here commits, rolls back or disposes either object.
    ''' </summary>
    Private _conn As MySql.Data.MySqlClient.MySqlConnection
    Private _trans As MySql.Data.MySqlClient.MySqlTransaction

    Public Property Erro As String Implements IContasReceber.Erro
        Get
            Return _Erro
        End Get
        Set(ByVal Value As String)
            _Erro = Value
        End Set
    End Property

    Public Property NomeProjeto() As String Implements IContasReceber.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)

            ' A blank value leaves the shared global unchanged, and the field always mirrors the
            ' global afterwards.
            If Not String.IsNullOrWhiteSpace(Value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            End If

            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto

        End Set

    End Property

    Sub New(conn As MySql.Data.MySqlClient.MySqlConnection, trans As MySql.Data.MySqlClient.MySqlTransaction)
        ' The base class gets the same connection and transaction that this class keeps for its
        ' own statements.
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    Private Function CriaLista(dados As IEnumerable(Of ContasReceber), Optional NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)
        Dim aLista As New List(Of ContasReceber)()
        Try
            For Each Row As ContasReceber In dados

                Dim Obj As New ContasReceber()

                Dim Codigo As String = Row.Codigo.ToString()

                If Codigo.Length > 0 Then

                    Obj.Codigo = CLng(Codigo)
                    Obj.Acrescimo = CSng(Row.Acrescimo.ToString())
                    Obj.Cliente = Row.Cliente
                    Obj.CodigoTipoMonetario = Row.CodigoTipoMonetario.ToString()

                    Dim DtPagto As String = Row.DataPagamento.ToString()
                    If DtPagto.Length > 0 AndAlso IsDate(DtPagto) Then
                        Obj.DataPagamento = CDate(DtPagto)
                    End If

                    Dim Emissao As String = Row.Emissao.ToString()
                    If Emissao.Length > 0 AndAlso IsDate(Emissao) Then
                        Obj.Emissao = CDate(Emissao)
                    End If

                    Obj.NF = Row.NF.ToString()
                    Obj.Valor = CSng(Row.Valor.ToString())
                    Obj.ValorPago = CSng(Row.ValorPago.ToString())

                    Dim Lc_vencto As String = Row.Vencimento.ToString()
                    If Lc_vencto.Length > 0 AndAlso IsDate(Lc_vencto) Then
                        Obj.Vencimento = CDate(Lc_vencto)
                    End If

                    aLista.Add(Obj)

                End If

            Next

        Catch ex As Exception
            aLista = Nothing
            Me.Erro = ex.Message
        End Try
        Return aLista
    End Function

    ''' <summary>
    ''' Returns True when at least one installment insert reported a row. Zero installments, or an
    ''' error with its message in Erro, return False.
    ''' </summary>
    Public Function LancaReceita(DadosNota As Percistencia.NotaFiscal) As Boolean Implements IContasReceber.LancaReceita

        Dim Sucesso As Boolean = False

        Try
            ' The fallback payment type code "25" is used when no tipoMonetario row matches.
            Dim TipoMoneta As String = "25"
            Dim sql As String = "SELECT Codigo FROM tipoMonetario WHERE Codigo = @codigo OR nome = @nome"
            ' A non-numeric CodFormaPag is replaced by 0, so the lookup then matches on the name
            ' unless a row with Codigo 0 exists. When the two conditions hit different rows, the
            ' first row returned wins.
            Dim CodigoEncontrado As String = _conn.QueryFirstOrDefault(Of String)(sql, New With {.codigo = If(IsNumeric(DadosNota.CodFormaPag), DadosNota.CodFormaPag, 0), .nome = DadosNota.FormaPagamanto}, transaction:=_trans, commandType:=Nothing)
            If CodigoEncontrado IsNot Nothing Then
                TipoMoneta = CodigoEncontrado
            End If

            'Exclui contas a receber já lançadas tipo ord = NFE
            If DadosNota.NumeroNota.Length > 0 Then

                ' Only NFE rows whose nf equals the note number are removed. Rows with other
                ' TIPORD values are kept. An empty note number skips the delete.
                sql = "DELETE FROM receita WHERE nf = @nf AND TIPORD = @tipord"
                _conn.Execute(sql, New With {.nf = DadosNota.NumeroNota, .tipord = "NFE"}, transaction:=_trans, commandType:=Nothing)

            End If

            'Lanca as contas a receber
            Dim nParcelas As Decimal = DadosNota.QuantidadeParcela
            ' A Decimal counter compares directly with nParcelas. A count of 0 or less skips the
            ' loop and leaves Sucesso False.
            Dim NumeroParcela As Decimal = 1

            While NumeroParcela <= nParcelas

                Dim Lc_Vencimento As Date
                Dim Lc_Valor As Decimal = 0
                Dim Lc_ValorPago As Decimal = 0


                ' Installments 1 to 5 read VencimentoN and ValorPromissoriaN. Any later
                ' installment is posted with the emission date as its due date and a value of 0.
                Select Case NumeroParcela
                    Case 1
                        Lc_Vencimento = DadosNota.Vencimento1
                        Lc_Valor = DadosNota.ValorPromissoria1
                    Case 2
                        Lc_Vencimento = DadosNota.Vencimento2
                        Lc_Valor = DadosNota.ValorPromissoria2
                    Case 3
                        Lc_Vencimento = DadosNota.Vencimento3
                        Lc_Valor = DadosNota.ValorPromissoria3
                    Case 4
                        Lc_Vencimento = DadosNota.Vencimento4
                        Lc_Valor = DadosNota.ValorPromissoria4
                    Case 5
                        Lc_Vencimento = DadosNota.Vencimento5
                        Lc_Valor = DadosNota.ValorPromissoria5
                    Case Else
                        Lc_Vencimento = DadosNota.Emissao
                        Lc_Valor = 0
                End Select

                ' An installment counts as paid at posting only when its due date equals
                ' today's date. In that case VALPAGO takes the installment value and DTPAGTO
                ' the due date.
                If Lc_Vencimento.Date = Date.Today Then
                    Lc_ValorPago = Lc_Valor
                Else
                    Lc_ValorPago = 0
                End If

                Dim sqlI As String = "INSERT INTO receita (NF, CLIENTE, TPMONET, valor, data, DTVENC, DTPAGTO, VALPAGO, Acrescimo, TIPORD) VALUES (@nf, @cliente, @tpmonet, @valor, @data, @dtvenc, @dtpagto, @valpago, @acrescimo, @tipord)"
                ' CLIENTE is zero-padded to five characters, so client 42 becomes "00042". DTPAGTO
                ' is a nullable Date, so unpaid installments store NULL. The TIPORD "NFE" marks
                ' the rows that the delete above removes on the next posting.
                If _conn.Execute(sqlI, New With {.nf = DadosNota.NumeroNota, .cliente = Right("00000" & DadosNota.Cliente.ToString(), 5), .tpmonet = TipoMoneta, .valor = Lc_Valor, .data = DadosNota.Emissao, .dtvenc = Lc_Vencimento, .dtpagto = If(Lc_Vencimento.Date = Date.Today, CType(Lc_Vencimento, Date?), Nothing), .valpago = Lc_ValorPago, .acrescimo = DadosNota.Acrescimo, .tipord = "NFE"}, transaction:=_trans, commandType:=Nothing) Then
                    Sucesso = True
                End If

                NumeroParcela += 1

            End While

        Catch ex As Exception
            ' The earlier delete and any rows inserted before the failure remain in the caller's
            ' transaction.
            Sucesso = False
            Me.Erro = ex.Message
        End Try

        Return Sucesso

    End Function

    ''' <summary>
    ''' Deletes the client's rows whose NF equals NumeroNF, whatever their TIPORD. Returns
    ''' True only when at least one row was removed.
    ''' </summary>
    Public Function Exclui_Contas(NumeroNF As String, Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas

        Dim Resp As Boolean = False

        Try
            ' The positional ? placeholders are bound in the order the parameters are added:
            ' NumeroNF first, then Cliente.
            Dim sql As String = "DELETE FROM receita WHERE NF = ? AND cliente = ?"
            Using cmd = _conn.CreateCommand()
                cmd.CommandText = sql
                cmd.Transaction = _trans
                cmd.Parameters.Add(New MySql.Data.MySqlClient.MySqlParameter() With {.Value = NumeroNF})
                cmd.Parameters.Add(New MySql.Data.MySqlClient.MySqlParameter() With {.Value = Cliente})
                If cmd.ExecuteNonQuery() Then
                    Resp = True
                End If
            End Using

        Catch ex As Exception
            Me.Erro = ex.Message
        End Try
        Return Resp

    End Function

    Public Function TemContasAtrasadas(CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas

        Return 0

    End Function

    Public Function ListaReceita(Optional Codigo As Long = 0, Optional NF As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional VencimentoI As String = "", Optional VencimentoF As String = "", Optional Cliente As String = "", Optional Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita

        Dim aLista As New List(Of ContasReceber)()

        Return aLista

    End Function

    Public Function SalvaNossoNumero(LcNossoNumero As String, Venciemnto As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero

        Return True

    End Function

    Public Function MarcaBoletoGerado(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoGerado
        Return True
    End Function

    Public Function QuitaConta(Codigo As Integer, DataPag As String, ValorPago As Double, Acrescimo As Double) As Boolean Implements IContasReceber.QuitaConta

        Return True

    End Function

    Public Sub Grava_Log_Nosso_Numero(NomeCliente As String, CodCliente As String,
        Fatura As String, Vencimento As String, Valor As Decimal,
        NossoNumero As String) Implements IContasReceber.Grava_Log_Nosso_Numero

    End Sub

    Public Function ListaReceita(NFe1 As Integer, NFe2 As Integer, Nao_Incluir_Pago As Boolean, SoBoleto As Boolean) As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim aLista As New List(Of ContasReceber)()


        Return aLista

    End Function

    Public Function MarcaBoletoCaixa(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoCaixa
        Throw New NotSupportedException()
    End Function


    Public Sub InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        Try
            ' Errors are recorded in Erro rather than rethrown.
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Codigo of the first tipoMonetario row with this name, or "" when none matches
    ''' or the query fails.
    ''' </summary>
    Public Function BuscaCodigoTipoMonetario(Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario
        Dim Codigo As String = ""
        Try
            Dim Achado As String = _conn.QueryFirstOrDefault(Of String)("SELECT Codigo FROM tipoMonetario WHERE nome = @nome", New With {.nome = Nome}, transaction:=_trans)
            If Achado IsNot Nothing Then Codigo = Achado
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Codigo
    End Function
End Class
