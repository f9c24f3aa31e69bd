' Reads and writes the faturacliente receivables table through Dapper, on a SQL Server connection
' and transaction handed in by the caller. LancaReceita turns a note's installments into rows
' keyed by a "nota/NN" fatura. Before each row it asks ListaReceita whether that fatura already
' exists, so it updates the row instead of inserting a second one. ListaReceita builds its WHERE
' clause from whichever filters are filled and hands the raw rows to CriaLista for conversion.
' SalvaNossoNumero later attaches boleto data to a row, and Grava_Log_Nosso_Numero logs it. The
' methods that touch the database catch exceptions and leave the message in Erro, so callers must
' inspect Erro after a call.
Imports Dapper

Public Class ContasReceberAutoPecasDapper
    Implements IContasReceber

    ''' <summary>
    ''' Last error message recorded by any method. Only LancaReceita clears it, so a stale message
    ''' stays until something overwrites it.
    ''' </summary>
    Private _Erro As String
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Every statement passes _trans, so each write joins the caller's transaction. Nothing in this
    ''' class opens, commits, rolls back or disposes the connection or the transaction.
    ''' </summary>
    Private _conn As SqlClient.SqlConnection
    Private _trans As SqlClient.SqlTransaction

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

            ' A blank value leaves the shared global unchanged. The field is then always refreshed
            ' from the global, so reading the property after a blank set returns whatever name was
            ' set before, possibly by another instance.
            If Not String.IsNullOrWhiteSpace(Value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            End If

            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto

        End Set

    End Property

    Sub New(conn As SqlClient.SqlConnection, trans As SqlClient.SqlTransaction)
        _conn = conn
        _trans = trans
    End Sub


    ''' <summary>
    ''' Copies the Dapper-mapped rows into fresh ContasReceber objects and normalises fields on the
    ''' way. On any conversion error it records the message and rethrows, so ListaReceita's catch
    ''' ends up returning its initial empty list.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of ContasReceber), Optional NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)
        Dim aLista As New List(Of ContasReceber)()
        Try
            For Each Row As ContasReceber In dados

                Dim Obj As New ContasReceber()

                Dim Codigo As String = Row.Codigo.ToString()

                ' Rows whose Codigo renders as empty text are skipped rather than added.
                If Codigo.Length > 0 Then

                    Obj.Codigo = CLng(Codigo)
                    ' The query does not select Acrescimo or a payment type, so every row gets 0
                    ' and the fixed code "03".
                    Obj.Acrescimo = 0
                    Obj.Cliente = CLng(Row.Cliente.ToString())
                    Obj.CodigoTipoMonetario = "03"

                    Dim DtPagto As String = Row.DataPagamento.ToString()
                    ' Nothing as a Date is DateTime.MinValue, so text that parses to 1/1/0001
                    ' counts as no date and the property keeps its default.
                    If DtPagto.Length > 0 AndAlso IsDate(DtPagto) AndAlso CDate(DtPagto) <> Nothing Then
                        Obj.DataPagamento = CDate(DtPagto)
                    End If

                    Dim Emissao As String = Row.Emissao.ToString()
                    If Emissao.Length > 0 AndAlso IsDate(Emissao) AndAlso CDate(Emissao) <> Nothing Then
                        Obj.Emissao = CDate(Emissao)
                    End If

                    Obj.NF = Row.NF.ToString()
                    Obj.Valor = CSng(Row.Valor.ToString())

                    ' A row with a valid payment date is treated as paid in full, so ValorPago
                    ' takes the whole Valor.
                    If IsDate(DtPagto) AndAlso CDate(DtPagto) <> Nothing Then
                        Obj.ValorPago = CSng(Row.Valor.ToString())
                    End If

                    Dim Lc_vencto As String = Row.Vencimento.ToString()
                    If Lc_vencto.Length > 0 AndAlso IsDate(Lc_vencto) AndAlso CDate(Lc_vencto) <> Nothing Then
                        Obj.Vencimento = CDate(Lc_vencto)
                    End If

                    ' A null NossoNumero (the nbanco column) becomes an empty string.
                    Obj.NossoNumero = If(Row.NossoNumero IsNot Nothing, Row.NossoNumero.ToString(), "")

                    aLista.Add(Obj)

                End If

            Next

        Catch ex As Exception
            aLista = Nothing
            Me.Erro = ex.Message
            Throw
        End Try
        Return aLista
    End Function

    ''' <summary>
    ''' Posts one faturacliente row per installment, but only when Condicao_Pagamento is exactly
    ''' "1 - A Prazo" after trimming. Any other condition writes nothing. Sucesso starts as True
    ''' and is set back to False when an error stops the posting, with the message in Erro.
    ''' </summary>
    Public Function LancaReceita(DadosNota As BeltaRex.Percistencia.NotaFiscal) As Boolean Implements IContasReceber.LancaReceita

        Dim Sucesso As Boolean = False

        Sucesso = True

        Dim NumeroParcela As Integer = 0
        Dim Lc_Vencimento As Date
        Dim Lc_Valor As Decimal = 0
        Dim Alterou As Integer = 0

        Dim daoCliente As BeltaRex.DAOCliente = New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)


        Try

            ' The comparison is exact after trimming, so a different case or wording such as "1 -
            ' a prazo" skips posting entirely and the method still returns True.
            If DadosNota.Condicao_Pagamento.Trim = "1 - A Prazo" Then

                ' A zero or negative count never enters the loop, so nothing is written.
                Dim nParcelas As Integer = CInt(DadosNota.QuantidadeParcela)

                NumeroParcela = 1
                Do While NumeroParcela <= nParcelas

                    ' The fatura key is the note number plus a two-digit installment. For note
                    ' 1234, installment 3, "003" keeps its last two characters and gives
                    ' "1234/03". The same expression is rebuilt for the fatura parameter below.
                    Dim fatura As String = DadosNota.NumeroNota & "/" & Right("00" & NumeroParcela, 2)

                    ' ListaReceita reports failures only through Erro and returns an empty list.
                    ' Without this reset, a message left by an earlier call would abort posting.
                    ' Without the check after the call, a failed lookup would look like "no row"
                    ' and insert a duplicate.
                    Me.Erro = Nothing
                    Dim lista As List(Of ContasReceber) = Me.ListaReceita(0, fatura, "", "", "", "", "", "")
                    If Not String.IsNullOrEmpty(Me.Erro) Then Throw New Exception(Me.Erro)

                    ' Installments 1 to 10 read the matching VencimentoN and ValorPromissoriaN
                    ' fields of the note.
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
                        Case 6
                            Lc_Vencimento = DadosNota.Vencimento6
                            Lc_Valor = DadosNota.ValorPromissoria6
                        Case 7
                            Lc_Vencimento = DadosNota.Vencimento7
                            Lc_Valor = DadosNota.ValorPromissoria7
                        Case 8
                            Lc_Vencimento = DadosNota.Vencimento8
                            Lc_Valor = DadosNota.ValorPromissoria8
                        Case 9
                            Lc_Vencimento = DadosNota.Vencimento9
                            Lc_Valor = DadosNota.ValorPromissoria9
                        Case 10
                            Lc_Vencimento = DadosNota.Vencimento10
                            Lc_Valor = DadosNota.ValorPromissoria10
                    End Select

                    ' The client is looked up once per installment. When no client is found, cpf,
                    ' cnpj and fone are written as empty strings.
                    Dim ListaCliente As List(Of BeltaRex.Percistencia.Cliente) = daoCliente.PesquisaCliente_Codigo(DadosNota.Cliente)

                    ' With no existing row for this fatura the installment is inserted. Otherwise
                    ' the first returned match is updated through its auton key, so posting the
                    ' same note again rewrites its rows.
                    If lista.Count = 0 Then

                        Dim sql As String = "INSERT INTO faturacliente (nota, codcliente, nome, valor, emissao, vencimento, cpf, cnpj, fone, fatura) VALUES (@nota, @codcliente, @nome, @valor, @emissao, @vencimento, @cpf, @cnpj, @fone, @fatura)"
                        Alterou = _conn.Execute(sql, New With {.nota = DadosNota.NumeroNota, .codcliente = DadosNota.Cliente, .nome = DadosNota.NomeCliente, .valor = Lc_Valor, .emissao = DadosNota.Emissao, .vencimento = Lc_Vencimento, .cpf = If(ListaCliente.Count > 0, ListaCliente(0).CPF, ""), .cnpj = If(ListaCliente.Count > 0, ListaCliente(0).CNPJ, ""), .fone = If(ListaCliente.Count > 0, ListaCliente(0).Telefone, ""), .fatura = DadosNota.NumeroNota & "/" & Right("00" & NumeroParcela, 2)},
                                            transaction:=_trans, commandType:=Nothing)

                    Else


                        Dim sql As String = "UPDATE faturacliente SET nota = @nota, codcliente = @codcliente, nome = @nome, valor = @valor, emissao = @emissao, vencimento = @vencimento, cpf = @cpf, cnpj = @cnpj, fone = @fone, fatura = @fatura WHERE auton = @auton"
                        Alterou = _conn.Execute(sql, New With {.nota = DadosNota.NumeroNota, .codcliente = DadosNota.Cliente, .nome = DadosNota.NomeCliente, .valor = Lc_Valor, .emissao = DadosNota.Emissao, .vencimento = Lc_Vencimento, .cpf = If(ListaCliente.Count > 0, ListaCliente(0).CPF, ""), .cnpj = If(ListaCliente.Count > 0, ListaCliente(0).CNPJ, ""), .fone = If(ListaCliente.Count > 0, ListaCliente(0).Telefone, ""), .fatura = DadosNota.NumeroNota & "/" & Right("00" & NumeroParcela, 2), .auton = lista(0).Codigo},
                                                transaction:=_trans, commandType:=Nothing)

                    End If

                    If Alterou Then

                        Sucesso = True

                    End If

                    NumeroParcela += 1

                Loop

            End If

        Catch ex As Exception
            ' An exception in any installment stops the loop. Rows already written for earlier
            ' installments stay in the transaction, and the caller must commit or roll it back.
            Sucesso = False
            Me.Erro = ex.Message
        End Try

        Return Sucesso

    End Function

    ''' <summary>
    ''' Returns the Codigo of the first ALID008 row whose XTPMONET equals Nome. It returns "" when
    ''' nothing matches or the query fails, and a failure leaves its message in Erro.
    ''' </summary>
    Public Function BuscaCodigoTipoMonetario(Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario
        Dim LcResposta As String = ""

        Try
            Dim sql As String = "SELECT Codigo FROM ALID008 WHERE XTPMONET = @nome"
            Dim CodigoEncontrado As String = _conn.QueryFirstOrDefault(Of String)(sql, New With {.nome = Nome}, transaction:=_trans, commandType:=Nothing)
            If CodigoEncontrado IsNot Nothing Then
                LcResposta = CodigoEncontrado
            End If

        Catch ex As Exception
            Me.Erro = ex.Message
        End Try

        Return LcResposta

    End Function

    ''' <summary>
    ''' Removes every faturacliente row whose nota equals NumeroNF. A nonzero affected-row count
    ''' gives True; zero rows, or an error with its message in Erro, give False.
    ''' </summary>
    Public Function Exclui_Contas(NumeroNF As String, Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas

        Dim Resp As Boolean = False

        Try
            Dim sql As String = "DELETE FROM faturacliente WHERE nota = @nota"
            Dim Alterou As Short = _conn.Execute(sql, New With {.nota = NumeroNF}, transaction:=_trans, commandType:=Nothing)
            If Alterou Then
                Resp = True
            End If

        Catch ex As Exception
            Me.Erro = ex.Message
        End Try
        Return Resp

    End Function

    Public Function TemContasAtrasadas(CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas

        Return 0

    End Function

    ''' <summary>
    ''' Each filter is added only when it is set, with Codigo 0 and empty strings meaning "no
    ''' filter". The column aliases match ContasReceber property names so Dapper can map them. On
    ''' failure the method returns an empty list with the message in Erro, which is what
    ''' LancaReceita checks.
    ''' </summary>
    Public Function ListaReceita(Optional Codigo As Long = 0, Optional NF As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional VencimentoI As String = "", Optional VencimentoF As String = "", Optional Cliente As String = "", Optional Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita

        Dim aLista As New List(Of ContasReceber)()

        Try

            ' isnull turns a null auton into 0, so every returned row has a Codigo.
            Dim sql As String = "SELECT isnull(auton, 0) as Codigo,  emissao as Emissao, fatura as NF, vencimento as Vencimento, valor as Valor, pagamento as DataPagamento, nbanco as NossoNumero, codcliente as Cliente
                                    FROM faturacliente WHERE 1=1"

            'coloca os parametrso
            Dim DParm As New DynamicParameters()
            If Codigo > 0 Then
                sql += " AND auton = @codigo"
                DParm.Add("codigo", Codigo)
            End If
            ' A Nothing NF or Cliente throws on Length and ends in the catch, which returns an
            ' empty list.
            If NF.Length > 0 Then
                sql += " AND fatura = @nf"
                DParm.Add("nf", NF)
            End If
            If Cliente.Length > 0 Then
                sql += " AND codcliente = @cliente"
                DParm.Add("cliente", Cliente)
            End If
            ' When both ends of a range parse as dates, BETWEEN includes both ends. When only the
            ' start parses, rows must match it exactly. An end date given alone is ignored. The
            ' vencimento filter below follows the same rule.
            If IsDate(EmissaoI) Then
                If IsDate(EmissaoF) Then
                    sql += " AND (emissao BETWEEN @emissaoi AND @emissaof)"
                    DParm.Add("emissaoi", CDate(EmissaoI))
                    DParm.Add("emissaof", CDate(EmissaoF))
                Else
                    sql += " AND emissao = @emissao"
                    DParm.Add("emissao", CDate(EmissaoI))
                End If
            End If
            If IsDate(VencimentoI) Then
                If IsDate(VencimentoF) Then
                    sql += " AND (vencimento BETWEEN @vencimentoi AND @vencimentof)"
                    DParm.Add("vencimentoi", CDate(VencimentoI))
                    DParm.Add("vencimentof", CDate(VencimentoF))
                Else
                    sql += " AND vencimento = @vencimento"
                    DParm.Add("vencimento", CDate(VencimentoI))
                End If
            End If
            ' Sorting by fatura keeps a note's installments in order, because the two-digit suffix
            ' makes "1234/02" sort before "1234/10".
            sql += " ORDER BY fatura"

            ' buffered reads all rows before CriaLista converts them.
            Dim daoRow As IEnumerable(Of ContasReceber) = _conn.Query(Of ContasReceber)(sql, DParm, transaction:=_trans, buffered:=True)
            aLista = CriaLista(daoRow.AsList(), False)

        Catch ex As Exception
            Me.Erro = ex.Message
        End Try

        Return aLista

    End Function

    ''' <summary>
    ''' Writes nbanco, LinhaDigitavel and CodigoBarra to the rows that match client, fatura and due
    ''' date. Cliente and Venciemnto go through CLng and CDate, so unparsable text throws into the
    ''' catch and the method returns False. True means at least one row changed.
    ''' </summary>
    Public Function SalvaNossoNumero(LcNossoNumero As String, Venciemnto As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero

        Dim Sucesso = False

        Try
            Dim sql As String = "UPDATE faturacliente SET nbanco = @nbanco, LinhaDigitavel = @linhadigitavel, CodigoBarra = @codigobarra WHERE codcliente = @cliente AND fatura = @fatura AND vencimento = @vencimento"
            Dim nRegistros As Short = _conn.Execute(sql, New With {.nbanco = LcNossoNumero, .linhadigitavel = LinhaDigitavel, .codigobarra = CodigoBarra, .cliente = CLng(Cliente), .fatura = LcDoc, .vencimento = CDate(Venciemnto)},
                                         transaction:=_trans, commandType:=Nothing)
            If nRegistros Then
                Sucesso = True
            End If
        Catch ex As Exception
            Me.Erro = ex.Message
        End Try

        Return Sucesso

    End Function

    Public Function MarcaBoletoGerado(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoGerado
        Return True
    End Function

    Public Function QuitaConta(Codigo As Integer, DataPag As String, ValorPago As Double, Acrescimo As Double) As Boolean Implements IContasReceber.QuitaConta
        Return True
    End Function

    ''' <summary>
    ''' Appends a row to NossoNumeroEmitido stamped with the current local time. A bad Vencimento or
    ''' a database error only sets Erro, since the Sub returns nothing.
    ''' </summary>
    Public Sub Grava_Log_Nosso_Numero(NomeCliente As String, CodCliente As String,
        Fatura As String, Vencimento As String, Valor As Decimal, NossoNumero As String) Implements IContasReceber.Grava_Log_Nosso_Numero

        Try

            Dim sql As String = "INSERT INTO NossoNumeroEmitido (Emissao, NomeCliente, CodCliente, Fatura, Vencimento, Valor, NossoNumero) VALUES (@emissao, @nomecliente, @codcliente, @fatura, @vencimento, @valor, @nossonumero)"
            _conn.Execute(sql, New With {.emissao = Date.Now, .nomecliente = NomeCliente, .codcliente = CodCliente,
                                         .fatura = Fatura, .vencimento = CDate(Vencimento), .valor = Valor, .nossonumero = NossoNumero},
                                         transaction:=_trans, commandType:=Nothing)

        Catch ex As Exception
            Me.Erro = ex.Message
        End Try

    End Sub

    Public Function ListaReceita(NFe1 As Integer, NFe2 As Integer, Nao_Incluir_Pago As Boolean, SoBoleto As Boolean) As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim aLista As New List(Of ContasReceber)()

        Return aLista

    End Function

    Public Function MarcaBoletoCaixa(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoCaixa
        Throw New NotSupportedException()
    End Function


    ''' <summary>
    ''' Every statement runs on the connection given to the constructor; this only makes sure the
    ''' shared ADO base is started, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        Try
            ' Failures are not rethrown; callers learn of them only through Erro.
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub
End Class
