' Maintains product stock and product tax rules in SQL Server through Dapper, on a connection and
' transaction handed to the constructor. Two stock balances are kept. QuantEstoque in Alid009 has
' its ledger in fichadeestoque, and QuantFiscal has its ledger in FichaDeEstoqueF. The public
' batch methods loop over the items of a NotaFiscal and call a private per-item worker. Each
' worker reads the product, computes the new balance, updates Alid009, appends a ledger row and
' writes a text log under c:\LogEstoque. Every statement passes _trans, so all work joins the
' caller's transaction, and committing or rolling back is left to the caller. Failures are caught,
' their message is stored in Erro, and the method returns False, Nothing or 0.
Imports Dapper

Public Class ProdutoAutoPecasDapper
    Inherits AdoBase
    Implements IProduto
    Private _Erro As String
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Kept so that every Dapper call can pass the same connection and transaction that were also
    ''' given to the base class; statements sent without _trans would run outside the caller's
    ''' transaction.
    ''' </summary>
    Private _conn As SqlClient.SqlConnection
    Private _trans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Holds the message of the most recent exception caught by any method of this instance.
    ''' Nothing here resets it on success, so a caller must read it right after a failed call; an
    ''' older message may still be present after a later success.
    ''' </summary>
    Public Property Erro As String Implements IProduto.Erro
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property
    ''' <summary>
    ''' The setter writes the shared UtilNFe.Gl_NomeProjeto only when the value is not blank, then
    ''' always copies that shared value back into the field. Assigning an empty string therefore
    ''' leaves the global unchanged and makes this instance adopt the current global value.
    ''' </summary>
    Public Property NomeProjeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Both arguments go to AdoBase and are also stored locally. Every query below uses them, so
    ''' the connection must already be open, and the transaction, if any, must belong to that
    ''' connection.
    ''' </summary>
    Public Sub New(conn As SqlClient.SqlConnection, trans As SqlClient.SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub
    Private Sub DadosProduto(Codigo As Integer)
        Dim objDao As New DAOProduto
        objDao.PesquisaProdutos_Codigo(Codigo)
    End Sub
    ''' <summary>
    ''' Moves the fiscal balance (QuantFiscal) of one product for one note item, appends a
    ''' FichaDeEstoqueF row and writes the "-Fiscal" log. Tipo selects the direction. Returns True
    ''' only when the update touched a row and the ledger insert succeeded. Unidade, NumeroDoc and
    ''' Cliente are accepted but not read; the client name comes from Dadosnota.
    ''' </summary>
    Private Function ProcessaBaixaEstoqueFiscal(Dadosnota As Percistencia.NotaFiscal, Quantidade As Single, Codigo As Long, Optional com As Integer = 1, Optional ValorUnitario As Single = 0, Optional Unidade As String = "UN", Optional NumeroDoc As String = "", Optional Cliente As String = "", Optional Tipo As Integer = 0) As Boolean

        Dim EstoqueAtual As Single = 0
        Dim NovoEstoque As Single = 0
        ' The quantity is scaled by the pack factor com. For example, 2 items with com = 12 move
        ' 24 units. The default com of 1 leaves the quantity unchanged.
        Dim QuantidadeLançar As Single = Quantidade * com
        Dim successo As Boolean = False
        Dim Descricao As String = ""
        Dim CodigoManual As String = ""
        Try
            ' Busca o produto usando Dapper
            Dim sqlSelect As String = "SELECT * FROM Alid009 WHERE Codigo = @codigo"
            ' QueryFirstOrDefault returns Nothing when no Alid009 row has this code, and that
            ' leads to the "not found" branch below. Only QuantFiscal, Nome and CodigoManual are
            ' read from the row.
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = Codigo}, _trans)

            If p IsNot Nothing Then
                EstoqueAtual = p.QuantFiscal
                Descricao = p.Nome
                CodigoManual = p.CodigoManual

                ' Calcula-se o novo estoque com base no tipo de operação
                Dim LcTipoOperacao As String = ""
                Dim HistoricoTipo As String = ""
                ' Tipo 2, 4 and 5 add to stock with operation "E", while 0, 1 and 3 subtract with
                ' operation "S". For example, with QuantFiscal 100 and 24 units to move, a sale
                ' (0) gives 76 and a cancelled sale (4) gives 124.
                Select Case Tipo
                    Case 5 'Canc. Devolução
                        NovoEstoque = EstoqueAtual + QuantidadeLançar
                        HistoricoTipo = "Canc. Dev."
                        LcTipoOperacao = "E"
                    Case 3 'Canc. Entrada
                        NovoEstoque = EstoqueAtual - QuantidadeLançar
                        HistoricoTipo = "Canc.Ent"
                        LcTipoOperacao = "S"
                    Case 4 'Canc. Venda
                        NovoEstoque = EstoqueAtual + QuantidadeLançar
                        HistoricoTipo = "Canc. Venda"
                        LcTipoOperacao = "E"
                    Case 1 'Devolução
                        NovoEstoque = EstoqueAtual - QuantidadeLançar
                        HistoricoTipo = "Dev."
                        LcTipoOperacao = "S"
                    Case 2 'Entada NFe emitida por fornecedor
                        NovoEstoque = EstoqueAtual + QuantidadeLançar
                        HistoricoTipo = "NF-e E.Prop"
                        LcTipoOperacao = "E"
                    Case 0 'Venda
                        NovoEstoque = EstoqueAtual - QuantidadeLançar
                        HistoricoTipo = "Venda"
                        LcTipoOperacao = "S"
                    ' Any Tipo outside 0 to 5, such as 6 or -1, is treated like a sale, so stock
                    ' is subtracted and the log says Venda.
                    Case Else 'Venda
                        NovoEstoque = EstoqueAtual - QuantidadeLançar
                        HistoricoTipo = "Venda"
                        LcTipoOperacao = "S"
                End Select

                ' Encerramento do SELECT CASE
                Dim sqlNovoSaldo As String = "UPDATE Alid009 SET QuantFiscal = @saldo WHERE Codigo = @codigo"
                ' The new balance is written as an absolute value computed from the earlier read,
                ' not as an increment. Execute returns the number of rows changed.
                Dim quantidadeAtualizada As Integer = _conn.Execute(sqlNovoSaldo, New With {.saldo = NovoEstoque, .codigo = Codigo}, _trans)

                ' The row count is used as a Boolean, so any non-zero count counts as success and
                ' 0 sends control to the error log branch.
                If quantidadeAtualizada Then
                    ' The log line comes before the ledger insert, so the log shows the balance
                    ' change even if the ledger insert then fails.
                    EscreveLogBaixaFiscal(CodigoManual, QuantidadeLançar, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, LcTipoOperacao & " - " & HistoricoTipo)
                    ' The method's result comes from the ledger insert. The balance update has
                    ' already run in the same transaction by this point, and only the caller's
                    ' transaction can undo it if this returns False.
                    successo = LancaFichaEstoqueF(Codigo, Descricao, QuantidadeLançar, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, ValorUnitario, Dadosnota.NomeVendedor, CodigoManual)
                Else
                    successo = False
                    EscreveLogBaixaFiscal(CodigoManual, QuantidadeLançar, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "Erro Baixa: Produto não atualizado")
                End If
            Else
                successo = False
                ' When the product is missing, no update or ledger insert happens. The log is
                ' written to the file with an empty user code, "-Fiscal.txt", and both balances
                ' are logged as 0.
                EscreveLogBaixaFiscal("", QuantidadeLançar, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "Erro Baixa: Produto Não Encontrado no Estoque")
            End If

        Catch ex As Exception
            ' Any exception, including one from Dadosnota being Nothing inside the Try, ends up
            ' here. The message is kept in Erro and also written to the fiscal log with a new
            ' balance of 0.
            successo = False
            Erro = ex.Message
            EscreveLogBaixaFiscal("", QuantidadeLançar, EstoqueAtual, 0.0, Dadosnota.NumeroNota, "Erro Baixa:" + Erro)
        Finally
            ' Runs on every path, including after an exception, and appends a separator line to
            ' the shared "-Fiscal.txt" file so that each processed item is set apart in that log.
            EscreveLogGeralFiscal("", "==================================================================================================================")
        End Try
        Return successo
    End Function
    ''' <summary>
    ''' Appends one row to the fiscal ledger FichaDeEstoqueF and writes a success or failure line to
    ''' the fiscal log of LcCodigoUsuario. Returns True only when the insert reports at least one
    ''' row; any exception leaves the result False and sets Erro.
    ''' </summary>
    Public Function LancaFichaEstoqueF(codigo As Long, Descricao As String, Quantidade As Single, Saldo As Single, NumeroNota As String, Cliente As String, ValorUnitario As Double, vendedor As String, LcCodigoUsuario As String) As Boolean
        Dim Successo As Boolean = False
        Try
            ' Base, prefix, suffix and manual code are read from PesquisaProduto_Codigo, which
            ' returns only products with Desativar = 0. For a deactivated or missing product,
            ' pro(0) throws, the exception is caught and no ledger row is written.
            Dim pro As List(Of Produto) = Me.PesquisaProduto_Codigo(codigo)
            ' The line total is quantity times unit price. For example, 24 units at 1.5 give 36,
            ' and a zero unit price gives a zero total.
            Dim Total As Double = Quantidade * ValorUnitario
            Dim sqlInsert As String = "INSERT INTO FichaDeEstoqueF " &
                                      "(NF, codbase, descricao, data, quantidade, unitario, total, saldo, tipo, clifor, " &
                                      "codsufixo, codprefixo, codigo, codpeca, natureza, vendedor) " &
                                      "VALUES " &
                                      "(@nf, @codbase, @desc, @data, @qtd, @unit, @total, @saldo, @tipo, @clifor, " &
                                      "@codsufixo, @codprefixo, @codigo, @codpeca, @natureza, @vendedor)"
            ' The data column takes Date.Today, so it holds the date without a time of day. The
            ' tipo column is written as "S" and natureza as "NFe", and clifor is cut to its first
            ' 50 characters.
            Dim parametros = New With {
            .nf = NumeroNota,
            .codbase = pro(0).Base,
            .desc = Descricao.Replace("'", "''"),
            .data = Date.Today,
            .qtd = Quantidade,
            .unit = ValorUnitario,
            .total = Total,
            .saldo = Saldo,
            .tipo = "S",
            .clifor = Microsoft.VisualBasic.Left(Cliente.Replace("'", "''"), 50),
            .codsufixo = pro(0).Sufixo,
            .codprefixo = pro(0).Prefixo,
            .codigo = pro(0).CodigoManual,
            .codpeca = codigo,
            .natureza = "NFe",
            .vendedor = vendedor.Replace("'", "''")}

            Dim registrosInseridos As Integer = _conn.Execute(sqlInsert, parametros, _trans)

            ' A non-zero inserted count is treated as True.
            If registrosInseridos Then
                Successo = True
                EscreveLogGeralFiscal(LcCodigoUsuario, "Ficha de Estoque Lançada com Sucesso!")
            Else
                EscreveLogGeralFiscal(LcCodigoUsuario, "Ficha de Estoque não Lançada")
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Successo
    End Function
    ''' <summary>
    ''' Writes a fiscal ledger row of tipo "E" with natureza "Est-NF-e" and no vendedor. It uses the
    ''' same product lookup and total as LancaFichaEstoqueF and shares its rule that the product
    ''' must be active. It writes no log.
    ''' </summary>
    Public Function LancaEstornonaFichaEstoqueF(codigo As Long, Descricao As String, Quantidade As Single, Saldo As Single, NumeroNota As String, Cliente As String, ValorUnitario As Double) As Boolean
        Dim Successo As Boolean = False
        Try
            Dim pro As List(Of Produto) = Me.PesquisaProduto_Codigo(codigo)
            Dim Total As Double = Quantidade * ValorUnitario
            Dim sqlInsert As String = "INSERT INTO FichaDeEstoqueF " &
                "(NF, codbase, descricao, data, quantidade, unitario, total, saldo, tipo, clifor, " &
                "codsufixo, codprefixo, codigo, codpeca, natureza) " &
                "VALUES " &
                "(@nf, @codbase, @desc, @data, @qtd, @unit, @total, @saldo, @tipo, @clifor, " &
                "@codsufixo, @codprefixo, @codigo, @codpeca, @natureza)"

            Dim parametros = New With {
                .nf = NumeroNota,
                .codbase = pro(0).Base,
                .desc = Descricao.Replace("'", "''"),
                .data = Date.Today,
                .qtd = Quantidade,
                .unit = ValorUnitario,
                .total = Total,
                .saldo = Saldo,
                .tipo = "E",
                .clifor = Microsoft.VisualBasic.Left(Cliente.Replace("'", "''"), 50),
                .codsufixo = pro(0).Sufixo,
                .codprefixo = pro(0).Prefixo,
                .codigo = pro(0).CodigoManual,
                .codpeca = codigo,
                .natureza = "Est-NF-e"
                }

            Dim registrosInseridos As Integer = _conn.Execute(sqlInsert, parametros, _trans)

            If registrosInseridos Then
                Successo = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Successo
    End Function
    ''' <summary>
    ''' Runs ProcessaBaixaEstoqueFiscal for each item, with the same Tipo for all. The returned flag
    ''' is only the last item's result, so an earlier failure is visible only through Erro and the
    ''' logs. An empty list returns False.
    ''' </summary>
    Public Function AlteraEstoqueProdutoFiscal(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0) As Boolean Implements IProduto.AlteraEstoqueProdutoFiscal
        Dim successo As Boolean = False
        Dim vezes As Integer
        For vezes = 0 To DadosItemNota.Count - 1
            successo = ProcessaBaixaEstoqueFiscal(Dadosnota, DadosItemNota(vezes).Quantidade, DadosItemNota(vezes).CodProduto, DadosItemNota(vezes).Com, DadosItemNota(vezes).ValorUnitario, DadosItemNota(vezes).Unidade, "", "", Tipo)
        Next

        Return successo
    End Function
    ''' <summary>
    ''' Adds QuantidadeEstornar back to QuantFiscal and records a reversal row in the fiscal ledger.
    ''' Data is not read.
    ''' </summary>
    Public Function Estorna_ItemFiscal(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Double = 0) As Boolean Implements IProduto.Estorna_ItemFiscal
        ' The balance is held as Integer, so the Single sum is rounded on assignment with VB's
        ' round-half-to-even rule. For example, 10 + 2.5 is stored as 12.
        Dim EstoqueAtual As Integer = 0
        Try
            ' Busca o produto usando Dapper
            Dim sqlSelect As String = "SELECT QuantFiscal FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = Codigo_Produto}, _trans)

            ' If the product is missing, the balance starts at 0. The update then matches no row,
            ' but the ledger row is still written with saldo equal to the returned quantity.
            If p IsNot Nothing Then
                EstoqueAtual = p.QuantFiscal
            End If

            EstoqueAtual += QuantidadeEstornar

            Dim sqlUpdate As String = "UPDATE Alid009 SET QuantFiscal = @saldo WHERE Codigo = @codigo"
            _conn.Execute(sqlUpdate, New With {.saldo = EstoqueAtual, .codigo = Codigo_Produto}, _trans)

            ' The ledger result is not checked. True is returned whenever the update and the
            ' insert attempt raise no exception.
            LancaEstornonaFichaEstoqueF(Codigo_Produto, "", QuantidadeEstornar, EstoqueAtual, Nf, Cliente, ValorUnitario)
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reports whether fichadeestoque already has a row for this note, movement type and product.
    ''' Baixa_Estoque and Entrada_Estoque use it to skip items already posted. On a query error it
    ''' returns False, so the item is then processed again.
    ''' </summary>
    Private Function VerificaSeJaTemFicha(CodigoProduto As Long, NumeroVenda As String, Tipo As String, Item As Integer) As Boolean
        Dim ret As Boolean = False
        Try
            ' Busca o produto usando Dapper

            Dim sqlSelect As String = ""
            ' An item number above 0 narrows the match to that item line. With 0, any row for the
            ' same note, type and product counts, so two items of the same product on one note
            ' count as one.
            If Item > 0 Then
                sqlSelect = "SELECT * FROM fichadeestoque WHERE nf = @nf AND tipo = @tipo AND codpeca = @codpeca AND item = @item"
            Else
                sqlSelect = "SELECT * FROM fichadeestoque WHERE nf = @nf AND tipo = @tipo AND codpeca = @codpeca"
            End If

            Dim p = _conn.QueryFirstOrDefault(Of Object)(sqlSelect, New With {.nf = NumeroVenda, .tipo = Tipo, .codpeca = CodigoProduto, .item = Item}, _trans)

            If p IsNot Nothing Then
                ret = True
            End If


        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Reverses a sale for each item through EstornaVenda, without any check for an existing ledger
    ''' row. As in the other batches, only the last item's result is returned.
    ''' </summary>
    Public Function Estorna_Venda(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Venda
        Dim successo As Boolean = False
        Dim vezes As Integer
        For vezes = 0 To DadosItemNota.Count - 1
            ' The unit price passed on is net of the discount per unit, rounded to 2 decimals. For
            ' example, price 10, discount 1 and quantity 3 give 10 - 0.33 = 9.67. A quantity of 0
            ' makes the division undefined.
            successo = EstornaVenda(Dadosnota, DadosItemNota(vezes).Quantidade, DadosItemNota(vezes).CodProduto, DadosItemNota(vezes).ValorUnitario - Math.Round(DadosItemNota(vezes).Desconto / DadosItemNota(vezes).Quantidade, 2), DadosItemNota(vezes).Unidade, DadosItemNota(vezes).Item, DadosItemNota(vezes).Codigo)
        Next

        Return successo
    End Function
    ''' <summary>
    ''' Posts sale items to stock through BaixaEstoque, skipping any item whose "S" ledger row
    ''' already exists for this note, so a repeated call does not subtract twice. NumeroPedido is
    ''' passed to every item.
    ''' </summary>
    Public Function Baixa_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional NumeroPedido As String = "") As Boolean Implements IProduto.Baixa_Estoque
        Dim successo As Boolean = False
        Dim vezes As Integer
        For vezes = 0 To DadosItemNota.Count - 1
            ' A skipped item sets the result to True. If the last item was already posted, the
            ' batch reports success even when earlier items failed.
            If VerificaSeJaTemFicha(DadosItemNota(vezes).CodProduto, Dadosnota.NumeroNota, "S", DadosItemNota(vezes).Item) = False Then
                successo = BaixaEstoque(Dadosnota, DadosItemNota(vezes).Quantidade, DadosItemNota(vezes).CodProduto, DadosItemNota(vezes).ValorUnitario - Math.Round(DadosItemNota(vezes).Desconto / DadosItemNota(vezes).Quantidade, 2), DadosItemNota(vezes).Unidade, NumeroPedido, DadosItemNota(vezes).Item, DadosItemNota(vezes).Codigo)
            Else
                successo = True
            End If
        Next

        Return successo
    End Function
    ''' <summary>
    ''' Posts incoming items through EntradaEstoque and skips those with an existing "E" row for
    ''' this note and item.
    ''' </summary>
    Public Function Entrada_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Entrada_Estoque
        Dim successo As Boolean = False
        Dim vezes As Integer

        For vezes = 0 To DadosItemNota.Count - 1
            ' A skipped item leaves the running result unchanged. If every item is skipped, or the
            ' list is empty, the method returns False.
            If VerificaSeJaTemFicha(DadosItemNota(vezes).CodProduto, Dadosnota.NumeroNota, "E", DadosItemNota(vezes).Item) = False Then
                successo = EntradaEstoque(Dadosnota, DadosItemNota(vezes).Quantidade, DadosItemNota(vezes).CodProduto, DadosItemNota(vezes).ValorUnitario - Math.Round(DadosItemNota(vezes).Desconto / DadosItemNota(vezes).Quantidade, 2), DadosItemNota(vezes).Unidade, DadosItemNota(vezes).Item, DadosItemNota(vezes).Codigo)
            End If
        Next

        Return successo
    End Function
    ''' <summary>
    ''' Reverses incoming items through EstornaEntrada. The net unit price is computed as in
    ''' Estorna_Venda, an empty order number is passed, and no duplicate check is made.
    ''' </summary>
    Public Function Estorna_Entrada(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Entrada
        Dim successo As Boolean = False
        Dim vezes As Integer
        For vezes = 0 To DadosItemNota.Count - 1
            successo = EstornaEntrada(Dadosnota, DadosItemNota(vezes).Quantidade, DadosItemNota(vezes).CodProduto, DadosItemNota(vezes).ValorUnitario - Math.Round(DadosItemNota(vezes).Desconto / DadosItemNota(vezes).Quantidade, 2), DadosItemNota(vezes).Unidade, "", DadosItemNota(vezes).Item)
        Next

        Return successo
    End Function
    ''' <summary>
    ''' Compares the stored QuantEstoque with an expected quantity. The stored value goes through
    ''' its string form into Decimal, so 5 and 5.00 compare equal. Returns False if the product is
    ''' missing or on error.
    ''' </summary>
    Private Function ConfereEstoque(CodigoProduto As Long, QuantidadeQueDeveEstar As Decimal) As Boolean
        Dim ret As Boolean = False
        Try
            ' Busca o produto usando Dapper
            Dim sqlSelect As String = "SELECT QuantEstoque FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = CodigoProduto}, _trans)

            If p IsNot Nothing Then
                If CDec(p.QuantEstoque.ToString) = QuantidadeQueDeveEstar Then
                    ret = True
                End If
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Like VerificaSeJaTemFicha, but it also requires that the ledger row's date is today's date.
    ''' Both sides are cast to DATE, so the time of day does not matter.
    ''' </summary>
    Private Function ConfereFichaEstoque(CodigoProduto As Long, NumeroVenda As String, Tipo As String, item As Int32) As Boolean
        Dim ret As Boolean = False
        Try
            ' Busca o produto usando Dapper
            Dim sqlSelect As String = ""
            If item > 0 Then
                sqlSelect = "SELECT * FROM fichadeestoque WHERE nf = @nf AND tipo = @tipo AND codpeca = @codpeca AND CAST(data AS DATE) = CAST(@data AS DATE) AND item = @item"
            Else
                sqlSelect = "SELECT * FROM fichadeestoque WHERE nf = @nf AND tipo = @tipo AND codpeca = @codpeca AND CAST(data AS DATE) = CAST(@data AS DATE)"
            End If

            ' Date.Now is sent as a parameter and cut to its date part in SQL, which makes the
            ' check relative to the moment of the call.
            Dim p = _conn.QueryFirstOrDefault(Of Object)(sqlSelect, New With {.nf = NumeroVenda, .tipo = Tipo, .codpeca = CodigoProduto, .data = Date.Now, .item = item}, _trans)

            If p IsNot Nothing Then
                ret = True
            End If


        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Returns True if at least one orcamento row has its codigo among the numbers in NumeroPedido.
    ''' NumeroVenda and Tipo are not used in the query.
    ''' </summary>
    Private Function ConfereFichaOrcamento(NumeroPedido As String, NumeroVenda As String, Tipo As String) As Boolean
        Dim ret As Boolean = False
        Try
            ' A dash-separated order list such as "12-15" becomes {"12", "15"}. Dapper expands the
            ' array into one parameter per value for the IN clause.
            Dim op() As String = NumeroPedido.Split("-"c)

            ' Busca o produto usando Dapper
            ' ORÇAMENTOS
            Dim sqlFichaOrcamento As String = "SELECT * FROM orcamento WHERE codigo IN @codigos"
            Dim o = _conn.QueryFirstOrDefault(Of Object)(sqlFichaOrcamento, New With {.codigos = op}, _trans)

            If o IsNot Nothing Then
                ret = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Returns the saldo of the newest ledger row of the product and reports through the ByRef
    ''' arguments whether one was found and its date. BaixaEstoque, EstornaVenda, EntradaEstoque and
    ''' EstornaEntrada use it as the starting balance instead of the QuantEstoque column.
    ''' </summary>
    Public Function BuscaSaldoAnteriorFicha(CodigoProduto As Integer, ByRef DataMov As Date, ByRef Encontrado As Boolean) As Decimal
        Dim ret As Decimal = 0

        Try
            ' Ordering by data and then by auto, both descending, picks the last row written on
            ' the latest date. Several movements on one day share the same data, so auto settles
            ' which one is the latest.
            Dim sqlSaldoAtual As String = "SELECT TOP 1 Saldo, data FROM FichadeEstoque WHERE CodPeca = @codpeca ORDER BY data DESC, auto DESC"
            Dim dadoFichas = _conn.QueryFirstOrDefault(Of Object)(sqlSaldoAtual, New With {.codpeca = CodigoProduto}, _trans)
            ' When no row exists, Encontrado and DataMov are left as the caller set them, and 0 is
            ' returned. Callers start with Encontrado = False so that they fall back to
            ' QuantEstoque.
            If dadoFichas IsNot Nothing Then
                If Not IsDBNull(dadoFichas.Saldo) Then
                    ret = dadoFichas.Saldo
                    DataMov = dadoFichas.data
                    Encontrado = True
                Else
                    ret = 0
                    DataMov = Nothing
                    Encontrado = False
                End If
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ret


    End Function
    ''' <summary>
    ''' Subtracts one sale item from the normal stock. The starting balance is the saldo of the
    ''' product's latest fichadeestoque row, or QuantEstoque when there is none. The method then
    ''' writes the new balance, adds a ledger row carrying the previous balance, and may mark a
    ''' quote as invoiced.
    ''' </summary>
    Private Function BaixaEstoque(Dadosnota As Percistencia.NotaFiscal, Quantidade As Decimal, CodProduto As Long, ValorUnitario As Decimal, Unidade As String, NumeroPedido As String, Item As Integer, CodigoAutoItem As Integer) As Boolean
        Dim successo As Boolean = False
        Try
            Dim EstoqueAtual As Decimal = 0
            Dim NovoEstoque As Decimal
            Dim Descricao As String = ""
            Dim CodigoManual As String = ""

            ' Use Dapper para buscar o produto
            Dim sqlSelect As String = "SELECT * FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = CodProduto}, _trans)

            If p IsNot Nothing Then
                Descricao = p.Nome
                CodigoManual = p.CodigoManual
                Dim encontrou As Boolean = False
                Dim DataMov As Date
                ' Taking the ledger's last saldo keeps each new row in sequence with the previous
                ' one, even if QuantEstoque was changed by other code.
                EstoqueAtual = BuscaSaldoAnteriorFicha(CodProduto, DataMov, encontrou)
                If encontrou = False Then
                    If IsNumeric(p.QuantEstoque.ToString) Then
                        EstoqueAtual = CDec(p.QuantEstoque.ToString)
                    Else
                        EstoqueAtual = 0
                    End If
                End If

                ' For example, with a last ledger saldo of 40 and 3 units sold, the new balance is
                ' 37, and 40 is stored as Anterior.
                NovoEstoque = EstoqueAtual - Quantidade

                Dim sqlUpdate As String = "UPDATE Alid009 SET QuantEstoque = @saldo WHERE Codigo = @codigo"
                _conn.Execute(sqlUpdate, New With {.saldo = NovoEstoque, .codigo = CodProduto}, _trans)
                Threading.Thread.Sleep(50)
                ' The result comes from the ledger insert. Item and CodigoAutoItem are stored so
                ' that VerificaSeJaTemFicha can later recognise this item.
                successo = LancaFichaEstoque(CodProduto, Descricao, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Descricao, CodigoManual, ValorUnitario, "S", Dadosnota.NomeVendedor, "NFe", EstoqueAtual, Item, CodigoAutoItem)
                Threading.Thread.Sleep(50)
                ' Verifica se foi uma venda de orçamento, aí também tem que dar baixa no orçamento
                If NumeroPedido.Length > 0 Then
                    ' Runs only when an order number was given. It marks the quote whose doc
                    ' matches NumeroPedido with status "NFe Emitida", the note number and
                    ' NFeEmitida = -1. The number of rows changed is not checked.
                    Dim sqlBaixaOrcamento As String = "UPDATE orcamento SET Status = @status, NFeEmitida = @nfe, Documento = @doc WHERE doc = @numdoc"
                    _conn.Execute(sqlBaixaOrcamento, New With {.status = "NFe Emitida", .nfe = -1, .doc = Dadosnota.NumeroNota, .numdoc = NumeroPedido}, _trans)
                    Threading.Thread.Sleep(50)
                End If
                EscreveLogBaixa(CodigoManual, Quantidade, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "S - NFe")
            Else
                EscreveLogGeral(CodigoManual, "Falha Buscando o Produto")
                ' A missing product is logged and treated as success, so Baixa_Estoque carries on
                ' without reporting the item as failed.
                successo = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return successo
    End Function
    ''' <summary>
    ''' Adds back the quantity of a cancelled sale. It uses the same ledger-first starting balance
    ''' as BaixaEstoque, records an "E" row with natureza "Canc NFe", and writes a log labelled "S -
    ''' NFe".
    ''' </summary>
    Private Function EstornaVenda(Dadosnota As Percistencia.NotaFiscal, Quantidade As Decimal, CodProduto As Long, ValorUnitario As Decimal, Unidade As String, item As Int32, codigoItemAuto As Int32) As Boolean
        Dim successo As Boolean = False
        Try
            Dim EstoqueAtual As Decimal = 0
            Dim NovoEstoque As Decimal
            Dim Descricao As String = ""
            Dim CodigoManual As String = ""
            ' Use Dapper para buscar o produto
            Dim sqlSelect As String = "SELECT * FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = CodProduto}, _trans)

            If p IsNot Nothing Then
                Descricao = p.Nome
                CodigoManual = p.CodigoManual
                '*********************Alteraçõo para buscar o estoque da ficha de estoque*************************
                Dim encontrou As Boolean = False
                Dim dataMov As Date
                EstoqueAtual = BuscaSaldoAnteriorFicha(CodProduto, dataMov, encontrou)
                If encontrou = False Then
                    If IsNumeric(p.QuantEstoque.ToString) Then
                        EstoqueAtual = CDec(p.QuantEstoque.ToString)
                    Else
                        EstoqueAtual = 0
                    End If
                End If


                ' A cancelled sale of 3 units on a last saldo of 37 gives 40.
                NovoEstoque = EstoqueAtual + Quantidade

                ' USE DAPPER PARA EXECUTAR O UPDATE
                Dim sqlUpdate As String = "UPDATE Alid009 SET QuantEstoque = @saldo WHERE Codigo = @codigo"
                _conn.Execute(sqlUpdate, New With {.saldo = NovoEstoque, .codigo = CodProduto}, _trans)
                Threading.Thread.Sleep(100)
                successo = LancaFichaEstoque(CodProduto, Descricao, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Descricao, CodigoManual, ValorUnitario, "E", Dadosnota.NomeVendedor, "Canc NFe", EstoqueAtual, item, codigoItemAuto)

                Threading.Thread.Sleep(500)
                EscreveLogBaixa(CodigoManual, Quantidade, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "S - NFe")
            Else
                EscreveLogGeral(CodigoManual, "Falha Buscando o Produto")
                successo = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return successo
    End Function
    ''' <summary>
    ''' Adds one incoming note item to stock. It follows the same steps as EstornaVenda, with
    ''' natureza "NFe Entrada" and the log label "E - Entrada NFe". A missing product counts as
    ''' success.
    ''' </summary>
    Private Function EntradaEstoque(Dadosnota As Percistencia.NotaFiscal, Quantidade As Decimal, CodProduto As Long, ValorUnitario As Decimal, Unidade As String, item As Int32, codigoItemAuto As Int32) As Boolean
        Dim successo As Boolean = False
        Try
            Dim EstoqueAtual As Decimal = 0
            Dim NovoEstoque As Decimal
            Dim Descricao As String = ""
            Dim CodigoManual As String = ""
            ' Use Dapper para buscar o produto
            Dim sqlSelect As String = "SELECT * FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = CodProduto}, _trans)

            If p IsNot Nothing Then
                Descricao = p.Nome
                CodigoManual = p.CodigoManual
                '*********************Alteraçõo para buscar o estoque da ficha de estoque*************************
                Dim encontrou As Boolean = False
                Dim dataMov As Date
                EstoqueAtual = BuscaSaldoAnteriorFicha(CodProduto, dataMov, encontrou)
                If encontrou = False Then
                    If IsNumeric(p.QuantEstoque.ToString) Then
                        EstoqueAtual = CDec(p.QuantEstoque.ToString)
                    Else
                        EstoqueAtual = 0
                    End If
                End If


                NovoEstoque = EstoqueAtual + Quantidade

                ' USE DAPPER PARA EXECUTAR O UPDATE
                Dim sqlUpdate As String = "UPDATE Alid009 SET QuantEstoque = @saldo WHERE Codigo = @codigo"
                _conn.Execute(sqlUpdate, New With {.saldo = NovoEstoque, .codigo = CodProduto}, _trans)
                Threading.Thread.Sleep(100)
                successo = LancaFichaEstoque(CodProduto, Descricao, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Descricao, CodigoManual, ValorUnitario, "E", Dadosnota.NomeVendedor, "NFe Entrada", EstoqueAtual, item, codigoItemAuto)

                Threading.Thread.Sleep(500)
                EscreveLogBaixa(CodigoManual, Quantidade, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "E - Entrada NFe")
            Else
                EscreveLogGeral(CodigoManual, "Falha Buscando o Produto")
                successo = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return successo
    End Function
    ''' <summary>
    ''' Subtracts the quantity of a cancelled incoming item, using the ledger-first starting
    ''' balance, and writes an "S" row with natureza "Canc. Entrada NFe". NumeroPedido is not read.
    ''' </summary>
    Private Function EstornaEntrada(Dadosnota As Percistencia.NotaFiscal, Quantidade As Decimal, CodProduto As Long, ValorUnitario As Decimal, Unidade As String, NumeroPedido As String, item As Int32) As Boolean
        Dim successo As Boolean = False
        Try
            Dim EstoqueAtual As Decimal = 0
            Dim NovoEstoque As Decimal
            Dim Descricao As String = ""
            Dim CodigoManual As String = ""
            Dim IdTemp As Integer = 0
            '' Use Dapper para buscar o produto
            Dim sqlSelect As String = "SELECT * FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = CodProduto}, _trans)

            If p IsNot Nothing Then
                Descricao = p.Nome
                CodigoManual = p.CodigoManual

                Dim encontrou As Boolean = False
                Dim DataMov As Date
                EstoqueAtual = BuscaSaldoAnteriorFicha(CodProduto, DataMov, encontrou)
                If encontrou = False Then
                    If IsNumeric(p.QuantEstoque.ToString) Then
                        EstoqueAtual = CDec(p.QuantEstoque.ToString)
                    Else
                        EstoqueAtual = 0
                    End If
                End If
                NovoEstoque = EstoqueAtual - Quantidade

                Dim sqlUpdate As String = "UPDATE Alid009 SET QuantEstoque = @saldo WHERE Codigo = @codigo"
                _conn.Execute(sqlUpdate, New With {.saldo = NovoEstoque, .codigo = CodProduto}, _trans)
                Threading.Thread.Sleep(100)
                ' CodigoAutoItem is always 0 here, because the batch caller does not pass the
                ' item's own code.
                successo = LancaFichaEstoque(CodProduto, Descricao, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Descricao, CodigoManual, ValorUnitario, "S", Dadosnota.NomeVendedor, "Canc. Entrada NFe", EstoqueAtual, item, IdTemp)

                Threading.Thread.Sleep(500)
                EscreveLogBaixa(CodigoManual, Quantidade, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "S - NFe")
            Else
                EscreveLogGeral(CodigoManual, "Falha Buscando o Produto")
                successo = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return successo
    End Function
    ''' <summary>
    ''' Turns the rows mapped by Dapper into new Produto objects with defaults for blank or
    ''' non-numeric values, then replaces unit codes with unit symbols from DAOUnidade. Any
    ''' exception discards the whole list and returns Nothing, with the message in Erro.
    ''' </summary>
    Private Function CriaLista(ByVal dados As IEnumerable(Of Produto), Optional NaoConcideraUnidade As Boolean = False) As List(Of Produto)
        Dim Lista As New List(Of Produto)
        Dim objUnidade As New DAOUnidade
        Dim ListaUnidades As List(Of Unidade)
        Try
            For Each ifor As Produto In dados
                Dim Produto As New Produto
                ' A row whose code converts to an empty string is skipped, so the list can be
                ' shorter than the query result.
                Dim ln = ifor.Codigo.ToString
                If ln.Length > 0 Then
                    Produto.Codigo = CLng(ln)
                    Produto.Nome = ifor.Nome.ToString
                    Produto.CodigoManual = ifor.CodigoManual.ToString
                    Dim e1 As String = ifor.QuantEstoque.ToString
                    ' A blank stock or price text is replaced with "0" before CSng. Text that is
                    ' not blank and not numeric makes CSng throw, and the catch then returns
                    ' Nothing for the whole list.
                    If e1.Length = 0 Then
                        e1 = 0
                    End If
                    Produto.Estoque = CSng(e1)
                    If IsNumeric(ifor.QuantFiscal.ToString) Then
                        Produto.QuantFiscal = CSng(ifor.QuantFiscal.ToString)
                    Else
                        Produto.QuantFiscal = 0
                    End If

                    ' EstoqueExibicao starts equal to the normal stock.
                    Produto.EstoqueExibicao = Produto.Estoque
                    Dim p1 As String = ifor.PrecoCusto.ToString
                    If p1.Length = 0 Then
                        p1 = 0
                    End If
                    Produto.PrecoCusto = CSng(p1)
                    Dim p As String = ifor.PrecoVenda.ToString
                    If p.Length = 0 Then
                        p = 0
                    End If
                    Produto.PrecoVenda = CSng(p)
                    Produto.Com = 1
                    Produto.Unidade = ifor.Unidade.ToString
                    Produto.Base = ifor.Base.ToString
                    Produto.Prefixo = ifor.Prefixo.ToString
                    Produto.Sufixo = ifor.Sufixo.ToString
                    If Produto.Unidade.Length = 0 Then
                        Produto.Unidade = "UN"
                    End If
                    ' Com is fixed at 1, so Embalagem reads, for example, "UN C/ 1". It is built
                    ' before the unit symbol lookup below, so it keeps the unit value read from
                    ' the row, or "UN" when that was blank.
                    Produto.Embalagem = Produto.Unidade + " C/ " + CStr(Produto.Com)
                    Produto.ClassificacaoFiscal = ifor.ClassificacaoFiscal.ToString
                    Produto.CEST = ifor.CEST.ToString
                    Produto.Barra = ""
                    ' Each of these tax amounts falls back to 0 when the mapped value is DBNull.
                    If Not IsDBNull(ifor.vBCSTRet) Then
                        Produto.vBCSTRet = ifor.vBCSTRet
                    Else
                        Produto.vBCSTRet = 0
                    End If
                    If Not IsDBNull(ifor.pST) Then
                        Produto.pST = ifor.pST
                    Else
                        Produto.pST = 0
                    End If
                    If Not IsDBNull(ifor.vICMSSubstituto) Then
                        Produto.vICMSSubstituto = ifor.vICMSSubstituto
                    Else
                        Produto.vICMSSubstituto = 0
                    End If
                    If Not IsDBNull(ifor.vICMSSTRet) Then
                        Produto.vICMSSTRet = ifor.vICMSSTRet
                    Else
                        Produto.vICMSSTRet = 0
                    End If
                    If Not IsDBNull(ifor.Custo_NFentrada) Then
                        Produto.Custo_NFentrada = ifor.Custo_NFentrada
                    Else
                        Produto.Custo_NFentrada = 0
                    End If
                    Produto.CodANP = ifor.CodANP.ToString & ""
                    Produto.DescricaoANP = ifor.DescricaoANP.ToString & ""
                    Produto.UFANP = ifor.UFANP.ToString & ""
                    '****************************Parte da Reforma Tributária*******************************
                    If IsNumeric(ifor.CBS.ToString) Then
                        Produto.CBS = ifor.CBS
                    Else
                        Produto.CBS = 0
                    End If
                    If IsNumeric(ifor.IBS.ToString) Then
                        Produto.IBS = ifor.IBS
                    Else
                        Produto.IBS = 0
                    End If
                    If IsNumeric(ifor.I_S.ToString) Then
                        Produto.I_S = ifor.I_S
                    Else
                        Produto.I_S = 0
                    End If
                    Produto.cCLASStRIB = ifor.cCLASStRIB.ToString
                    Produto.CSTIbsCbs = ifor.CSTIbsCbs.ToString
                    ' After the fields above are set, ProdutoImpostoLeitura.Copiar gets the new
                    ' object and the source row. Fields it sets override the values set here.
                    ProdutoImpostoLeitura.Copiar(Produto, ifor)
                    '****************************************************************************
                    Lista.Add(Produto)
                End If

            Next
            ' The whole unit table is loaded once per call, even when NaoConcideraUnidade ignores
            ' it.
            ListaUnidades = objUnidade.PesquisaUnidade_Todos
            For numero As Integer = 0 To Lista.Count - 1
                ' With NaoConcideraUnidade every unit becomes "UN". Otherwise the first unit whose
                ' Codigo equals the product's unit value supplies the Simbolo, and a unit with no
                ' match keeps its value.
                If Not NaoConcideraUnidade Then
                    If ListaUnidades.Count > 0 Then
                        For numero1 As Integer = 0 To ListaUnidades.Count - 1
                            If ListaUnidades(numero1).Codigo = Lista(numero).Unidade Then
                                Lista(numero).Unidade = ListaUnidades(numero1).Simbolo
                                Exit For
                            End If
                        Next
                    End If
                Else
                    Lista(numero).Unidade = "UN"
                End If
            Next
        Catch ex As Exception
            Lista = Nothing
            Erro = ex.Message
        End Try
        Return Lista
    End Function
    Public Function AlteraDatauLtimaVEndaProduto(data As Date, Codigo As Long) As Boolean Implements IProduto.AlteraDatauLtimaVEndaProduto
        Return True
    End Function
    ''' <summary>
    ''' Returns the active product with this code as a list of zero or one items, built by
    ''' CriaLista. On a query error it returns Nothing, so callers that index pro(0) must expect
    ''' both an empty list and Nothing.
    ''' </summary>
    Public Function PesquisaProduto_Codigo(Codigo As Long) As List(Of Produto) Implements IProduto.PesquisaProduto_Codigo
        Dim produtos As New List(Of Produto)

        Try
            ' Preparando a consulta SQL para buscar um produto pelo código
            Dim sqlQuery As String = "SELECT * FROM Alid009 WHERE Codigo = @codigo AND Desativar = 0"


            ' Usando Dapper para executar a consulta e mapear o resultado
            Dim p As IEnumerable(Of Produto) = _conn.Query(Of Produto)(sqlQuery, New With {.Codigo = Codigo}, _trans, True)
            ' Cria a lista usando o método CriaLista
            produtos = CriaLista(p)


        Catch ex As Exception
            Erro = ex.Message
            produtos = Nothing
        End Try

        Return produtos
    End Function

    ''' <summary>
    ''' Searches active products by the CodigoPesquisa column. Before building the list it sets the
    ''' shared UtilNFe.Gl_SistemaImplementado to "AutoPecas", a side effect every caller triggers,
    ''' IncluirProduto included.
    ''' </summary>
    Public Function PesquisaProduto_CodigoManual(codigo_Manual As String) As List(Of Produto) Implements IProduto.PesquisaProduto_CodigoManual
        Dim produtos As New List(Of Produto)

        Try
            ' Preparando a consulta SQL para buscar um produto pelo código
            Dim sqlQuery As String = "SELECT * FROM Alid009 WHERE CodigoPesquisa = @cod AND Desativar = 0"


            ' Usando Dapper para executar a consulta e mapear o resultado
            Dim p As IEnumerable(Of Produto) = _conn.Query(Of Produto)(sqlQuery, New With {.Cod = codigo_Manual}, _trans, True)
            ' Cria a lista usando o método CriaLista
            UtilNFe.Gl_SistemaImplementado = "AutoPecas"
            produtos = CriaLista(p)


        Catch ex As Exception
            Erro = ex.Message
            produtos = Nothing
        End Try

        Return produtos
    End Function


    ''' <summary>
    ''' Matches names that begin with the given text, for example "FILT" becomes "FILT%", sorted by
    ''' name. The text is not escaped, so % and _ typed by the user act as LIKE wildcards.
    ''' </summary>
    Public Function PesquisaProduto_Nome(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_Nome
        Dim produtos As New List(Of Produto)

        Try
            ' Preparando a consulta SQL para buscar produtos por nome
            Dim sqlQuery As String = "SELECT * FROM Alid009 WHERE Nome LIKE @nome AND Desativar = 0 ORDER BY Nome"

            ' Usando Dapper para executar a consulta e mapear o resultado
            Dim p As IEnumerable(Of Produto) = _conn.Query(Of Produto)(sqlQuery, New With {.nome = Nome & "%"}, _trans, True)

            produtos = CriaLista(p)

        Catch ex As Exception
            Erro = ex.Message
            produtos = Nothing
        End Try

        Return produtos
    End Function

    ''' <summary>
    ''' Lists all active products by name. NaoConsideraUnidade is passed to CriaLista, where True
    ''' forces every unit to "UN" instead of looking up symbols.
    ''' </summary>
    Public Function Pesquisaprodutos_Todos(Optional NaoConsideraUnidade As Boolean = False) As List(Of Produto) Implements IProduto.Pesquisaprodutos_Todos
        Dim produtos As New List(Of Produto)

        Try
            ' Preparando a consulta SQL para buscar todos os produtos ativos
            Dim sqlQuery As String = "SELECT * FROM Alid009 WHERE Desativar = 0 ORDER BY Nome"

            ' Usando Dapper para executar a consulta e mapear o resultado
            Dim p As IEnumerable(Of Produto) = _conn.Query(Of Produto)(sqlQuery, Nothing, _trans, True)

            produtos = CriaLista(p, NaoConsideraUnidade)

        Catch ex As Exception
            Erro = ex.Message
            produtos = Nothing
        End Try

        Return produtos
    End Function
    Public Function IcmsProduto(CodigoProduto As Long, Estado As String, Optional CodigoTributo As Long = 0, Optional Tipo As String = "", Optional CFOP As String = "", Optional DescricaoCFOP As String = "") As List(Of IcmsProduto) Implements IProduto.IcmsProduto
        'TIPO= SIMPLES, NORMAL, SUBSTITUTO, DIFAL
        Dim Icms As New List(Of IcmsProduto)
        Dim ListaMultiTributos2 As List(Of IcmsProduto)

        Try
            ' Monta a consulta SQL dinâmica
            Dim sqlQuery As String = "SELECT * FROM produtoimposto WHERE 1=1"

            ' Dicionário para armazenar os parâmetros da consulta
            Dim parameters As New Dictionary(Of String, Object)

            ' Adiciona parâmetros à consulta, se necessário
            If CodigoTributo > 0 Then
                ' A positive CodigoTributo selects that single tax row by its own key, and
                ' CodigoProduto is then ignored.
                sqlQuery &= " AND Codigo = @codigo"
                parameters("codigo") = CodigoTributo
            Else
                sqlQuery &= " AND CodigoProduto = @codproduto"
                parameters("codproduto") = CodigoProduto
            End If

            ' Estado, Tipo, CFOP and DescricaoCFOP must not be Nothing. Reading .Length on Nothing
            ' throws, and the method then returns Nothing. The Tipo argument filters the Origem
            ' column.
            If Estado.Length > 0 Then
                sqlQuery &= " AND Estado = @estado"
                parameters("estado") = Estado
            End If

            If Tipo.Length > 0 Then
                sqlQuery &= " AND Origem = @origem"
                parameters("origem") = Tipo
            End If

            If CFOP.Length > 0 Then
                sqlQuery &= " AND Cfop = @cfop"
                parameters("cfop") = CFOP
            End If

            If DescricaoCFOP.Length > 0 Then
                sqlQuery &= " AND DescricaoCFOP = @desccfop"
                parameters("desccfop") = DescricaoCFOP
            End If

            sqlQuery &= " ORDER BY Codigo"

            ' Cria um objeto dinâmico a partir do dicionário de parâmetros
            Dim dynamicParams As New DynamicParameters()
            ' The dictionary is copied into DynamicParameters so that only the parameters whose
            ' filters were added are sent with the query.
            For Each keyValuePair In parameters
                dynamicParams.Add(keyValuePair.Key, keyValuePair.Value)
            Next

            ' Executa a consulta e mapeia o resultado para objetos IcmsProduto
            ListaMultiTributos2 = _conn.Query(Of IcmsProduto)(sqlQuery, dynamicParams, _trans, True).ToList()


            ' Cria a lista de objetos IcmsProduto
            For Each oitem As IcmsProduto In ListaMultiTributos2
                ' Each row is copied into a fresh object. Text fields go through ToString, so a
                ' Nothing value in any of them throws, and the method then returns Nothing for the
                ' whole call.
                Dim Item As New IcmsProduto
                Item.Codigo = oitem.Codigo
                Item.AliquotaICMS = oitem.AliquotaICMS
                Item.AliquotaIcmsSubstituicao = oitem.AliquotaIcmsSubstituicao
                Item.CFOP = oitem.CFOP.ToString
                Item.CodigoProduto = oitem.CodigoProduto
                Item.CST = oitem.CST.ToString
                Item.Origem = oitem.Origem.ToString
                Item.PercentualMargemvalorAgregadoIcmsSubstituicao = oitem.PercentualMargemvalorAgregadoIcmsSubstituicao
                Item.PercentualReducaoBaseCalculo = oitem.PercentualReducaoBaseCalculo
                Item.PercentualReducaoBaseCalculoSubstituicao = oitem.PercentualReducaoBaseCalculoSubstituicao
                Item.Estado = oitem.Estado.ToString
                Item.InformacaoComplementar = oitem.InformacaoComplementar.ToString
                ' These rates are converted through their text form with CSng. A value that cannot
                ' be read as a number throws, unlike the rates below, which fall back to 0.
                Item.AliquotaIcmsConsumidor = CSng(oitem.AliquotaIcmsConsumidor.ToString)
                Item.AliquotaConfins = CSng(oitem.AliquotaConfins.ToString)
                Item.AliquotaConfinsSt = CSng(oitem.AliquotaConfinsSt.ToString)
                Item.AliquotaPis = CSng(oitem.AliquotaPis.ToString)
                Item.AliquotaPisST = CSng(oitem.AliquotaPisST.ToString)
                Item.SituacaoTributariaPIS = oitem.SituacaoTributariaPIS.ToString
                Item.SituacaoTributariaConfins = oitem.SituacaoTributariaConfins.ToString
                Item.OrigemProduto = oitem.OrigemProduto.ToString
                Item.SituacaoTributariaIPI = oitem.SituacaoTributariaIPI.ToString
                Item.ClasseEnquadramentoIPI = oitem.ClasseEnquadramentoIPI.ToString
                Item.CodigoEnquadramentoIPI = oitem.CodigoEnquadramentoIPI.ToString
                Item.CNPJProdutorIPI = oitem.CNPJProdutorIPI.ToString
                Item.CodigoSeloControloIPI = oitem.CodigoSeloControloIPI.ToString
                Item.QuantidadeSeloControle = oitem.QuantidadeSeloControle.ToString
                Item.TipoCalculoIPI = oitem.TipoCalculoIPI.ToString
                Item.AliquotaIPI = CSng(oitem.AliquotaIPI.ToString)
                Item.ValorPorUnidade = CSng(oitem.ValorPorUnidade.ToString)
                Item.ModalidadeBcST = oitem.ModalidadeBcST.ToString
                Item.ModalidadeST = oitem.ModalidadeST.ToString

                ' Padrao keeps its mapped value only when IsNumeric accepts it, and otherwise
                ' becomes False.
                If IsNumeric(oitem.Padrao) Then
                    Item.Padrao = oitem.Padrao
                Else
                    Item.Padrao = False
                End If

                If IsNumeric(oitem.AliquotaInternaDestino.ToString) Then
                    Item.AliquotaInternaDestino = CDec(oitem.AliquotaInternaDestino.ToString)
                Else
                    Item.AliquotaInternaDestino = 0
                End If

                If IsNumeric(oitem.AliquotaInternaOrigem.ToString) Then
                    Item.AliquotaInternaOrigem = CDec(oitem.AliquotaInternaOrigem.ToString)
                Else
                    Item.AliquotaInternaOrigem = 0
                End If

                If IsNumeric(oitem.pFCPUFDest.ToString) Then
                    Item.pFCPUFDest = CDec(oitem.pFCPUFDest.ToString)
                Else
                    Item.pFCPUFDest = 0
                End If

                Item.pICMSInter = oitem.pICMSInter.ToString
                Item.DescricaoCFOP = oitem.DescricaoCFOP.ToString

                If IsNumeric(oitem.ValorIcmsDesoneracao.ToString) Then
                    Item.ValorIcmsDesoneracao = CDec(oitem.ValorIcmsDesoneracao.ToString)
                Else
                    Item.ValorIcmsDesoneracao = 0
                End If

                Item.MotivoDesoneracao = oitem.MotivoDesoneracao.ToString

                Icms.Add(Item)
            Next
        Catch ex As Exception
            Erro = ex.Message
            Icms = Nothing
        End Try

        Return Icms
    End Function

    ''' <summary>
    ''' Saves one tax rule. A Codigo of 0 inserts a new produtoimposto row, and any other value
    ''' updates the row with that codigo. The affected row count becomes the Boolean result, so an
    ''' update that matches no row returns False.
    ''' </summary>
    Public Function Grava_Icms_Produto(ListIcmsProduto As IcmsProduto) As Boolean Implements IProduto.Grava_Icms_Produto
        Dim ret As Boolean = False
        Try
            ' Replica_Icms relies on this branch: it sets Codigo to 0 to request an insert, or to
            ' an existing row's code to overwrite that row.
            If ListIcmsProduto.Codigo = 0 Then
                Dim sqlQuery As String = "INSERT INTO produtoimposto (" &
                                 "CodigoProduto, Origem, TipoTributacao, AliquotaIcms, PercentualReducaoBaseCalculo, AliquotaIcmsSubstituicao, " &
                                 "PercentualReducaoBaseCalculoSubstituicao, PercentualMargemvalorAgregadoIcmsSubstituicao, Estado, CFOP, InformacaoComplementar, " &
                                 "AliquotaIcmsConsumidor, SituacaoTributariaPIS, SituacaoTributariaConfins, AliquotaPIs, AliquotaPisST, AliquotaConfins, AliquotaConfinsST, " &
                                 "SituacaoTributariaIPI, ClasseEnquadramentoIPI, CodigoEnquadramentoIPI, CNPJProdutorIPI, CodigoSeloControloIPI, " &
                                 "QuantidadeSeloControle, TipoCalculoIPI, AliquotaIPI, ValorPorUnidade, origemProduto, ModalidadeBcST, ModalidadeST, " &
                                 "Padrao, pFCPUFDest, pICMSInter, DescricaoCFOP, AliquotaInternaDestino, AliquotaInternaOrigem, ValorIcmsDesoneracao, " &
                                 "MotivoDesoneracao) " &
                                 "VALUES " &
                                 "(@codprod, @origem, @cst, @aliq, @percred, @aliqsub, @percredsub, @percmargem, @estado, @cfop, @info, @aliqcons, @sitpis, " &
                                 "@sitconfins, @aliqpis, @aliqpist, @aliqconf, @aliqconfst, @sitipi, @classeipi, @codeq, @cnpj, @codselo, @qtselo, @tipocalc, " &
                                 "@aliquipi, @valortun, @origprod, @modbc, @modst, @padrao, @pfcp, @picms, @desccfop, @aliqintdest, @aliqintorig, @valicmsdeson, " &
                                 "@motdeson)"
                ' The CST property goes to the TipoTributacao column, and OrigemProduto is cut to
                ' 50 characters with Left.
                ret = _conn.Execute(sqlQuery, New With {
            .codprod = ListIcmsProduto.CodigoProduto,
            .origem = ListIcmsProduto.Origem,
            .cst = ListIcmsProduto.CST,
            .aliq = ListIcmsProduto.AliquotaICMS,
            .percred = ListIcmsProduto.PercentualReducaoBaseCalculo,
            .aliqsub = ListIcmsProduto.AliquotaIcmsSubstituicao,
            .percredsub = ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao,
            .percmargem = ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao,
            .estado = ListIcmsProduto.Estado,
            .cfop = ListIcmsProduto.CFOP,
            .info = ListIcmsProduto.InformacaoComplementar,
            .aliqcons = ListIcmsProduto.AliquotaIcmsConsumidor,
            .sitpis = ListIcmsProduto.SituacaoTributariaPIS,
            .sitconfins = ListIcmsProduto.SituacaoTributariaConfins,
            .aliqpis = ListIcmsProduto.AliquotaPis,
            .aliqpist = ListIcmsProduto.AliquotaPisST,
            .aliqconf = ListIcmsProduto.AliquotaConfins,
            .aliqconfst = ListIcmsProduto.AliquotaConfinsSt,
            .sitipi = ListIcmsProduto.SituacaoTributariaIPI,
            .classeipi = ListIcmsProduto.ClasseEnquadramentoIPI,
            .codeq = ListIcmsProduto.CodigoEnquadramentoIPI,
            .cnpj = ListIcmsProduto.CNPJProdutorIPI,
            .codselo = ListIcmsProduto.CodigoSeloControloIPI,
            .qtselo = ListIcmsProduto.QuantidadeSeloControle,
            .tipocalc = ListIcmsProduto.TipoCalculoIPI,
            .aliquipi = ListIcmsProduto.AliquotaIPI,
            .valortun = ListIcmsProduto.ValorPorUnidade,
            .origprod = Microsoft.VisualBasic.Left(ListIcmsProduto.OrigemProduto, 50),
            .modbc = ListIcmsProduto.ModalidadeBcST,
            .modst = ListIcmsProduto.ModalidadeST,
            .padrao = ListIcmsProduto.Padrao,
            .pfcp = ListIcmsProduto.pFCPUFDest,
            .picms = ListIcmsProduto.pICMSInter,
            .desccfop = ListIcmsProduto.DescricaoCFOP.Replace("'", "''"),
            .aliqintdest = ListIcmsProduto.AliquotaInternaDestino,
            .aliqintorig = ListIcmsProduto.AliquotaInternaOrigem,
            .valicmsdeson = ListIcmsProduto.ValorIcmsDesoneracao,
            .motdeson = ListIcmsProduto.MotivoDesoneracao.Replace("'", "''")}, _trans)

            Else
                ' The UPDATE writes every column of the rule, CodigoProduto included, so the row
                ' can be moved to another product by changing that property.
                Dim sql As String = "UPDATE produtoimposto SET " &
                    "CodigoProduto = @codprod, " &
                    "Origem = @origem, " &
                    "Padrao = @padrao, " &
                    "ModalidadeST = @modst, " &
                    "TipoTributacao = @cst, " &
                    "AliquotaIcms = @aliq, " &
                    "PercentualReducaoBaseCalculo = @percred, " &
                    "AliquotaIcmsSubstituicao = @aliqsub, " &
                    "PercentualReducaoBaseCalculoSubstituicao = @percredsub, " &
                    "PercentualMargemvalorAgregadoIcmsSubstituicao = @percmargem, " &
                    "Estado = @estado, " &
                    "InformacaoComplementar = @info, " &
                    "AliquotaIcmsConsumidor = @aliqcons, " &
                    "SituacaoTributariaPIS = @sitpis, " &
                    "SituacaoTributariaConfins = @sitconfins, " &
                    "origemProduto = @origprod, " &
                    "AliquotaPis = @aliqpis, " &
                    "AliquotaPisST = @aliqpist, " &
                    "AliquotaConfins = @aliqconf, " &
                    "AliquotaConfinsSt = @aliqconfst, " &
                    "SituacaoTributariaIPI = @sitipi, " &
                    "ClasseEnquadramentoIPI = @classeipi, " &
                    "CodigoEnquadramentoIPI = @codeq, " &
                    "CNPJProdutorIPI = @cnpj, " &
                    "CodigoSeloControloIPI = @codselo, " &
                    "QuantidadeSeloControle = @qtselo, " &
                    "TipoCalculoIPI = @tipocalc, " &
                    "AliquotaIPI = @aliquipi, " &
                    "ModalidadeBcST = @modbc, " &
                    "ValorPorUnidade = @valortun, " &
                    "pICMSInter = @picms, " &
                    "DescricaoCFOP = @desccfop, " &
                    "ValorIcmsDesoneracao = @valicmsdeson, " &
                    "MotivoDesoneracao = @motdeson, " &
                    "AliquotaInternaDestino = @aliqintdest, " &
                    "AliquotaInternaOrigem = @aliqintorig, " &
                    "CFOP = @cfop " &
                    "WHERE codigo = @codigo"

                ' Executa o comando de atualização utilizando Dapper

                ret = _conn.Execute(sql, New With {
                    .codigo = ListIcmsProduto.Codigo,
                    .codprod = ListIcmsProduto.CodigoProduto,
                    .origem = ListIcmsProduto.Origem,
                    .padrao = ListIcmsProduto.Padrao,
                    .modst = ListIcmsProduto.ModalidadeST,
                    .cst = ListIcmsProduto.CST,
                    .aliq = ListIcmsProduto.AliquotaICMS,
                    .percred = ListIcmsProduto.PercentualReducaoBaseCalculo,
                    .aliqsub = ListIcmsProduto.AliquotaIcmsSubstituicao,
                    .percredsub = ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao,
                    .percmargem = ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao,
                    .estado = ListIcmsProduto.Estado,
                    .info = ListIcmsProduto.InformacaoComplementar,
                    .aliqcons = ListIcmsProduto.AliquotaIcmsConsumidor,
                    .sitpis = ListIcmsProduto.SituacaoTributariaPIS,
                    .sitconfins = ListIcmsProduto.SituacaoTributariaConfins,
                    .origprod = Microsoft.VisualBasic.Left(ListIcmsProduto.OrigemProduto, 50),
                    .aliqpis = ListIcmsProduto.AliquotaPis,
                    .aliqpist = ListIcmsProduto.AliquotaPisST,
                    .aliqconf = ListIcmsProduto.AliquotaConfins,
                    .aliqconfst = ListIcmsProduto.AliquotaConfinsSt,
                    .sitipi = ListIcmsProduto.SituacaoTributariaIPI,
                    .classeipi = ListIcmsProduto.ClasseEnquadramentoIPI,
                    .codeq = ListIcmsProduto.CodigoEnquadramentoIPI,
                    .cnpj = ListIcmsProduto.CNPJProdutorIPI,
                    .codselo = ListIcmsProduto.CodigoSeloControloIPI,
                    .qtselo = ListIcmsProduto.QuantidadeSeloControle,
                    .tipocalc = ListIcmsProduto.TipoCalculoIPI,
                    .aliquipi = ListIcmsProduto.AliquotaIPI,
                    .modbc = ListIcmsProduto.ModalidadeBcST,
                    .valortun = ListIcmsProduto.ValorPorUnidade,
                    .picms = ListIcmsProduto.pICMSInter,
                    .desccfop = ListIcmsProduto.DescricaoCFOP.Replace("'", "''"),
                    .valicmsdeson = ListIcmsProduto.ValorIcmsDesoneracao,
                    .motdeson = ListIcmsProduto.MotivoDesoneracao.Replace("'", "''"),
                    .aliqintdest = ListIcmsProduto.AliquotaInternaDestino,
                    .aliqintorig = ListIcmsProduto.AliquotaInternaOrigem,
                    .cfop = ListIcmsProduto.CFOP
                    }, _trans)
            End If
        Catch ex As Exception
            Erro = ex.Message
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' A Codigo of 0 returns False without sending any statement. Otherwise the method deletes the
    ''' tax row with that key and returns True when a row was removed.
    ''' </summary>
    Public Function Exclui_Icms_PRoduto(Codigo As Long) As Boolean Implements IProduto.Exclui_Icms_PRoduto
        Dim ret As Boolean = False
        Try
            If Codigo = 0 Then
                Return False
            End If
            Dim sqlDelete As String = "DELETE FROM produtoimposto WHERE codigo = @codigo"
            ret = _conn.Execute(sqlDelete, New With {.Codigo = Codigo}, _trans)

        Catch ex As Exception
            Erro = ex.Message
            ret = False
        End Try
        Return ret

    End Function
    ''' <summary>
    ''' Copies tax rules from one product to every other active product. The rules copied are the
    ''' single row CodigoTributo when it is positive, or all of the source product's rows when it is
    ''' 0. A target row that matches on state, origin and CFOP is overwritten, and a new row is
    ''' inserted otherwise.
    ''' </summary>
    Public Function Replica_Icms(Codigo_Produto As Long, CodigoTributo As Long) As Boolean Implements IProduto.Replica_Icms
        Dim ProdutosLista As List(Of Produto)
        ' Loads products with NaoConsideraUnidade = True to skip the unit lookup. If this returns
        ' Nothing, reading Count throws inside the Try below and the method returns False.
        ProdutosLista = Pesquisaprodutos_Todos(True)
        Dim ItemCopia As New IcmsProduto
        Dim Sucesso As Boolean = False
        Try
            For Cont As Integer = 0 To ProdutosLista.Count - 1
                ' The source product is skipped so that its own rules are not matched against
                ' themselves and rewritten.
                If Not ProdutosLista(Cont).Codigo = Codigo_Produto Then
                    ' The source rules are queried again for each target product. The same
                    ' ItemCopia instance is reused for every write and all its fields are
                    ' overwritten each time, Codigo included.
                    Dim preencher As List(Of IcmsProduto) = Me.IcmsProduto(Codigo_Produto, "", CodigoTributo)
                    For itens As Integer = 0 To preencher.Count - 1
                        ItemCopia.AliquotaICMS = preencher(itens).AliquotaICMS
                        ItemCopia.AliquotaIcmsSubstituicao = preencher(itens).AliquotaIcmsSubstituicao
                        ItemCopia.CFOP = preencher(itens).CFOP
                        ItemCopia.CodigoProduto = ProdutosLista(Cont).Codigo
                        ItemCopia.CST = preencher(itens).CST
                        ItemCopia.Estado = preencher(itens).Estado
                        ItemCopia.Origem = preencher(itens).Origem
                        ItemCopia.PercentualMargemvalorAgregadoIcmsSubstituicao = preencher(itens).PercentualMargemvalorAgregadoIcmsSubstituicao
                        ItemCopia.PercentualReducaoBaseCalculoSubstituicao = preencher(itens).PercentualReducaoBaseCalculoSubstituicao
                        ItemCopia.AliquotaIcmsConsumidor = preencher(itens).AliquotaIcmsConsumidor
                        ItemCopia.InformacaoComplementar = preencher(itens).InformacaoComplementar
                        ItemCopia.AliquotaConfins = preencher(itens).AliquotaConfins
                        ItemCopia.AliquotaConfinsSt = preencher(itens).AliquotaConfinsSt
                        ItemCopia.AliquotaPis = preencher(itens).AliquotaPis
                        ItemCopia.AliquotaPisST = preencher(itens).AliquotaPisST
                        ItemCopia.SituacaoTributariaConfins = preencher(itens).SituacaoTributariaConfins
                        ItemCopia.SituacaoTributariaPIS = preencher(itens).SituacaoTributariaPIS
                        ItemCopia.OrigemProduto = preencher(itens).OrigemProduto
                        ItemCopia.ModalidadeBcST = preencher(itens).ModalidadeBcST
                        ItemCopia.ModalidadeST = preencher(itens).ModalidadeST
                        '--- Difal --
                        ItemCopia.pICMSInter = preencher(itens).pICMSInter
                        ItemCopia.pFCPUFDest = preencher(itens).pFCPUFDest
                        ItemCopia.DescricaoCFOP = preencher(itens).DescricaoCFOP
                        ItemCopia.AliquotaInternaDestino = preencher(itens).AliquotaInternaDestino
                        ItemCopia.AliquotaInternaOrigem = preencher(itens).AliquotaInternaOrigem
                        ItemCopia.ValorIcmsDesoneracao = preencher(itens).ValorIcmsDesoneracao
                        ItemCopia.MotivoDesoneracao = preencher(itens).MotivoDesoneracao
                        ItemCopia.PercentualReducaoBaseCalculo = preencher(itens).PercentualReducaoBaseCalculo
                        ItemCopia.SituacaoTributariaIPI = preencher(itens).SituacaoTributariaIPI
                        ItemCopia.ClasseEnquadramentoIPI = preencher(itens).ClasseEnquadramentoIPI
                        ItemCopia.CodigoEnquadramentoIPI = preencher(itens).CodigoEnquadramentoIPI
                        ItemCopia.CNPJProdutorIPI = preencher(itens).CNPJProdutorIPI
                        ItemCopia.CodigoSeloControloIPI = preencher(itens).CodigoSeloControloIPI
                        ItemCopia.QuantidadeSeloControle = preencher(itens).QuantidadeSeloControle
                        ItemCopia.TipoCalculoIPI = preencher(itens).TipoCalculoIPI
                        ItemCopia.AliquotaIPI = preencher(itens).AliquotaIPI
                        ItemCopia.ValorPorUnidade = preencher(itens).ValorPorUnidade
                        ItemCopia.Padrao = preencher(itens).Padrao

                        ' The Tipo argument of IcmsProduto filters Origem, so a target rule counts
                        ' as the same rule when Estado, Origem and CFOP all match. With several
                        ' matches, the one with the lowest Codigo is updated.
                        Dim achar As List(Of IcmsProduto) = Me.IcmsProduto(ProdutosLista(Cont).Codigo, preencher(itens).Estado, 0, preencher(itens).Origem, preencher(itens).CFOP)
                        If achar.Count > 0 Then
                            ItemCopia.Codigo = achar(0).Codigo
                        Else
                            ItemCopia.Codigo = 0
                        End If
                        ' The save result is not checked. A failed write only sets Erro, and the
                        ' loop goes on, so True can be returned even after failed writes.
                        Me.Grava_Icms_Produto(ItemCopia)
                    Next
                End If

            Next
            Sucesso = True
        Catch ex As Exception
            Erro = ex.Message
            Sucesso = False
        End Try
        Return Sucesso
    End Function
    ''' <summary>
    ''' The normal-stock counterpart of AlteraEstoqueProdutoFiscal. Each item goes through
    ''' ProcessaBaixaEstoque with the same Tipo and NumeroPedido, and the method returns only the
    ''' last item's result.
    ''' </summary>
    Public Function AlteraEstoqueProduto(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional NumeroPedido As String = "") As Boolean Implements IProduto.AlteraEstoqueProduto
        Dim successo As Boolean = False
        Dim vezes As Integer
        For vezes = 0 To DadosItemNota.Count - 1
            successo = ProcessaBaixaEstoque(Dadosnota, DadosItemNota(vezes).Quantidade, DadosItemNota(vezes).CodProduto, DadosItemNota(vezes).Com, DadosItemNota(vezes).ValorUnitario, DadosItemNota(vezes).Unidade, Tipo, NumeroPedido, DadosItemNota(vezes).Item)
        Next

        Return successo
    End Function

    ''' <summary>
    ''' Moves QuantEstoque for one item by Tipo, using the same table of directions as
    ''' ProcessaBaixaEstoqueFiscal. Unlike BaixaEstoque, it starts from the QuantEstoque column, not
    ''' from the ledger, and writes to the normal log files. NumeroPedido and Unidade are accepted
    ''' but not read.
    ''' </summary>
    Private Function ProcessaBaixaEstoque(Dadosnota As Percistencia.NotaFiscal, Quantidade As Single, Codigo As Long, Optional com As Integer = 1, Optional ValorUnitario As Single = 0, Optional Unidade As String = "UN", Optional Tipo As Integer = 0, Optional NumeroPedido As String = "", Optional item As Int32 = 0) As Boolean
        ' Variáveis de estoque
        Dim EstoqueAtual As Single = 0
        Dim NovoEstoque As Single = 0
        Dim QuantidadeLançar As Single = Quantidade * com
        Dim successo As Boolean = False
        Dim Descricao As String = ""
        Dim CodigoManual As String = ""
        Dim LcTipoOperacao As String = "S"
        Dim LcNatureza As String = ""
        Dim CodigoItemAuto As Int32 = 0
        Try
            ' **** Busca do Produto Usando Dapper ****
            Dim sqlSelect As String = "SELECT * FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = Codigo}, _trans)

            If p IsNot Nothing Then
                ' A stock value that IsNumeric rejects is treated as 0. For example, with 100 in
                ' stock and 2 packs of 12, a sale leaves 76.
                If IsNumeric(p.QuantEstoque) Then
                    EstoqueAtual = p.QuantEstoque
                Else
                    EstoqueAtual = 0
                End If
                Descricao = p.Nome
                CodigoManual = p.CodigoManual

                ' Calcula o novo estoque com base no tipo de operação
                Select Case Tipo
                    Case 5 'Canc. Devolução
                        NovoEstoque = EstoqueAtual + QuantidadeLançar
                        LcNatureza = "Canc. Dev."
                        LcTipoOperacao = "E"
                    Case 3 'Canc. Entrada e Canc. Ent. Fiscal
                        NovoEstoque = EstoqueAtual - QuantidadeLançar
                        LcNatureza = "Canc.Ent"
                        LcTipoOperacao = "S"
                    Case 4 'Canc. Venda
                        NovoEstoque = EstoqueAtual + QuantidadeLançar
                        LcNatureza = "Canc. Venda"
                        LcTipoOperacao = "E"
                    Case 1 'Devolução e Devolução Fiscal
                        NovoEstoque = EstoqueAtual - QuantidadeLançar
                        LcNatureza = "Dev."
                        LcTipoOperacao = "S"
                    Case 2 ' Entrada Recebida por Nota e Entrada Simples
                        NovoEstoque = EstoqueAtual + QuantidadeLançar
                        LcNatureza = "NF-e E.Prop"
                        LcTipoOperacao = "E"
                    Case 0 ' Venda
                        NovoEstoque = EstoqueAtual - QuantidadeLançar
                        LcNatureza = "Venda"
                        LcTipoOperacao = "S"
                    Case Else ' Venda
                        NovoEstoque = EstoqueAtual - QuantidadeLançar
                        LcNatureza = "Venda"
                        LcTipoOperacao = "S"
                End Select
                ' Executa o comando de atualização utilizando Dapper
                Dim sqlUpdate As String = "UPDATE Alid009 SET QuantEstoque = @saldo WHERE Codigo = @codigo"
                ' The balance is overwritten with the computed value. A row count of 0 is logged
                ' as "Produto não atualizado" and no ledger row is added.
                Dim quantidadeAtualizada As Integer = _conn.Execute(sqlUpdate, New With {.saldo = NovoEstoque, .codigo = Codigo}, _trans)

                ' The log is written before the ledger insert. The ledger row gets CodigoItemAuto
                ' 0 and the item number, and the Natureza column holds LcNatureza, for example
                ' "Canc. Venda".
                If quantidadeAtualizada Then
                    ' **** Escrever Log de Baixa ****
                    EscreveLogBaixa(CodigoManual, QuantidadeLançar, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, LcTipoOperacao & " - " & LcNatureza)

                    ' **** Lançar Ficha de Estoque ****
                    successo = LancaFichaEstoque(Codigo, Descricao, QuantidadeLançar, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Descricao, CodigoManual, ValorUnitario, LcTipoOperacao, Dadosnota.NomeVendedor, LcNatureza, EstoqueAtual, item, CodigoItemAuto)
                Else
                    successo = False
                    EscreveLogBaixa(CodigoManual, QuantidadeLançar, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "Erro Baixa: Produto não atualizado")
                End If
            Else
                successo = False
                EscreveLogBaixa("", QuantidadeLançar, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "Erro Baixa: Produto Não Encontrado no Estoque")
            End If

        Catch ex As Exception
            successo = False
            Erro = ex.Message
            EscreveLogBaixa("", QuantidadeLançar, EstoqueAtual, 0.0, Dadosnota.NumeroNota, "Erro Baixa:" + Erro)
        Finally
            EscreveLogGeral("", "==================================================================================================================")
        End Try
        Return successo
    End Function
    '*************************************************

    Public Function LancaFichaEstoque(codigo As Long, Descricao As String, Quantidade As Single, Saldo As Single, NumeroNota As String, Cliente As String, NomePeca As String, CodUsuario As String, Unitario As Decimal, Lc_Tipo_Operacao As String, Vendedor As String, Optional LcNatureza As String = "", Optional SaldoAnterior As Decimal = 0, Optional Item As Int32 = 0, Optional CodigoItemAuto As Int32 = 0) As Boolean
        ' Appends one row to fichadeestoque with the previous and new balance and returns True
        ' when the insert reports a row. The codigo column takes CodUsuario, which callers fill
        ' with the product's manual code, and the descricao column takes NomePeca. Success or
        ' failure is written to the normal log of CodUsuario.
        Dim Successo As Boolean = False
        Try
            ' Quantidade (Single) times Unitario (Decimal) gives the Decimal total. For example, 3
            ' × 9.67 = 29.01.
            Dim Total As Decimal = Quantidade * Unitario
            Dim sqlInsert As String = "INSERT INTO fichadeestoque " &
                                      "(codigo, Data, Tipo, Quantidade, Saldo, clifor, Natureza, " &
                                      "NF, descricao, codpeca, Unitario, Total, vendedor, Anterior, item, CodigoAutoItem) " &
                                      "VALUES " &
                                      "(@codigo, @data, @tipo, @qtd, @saldo, @clifor, @natureza, " &
                                      "@nf, @desc, @codpeca, @unitario, @total, @vendedor, @anterior, @item, @codigoautoitem)"

            ' Data is Date.Today, with no time of day, so rows from the same day are told apart
            ' only by the auto column that BuscaSaldoAnteriorFicha orders by. Cliente is cut to 50
            ' characters.
            Dim registrosInseridos As Integer = _conn.Execute(sqlInsert, New With {
                .codigo = CodUsuario,
                .data = Date.Today,
                .tipo = Lc_Tipo_Operacao,
                .qtd = Quantidade,
                .saldo = Saldo,
                .clifor = Microsoft.VisualBasic.Left(Cliente.Replace("'", "''"), 50),
                .natureza = LcNatureza.Replace("'", "''"),
                .nf = NumeroNota,
                .desc = NomePeca.Replace("'", "''"),
                .codpeca = codigo,
                .unitario = Unitario,
                .total = Total,
                .vendedor = Vendedor.Replace("'", "''"),
                .anterior = SaldoAnterior,
                .item = Item,
                .codigoautoitem = CodigoItemAuto
                }, _trans)

            If registrosInseridos Then
                Successo = True
                EscreveLogGeral(CodUsuario, "Ficha de Estoque Lançada com Sucesso!")
            Else
                EscreveLogGeral(CodUsuario, "Ficha de Estoque não Lançada")
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Successo 'fica a quantidade que a natureza diz
    End Function
    ''' <summary>
    ''' Writes a reversal row to fichadeestoque with tipo "E" and natureza "Est-NF-e" and returns
    ''' True when a row was inserted. It does not fill vendedor or Anterior and writes no log.
    ''' </summary>
    Public Function LancaEstornonaFichaEstoque(codigo As Long, Descricao As String, Quantidade As Decimal, Saldo As Single, NumeroNota As String, Cliente As String, CodUsuario As String, Unitario As Decimal, item As Integer) As Boolean
        Dim Successo As Boolean = False
        Try
            Dim Total As Decimal = Quantidade * Unitario
            Dim sqlInsert As String = "INSERT INTO fichadeestoque " &
                "(codigo, Data, Tipo, Quantidade, Saldo, clifor, Natureza, " &
                "NF, descricao, codpeca, unitario, total, item) " &
                "VALUES " &
                "(@codigo, @data, @tipo, @qtd, @saldo, @clifor, @natureza, " &
                "@nf, @desc, @codpeca, @unitario, @total, @item)"

            Dim registrosInseridos As Integer = _conn.Execute(sqlInsert, New With {
                .codigo = CodUsuario,
                .data = Date.Today,
                .tipo = "E",
                .qtd = Quantidade,
                .saldo = Saldo,
                .clifor = Microsoft.VisualBasic.Left(Cliente.Replace("'", "''"), 50),
                .natureza = "Est-NF-e",
                .nf = NumeroNota,
                .desc = Descricao.Replace("'", "''"),
                .codpeca = codigo,
                .unitario = Unitario,
                .total = Total,
                .item = item
                }, _trans)

            If registrosInseridos Then
                Successo = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Successo 'fica a quantidade que a natureza diz
    End Function
    ''' <summary>
    ''' Returns the product's QuantEstoque, or 0 when the product is missing or the query fails. The
    ''' Fiscal and Normal flags do not change what is read.
    ''' </summary>
    Public Function Quantidade_Estoque(Codigo As Long, Fiscal As Boolean, Normal As Boolean) As Single Implements IProduto.Quantidade_Estoque
        Dim estoque As Single = Nothing
        Try
            ' **** Busca do Produto Usando Dapper ****
            Dim sqlSelect As String = "SELECT QuantEstoque FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = Codigo}, _trans)

            If p IsNot Nothing Then
                estoque = p.QuantEstoque
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return estoque
    End Function
    ''' <summary>
    ''' Adds QuantidadeEstornar back to QuantEstoque and records the reversal in fichadeestoque with
    ''' the item number. Returns True once the update and the insert attempt finish without an
    ''' exception.
    ''' </summary>
    Public Function Estorna_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item
        Dim EstoqueAtual As Integer = 0
        Dim CodigoManual As String = ""
        Try
            ' Busca o produto usando Dapper
            Dim sqlSelect As String = "SELECT QuantEstoque, CodigoPesquisa FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = Codigo_Produto}, _trans)

            If p IsNot Nothing Then
                ' The Integer balance rounds any fraction half-to-even. The select lists
                ' CodigoPesquisa, and the ledger's codigo comes from whatever Dapper maps into
                ' CodigoManual.
                EstoqueAtual = p.QuantEstoque
                CodigoManual = p.CodigoManual
            End If

            ' A missing product leaves the balance at 0, so the ledger row records the returned
            ' quantity as its saldo, while the UPDATE matches no row.
            EstoqueAtual += QuantidadeEstornar

            Dim sqlUpdate As String = "UPDATE Alid009 SET QuantEstoque = @saldo WHERE Codigo = @codigo"
            _conn.Execute(sqlUpdate, New With {.saldo = EstoqueAtual, .codigo = Codigo_Produto}, _trans)

            ' The ledger insert's result is not checked. A failed insert only sets Erro, and the
            ' method still returns True.
            LancaEstornonaFichaEstoque(Codigo_Produto, "", QuantidadeEstornar, EstoqueAtual, Nf, cliente, CodigoManual, Unitario, item)
            Return True
        Catch ex As Exception
            ' Trate o erro como necessário
            Erro = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Overwrites name, stock, sale price, search code, unit and fiscal class of the product with
    ''' the given code. It returns that code converted with CInt whether or not a row matched, or 0
    ''' on error, including a code too large for Integer.
    ''' </summary>
    Public Function AlteraProduto(Produto As Produto) As Integer Implements IProduto.AlteraProduto
        Try
            Dim sqlUpdate As String = "UPDATE Alid009 SET Nome = @nome, QuantEstoque = @estoque, PTAB = @preco, " &
                                      "CodigoPesquisa = @cod, UNIMED = @unidade, ClFiscal = @fiscal WHERE Codigo = @codigo"
            _conn.Execute(sqlUpdate, New With {
                .nome = Produto.Nome,
                .estoque = Produto.Estoque,
                .preco = Produto.PrecoVenda,
                .cod = Produto.CodigoManual,
                .unidade = Produto.Unidade,
                .fiscal = Produto.ClassificacaoFiscal,
                .codigo = Produto.Codigo
            }, _trans)
            Return CInt(Produto.Codigo)
        Catch ex As Exception
            Erro = ex.Message
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns the Codigo of the first Grupo row with exactly this name, 0 when none exists
    ''' (Dapper's default for Integer), or 0 on error.
    ''' </summary>
    Public Function BuscaGrupo(NomeGrupo As String) As Integer Implements IProduto.BuscaGrupo
        Try
            Dim sqlSelect As String = "SELECT Codigo FROM Grupo WHERE Nome = @nome"
            Return _conn.QueryFirstOrDefault(Of Integer)(sqlSelect, New With {.nome = NomeGrupo}, _trans)
        Catch ex As Exception
            Erro = ex.Message
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' The lookup filters on Nome only. With equal subgroup names, the first row the database
    ''' returns is the one used.
    ''' </summary>
    Public Function BuscaSubGrupo(GrupoID As Integer, NomeSubGrupo As String) As Integer Implements IProduto.BuscaSubGrupo
        Try
            Dim sqlSelect As String = "SELECT Codigo FROM SubGrupo WHERE Nome = @nome"
            Return _conn.QueryFirstOrDefault(Of Integer)(sqlSelect, New With {.nome = NomeSubGrupo}, _trans)
        Catch ex As Exception
            Erro = ex.Message
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Inserts a group and then finds its code by name. If the name already existed, the returned
    ''' code may belong to the older row.
    ''' </summary>
    Public Function GravaGrupo(Nome As String) As Integer Implements IProduto.GravaGrupo
        Try
            Dim sqlInsert As String = "INSERT INTO Grupo (Nome) VALUES (@nome)"
            _conn.Execute(sqlInsert, New With {.nome = Nome}, _trans)
            Return BuscaGrupo(Nome)
        Catch ex As Exception
            Erro = ex.Message
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Inserts the subgroup linked to GrupoID and returns the code found by BuscaSubGrupo for that
    ''' name.
    ''' </summary>
    Public Function GravaSubGrupo(GrupoID As Integer, Nome As String) As Integer Implements IProduto.GravaSubGrupo
        Try
            Dim sqlInsert As String = "INSERT INTO SubGrupo (Nome, Grupo) VALUES (@nome, @grupo)"
            _conn.Execute(sqlInsert, New With {.nome = Nome, .grupo = GrupoID}, _trans)
            Return BuscaSubGrupo(GrupoID, Nome)
        Catch ex As Exception
            Erro = ex.Message
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Inserts a product marked liberado and then finds its Codigo through
    ''' PesquisaProduto_CodigoManual. The return is 0 when that search finds nothing, and 0 on
    ''' error. With a duplicate CodigoPesquisa, the first active match is returned.
    ''' </summary>
    Public Function IncluirProduto(Produto As Produto) As Integer Implements IProduto.IncluirProduto
        Try
            Dim sqlInsert As String = "INSERT INTO Alid009 (Nome, QuantEstoque, PTAB, CodigoPesquisa, Grupo, UNIMED, ClFiscal, liberado) " &
                                      "VALUES (@nome, @estoque, @preco, @cod, @grupo, @unidade, @fiscal, @liberado)"
            _conn.Execute(sqlInsert, New With {
                .nome = Produto.Nome,
                .estoque = Produto.Estoque,
                .preco = Produto.PrecoVenda,
                .cod = Produto.CodigoManual,
                .grupo = Produto.Grupo,
                .unidade = Produto.Unidade,
                .fiscal = Produto.ClassificacaoFiscal,
                .liberado = True
            }, _trans)

            ' If the search fails it returns Nothing, and reading Count throws and is caught, so
            ' the method returns 0 even though the insert has already run in the transaction.
            Dim Encontrados As List(Of Produto) = PesquisaProduto_CodigoManual(Produto.CodigoManual)
            If Encontrados.Count > 0 Then
                Return CInt(Encontrados(0).Codigo)
            Else
                Return 0
            End If
        Catch ex As Exception
            Erro = ex.Message
            Return 0 ' Produto não foi incluído com sucesso
        End Try
    End Function
    ''' <summary>
    ''' The reverse of Estorna_Item. It subtracts QuantidadeEstornar from QuantEstoque, stores the
    ''' balance as a rounded Integer, and writes the same "E"/"Est-NF-e" reversal row.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item_Devolucao
        Dim EstoqueAtual As Integer = 0
        Dim CodigoManual As String = ""
        Try
            ' Busca o produto usando Dapper
            Dim sqlSelect As String = "SELECT QuantEstoque, CodigoPesquisa FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = Codigo_Produto}, _trans)

            If p IsNot Nothing Then
                EstoqueAtual = p.QuantEstoque
                CodigoManual = p.CodigoManual
            End If

            EstoqueAtual -= QuantidadeEstornar

            Dim sqlUpdate As String = "UPDATE Alid009 SET QuantEstoque = @saldo WHERE Codigo = @codigo"
            _conn.Execute(sqlUpdate, New With {.saldo = EstoqueAtual, .codigo = Codigo_Produto}, _trans)

            LancaEstornonaFichaEstoque(Codigo_Produto, "", QuantidadeEstornar, EstoqueAtual, Nf, Cliente, CodigoManual, Unitario, item)
            Return True
        Catch ex As Exception
            ' Trate o erro como necessário
            Erro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Subtracts QuantidadeEstornar from QuantFiscal and records the reversal in the fiscal ledger.
    ''' A non-numeric fiscal balance counts as 0. For example, 10 - 3 leaves 7, and 10 - 2.5 is
    ''' stored as 8 after the Integer rounding.
    ''' </summary>
    Public Function Estorna_ItemFiscal_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Decimal = 0) As Boolean Implements IProduto.Estorna_ItemFiscal_Devolucao
        Dim EstoqueAtual As Integer = 0
        Try
            ' Busca o produto usando Dapper
            Dim sqlSelect As String = "SELECT QuantFiscal FROM Alid009 WHERE Codigo = @codigo"
            Dim p As Produto = _conn.QueryFirstOrDefault(Of Produto)(sqlSelect, New With {.Codigo = Codigo_Produto}, _trans)

            If p IsNot Nothing Then
                If IsNumeric(p.QuantFiscal.ToString) Then
                    EstoqueAtual = p.QuantFiscal
                Else
                    EstoqueAtual = 0
                End If
            End If

            EstoqueAtual -= QuantidadeEstornar

            Dim sqlUpdate As String = "UPDATE Alid009 SET QuantFiscal = @saldo WHERE Codigo = @codigo"
            _conn.Execute(sqlUpdate, New With {.saldo = EstoqueAtual, .codigo = Codigo_Produto}, _trans)

            LancaEstornonaFichaEstoqueF(Codigo_Produto, "", QuantidadeEstornar, EstoqueAtual, Nf, Cliente, ValorUnitario)
            Return True
        Catch ex As Exception
            ' Trate o erro como necessário
            Erro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends two lines, operation with time and document, then previous balance, quantity and new
    ''' balance, to c:\LogEstoque\&lt;CodigoUsuario&gt;.txt. Any I/O error is swallowed, so logging
    ''' never changes a stock method's result.
    ''' </summary>
    Public Sub EscreveLogBaixa(CodigoUsuario As String, Quantidade As Decimal, SaldoAnterior As Decimal, SaldoAtual As Decimal, Nota As String, Tipo As String)
        Try
            Dim NomeArquivo As String = "c:\LogEstoque"
            Dim ArquivoSai As System.IO.StreamWriter
            If Not System.IO.Directory.Exists(NomeArquivo) Then
                System.IO.Directory.CreateDirectory(NomeArquivo)
            End If


            ' An empty user code gives the file name ".txt", which is where the lines for a
            ' missing product and the separators of ProcessaBaixaEstoque go.
            NomeArquivo = NomeArquivo & "\" & CodigoUsuario & ".txt"

            If Not System.IO.File.Exists(NomeArquivo) Then
                ArquivoSai = New System.IO.StreamWriter(NomeArquivo, False)
            Else
                ArquivoSai = New System.IO.StreamWriter(NomeArquivo, True)
            End If


            ' The time is written as dd/MM/yy HH:mm:ss. The + operator joins the text with the
            ' numbers' ToString, which depends on the current culture.
            ArquivoSai.WriteLine("Operação:" + Tipo + " Data: " & Format(Date.Now, "dd/MM/yy HH:mm:ss") + " Documento:" + Nota)
            ArquivoSai.WriteLine("Saldo Anterior:" + SaldoAnterior.ToString + " Quantidade Lançada:" + Quantidade.ToString + " Saldo Atualizado:" + SaldoAtual.ToString)
            ArquivoSai.Dispose()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Appends a single free-text line to the same per-user file that EscreveLogBaixa uses and
    ''' swallows any error.
    ''' </summary>
    Public Sub EscreveLogGeral(CodigoUsuario As String, Tipo As String)
        Try
            Dim NomeArquivo As String = "c:\LogEstoque"
            Dim ArquivoSai As System.IO.StreamWriter
            If Not System.IO.Directory.Exists(NomeArquivo) Then
                System.IO.Directory.CreateDirectory(NomeArquivo)
            End If

            NomeArquivo = NomeArquivo & "\" & CodigoUsuario & ".txt"

            If Not System.IO.File.Exists(NomeArquivo) Then
                ArquivoSai = New System.IO.StreamWriter(NomeArquivo, False)
            Else
                ArquivoSai = New System.IO.StreamWriter(NomeArquivo, True)
            End If


            ArquivoSai.WriteLine(Tipo)
            ArquivoSai.Dispose()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same format as EscreveLogBaixa, but the file name is &lt;CodigoUsuario&gt;-Fiscal.txt, which
    ''' keeps the fiscal stock trail apart. An empty code gives "-Fiscal.txt".
    ''' </summary>
    Public Sub EscreveLogBaixaFiscal(CodigoUsuario As String, Quantidade As Decimal, SaldoAnterior As Decimal, SaldoAtual As Decimal, Nota As String, Tipo As String)
        Try
            Dim NomeArquivo As String = "c:\LogEstoque"
            Dim ArquivoSai As System.IO.StreamWriter
            If Not System.IO.Directory.Exists(NomeArquivo) Then
                System.IO.Directory.CreateDirectory(NomeArquivo)
            End If

            NomeArquivo = NomeArquivo & "\" & CodigoUsuario & "-" & "Fiscal.txt"

            If Not System.IO.File.Exists(NomeArquivo) Then
                ArquivoSai = New System.IO.StreamWriter(NomeArquivo, False)
            Else
                ArquivoSai = New System.IO.StreamWriter(NomeArquivo, True)
            End If

            ArquivoSai.WriteLine("Operação:" + Tipo + " Data: " & Format(Date.Now, "dd/MM/yy HH:mm:ss") + " Documento:" + Nota)
            ArquivoSai.WriteLine("Saldo Anterior:" + SaldoAnterior.ToString + " Quantidade Lançada:" + Quantidade.ToString + " Saldo Atualizado:" + SaldoAtual.ToString)
            ArquivoSai.Dispose()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Appends one line to the fiscal file of the user. ProcessaBaixaEstoqueFiscal calls it with an
    ''' empty code for its separator lines, so they all land in "-Fiscal.txt".
    ''' </summary>
    Public Sub EscreveLogGeralFiscal(CodigoUsuario As String, Tipo As String)
        Try
            Dim NomeArquivo As String = "c:\LogEstoque"
            Dim ArquivoSai As System.IO.StreamWriter
            If Not System.IO.Directory.Exists(NomeArquivo) Then
                System.IO.Directory.CreateDirectory(NomeArquivo)
            End If

            NomeArquivo = NomeArquivo & "\" & CodigoUsuario & "-" & "Fiscal.txt"

            If Not System.IO.File.Exists(NomeArquivo) Then
                ArquivoSai = New System.IO.StreamWriter(NomeArquivo, False)
            Else
                ArquivoSai = New System.IO.StreamWriter(NomeArquivo, True)
            End If

            ArquivoSai.WriteLine(Tipo)
            ArquivoSai.Dispose()

        Catch ex As Exception

        End Try

    End Sub
    Public Function PesquisaProduto_MarcadoUsarVenda(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_MarcadoUsarVenda
        Dim produtos As New List(Of Produto)
        Return produtos
    End Function

    ''' <summary>
    ''' Looks up the description and CEST for an NCM code and returns them through the ByRef
    ''' arguments. When NCM is Nothing, neither argument is touched.
    ''' </summary>
    Private Sub RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String) Implements IProduto.RecuperaInformacaoNCM
        Try
            If NCM IsNot Nothing Then
                ' Dots, spaces and commas are removed before the lookup, so "8708.99.90" is
                ' searched as "87089990".
                NCM = NCM.Replace(".", "").Replace(" ", "").Replace(",", "")
                Dim sqlSelect As String = "SELECT Descricao, CEST FROM NCM WHERE Ncm = @ncm"
                Dim result = Me._conn.QueryFirstOrDefault(Of Object)(sqlSelect, New With {.NCM = NCM}, Me._trans)
                If result IsNot Nothing Then
                    Descricao = result.Descricao.ToString
                    CEST = result.CEST.ToString
                Else
                    ' When no row matches, only Descricao receives the message and CEST keeps the
                    ' caller's value.
                    Descricao = "NCM não encontrado no cadastro."
                End If
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub

    Public Function Lista_Produto_Contabil(Optional EstoqueFiscal As Boolean = False) As List(Of Produto) Implements IProduto.Lista_Produto_Contabil
        Dim produtos As New List(Of Produto)
        Return produtos
    End Function
End Class
