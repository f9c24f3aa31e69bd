Imports AcessoDados
Imports ControleErros
Imports ControleErros.UtilNFe
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Threading
Imports Dapper
Imports System.Linq

''' <summary>
''' Stock and tax-rule access for products, implementing IProduto over tables reached through
''' ClAcesso. Two parallel stock ledgers are kept: the fiscal quantity QuantFiscal with its ledger
''' FichaDeEstoqueF, and the physical quantity QuantEstoque with fichadeestoque. Each stock-changing
''' path reads the product row from Alid009, computes a new balance, writes it back and then inserts
''' a ledger row whose Saldo is that balance. The latest ledger Saldo can then serve as the starting
''' balance for the next movement. Most database methods call InciciaAcessoBase before querying, and
''' the ICMS members read, write, delete and copy rows of produtoimposto.
''' </summary>
Public Class ProdutoAutoPecas : Implements IProduto
    ''' <summary>
    ''' Holds the message of an exception caught by ProcessaBaixaEstoque or
    ''' ProcessaBaixaEstoqueFiscal. It is only written in those catch blocks, so it keeps the last
    ''' message even after later calls succeed.
    ''' </summary>
    Private _Erro As String
    ''' <summary>
    ''' Local mirror of UtilNFe.Gl_NomeProjeto, refreshed every time the NomeProjeto setter runs.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Public Property Erro() As String Implements IProduto.Erro
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property
    ''' <summary>
    ''' The setter writes through to the shared UtilNFe.Gl_NomeProjeto, so the project name is
    ''' shared with every other user of UtilNFe rather than kept per instance.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A null, empty or whitespace value leaves the shared name untouched instead of
            ' clearing it.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            ' The field is copied from the shared value after the optional write, so a blank
            ' assignment makes the getter return whatever the shared name already held.
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' Delegates the lookup to DAOProduto.PesquisaProdutos_Codigo; no result is kept in this class
    ''' or returned to the caller.
    ''' </summary>
    Public Sub DadosProduto(Codigo As Integer)
        Dim ProAux As New DAOProduto
        ProAux.PesquisaProdutos_Codigo(Codigo)
    End Sub
    ''' <summary>
    ''' Applies one note item to the fiscal stock (QuantFiscal). It reads the product, moves the
    ''' balance up or down according to Tipo, writes the balance, logs to the fiscal log and inserts
    ''' a FichaDeEstoqueF row through LancaFichaEstoqueF. Returns True only when both the balance
    ''' update and the ledger insert succeed. A missing product, a failed update or any exception
    ''' returns False, and each case is logged.
    ''' </summary>
    Private Function ProcessaBaixaEstoqueFiscal(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal Quantidade As Single, ByVal Codigo As Long, Optional ByVal com As Integer = 1, Optional ByVal ValorUnitario As Single = 0, Optional ByVal Unidade As String = "UN", Optional ByVal NumeroDoc As String = "", Optional ByVal Cliente As String = "", Optional Tipo As Integer = 0) As Boolean
        Dim QuantidadeLancar As Single = 0
        Dim Saldo As Single = 0
        ' The note quantity is scaled by the item's com factor; e.g. Quantidade 2 with com 6 gives
        ' 12 units to move.
        Dim QuantidadeConsiderar As Single = Quantidade * com
        Dim retorno As Boolean = False
        Dim NomeProduto As String = ""
        Dim CodigoManual As String = ""
        Try
            'Inicia a base
            InciciaAcessoBase()
            'Procura o produto e busca o estoque atual.
            Dim Sql As String = "Select * from Alid009 where Codigo=" & Codigo
            ' The whole product row is loaded; only QuantFiscal, Nome and CodigoPesquisa are used,
            ' and a null in any of them raises into the catch block.
            Dim Dr As DataSet = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                QuantidadeLancar = Dr.Tables(0).Rows(0).Item("QuantFiscal")
                NomeProduto = Dr.Tables(0).Rows(0).Item("Nome")
                CodigoManual = Dr.Tables(0).Rows(0).Item("CodigoPesquisa")
                'Faz o calculo do estoque.
                Dim Motivo As String = ""
                ' TipoLanc is the direction written into the log text: "E" for increases, "S" for
                ' decreases.
                Dim TipoLanc As String = ""
                ' Tipo 2, 4 and 5 add to the balance; Tipo 0, 1, 3 and any other value subtract.
                ' E.g. QuantFiscal 30 and 12 units give 42 for Tipo 2 and 18 for Tipo 0. Motivo
                ' only labels the log line.
                Select Case Tipo
                    Case 5
                        Saldo = QuantidadeLancar + QuantidadeConsiderar
                        Motivo = "Canc. Dev."
                        TipoLanc = "E"
                    Case 3
                        Saldo = QuantidadeLancar - QuantidadeConsiderar
                        Motivo = "Canc.Ent"
                        TipoLanc = "S"
                    Case 4
                        Saldo = QuantidadeLancar + QuantidadeConsiderar
                        Motivo = "Canc. Venda"
                        TipoLanc = "E"
                    Case 1
                        Saldo = QuantidadeLancar - QuantidadeConsiderar
                        Motivo = "Dev."
                        TipoLanc = "S"
                    Case 2
                        Saldo = QuantidadeLancar + QuantidadeConsiderar
                        Motivo = "NF-e E.Prop"
                        TipoLanc = "E"
                    Case 0
                        Saldo = QuantidadeLancar - QuantidadeConsiderar
                        Motivo = "Venda"
                        TipoLanc = "S"
                    Case Else
                        Saldo = QuantidadeLancar - QuantidadeConsiderar
                        Motivo = "Venda"
                        TipoLanc = "S"
                End Select
                ' The Single is formatted with the current culture and its comma turned into a
                ' point, so a pt-BR "17,5" reaches the SQL as 17.5.
                Sql = "UPDATE Alid009 SET QuantFiscal=" & Saldo.ToString.Replace(",", ".")
                Sql &= " Where Codigo=" & Codigo
                ' The ledger row is inserted only after the balance update succeeds, so a failed
                ' update leaves no ledger entry for the item.
                If ClAcesso.ExecutaSql(Sql) Then
                    'Baixou o estoque gravando a ficha.
                    EscreveLogBaixaFiscal(CodigoManual, QuantidadeConsiderar, QuantidadeLancar, Saldo, Dadosnota.NumeroNota, TipoLanc & " - " & Motivo)
                    ' The new balance Saldo is stored in the ledger row. CodigoManual names the
                    ' fiscal log file that LancaFichaEstoqueF appends to.
                    retorno = LancaFichaEstoqueF(Codigo, NomeProduto, QuantidadeConsiderar, Saldo, Dadosnota.NumeroNota, Dadosnota.NomeCliente, ValorUnitario, Dadosnota.NomeVendedor, CodigoManual)
                Else
                    retorno = False
                    EscreveLogBaixaFiscal(CodigoManual, QuantidadeConsiderar, QuantidadeLancar, Saldo, Dadosnota.NumeroNota, "Erro Baixa:" & ClAcesso.ErroOcorrido)
                End If
            Else
                'Td produto lido não existe na base.
                retorno = False
                ' The product was not found, so the failure is logged with the quantity to move
                ' and zero balances.
                EscreveLogBaixaFiscal(CodigoManual, QuantidadeConsiderar, QuantidadeLancar, Saldo, Dadosnota.NumeroNota, "Erro Baixa: Produto Não Encontrado no Estoque")
            End If
        Catch ex As Exception
            retorno = False
            ' Keeps the exception message on the instance so callers can read it through Erro
            ' after a False result.
            Me.Erro = (ex.Message)
            EscreveLogBaixaFiscal(CodigoManual, QuantidadeConsiderar, QuantidadeLancar, Saldo, Dadosnota.NumeroNota, "Erro Baixa:" & Me.Erro)

        Finally
            ' Runs on every path and writes a separator line, so each item's entries in the fiscal
            ' log are grouped visually.
            EscreveLogGeralFiscal(CodigoManual, "==================================================================================================================")
        End Try
        Return retorno
    End Function
#Region "Produto Imposto"
    ''' <summary>
    ''' Inserts an outgoing ('S') row into FichaDeEstoqueF with natureza 'NFe', today's date and the
    ''' given balance. Base, prefix, suffix and manual code are copied from the product record.
    ''' Returns True when ClAcesso.ExecutaSql reports success, and logs either outcome to the fiscal
    ''' log named by LcCodigoUsuario.
    ''' </summary>
    Public Function LancaFichaEstoqueF(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Single, ByVal Saldo As Single, ByVal NumeroNota As String _
    , ByVal Cliente As String, ByVal ValorUnitario As Double, ByVal vendedor As String, ByVal LcCodigoUsuario As String) As Boolean
        'Lançar a ficha de estoque
        Dim Retorno As Boolean = False
        ' The product is reloaded through PesquisaProduto_Codigo, which returns only active rows
        ' (Desativar=0). ListProduto(0) needs at least one row; with none it throws, and the
        ' caller's exception handler takes over.
        Dim ListProduto As List(Of Produto) = PesquisaProduto_Codigo(codigo)
        ' Total is the quantity times the unit price; e.g. 12 units at 3.5 give 42.
        Dim TotalItem As Double = Quantidade * ValorUnitario
        Dim Sql As String = "insert into FichaDeEstoqueF (NF,codbase,descricao,data,quantidade,unitario,total,saldo,tipo,clifor,codsufixo,codprefixo,codigo,codpeca,natureza,vendedor)values("
        Sql &= "'" & Replace(NumeroNota, "'", "''") & "',"
        Sql &= "'" & ListProduto(0).Base & "',"
        Sql &= "'" & Descricao.Replace("'", "''") & "',"
        ' The date is written as an Access-style #MM/dd/yy# literal, so the month comes first
        ' whatever the regional settings.
        Sql &= "#" & Format(Date.Today, "MM\/dd\/yy") & "#,"
        Sql &= Quantidade.ToString.Replace(",", ".") & ","
        Sql &= ValorUnitario.ToString.Replace(",", ".") & ","
        Sql &= TotalItem.ToString.Replace(",", ".") & ","
        Sql &= Saldo.ToString.Replace(",", ".") & ","
        Sql &= "'S',"
        ' Quotes are doubled before truncation, so the stored client name is at most 50 characters
        ' of the escaped text.
        Sql &= "'" & Left(Cliente.Replace("'", "''"), 50) & "',"
        Sql &= "'" & ListProduto(0).Sufixo & "',"
        Sql &= "'" & ListProduto(0).Prefixo & "',"
        Sql &= "'" & ListProduto(0).CodigoManual & "',"
        Sql &= codigo & ","
        Sql &= "'NFe',"
        Sql &= "'" & vendedor.Replace("'", "''") & "')"
        ' Success is judged only by ExecutaSql's Boolean; ErroOcorrido supplies the text for the
        ' failure log line.
        If ClAcesso.ExecutaSql(Sql) Then
            Retorno = True
            EscreveLogGeralFiscal(LcCodigoUsuario, "Ficha de Estoque Lançada com Sucesso!")
        Else
            EscreveLogGeralFiscal(LcCodigoUsuario, "Ficha de Estoque não Lançada Erro ocorrido:" & ClAcesso.ErroOcorrido)
        End If
        Return Retorno
    End Function
    ''' <summary>
    ''' Writes an incoming ('E') reversal row into FichaDeEstoqueF with natureza 'Est-NF-e'. It uses
    ''' the same column mapping as LancaFichaEstoqueF but has no vendor column and writes no log.
    ''' Returns True only when the insert succeeds.
    ''' </summary>
    Public Function LancaEstornonaFichaEstoqueF(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Single, ByVal Saldo As Single, ByVal NumeroNota As String _
    , ByVal Cliente As String, ByVal ValorUnitario As Double) As Boolean
        'Lançar a ficha de estoque
        Dim Retorno As Boolean = False
        Dim ListProduto As List(Of Produto) = PesquisaProduto_Codigo(codigo)
        Dim TotalItem As Double = Quantidade * ValorUnitario
        Dim Sql As String = "insert into FichaDeEstoqueF (NF,codbase,descricao,data,quantidade,unitario,total,saldo,tipo,clifor,codsufixo,codprefixo,codigo,codpeca,natureza)values("
        Sql &= "'" & Replace(NumeroNota, "'", "''") & "',"
        Sql &= "'" & ListProduto(0).Base & "',"
        Sql &= "'" & Descricao.Replace("'", "''") & "',"
        Sql &= "#" & Format(Date.Today, "MM\/dd\/yy") & "#,"
        Sql &= Quantidade.ToString.Replace(",", ".") & ","
        Sql &= ValorUnitario.ToString.Replace(",", ".") & ","
        Sql &= TotalItem.ToString.Replace(",", ".") & ","
        Sql &= Saldo.ToString.Replace(",", ".") & ","
        Sql &= "'E',"
        Sql &= "'" & Left(Cliente.Replace("'", "''"), 50) & "',"
        Sql &= "'" & ListProduto(0).Sufixo & "',"
        Sql &= "'" & ListProduto(0).Prefixo & "',"
        Sql &= "'" & ListProduto(0).CodigoManual & "',"
        Sql &= codigo & ","
        Sql &= "'Est-NF-e')"
        If ClAcesso.ExecutaSql(Sql) Then
            Retorno = True
        End If
        Return Retorno
    End Function
    ''' <summary>
    ''' Runs ProcessaBaixaEstoqueFiscal for each note item with the same Tipo. The returned value is
    ''' the result of the last item only, so an earlier failure is overwritten; an empty list
    ''' returns False.
    ''' </summary>
    Public Function AlteraEstoqueProdutoFiscal(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0) As Boolean Implements IProduto.AlteraEstoqueProdutoFiscal
        Dim intContaItensNota As Integer = 0
        Dim retorno As Boolean = False
        For intContaItensNota = 0 To DadosItemNota.Count - 1
            ' NumeroDoc and Cliente are passed empty. Quantity, product code, com factor, unit
            ' price and unit all come from the item.
            retorno = ProcessaBaixaEstoqueFiscal(Dadosnota, DadosItemNota(intContaItensNota).Quantidade, DadosItemNota(intContaItensNota).CodProduto, DadosItemNota(intContaItensNota).Com, DadosItemNota(intContaItensNota).ValorUnitario, _
            DadosItemNota(intContaItensNota).Unidade, "", "", Tipo)
        Next
        Return retorno
    End Function
    ''' <summary>
    ''' Adds QuantidadeEstornar back to one product's fiscal balance and records a reversal row
    ''' through LancaEstornonaFichaEstoqueF. Exceptions are swallowed by an empty handler.
    ''' </summary>
    Public Function Estorna_ItemFiscal(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional ByVal Cliente As String = "", Optional ByVal ValorUnitario As Double = 0) As Boolean Implements IProduto.Estorna_ItemFiscal
        'variavel de controle teste
        Dim NomeProduto As String = ""
        ' Quantidade is an Integer, so QuantFiscal and the new balance are held as whole numbers
        ' before being written.
        Dim Quantidade As Integer = 0
        Dim Dr As DataSet
        Try
            'Verifica o estoque.
            InciciaAcessoBase()
            Dim Sql As String = "Select * from alid009 where codigo=" & Codigo_Produto
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                ' A non-numeric or null QuantFiscal counts as 0. If the product is not found, the
                ' balance starts at 0 and NomeProduto stays empty.
                If IsNumeric(Dr.Tables(0).Rows(0).Item("QuantFiscal")) Then
                    Quantidade = Dr.Tables(0).Rows(0).Item("QuantFiscal")
                Else
                    Quantidade = 0
                End If
                NomeProduto = Dr.Tables(0).Rows(0).Item("Nome")
            End If
            Dr.Dispose()
            'Adiciona o estoque.
            Quantidade = Quantidade + QuantidadeEstornar
            ' The update runs even when no product row was read, using the balance computed from
            ' 0.
            Sql = "update  alid009 set QuantFiscal=" & Quantidade.ToString.Replace(",", ".") & " where codigo=" & Codigo_Produto
            ClAcesso.ExecutaSql(Sql)
            LancaEstornonaFichaEstoqueF(Codigo_Produto, NomeProduto, QuantidadeEstornar, Quantidade, Nf, Cliente, ValorUnitario)
        Catch ex As Exception

        Finally
            ' Dr is disposed again in a guarded block, so a second Dispose, or a Dr never assigned
            ' because the query threw, raises nothing.
            Try
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function
    ''' <summary>
    ''' Reports whether fichadeestoque already has a row for this product, note number and
    ''' direction, and for this item when Item &gt; 0. Baixa_Estoque and Entrada_Estoque use it so
    ''' that processing the same note again does not move stock twice. Any error returns False,
    ''' which lets the movement go ahead.
    ''' </summary>
    Private Function VerificaSeJaTemFicha(ByVal CodigoProduto As Long, ByVal NumeroVenda As String, ByVal Tipo As String, ByVal Item As Integer) As Boolean
        'Verifica se ja existe ficha de estoque para a mesma nota e item
        'Para evitar que aumente ou baixe o estoque mais de uma vez
        Dim Resposta As Boolean = False
        Dim strSQl As String = ""
        Try
            InciciaAcessoBase()
            ' With Item 0 or less the match ignores the item column, so any row for the same
            ' product on that note blocks the movement.
            If Item > 0 Then
                strSQl = "Select * from fichadeestoque (nolock) where nf='" & Replace(NumeroVenda, "'", "''") & "' and tipo='" & Replace(Tipo, "'", "''") & "' and codpeca=" & CodigoProduto & " and item=" & Item
            Else
                strSQl = "Select * from fichadeestoque  (nolock) where nf='" & Replace(NumeroVenda, "'", "''") & "' and tipo='" & Replace(Tipo, "'", "''") & "' and codpeca=" & CodigoProduto
            End If
            Dim Dr As DataSet = ClAcesso.ObtemDataset(strSQl)
            If Dr.Tables(0).Rows.Count > 0 Then
                Resposta = True
            End If
        Catch ex As Exception

        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Cancels a sale item by item through EstornaVenda, passing the unit price net of the per-unit
    ''' discount. No duplicate check is made, so a second call adds the stock back again. The result
    ''' reflects only the last item.
    ''' </summary>
    Public Function Estorna_Venda(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Venda
        Dim intContaItensNota As Integer = 0
        Dim retorno As Boolean = False
        For intContaItensNota = 0 To DadosItemNota.Count - 1
            ' Net unit price = ValorUnitario − Round(Desconto / Quantidade, 2); e.g. 10.00 −
            ' Round(3 / 4, 2) = 10.00 − 0.75 = 9.25.
            retorno = EstornaVenda(Dadosnota, DadosItemNota(intContaItensNota).Quantidade, DadosItemNota(intContaItensNota).CodProduto,
                                   DadosItemNota(intContaItensNota).ValorUnitario - Math.Round(DadosItemNota(intContaItensNota).Desconto / DadosItemNota(intContaItensNota).Quantidade, 2),
                                   DadosItemNota(intContaItensNota).Unidade, DadosItemNota(intContaItensNota).Item, DadosItemNota(intContaItensNota).Codigo)
        Next
        Return retorno
    End Function
    ''' <summary>
    ''' Posts the stock exit for each note item through BaixaEstoque, skipping items for which
    ''' VerificaSeJaTemFicha already finds an 'S' row on this note. NumeroPedido is passed on so the
    ''' linked order can be marked as invoiced. The result is the last item's outcome.
    ''' </summary>
    Public Function Baixa_Estoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), Optional ByVal NumeroPedido As String = "") As Boolean Implements IProduto.Baixa_Estoque
        Dim intContaItensNota As Integer = 0
        Dim retorno As Boolean = False
        For intContaItensNota = 0 To DadosItemNota.Count - 1
            If Not VerificaSeJaTemFicha(DadosItemNota(intContaItensNota).CodProduto, Dadosnota.NumeroNota, "S", DadosItemNota(intContaItensNota).Item) Then
                retorno = BaixaEstoque(Dadosnota, DadosItemNota(intContaItensNota).Quantidade, DadosItemNota(intContaItensNota).CodProduto, DadosItemNota(intContaItensNota).ValorUnitario - Math.Round(DadosItemNota(intContaItensNota).Desconto / DadosItemNota(intContaItensNota).Quantidade, 2), DadosItemNota(intContaItensNota).Unidade, NumeroPedido, DadosItemNota(intContaItensNota).Item, DadosItemNota(intContaItensNota).Codigo)
            Else
                ' An item posted earlier counts as success, so sending a note that was fully
                ' posted before returns True.
                retorno = True
            End If
        Next
        Return retorno
    End Function
    ''' <summary>
    ''' Posts the stock entry for each note item through EntradaEstoque, skipping items that already
    ''' have an 'E' row for this note. A skipped item leaves retorno unchanged, so a note whose
    ''' items were all posted before returns False.
    ''' </summary>
    Public Function Entrada_Estoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Entrada_Estoque
        Dim intContaItensNota As Integer = 0
        Dim retorno As Boolean = False
        For intContaItensNota = 0 To DadosItemNota.Count - 1
            If Not VerificaSeJaTemFicha(DadosItemNota(intContaItensNota).CodProduto, Dadosnota.NumeroNota, "E", DadosItemNota(intContaItensNota).Item) Then
                retorno = EntradaEstoque(Dadosnota, DadosItemNota(intContaItensNota).Quantidade, DadosItemNota(intContaItensNota).CodProduto, DadosItemNota(intContaItensNota).ValorUnitario - Math.Round(DadosItemNota(intContaItensNota).Desconto / DadosItemNota(intContaItensNota).Quantidade, 2), DadosItemNota(intContaItensNota).Unidade, DadosItemNota(intContaItensNota).Item, DadosItemNota(intContaItensNota).Codigo)
            End If
        Next
        Return retorno
    End Function
    ''' <summary>
    ''' Reverses a stock entry item by item through EstornaEntrada using the discounted unit price.
    ''' No duplicate check is made, and the result is the last item's.
    ''' </summary>
    Public Function Estorna_Entrada(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Entrada
        Dim intContaItensNota As Integer = 0
        Dim retorno As Boolean = False
        For intContaItensNota = 0 To DadosItemNota.Count - 1
            retorno = EstornaEntrada(Dadosnota, DadosItemNota(intContaItensNota).Quantidade, DadosItemNota(intContaItensNota).CodProduto, DadosItemNota(intContaItensNota).ValorUnitario - Math.Round(DadosItemNota(intContaItensNota).Desconto / DadosItemNota(intContaItensNota).Quantidade, 2), DadosItemNota(intContaItensNota).Unidade, "", DadosItemNota(intContaItensNota).Item)
        Next
        Return retorno
    End Function
    ''' <summary>
    ''' True only when Alid009.QuantEstoque for the product equals the expected value exactly as a
    ''' Decimal. A missing product, a non-numeric value or any error gives False.
    ''' </summary>
    Private Function ConfereEstoque(ByVal CodigoProduto As Long, ByVal QuantidadeQueDeveEstar As Decimal) As Boolean
        Dim Resposta As Boolean = False
        Dim strSql As String = ""
        Dim Dr As DataSet
        Try

            InciciaAcessoBase()
            strSql = "Select * from Alid009 (nolock) where Codigo=" & CodigoProduto
            Dr = ClAcesso.ObtemDataset(strSql)
            If Dr.Tables(0).Rows.Count > 0 Then
                If IsNumeric(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString) Then
                    ' The stored text is converted with the current culture before the exact
                    ' comparison; e.g. a stored 17,5 matches an expected 17.5 under pt-BR.
                    If CType(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString, Decimal) = QuantidadeQueDeveEstar Then
                        Resposta = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Confirms that fichadeestoque holds a row for this product, note and direction dated today.
    ''' The movement methods use it after LancaFichaEstoque to verify that the insert landed.
    ''' </summary>
    Private Function ConfereFichaEstoque(ByVal CodigoProduto As Long, ByVal NumeroVenda As String, ByVal Tipo As String, item As Integer) As Boolean
        Dim Resposta As Boolean = False
        Dim strSQl As String = ""
        Try
            InciciaAcessoBase()
            If item > 0 Then
                ' Date.Now is formatted into the same #MM/dd/yy# literal the inserts use, so only
                ' rows written today match. A row for the same note dated another day does not
                ' count.
                strSQl = "Select * from fichadeestoque (nolock) where nf='" & Replace(NumeroVenda, "'", "''") & "' and tipo='" & Replace(Tipo, "'", "''") & "' and codpeca=" & CodigoProduto & " and data=#" & Format(Date.Now, "MM\/dd\/yy") & "# and item=" & item
            Else
                strSQl = "Select * from fichadeestoque (nolock) where nf='" & Replace(NumeroVenda, "'", "''") & "' and tipo='" & Replace(Tipo, "'", "''") & "' and codpeca=" & CodigoProduto & " and data=#" & Format(Date.Now, "MM\/dd\/yy") & "#"
            End If
            Dim Dr As DataSet = ClAcesso.ObtemDataset(strSQl)
            If Dr.Tables(0).Rows.Count > 0 Then
                Resposta = True
            End If
        Catch ex As Exception

        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' True when the first orcamento row among the order's codes has the expected Status, has
    ''' Documento equal to the note number and has NFeEmitida = -1. Only the first returned row is
    ''' checked, and errors give False.
    ''' </summary>
    Private Function ConfereFichaOrcamento(ByVal NumeroPedido As String, ByVal NumeroVenda As String, ByVal Tipo As String) As Boolean
        Dim Resposta As Boolean = False
        Dim Sql As String
        Dim Dr As DataSet
        Try
            InciciaAcessoBase()
            ' The order reference is turned into a numeric list by ListaCodigosPedido before it
            ' reaches the IN clause.
            Sql = "Select * from orcamento (nolock) where codigo in (" & ListaCodigosPedido(NumeroPedido) & ")"
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                If Dr.Tables(0).Rows(0).Item("Status") = Tipo And Dr.Tables(0).Rows(0).Item("Documento") = NumeroVenda And Dr.Tables(0).Rows(0).Item("NFeEmitida") = -1 Then
                    Resposta = True
                End If
            End If
        Catch ex As Exception

        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Turns an order reference such as "12-34" into the SQL list "12,34". Parts are trimmed, and
    ''' parts that are not valid Long values are dropped; e.g. "12- 34 -A" becomes "12,34".
    ''' </summary>
    Private Shared Function ListaCodigosPedido(ByVal NumeroPedido As String) As String
        Dim Codigos As New List(Of String)
        For Each Parte As String In NumeroPedido.Split("-"c)
            Dim Valor As Long
            ' TryParse rejects text and empty parts, so only whole numbers are rejoined.
            If Long.TryParse(Parte.Trim, Valor) Then
                Codigos.Add(Valor.ToString)
            End If
        Next
        Return String.Join(",", Codigos)
    End Function
    ''' <summary>
    ''' Returns the Saldo of the product's most recent fichadeestoque row and passes that row's date
    ''' back through DataMov. Encontrado becomes True only when a non-null saldo is found. With no
    ''' rows, Encontrado keeps the value the caller passed in, so callers set it to False first.
    ''' Errors show a message box and return 0.
    ''' </summary>
    Public Function BuscaSaldoAnteriorFicha(ByVal CodigoProduto As Integer, ByRef DataMov As Date, ByRef Encontrado As Boolean) As Decimal
        Dim Sql As String
        BuscaSaldoAnteriorFicha = 0
        Try
            ' Rows are ordered by date and then by auto, so among several rows on the latest date
            ' the one with the highest auto wins.
            Sql = "Select top 1 Saldo,data From FichadeEstoque Where CodPeca=" & CodigoProduto & " order by data desc,auto desc"
            InciciaAcessoBase()
            Dim Dr As DataSet = ClAcesso.ObtemDataset(Sql)
            ' When no row exists, the result stays 0 and neither ByRef argument is touched.
            If Dr.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(Dr.Tables(0).Rows(0).Item("Saldo")) Then
                    BuscaSaldoAnteriorFicha = CDec(Dr.Tables(0).Rows(0).Item("Saldo"))
                    DataMov = CDate(Dr.Tables(0).Rows(0).Item("data"))
                    Encontrado = True
                Else
                    BuscaSaldoAnteriorFicha = 0
                    DataMov = Nothing
                    Encontrado = False
                End If

            End If
            Dr.Dispose()
        Catch ex As Exception
            ' The error surfaces as a modal message box; the function still returns 0 afterwards.
            MsgBox("Ocorreu o seguinte erro buscando os Saldo De Estoque do Produto:" & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Posts one outgoing physical stock movement for a note item. The starting balance comes from
    ''' the latest ledger Saldo, or from QuantEstoque when there is none; the new balance is written
    ''' to Alid009, a fichadeestoque row is inserted and the linked order is flagged 'NFe Emitida'.
    ''' Three verify-and-retry loops then re-check the balance, the ledger row and the order,
    ''' logging failures. Returns True whenever the Try block completes, including when the product
    ''' is not found.
    ''' </summary>
    Private Function BaixaEstoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal Quantidade As Decimal, ByVal CodProduto As Long, ByVal ValorUnitario As Decimal, ByVal Unidade As String, ByVal NumeroPedido As String, ByVal Item As Integer, ByVal CodigoAutoItem As Integer) As Boolean
        Dim Resposta As Boolean = True
        Try
            InciciaAcessoBase()
            Dim Dr As DataSet
            Dim EstoqueAtual As Decimal = 0
            Dim NovoEstoque As Decimal = 0
            Dim Nome As String = ""
            Dim CodigoManual As String = ""
            Dim DataAuxbusca As Date
            Dim Sql As String = "Select * from Alid009 where Codigo=" & CodProduto
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                Nome = Dr.Tables(0).Rows(0).Item("NOME").ToString
                CodigoManual = Dr.Tables(0).Rows(0).Item("codigopesquisa").ToString
                Dim Encontrado As Boolean = False
                ' The ledger is preferred over QuantEstoque as the source of the current balance,
                ' so the ledger's running Saldo drives the computation.
                EstoqueAtual = BuscaSaldoAnteriorFicha(CodProduto, DataAuxbusca, Encontrado)
                ' With no ledger saldo, a numeric QuantEstoque is used, and anything else counts
                ' as 0.
                If Not Encontrado Then
                    If IsNumeric(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString) Then
                        EstoqueAtual = Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString
                    Else
                        EstoqueAtual = 0
                    End If
                Else
                    ' When the last ledger row is older than a fixed cutoff, the ledger saldo is
                    ' replaced. The string literal is converted to a Date using the current
                    ' culture before the comparison.
                    If DataAuxbusca < "01/06/15" Then
                        'Verifica se está atualizando estoque via integração
                        If Dr.Tables(0).Rows(0).Item("codExpress").ToString.Trim.Length > 0 Then
                            ' When the product has a codExpress code, the balance comes from
                            ' QTD_PRODUTO in the ESTOQUE table for that code. Without a code, or
                            ' when no ESTOQUE row exists, it comes from QuantEstoque.
                            Sql = "Select * from ESTOQUE where COD_PRODUTO='" & Dr.Tables(0).Rows(0).Item("codExpress").ToString & "'"
                            Dim DrExpress As DataSet
                            DrExpress = ClAcesso.ObtemDataset(Sql)
                            If DrExpress.Tables(0).Rows.Count > 0 Then
                                EstoqueAtual = CDec(DrExpress.Tables(0).Rows(0).Item("QTD_PRODUTO").ToString)
                            Else
                                EstoqueAtual = CDec(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString)
                            End If
                        Else
                            EstoqueAtual = CDec(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString)
                        End If
                    End If
                End If
                ' An exit subtracts; e.g. a balance of 20 and 3 units give 17.
                NovoEstoque = EstoqueAtual - Quantidade
                ' ToString uses the current culture; dots are stripped and the comma becomes the
                ' decimal point, so a pt-BR "1234,5" is written as 1234.5.
                Sql = "Update Alid009 set QuantEstoque=" & NovoEstoque.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                ClAcesso.ExecutaSql(Sql)
                ' Pauses of 50 ms separate each write from the next step and from the verification
                ' reads below.
                System.Threading.Thread.Sleep(50)
                ' SaldoAnterior receives the starting balance, and CodigoManual names the log
                ' file. Item and CodigoAutoItem are stored to tie the row to its note line.
                Resposta = LancaFichaEstoque(CodProduto, Nome, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Nome, CodigoManual, ValorUnitario, "S", Dadosnota.NomeVendedor, "NFe", EstoqueAtual, Item, CodigoAutoItem)
                System.Threading.Thread.Sleep(50)
                'acerta o valor as notas geradas as notas geradas por pedido de venda financeiro e confeccao.
                If NumeroPedido.Length > 0 Then
                    Sql = "Update orcamento set Status='NFe Emitida',NFeEmitida=-1,Documento='" & Replace(Dadosnota.NumeroNota, "'", "''") & "' where doc='" & Replace(NumeroPedido, "'", "''") & "'"
                    ClAcesso.ExecutaSql(Sql)
                    System.Threading.Thread.Sleep(50)
                End If
                System.Threading.Thread.Sleep(50)
                'Conferencia do Estoque
                Dim InfoGravada As Boolean = False
                Dim ContaGravacoes As Integer = 0
                ' Re-reads QuantEstoque and rewrites NovoEstoque until the two match, with at most
                ' six rewrites and 50 ms pauses. InfoGravada then holds the result of the last
                ' check made.
                Do While True
                    InfoGravada = ConfereEstoque(CodProduto, NovoEstoque)
                    If InfoGravada = True Then
                        Exit Do
                    End If
                    Sql = "Update Alid009 set QuantEstoque=" & NovoEstoque.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                    ClAcesso.ExecutaSql(Sql)
                    System.Threading.Thread.Sleep(50)
                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                ' If the balance never matched, a failure block goes to the product's general log
                ' and processing continues.
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia do Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                'Conferencia do Estoque
                InfoGravada = False
                ContaGravacoes = 0
                ' Looks for today's 'S' ledger row for this note and item and inserts it again
                ' while it is missing, for up to six more attempts.
                Do While True
                    InfoGravada = ConfereFichaEstoque(CodProduto, Dadosnota.NumeroNota, "S", Item)
                    If InfoGravada = True Then
                        Exit Do
                    End If

                    '----------------- Segunda tentativa de lançamento 
                    Resposta = LancaFichaEstoque(CodProduto, Nome, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Nome, CodigoManual, ValorUnitario, "S", Dadosnota.NomeVendedor, "NFe", EstoqueAtual, Item, CodigoAutoItem)
                    System.Threading.Thread.Sleep(50)

                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia da ficha de Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                'Conferencia do Estoque
                ContaGravacoes = 0
                ' This loop runs whether or not an order reference was given. Its retry marks
                ' orcamento rows by the codigo list from ListaCodigosPedido, while the first
                ' update above matched the doc column.
                Do While True
                    InfoGravada = ConfereFichaOrcamento(NumeroPedido, Dadosnota.NumeroNota, "NFe Emitida")
                    If InfoGravada = True Then
                        Exit Do
                    End If
                    Sql = "Update orcamento set Status='NFe Emitida',NFeEmitida=-1,Documento='" & Replace(Dadosnota.NumeroNota, "'", "''") & "' where codigo in (" & ListaCodigosPedido(NumeroPedido) & ")"
                    ClAcesso.ExecutaSql(Sql)
                    System.Threading.Thread.Sleep(50)
                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia da ficha de Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                ' A summary line with the starting balance, the quantity and the new balance goes
                ' to the product's stock log.
                EscreveLogBaixa(CodigoManual, Quantidade, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "S - NFe")
            Else
                EscreveLogGeral(CodigoManual, "==================================================================================================================")

                EscreveLogGeral(CodigoManual, "Falha Buscando o Produto")
                EscreveLogGeral(CodigoManual, "==================================================================================================================")

            End If
            ' Set on every completed path of the Try, including the branch where the product was
            ' not found.
            Resposta = True
        Catch ex As Exception
        End Try

        Return Resposta
    End Function
    ''' <summary>
    ''' Adds a sold item's quantity back to physical stock as an 'E' ledger row with natureza 'Canc
    ''' NFe'. It follows the same read, write, insert and verify pattern as BaixaEstoque, with
    ''' pauses of 100 to 500 ms. The starting balance is the latest ledger Saldo or QuantEstoque,
    ''' with no cutoff-date or ESTOQUE fallback. Returns True when the Try block completes and False
    ''' on an exception.
    ''' </summary>
    Private Function EstornaVenda(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal Quantidade As Decimal, ByVal CodProduto As Long, ByVal ValorUnitario As Decimal, ByVal Unidade As String, ByVal item As Integer, ByVal codigoItemAuto As Integer) As Boolean
        Dim Resposta As Boolean = False
        Try
            InciciaAcessoBase()
            Dim Dr As DataSet
            Dim EstoqueAtual As Decimal = 0
            Dim NovoEstoque As Decimal = 0
            Dim Nome As String = ""
            Dim CodigoManual As String = ""
            Dim DataAuxbusca As Date
            Dim Sql As String = "Select * from Alid009 where Codigo=" & CodProduto
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                Nome = Dr.Tables(0).Rows(0).Item("NOME").ToString
                CodigoManual = Dr.Tables(0).Rows(0).Item("codigopesquisa").ToString
                Dim Encontrado As Boolean = False
                ' Only the ledger saldo or QuantEstoque feeds the starting balance here;
                ' DataAuxbusca is filled but not compared.
                EstoqueAtual = BuscaSaldoAnteriorFicha(CodProduto, DataAuxbusca, Encontrado)
                If Not Encontrado Then
                    If IsNumeric(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString) Then
                        EstoqueAtual = Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString
                    Else
                        EstoqueAtual = 0
                    End If
                End If
                ' A cancellation adds; e.g. a balance of 17 and 3 units restore 20.
                NovoEstoque = EstoqueAtual + Quantidade
                Sql = "Update Alid009 set QuantEstoque=" & NovoEstoque.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                ClAcesso.ExecutaSql(Sql)
                System.Threading.Thread.Sleep(100)

                Resposta = LancaFichaEstoque(CodProduto, Nome, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Nome, CodigoManual, ValorUnitario, "E", Dadosnota.NomeVendedor, "Canc NFe", EstoqueAtual, item, codigoItemAuto)
                ' The longer pauses on this path separate the ledger insert from the verification
                ' reads.
                System.Threading.Thread.Sleep(500)
                'Conferencia do Estoque
                Dim InfoGravada As Boolean = False
                Dim ContaGravacoes As Integer = 0
                ' Same verify loop as BaixaEstoque: up to six rewrites of QuantEstoque, here with
                ' 500 ms pauses.
                Do While True
                    InfoGravada = ConfereEstoque(CodProduto, NovoEstoque)
                    If InfoGravada = True Then
                        Exit Do
                    End If
                    Sql = "Update Alid009 set QuantEstoque=" & NovoEstoque.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                    ClAcesso.ExecutaSql(Sql)
                    System.Threading.Thread.Sleep(500)
                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia do Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                'Conferencia do Estoque
                InfoGravada = False
                ContaGravacoes = 0
                ' Looks for today's 'E' ledger row for this note and item and re-inserts it while
                ' it is absent, up to six times.
                Do While True
                    InfoGravada = ConfereFichaEstoque(CodProduto, Dadosnota.NumeroNota, "E", item)
                    If InfoGravada = True Then
                        Exit Do
                    End If
                    '----------------- Segunda tentativa de lançamento 
                    Resposta = LancaFichaEstoque(CodProduto, Nome, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Nome, CodigoManual, ValorUnitario, "E", Dadosnota.NomeVendedor, "Canc NFe", EstoqueAtual, item, codigoItemAuto)
                    System.Threading.Thread.Sleep(500)
                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia da ficha de Estoque")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                EscreveLogBaixa(CodigoManual, Quantidade, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "S - NFe")
            Else
                EscreveLogGeral(CodigoManual, "==================================================================================================================")
                EscreveLogGeral(CodigoManual, "Falha Buscando o Produto")
                EscreveLogGeral(CodigoManual, "==================================================================================================================")
            End If
            ' Reached on every completed path, including the branch where the product was not
            ' found.
            Resposta = True
        Catch ex As Exception
        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Posts an incoming physical stock movement ('E', natureza 'NFe Entrada') for an item on a
    ''' received note. It uses the same balance-source rules as BaixaEstoque, including the
    ''' cutoff-date ESTOQUE fallback. On the normal path the result is the last LancaFichaEstoque
    ''' result; when the product is not found it returns True.
    ''' </summary>
    Private Function EntradaEstoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal Quantidade As Decimal, ByVal CodProduto As Long, ByVal ValorUnitario As Decimal, ByVal Unidade As String, ByVal item As Integer, ByVal codigoItemAuto As Integer) As Boolean
        Dim Resposta As Boolean = False
        Try
            InciciaAcessoBase()
            Dim Dr As DataSet
            Dim EstoqueAtual As Decimal = 0
            Dim NovoEstoque As Decimal = 0
            Dim Nome As String = ""
            Dim CodigoManual As String = ""
            Dim DataAuxbusca As Date
            Dim Sql As String = "Select * from Alid009 where Codigo=" & CodProduto
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                Nome = Dr.Tables(0).Rows(0).Item("NOME").ToString
                CodigoManual = Dr.Tables(0).Rows(0).Item("codigopesquisa").ToString
                Dim Encontrado As Boolean = False
                ' The ledger's latest Saldo is the preferred starting balance, and QuantEstoque is
                ' the fallback.
                EstoqueAtual = BuscaSaldoAnteriorFicha(CodProduto, DataAuxbusca, Encontrado)
                If Not Encontrado Then
                    If IsNumeric(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString) Then
                        EstoqueAtual = Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString
                    Else
                        EstoqueAtual = 0
                    End If
                Else
                    ' Same cutoff rule as BaixaEstoque: an old ledger date switches the source to
                    ' ESTOQUE.QTD_PRODUTO or QuantEstoque.
                    If DataAuxbusca < "01/06/15" Then
                        'Verifica se está atualizando estoque via integração
                        If Dr.Tables(0).Rows(0).Item("codExpress").ToString.Trim.Length > 0 Then
                            Sql = "Select * from ESTOQUE where COD_PRODUTO='" & Dr.Tables(0).Rows(0).Item("codExpress").ToString & "'"
                            Dim DrExpress As DataSet
                            DrExpress = ClAcesso.ObtemDataset(Sql)
                            If DrExpress.Tables(0).Rows.Count > 0 Then
                                EstoqueAtual = CDec(DrExpress.Tables(0).Rows(0).Item("QTD_PRODUTO").ToString)
                            Else
                                EstoqueAtual = CDec(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString)
                            End If
                        Else
                            EstoqueAtual = CDec(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString)
                        End If
                    End If
                End If
                ' An entry adds; e.g. a balance of 5 and 12 units give 17.
                NovoEstoque = EstoqueAtual + Quantidade
                Sql = "Update Alid009 set QuantEstoque=" & NovoEstoque.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                ClAcesso.ExecutaSql(Sql)
                System.Threading.Thread.Sleep(100)
                ' Resposta keeps this insert's result unless a retry below replaces it.
                Resposta = LancaFichaEstoque(CodProduto, Nome, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Nome, CodigoManual, ValorUnitario, "E", Dadosnota.NomeVendedor, "NFe Entrada", EstoqueAtual, item, codigoItemAuto)
                System.Threading.Thread.Sleep(500)

                'Conferencia do Estoque
                Dim InfoGravada As Boolean = False
                Dim ContaGravacoes As Integer = 0
                Do While True
                    InfoGravada = ConfereEstoque(CodProduto, NovoEstoque)
                    If InfoGravada = True Then
                        Exit Do
                    End If
                    Sql = "Update Alid009 set QuantEstoque=" & NovoEstoque.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                    ClAcesso.ExecutaSql(Sql)
                    System.Threading.Thread.Sleep(500)
                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia do Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                'Conferencia do Estoque
                InfoGravada = False
                ContaGravacoes = 0
                Do While True
                    ' Verification looks for an 'E' row dated today for this note and item; a
                    ' missing row is re-inserted up to six times.
                    InfoGravada = ConfereFichaEstoque(CodProduto, Dadosnota.NumeroNota, "E", item)
                    If InfoGravada = True Then
                        Exit Do
                    End If
                    '----------------- Segunda tentativa de lançamento 
                    Resposta = LancaFichaEstoque(CodProduto, Nome, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Nome, CodigoManual, ValorUnitario, "E", Dadosnota.NomeVendedor, "NFe Entrada", EstoqueAtual, item, codigoItemAuto)
                    System.Threading.Thread.Sleep(500)
                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia da ficha de Estoque")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                EscreveLogBaixa(CodigoManual, Quantidade, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "E - Entrada NFe")
            Else
                EscreveLogGeral(CodigoManual, "==================================================================================================================")

                EscreveLogGeral(CodigoManual, "Falha Buscando o Produto")
                EscreveLogGeral(CodigoManual, "==================================================================================================================")
                ' A product that is not found is logged and still reported as success.
                Resposta = True
            End If
        Catch ex As Exception
        End Try

        ' An exception leaves Resposta at its last value, which is False if it happens before the
        ' first ledger insert.
        Return Resposta
    End Function
    ''' <summary>
    ''' Reverses a received item by subtracting its quantity from physical stock and inserting an
    ''' 'S' ledger row with natureza 'Canc. Entrada NFe'. It then verifies the balance and the
    ''' ledger like the other movements. Returns True when the Try block completes.
    ''' </summary>
    Private Function EstornaEntrada(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal Quantidade As Decimal, ByVal CodProduto As Long, ByVal ValorUnitario As Decimal, ByVal Unidade As String, ByVal NumeroPedido As String, ByVal item As Integer) As Boolean
        Dim Resposta As Boolean = False
        Try
            InciciaAcessoBase()
            Dim Dr As DataSet
            Dim EstoqueAtual As Decimal = 0
            Dim NovoEstoque As Decimal = 0
            Dim Nome As String = ""
            Dim CodigoManual As String = ""
            ' Stays 0, so ledger rows from this path carry CodigoAutoItem 0.
            Dim CodigoAutoItem As Integer = 0
            Dim DataAuxbusca As Date
            Dim Sql As String = "Select * from Alid009 where Codigo=" & CodProduto
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                Nome = Dr.Tables(0).Rows(0).Item("NOME").ToString
                CodigoManual = Dr.Tables(0).Rows(0).Item("codigopesquisa").ToString
                Dim Encontrado As Boolean = False
                ' Starting balance: the latest ledger Saldo, otherwise a numeric QuantEstoque,
                ' otherwise 0; there is no cutoff-date fallback.
                EstoqueAtual = BuscaSaldoAnteriorFicha(CodProduto, DataAuxbusca, Encontrado)
                If Not Encontrado Then
                    If IsNumeric(Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString) Then
                        EstoqueAtual = Dr.Tables(0).Rows(0).Item("QuantEstoque").ToString
                    Else
                        EstoqueAtual = 0
                    End If
                End If
                ' E.g. a balance of 17 with 12 units reversed gives 5.
                NovoEstoque = EstoqueAtual - Quantidade
                Sql = "Update Alid009 set QuantEstoque=" & NovoEstoque.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                ClAcesso.ExecutaSql(Sql)
                System.Threading.Thread.Sleep(100)
                Resposta = LancaFichaEstoque(CodProduto, Nome, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Nome, CodigoManual, ValorUnitario, "S", Dadosnota.NomeVendedor, "Canc. Entrada NFe", EstoqueAtual, item, CodigoAutoItem)
                System.Threading.Thread.Sleep(500)
                'Conferencia do Estoque
                Dim InfoGravada As Boolean = False
                Dim ContaGravacoes As Integer = 0
                Do While True
                    InfoGravada = ConfereEstoque(CodProduto, NovoEstoque)
                    If InfoGravada = True Then
                        Exit Do
                    End If
                    Sql = "Update Alid009 set QuantEstoque=" & NovoEstoque.ToString.Replace(".", "").Replace(",", ".") & " where codigo=" & CodProduto
                    ClAcesso.ExecutaSql(Sql)
                    System.Threading.Thread.Sleep(500)
                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia do Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                'Conferencia do Estoque
                InfoGravada = False
                ContaGravacoes = 0
                Do While True
                    ' Verification looks for an 'S' row dated today for this note and item.
                    InfoGravada = ConfereFichaEstoque(CodProduto, Dadosnota.NumeroNota, "S", item)
                    If InfoGravada = True Then
                        Exit Do
                    End If
                    '----------------- Segunda tentativa de lançamento 
                    Resposta = LancaFichaEstoque(CodProduto, Nome, Quantidade, NovoEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, Nome, CodigoManual, ValorUnitario, "S", Dadosnota.NomeVendedor, "NFe", EstoqueAtual, item, CodigoAutoItem)
                    System.Threading.Thread.Sleep(500)
                    ContaGravacoes += 1
                    If ContaGravacoes > 5 Then
                        Exit Do
                    End If
                Loop
                If Not InfoGravada Then
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                    EscreveLogGeral(CodigoManual, "Falha na conferencia da ficha de Estoque Deveria ter:QuantidadeLancar")
                    EscreveLogGeral(CodigoManual, "==================================================================================================================")

                End If
                EscreveLogBaixa(CodigoManual, Quantidade, EstoqueAtual, NovoEstoque, Dadosnota.NumeroNota, "S - NFe")
            Else
                EscreveLogGeral(CodigoManual, "==================================================================================================================")

                EscreveLogGeral(CodigoManual, "Falha Buscando o Produto")
                EscreveLogGeral(CodigoManual, "==================================================================================================================")

            End If
            ' Reached on every completed path, including the branch where the product was not
            ' found.
            Resposta = True
        Catch ex As Exception
        End Try

        Return Resposta
    End Function
#End Region
    ''' <summary>
    ''' Prepares ClAcesso through IniciaBase(Nothing). A failure is reported through TratamentoErro
    ''' instead of being thrown, so callers carry on and later ClAcesso calls fail inside their own
    ''' handlers.
    ''' </summary>
    Sub InciciaAcessoBase()
        Try
            Call IniciaBase(Nothing)
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            ' When the text has no "LINE", Split returns one part and LinhaErro is left unset.
            If PartesErro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(PartesErro(1)))
            TrataErro.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Converts Alid009 rows into Produto objects, filling blank values with defaults, and skips
    ''' rows with an empty codigo. Any exception discards the list and returns Nothing after the
    ''' error is recorded and a message box shown, so callers never get a partial list. The query
    ''' must select every column read here, including the computed Custo_Entrada.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet, Optional ByVal NaoConcideraUnidade As Boolean = False) As List(Of Produto)
        Dim Resposta As New List(Of Produto)
        Dim DaoUnidade As New DAOUnidade
        DaoUnidade.PesquisaUnidade_Todos()
        Try
            For I = 0 To Dr.Tables(0).Rows.Count - 1
                Dim row As DataRow
                row = Dr.Tables(0).Rows(I)
                Dim Prod As New Produto
                Dim cod As String = row.Item("codigo").ToString
                ' Rows with an empty codigo are left out of the result.
                If cod.Length > 0 Then
                    Prod.Codigo = cod
                    Prod.Nome = row.Item("Nome").ToString
                    Prod.CodigoManual = row.Item("codigopesquisa").ToString
                    Dim Estoque As String = row.Item("QuantEstoque").ToString
                    ' Blank stock, cost and price strings become "0" before assignment, so the
                    ' conversions to the Produto properties do not fail on empty text.
                    If Estoque.Length = 0 Then Estoque = 0
                    Prod.Estoque = Estoque
                    ' A non-numeric or null QuantFiscal becomes 0.
                    If IsNumeric(row.Item("QuantFiscal").ToString) Then
                        Prod.QuantFiscal = row.Item("QuantFiscal").ToString
                    Else
                        Prod.QuantFiscal = 0
                    End If
                    Prod.EstoqueExibicao = Prod.Estoque
                    Dim PrecoCusto As String = row.Item("PMU").ToString
                    If PrecoCusto.Length = 0 Then PrecoCusto = 0
                    Prod.PrecoCusto = PrecoCusto
                    Dim PrecoVenda As String = row.Item("PTAB").ToString
                    If PrecoVenda.Length = 0 Then PrecoVenda = 0
                    Prod.PrecoVenda = PrecoVenda
                    ' Com is fixed at 1, so Embalagem reads like "UN C/ 1".
                    Prod.Com = 1
                    Prod.Unidade = row.Item("UNIMED").ToString
                    Prod.Base = row.Item("codigobase").ToString
                    Prod.Prefixo = row.Item("codprefixo").ToString
                    Prod.Sufixo = row.Item("codsufixo").ToString
                    ' A blank unit defaults to "UN" before Embalagem is built from it.
                    If Prod.Unidade.Length = 0 Then Prod.Unidade = "UN"
                    Prod.Embalagem = Prod.Unidade & " C/ " & Prod.Com
                    Prod.ClassificacaoFiscal = row.Item("ClFiscal").ToString
                    Prod.CEST = row.Item("CEST").ToString
                    Prod.Barra = ""
                    ' Each of the four ST fields takes 0 when its column is null.
                    If Not IsDBNull(row.Item("vBCSTRet")) Then
                        Prod.vBCSTRet = row.Item("vBCSTRet")
                    Else
                        Prod.vBCSTRet = 0
                    End If
                    If Not IsDBNull(row.Item("pST")) Then
                        Prod.pST = row.Item("pST")
                    Else
                        Prod.pST = 0
                    End If
                    If Not IsDBNull(row.Item("vICMSSubstituto")) Then
                        Prod.vICMSSubstituto = row.Item("vICMSSubstituto")
                    Else
                        Prod.vICMSSubstituto = 0
                    End If
                    If Not IsDBNull(row.Item("vICMSSTRet")) Then
                        Prod.vICMSSTRet = row.Item("vICMSSTRet")
                    Else
                        Prod.vICMSSTRet = 0
                    End If
                    ' Custo_Entrada is the computed column supplied by the search query; a null
                    ' value gives 0.
                    If Not IsDBNull(row.Item("Custo_Entrada")) Then
                        Prod.Custo_NFentrada = CDec(row.Item("Custo_Entrada"))
                    Else
                        Prod.Custo_NFentrada = 0
                    End If
                    ' DBNull.ToString yields an empty string, so the If fallback only applies if
                    ' ToString returned Nothing.
                    Prod.CodANP = If(row.Item("CodANP").ToString, "")
                    Prod.DescricaoANP = If(row.Item("DescricaoANP").ToString, "")
                    Prod.UFANP = If(row.Item("UFANP").ToString, "")
                    'Reforma Tributária
                    If IsNumeric(row.Item("CBS")) Then
                        Prod.CBS = row.Item("CBS")
                    Else
                        Prod.CBS = 0
                    End If
                    If IsNumeric(row.Item("IBS")) Then
                        Prod.IBS = row.Item("IBS")
                    Else
                        Prod.IBS = 0
                    End If
                    If IsNumeric(row.Item("I_S")) Then
                        Prod.I_S = row.Item("I_S")
                    Else
                        Prod.I_S = 0
                    End If
                    Prod.cCLASStRIB = row.Item("cCLASStRIB").ToString
                    Prod.CSTIbsCbs = row.Item("CSTIbsCbs").ToString
                    ' ProdutoImpostoLeitura.Preencher receives the product and the same row to
                    ' fill further fields.
                    ProdutoImpostoLeitura.Preencher(Prod, Dr.Tables(0).Rows(I))

                    ' When the entry cost is 0, the product's own Custo column is used instead, as
                    ' long as it is not null.
                    If Prod.Custo_NFentrada = 0 Then
                        If Not IsDBNull(row.Item("Custo")) Then
                            Prod.Custo_NFentrada = CDec(row.Item("Custo"))
                        End If
                    End If
                    Resposta.Add(Prod)
                End If
                row = Nothing
            Next
        Catch ex As Exception
            Resposta = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoFenravan.crialista" & vbCr
            If PartesErro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(PartesErro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Resposta
    End Function
    Public Function AlteraDatauLtimaVEndaProduto(data As Date, Codigo As Long) As Boolean Implements IProduto.AlteraDatauLtimaVEndaProduto
    End Function
    ''' <summary>
    ''' Returns the active product (Desativar=0) with that code as a one-element list, an empty list
    ''' when there is no match, or Nothing on error. Custo_Entrada is a landed cost derived from the
    ''' latest qualifying entry-note line.
    ''' </summary>
    Public Function PesquisaProduto_Codigo(ByVal Codigo As Long) As List(Of Produto) Implements IProduto.PesquisaProduto_Codigo
        Dim Dr As DataSet
        Dim Resposta As New List(Of Produto)
        Try
            InciciaAcessoBase()
            ' Custo_Entrada = (ValorTotal + IPI + ST ICMS + other expenses + insurance + freight −
            ' discount) / Qtde, taken from the ItensEntradaNf row with the highest codigo whose
            ' CFOP is outside the listed set. It is rounded to 2 places and is 0 when no row
            ' qualifies; e.g. (100 + 10 + 5 − 5) / 4 = 27.5.
            Dim Sql As String = "Select *,
            ROUND(isnull((SELECT top 1 (ValorTotal + ((ValorIpi + Valor_Icms_Sub + OutrasDespP + SeguroP + FreteP) - DescontoP)) / Qtde as Vunit FROM  ItensEntradaNf where CFOP not in('2949','2916','2910','2102','1949','1916','1910','1411','1409','1202','1152') and ItensEntradaNf.codpeca =alid009.codigo ORDER BY codigo DESC),0),2) as Custo_Entrada
             from alid009 where codigo=" & Codigo & " and Desativar=0"
            Dr = ClAcesso.ObtemDataset(Sql)
            ' CriaLista may return Nothing on a mapping error, and that value is passed straight
            ' back.
            Resposta = CriaLista(Dr, False)
            Dr.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Resposta = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoFenravan.PesquisaProduto_Codigo" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por codigo")
        Finally
            ' The guarded Dispose covers a Dr that was never assigned because the query failed.
            Try

                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Finds active products by exact codigopesquisa; with duplicates, every match is returned.
    ''' Here Custo_Entrada is the VALUNIT of the latest qualifying entry line, not the landed cost
    ''' computed in PesquisaProduto_Codigo.
    ''' </summary>
    Public Function PesquisaProduto_CodigoManual(ByVal codigo_Manual As String) As List(Of Produto) Implements IProduto.PesquisaProduto_CodigoManual
        Dim Dr As DataSet
        Dim Resposta As New List(Of Produto)
        Try
            InciciaAcessoBase()
            Dim Sql As String = "Select *,
             isnull((SELECT top 1 VALUNIT FROM  ItensEntradaNf where CFOP not in('2949','2916','2910','2102','1949','1916','1910','1411','1409','1202','1152') and ItensEntradaNf.codpeca =alid009.codigo ORDER BY codigo DESC),0) as Custo_Entrada
             from alid009 where codigopesquisa='" & Replace(codigo_Manual, "'", "''") & "' and Desativar=0"
            Dr = ClAcesso.ObtemDataset(Sql)
            Resposta = CriaLista(Dr, False)
            Dr.Dispose()
        Catch ex As Exception
            Resposta = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoFenravan.PesquisaProduto_CodigoManual" & vbCr
            If PartesErro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(PartesErro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por codigo manual:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por codigo manual")
        Finally
            Try

                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Resposta
    End Function

    ''' <summary>
    ''' Prefix search: active products whose name starts with the given text, ordered by name. It
    ''' uses the same VALUNIT-based Custo_Entrada as PesquisaProduto_CodigoManual.
    ''' </summary>
    Public Function PesquisaProduto_Nome(ByVal Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_Nome
        Dim Dr As DataSet
        Dim Resposta As New List(Of Produto)
        Try
            InciciaAcessoBase()
            Dim Sql As String = "Select *,
             isnull((SELECT top 1 VALUNIT FROM  ItensEntradaNf where CFOP not in('2949','2916','2910','2102','1949','1916','1910','1411','1409','1202','1152') and ItensEntradaNf.codpeca =alid009.codigo ORDER BY codigo DESC),0) as Custo_Entrada
             from alid009 where nome like '" & Replace(Nome, "'", "''") & "%' And Desativar = 0 order by Nome"

            Dr = ClAcesso.ObtemDataset(Sql)
            Resposta = CriaLista(Dr, False)
            Dr.Dispose()
        Catch ex As Exception
            Resposta = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoFenravan.PesquisaProduto_Nome" & vbCr
            If PartesErro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(PartesErro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por Nome")
        Finally
            Try
                ' The Nothing check guards the case where the query threw before Dr was assigned.
                If Not Dr Is Nothing Then Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Lists all active products ordered by name, with the VALUNIT-based Custo_Entrada;
    ''' Replica_Icms uses this list as its set of targets.
    ''' </summary>
    Public Function Pesquisaprodutos_Todos(Optional NaoConsideraUnidade As Boolean = False) As List(Of Produto) Implements IProduto.Pesquisaprodutos_Todos
        Dim Dr As DataSet
        Dim Resposta As New List(Of Produto)
        Try
            InciciaAcessoBase()
            Dim Sql As String = "Select *,
             isnull((SELECT top 1 VALUNIT FROM  ItensEntradaNf where CFOP not in('2949','2916','2910','2102','1949','1916','1910','1411','1409','1202','1152') and ItensEntradaNf.codpeca =alid009.codigo ORDER BY codigo DESC),0) as Custo_Entrada
             from alid009 where Desativar=0 order by nome"
            Dr = ClAcesso.ObtemDataset(Sql)
            Resposta = CriaLista(Dr, NaoConsideraUnidade)
            Dr.Dispose()
        Catch ex As Exception
            Resposta = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoFenravan.PesquisaProduto_Nome" & vbCr
            If PartesErro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(PartesErro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando todos os produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro uscando todos os produtos:")
        Finally
            Try
                Dr.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return Resposta
    End Function


    ''' <summary>
    ''' Reads tax rules from produtoimposto into IcmsProduto objects. With CodigoTributo &gt; 0 the
    ''' rule key selects a single row and CodigoProduto is ignored; otherwise all of the product's
    ''' rules are read. Estado, Tipo (matched against Origem), CFOP and DescricaoCFOP narrow the
    ''' query only when non-empty. Results are ordered by Codigo, and errors return Nothing after a
    ''' message box.
    ''' </summary>
    Public Function IcmsProduto(ByVal CodigoProduto As Long, ByVal Estado As String, Optional ByVal CodigoTributo As Long = 0, Optional ByVal Tipo As String = "", Optional ByVal CFOP As String = "", Optional ByVal DescricaoCFOP As String = "") As List(Of IcmsProduto) Implements IProduto.IcmsProduto
        Dim Resposta As New List(Of IcmsProduto)
        Try
            Dim Sql As String = ""
            InciciaAcessoBase()
            ' The rule key takes precedence, so later filters only confirm that single row.
            If CodigoTributo > 0 Then
                Sql = "Select * from produtoimposto where Codigo=" & CodigoTributo
            Else
                Sql = "Select * from produtoimposto where CodigoProduto=" & CodigoProduto
            End If
            ' Each optional filter is appended only when its text is non-empty, with quotes
            ' doubled.
            If Estado.Length > 0 Then
                Sql &= " And Estado='" & Estado.Replace("'", "''") & "'"
            End If
            If Tipo.Length > 0 Then
                Sql &= " and Origem='" & Tipo.Replace("'", "''") & "'"
            End If
            If CFOP.Length > 0 Then
                Sql &= " and Cfop='" & CFOP.Replace("'", "''") & "'"
            End If
            If DescricaoCFOP.Length > 0 Then
                Sql &= " and DescricaoCFOP='" & DescricaoCFOP.Replace("'", "''") & "'"
            End If
            Sql &= " order by Codigo"

            ' Columns assigned without a check, such as AliquotaIcms, must not be null; otherwise
            ' the assignment throws and the whole result becomes Nothing.
            Dim Dr As DataSet = ClAcesso.ObtemDataset(Sql)
            For I = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Prod As New IcmsProduto
                Prod.Codigo = Dr.Tables(0).Rows(I).Item("Codigo")
                Prod.AliquotaICMS = Dr.Tables(0).Rows(I).Item("AliquotaIcms")
                Prod.AliquotaIcmsSubstituicao = Dr.Tables(0).Rows(I).Item("AliquotaIcmsSubstituicao")
                Prod.CFOP = Dr.Tables(0).Rows(I).Item("cfop").ToString
                Prod.CodigoProduto = Dr.Tables(0).Rows(I).Item("CodigoProduto")
                Prod.CST = Dr.Tables(0).Rows(I).Item("TipoTributacao").ToString
                Dim Ipi As String = Dr.Tables(0).Rows(I).Item("AliquotaIPI").ToString
                ' A blank IPI rate or per-unit value becomes 0.
                If Ipi.Length = 0 Then Ipi = 0
                Dim ValorPorUnidade As String = Dr.Tables(0).Rows(I).Item("ValorPorUnidade").ToString
                If ValorPorUnidade.Length = 0 Then ValorPorUnidade = 0
                Prod.Origem = Dr.Tables(0).Rows(I).Item("origem").ToString
                Prod.PercentualMargemvalorAgregadoIcmsSubstituicao = Dr.Tables(0).Rows(I).Item("PercentualMargemvalorAgregadoIcmsSubstituicao")
                Prod.PercentualReducaoBaseCalculo = Dr.Tables(0).Rows(I).Item("PercentualReducaoBaseCalculo")
                Prod.PercentualReducaoBaseCalculoSubstituicao = Dr.Tables(0).Rows(I).Item("PercentualReducaoBaseCalculoSubstituicao")
                Prod.Estado = Dr.Tables(0).Rows(I).Item("Estado").ToString
                Prod.InformacaoComplementar = Dr.Tables(0).Rows(I).Item("InformacaoComplementar").ToString
                Prod.AliquotaIcmsConsumidor = Dr.Tables(0).Rows(I).Item("AliquotaIcmsConsumidor").ToString
                Prod.AliquotaConfins = Dr.Tables(0).Rows(I).Item("AliquotaConfins").ToString
                Prod.AliquotaConfinsSt = Dr.Tables(0).Rows(I).Item("AliquotaConfinsst").ToString
                Prod.AliquotaPis = Dr.Tables(0).Rows(I).Item("Aliquotapis").ToString
                Prod.AliquotaPisST = Dr.Tables(0).Rows(I).Item("AliquotaPisST").ToString
                Prod.SituacaoTributariaPIS = Dr.Tables(0).Rows(I).Item("SituacaoTributariaPIS").ToString
                Prod.SituacaoTributariaConfins = Dr.Tables(0).Rows(I).Item("SituacaoTributariaConfins").ToString
                Prod.OrigemProduto = Dr.Tables(0).Rows(I).Item("origemproduto").ToString
                Prod.SituacaoTributariaIPI = Dr.Tables(0).Rows(I).Item("SituacaoTributariaIPI").ToString
                Prod.ClasseEnquadramentoIPI = Dr.Tables(0).Rows(I).Item("ClasseEnquadramentoIPI").ToString
                Prod.CodigoEnquadramentoIPI = Dr.Tables(0).Rows(I).Item("CodigoEnquadramentoIPI").ToString
                Prod.CNPJProdutorIPI = Dr.Tables(0).Rows(I).Item("CNPJProdutorIPI").ToString
                Prod.CodigoSeloControloIPI = Dr.Tables(0).Rows(I).Item("CodigoSeloControloIPI").ToString
                Prod.QuantidadeSeloControle = Dr.Tables(0).Rows(I).Item("QuantidadeSeloControle").ToString
                Prod.TipoCalculoIPI = Dr.Tables(0).Rows(I).Item("TipoCalculoIPI").ToString
                Prod.AliquotaIPI = Ipi
                Prod.ValorPorUnidade = ValorPorUnidade
                Prod.ModalidadeBcST = Dr.Tables(0).Rows(I).Item("ModalidadeBcST").ToString
                Prod.ModalidadeST = Dr.Tables(0).Rows(I).Item("ModalidadeST").ToString
                ' Padrao is read only when the column exists; otherwise it is False.
                If Dr.Tables(0).Columns.Contains("Padrao") Then
                    Prod.Padrao = CBool(Dr.Tables(0).Rows(I).Item("Padrao").ToString)
                Else
                    Prod.Padrao = False
                End If
                ' The numeric-checked fields fall back to 0 when blank, null or non-numeric.
                If IsNumeric(Dr.Tables(0).Rows(I).Item("AliquotaInternaDestino").ToString) Then
                    Prod.AliquotaInternaDestino = CDec(Dr.Tables(0).Rows(I).Item("AliquotaInternaDestino").ToString)
                Else
                    Prod.AliquotaInternaDestino = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(I).Item("AliquotaInternaOrigem").ToString) Then
                    Prod.AliquotaInternaOrigem = CDec(Dr.Tables(0).Rows(I).Item("AliquotaInternaOrigem").ToString)
                Else
                    Prod.AliquotaInternaOrigem = 0
                End If
                If IsNumeric(Dr.Tables(0).Rows(I).Item("pFCPUFDest").ToString) Then
                    Prod.pFCPUFDest = CDec(Dr.Tables(0).Rows(I).Item("pFCPUFDest").ToString)
                Else
                    Prod.pFCPUFDest = 0
                End If
                Prod.pICMSInter = Dr.Tables(0).Rows(I).Item("pICMSInter").ToString
                Prod.DescricaoCFOP = Dr.Tables(0).Rows(I).Item("DescricaoCFOP").ToString
                If IsNumeric(Dr.Tables(0).Rows(I).Item("ValorIcmsDesoneracao").ToString) Then
                    Prod.ValorIcmsDesoneracao = CDec(Dr.Tables(0).Rows(I).Item("ValorIcmsDesoneracao").ToString)
                Else
                    Prod.ValorIcmsDesoneracao = 0
                End If
                Prod.MotivoDesoneracao = Dr.Tables(0).Rows(I).Item("MotivoDesoneracao").ToString
                Resposta.Add(Prod)
            Next
        Catch ex As Exception
            Resposta = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoSelvinix.IcmsProduto" & vbCr
            TrataErro.LinhaErro = 0
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando a Lista de ICMS:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando Buscando a Lista de ICMS:")
        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Inserts a produtoimposto row when Codigo is 0 and otherwise updates the row with that
    ''' Codigo, writing every field. Returns ExecutaSql's result, or False with a message box on an
    ''' exception.
    ''' </summary>
    Public Function Grava_Icms_Produto(ByVal ListIcmsProduto As IcmsProduto) As Boolean Implements IProduto.Grava_Icms_Produto
        Dim Resposta As Boolean = False
        Try
            Dim Sql As String = ""
            'VErifica se vai incluir
            If ListIcmsProduto.Codigo = 0 Then
                ' The column order in this INSERT list must match the values appended below, one
                ' for one.
                Sql = "Insert into produtoimposto(CodigoProduto,Origem,TipoTributacao,AliquotaIcms,PercentualReducaoBaseCalculo,"
                Sql &= "AliquotaIcmsSubstituicao,PercentualReducaoBaseCalculoSubstituicao,PercentualMargemvalorAgregadoIcmsSubstituicao,"
                Sql &= "Estado,CFOP,InformacaoComplementar,AliquotaIcmsConsumidor,SituacaoTributariaPIS,SituacaoTributariaConfins,AliquotaPIs,"
                Sql &= "AliquotaPisST,AliquotaConfins,AliquotaConfinsST,SituacaoTributariaIPI,ClasseEnquadramentoIPI,CodigoEnquadramentoIPI,"
                Sql &= "CNPJProdutorIPI,CodigoSeloControloIPI,QuantidadeSeloControle,TipoCalculoIPI,AliquotaIPI,ValorPorUnidade,origemProduto,"
                Sql &= "ModalidadeBcST,ModalidadeST,Padrao,pFCPUFDest,pICMSInter,DescricaoCFOP,AliquotaInternaDestino,AliquotaInternaOrigem,ValorIcmsDesoneracao,MotivoDesoneracao) values ("
                Sql &= ListIcmsProduto.CodigoProduto & ","
                Sql &= "'" & ListIcmsProduto.Origem & "',"
                Sql &= "'" & ListIcmsProduto.CST & "',"
                ' Numeric fields are formatted with the current culture and their comma swapped
                ' for a point, e.g. 18,5 becomes 18.5.
                Sql &= ListIcmsProduto.AliquotaICMS.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= "'" & ListIcmsProduto.Estado.ToString & "',"
                Sql &= "'" & ListIcmsProduto.CFOP.ToString & "',"
                Sql &= "'" & ListIcmsProduto.InformacaoComplementar.ToString.Replace("'", "''") & "',"
                Sql &= ListIcmsProduto.AliquotaIcmsConsumidor.ToString.Replace(",", ".") & ","
                Sql &= "'" & ListIcmsProduto.SituacaoTributariaPIS & "',"
                Sql &= "'" & ListIcmsProduto.SituacaoTributariaConfins & "',"
                Sql &= ListIcmsProduto.AliquotaPis.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaPisST.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaConfins.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaConfinsSt.ToString.Replace(",", ".") & ","
                Sql &= "'" & ListIcmsProduto.SituacaoTributariaIPI & "',"
                Sql &= "'" & ListIcmsProduto.ClasseEnquadramentoIPI & "',"
                Sql &= "'" & ListIcmsProduto.CodigoEnquadramentoIPI & "',"
                Sql &= "'" & ListIcmsProduto.CNPJProdutorIPI & "',"
                Sql &= "'" & ListIcmsProduto.CodigoSeloControloIPI & "',"
                Sql &= "'" & ListIcmsProduto.QuantidadeSeloControle & "',"
                Sql &= "'" & ListIcmsProduto.TipoCalculoIPI & "',"
                Sql &= ListIcmsProduto.AliquotaIPI.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.ValorPorUnidade.ToString.Replace(",", ".") & ","
                ' OrigemProduto is cut to 50 characters.
                Sql &= "'" & Left(ListIcmsProduto.OrigemProduto, 50) & "',"
                Sql &= "'" & ListIcmsProduto.ModalidadeBcST & "',"
                Sql &= "'" & ListIcmsProduto.ModalidadeST & "',"
                ' A Boolean concatenates as "True" or "False", and that text is written into the
                ' SQL as is.
                Sql &= ListIcmsProduto.Padrao & ","
                Sql &= ListIcmsProduto.pFCPUFDest.ToString.Replace(",", ".") & ","
                Sql &= "'" & ListIcmsProduto.pICMSInter & "',"
                Sql &= "'" & ListIcmsProduto.DescricaoCFOP.ToString.Replace("'", "''") & "',"
                Sql &= ListIcmsProduto.AliquotaInternaDestino.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaInternaOrigem.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                Sql &= "'" & ListIcmsProduto.MotivoDesoneracao.ToString.Replace("'", "''") & "')"
            Else
                ' The update sets every column, so any field left unset on the object overwrites
                ' the stored value.
                Sql = "Update produtoimposto set "
                Sql &= "CodigoProduto=" & ListIcmsProduto.CodigoProduto & ","
                Sql &= "Origem='" & ListIcmsProduto.Origem & "',"
                Sql &= "Padrao=" & ListIcmsProduto.Padrao & ","
                Sql &= "ModalidadeST='" & ListIcmsProduto.ModalidadeST & "',"
                Sql &= "TipoTributacao='" & ListIcmsProduto.CST & "',"
                Sql &= "AliquotaIcms=" & ListIcmsProduto.AliquotaICMS.ToString.Replace(",", ".") & ","
                Sql &= "PercentualReducaoBaseCalculo=" & ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaIcmsSubstituicao=" & ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= "PercentualReducaoBaseCalculoSubstituicao=" & ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= "PercentualMargemvalorAgregadoIcmsSubstituicao=" & ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= "Estado='" & ListIcmsProduto.Estado.ToString & "',"
                Sql &= "InformacaoComplementar='" & ListIcmsProduto.InformacaoComplementar.ToString.Replace("'", "''") & "',"
                Sql &= "AliquotaIcmsConsumidor=" & ListIcmsProduto.AliquotaIcmsConsumidor.ToString.Replace(",", ".") & ","
                Sql &= "SituacaoTributariaPIS='" & ListIcmsProduto.SituacaoTributariaPIS & "',"
                Sql &= "SituacaoTributariaConfins='" & ListIcmsProduto.SituacaoTributariaConfins & "',"
                Sql &= "origemProduto='" & Left(ListIcmsProduto.OrigemProduto, 50) & "',"
                Sql &= "AliquotaPis=" & ListIcmsProduto.AliquotaPis.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaPisST=" & ListIcmsProduto.AliquotaPisST.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaConfins=" & ListIcmsProduto.AliquotaConfins.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaConfinsSt=" & ListIcmsProduto.AliquotaConfinsSt.ToString.Replace(",", ".") & ","
                Sql &= "SituacaoTributariaIPI='" & ListIcmsProduto.SituacaoTributariaIPI & "',"
                Sql &= "ClasseEnquadramentoIPI='" & ListIcmsProduto.ClasseEnquadramentoIPI & "',"
                Sql &= "CodigoEnquadramentoIPI='" & ListIcmsProduto.CodigoEnquadramentoIPI & "',"
                Sql &= "CNPJProdutorIPI='" & ListIcmsProduto.CNPJProdutorIPI & "',"
                Sql &= "CodigoSeloControloIPI='" & ListIcmsProduto.CodigoSeloControloIPI & "',"
                Sql &= "QuantidadeSeloControle='" & ListIcmsProduto.QuantidadeSeloControle & "',"
                Sql &= "TipoCalculoIPI='" & ListIcmsProduto.TipoCalculoIPI & "',"
                Sql &= "AliquotaIPI=" & ListIcmsProduto.AliquotaIPI.ToString.Replace(",", ".") & ","
                Sql &= "ModalidadeBcST='" & ListIcmsProduto.ModalidadeBcST & "',"
                Sql &= "ValorPorUnidade=" & ListIcmsProduto.ValorPorUnidade.ToString.Replace(",", ".") & ","
                Sql &= "pICMSInter='" & ListIcmsProduto.pICMSInter & "',"
                Sql &= "DescricaoCFOP='" & ListIcmsProduto.DescricaoCFOP.ToString.Replace("'", "''") & "',"
                Sql &= "ValorIcmsDesoneracao=" & ListIcmsProduto.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                Sql &= "MotivoDesoneracao='" & ListIcmsProduto.MotivoDesoneracao.ToString.Replace("'", "''") & "',"
                Sql &= "AliquotaInternaDestino=" & ListIcmsProduto.AliquotaInternaDestino.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaInternaOrigem=" & ListIcmsProduto.AliquotaInternaOrigem.ToString.Replace(",", ".") & ","
                Sql &= "CFOP='" & ListIcmsProduto.CFOP.ToString & "' "
                Sql &= " where codigo=" & ListIcmsProduto.Codigo
            End If
            ' Base access is prepared only after the SQL text is built, just before execution.
            InciciaAcessoBase()
            If ClAcesso.ExecutaSql(Sql) Then
                Resposta = True
            Else
                Resposta = False
            End If
        Catch ex As Exception
            Resposta = False
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoSelvinix.Grava_Icms_Produto" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gravando os dados do ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro ravando os dados do ICMS:")
        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Deletes one tax rule by its key. A key of 0 returns False without touching the base.
    ''' </summary>
    Public Function Exclui_Icms_PRoduto(ByVal Codigo As Long) As Boolean Implements IProduto.Exclui_Icms_PRoduto
        Dim Resposta As Boolean = False
        Try
            ' Codigo 0 is the key of a rule that was never saved, so the method exits before
            ' building any SQL.
            If Codigo = 0 Then
                Resposta = False
                Exit Function
            End If
            Dim Sql As String
            Sql = "Delete from produtoimposto where codigo=" & Codigo
            InciciaAcessoBase()
            If ClAcesso.ExecutaSql(Sql) Then
                Resposta = True
            Else
                Resposta = False
            End If
        Catch ex As Exception
            Resposta = False
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoSelvinix.Exclui_Icms_PRoduto" & vbCr
            If PartesErro.Length > 1 Then TrataErro.LinhaErro = CInt(Val(PartesErro(1)))
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Excluindo item do ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Excluindo item do ICMS")
        End Try
        Return Resposta
    End Function
    ''' <summary>
    ''' Copies tax rules from one product to every other active product. For each target, each
    ''' source rule is matched against the target's rules with the same Estado, Origem and CFOP; a
    ''' match is updated in place, otherwise a new row is inserted. With CodigoTributo &gt; 0 only
    ''' that single rule is copied. Returns True when the loops finish, without counting individual
    ''' Grava_Icms_Produto failures.
    ''' </summary>
    Public Function Replica_Icms(ByVal Codigo_Produto As Long, ByVal CodigoTributo As Long) As Boolean Implements IProduto.Replica_Icms
        ' True is passed as NaoConsideraUnidade, and the targets are all active products ordered
        ' by name.
        Dim ListProduto As List(Of Produto) = Pesquisaprodutos_Todos(True)
        Dim NovoIcms As New IcmsProduto
        Dim resposta As Boolean = False
        Try
            Dim QtdeRegistros As Integer = ListProduto.Count - 1
            For I = 0 To ListProduto.Count - 1
                ' The source product itself is skipped, so its own rules are not rewritten onto
                ' themselves.
                If ListProduto(I).Codigo = Codigo_Produto Then
                    'Não prcessa esta posição ela que será replicada.
                    Continue For
                End If
                ' The source rules are re-read from the base for each target product.
                Dim Listicms As List(Of IcmsProduto) = IcmsProduto(Codigo_Produto, "", CodigoTributo, "", "", "")
                Dim Contador As Integer = 0
                For Contador = 0 To Listicms.Count - 1
                    'Preenche o Produto a ser gravado.
                    NovoIcms.AliquotaICMS = Listicms(Contador).AliquotaICMS
                    NovoIcms.AliquotaIcmsSubstituicao = Listicms(Contador).AliquotaIcmsSubstituicao
                    NovoIcms.CFOP = Listicms(Contador).CFOP
                    ' Only CodigoProduto and Codigo change per target; every other field is copied
                    ' from the source rule.
                    NovoIcms.CodigoProduto = ListProduto(I).Codigo

                    NovoIcms.CST = Listicms(Contador).CST
                    NovoIcms.Estado = Listicms(Contador).Estado
                    NovoIcms.Origem = Listicms(Contador).Origem
                    NovoIcms.PercentualMargemvalorAgregadoIcmsSubstituicao = Listicms(Contador).PercentualMargemvalorAgregadoIcmsSubstituicao
                    NovoIcms.PercentualReducaoBaseCalculoSubstituicao = Listicms(Contador).PercentualReducaoBaseCalculoSubstituicao
                    NovoIcms.AliquotaIcmsConsumidor = Listicms(Contador).AliquotaIcmsConsumidor
                    NovoIcms.InformacaoComplementar = Listicms(Contador).InformacaoComplementar
                    NovoIcms.AliquotaConfins = Listicms(Contador).AliquotaConfins
                    NovoIcms.AliquotaConfinsSt = Listicms(Contador).AliquotaConfinsSt
                    NovoIcms.AliquotaPis = Listicms(Contador).AliquotaPis
                    NovoIcms.AliquotaPisST = Listicms(Contador).AliquotaPisST
                    NovoIcms.SituacaoTributariaConfins = Listicms(Contador).SituacaoTributariaConfins
                    NovoIcms.SituacaoTributariaPIS = Listicms(Contador).SituacaoTributariaPIS
                    NovoIcms.OrigemProduto = Listicms(Contador).OrigemProduto
                    NovoIcms.ModalidadeST = Listicms(Contador).ModalidadeST
                    NovoIcms.ModalidadeBcST = Listicms(Contador).ModalidadeBcST
                    NovoIcms.pICMSInter = Listicms(Contador).pICMSInter
                    NovoIcms.pFCPUFDest = Listicms(Contador).pFCPUFDest
                    NovoIcms.DescricaoCFOP = Listicms(Contador).DescricaoCFOP
                    NovoIcms.AliquotaInternaDestino = Listicms(Contador).AliquotaInternaDestino
                    NovoIcms.AliquotaInternaOrigem = Listicms(Contador).AliquotaInternaOrigem
                    NovoIcms.ValorIcmsDesoneracao = Listicms(Contador).ValorIcmsDesoneracao
                    NovoIcms.MotivoDesoneracao = Listicms(Contador).MotivoDesoneracao
                    NovoIcms.PercentualReducaoBaseCalculo = Listicms(Contador).PercentualReducaoBaseCalculo
                    NovoIcms.SituacaoTributariaIPI = Listicms(Contador).SituacaoTributariaIPI
                    NovoIcms.ClasseEnquadramentoIPI = Listicms(Contador).ClasseEnquadramentoIPI
                    NovoIcms.CodigoEnquadramentoIPI = Listicms(Contador).CodigoEnquadramentoIPI
                    NovoIcms.CNPJProdutorIPI = Listicms(Contador).CNPJProdutorIPI
                    NovoIcms.CodigoSeloControloIPI = Listicms(Contador).CodigoSeloControloIPI
                    NovoIcms.QuantidadeSeloControle = Listicms(Contador).QuantidadeSeloControle
                    NovoIcms.TipoCalculoIPI = Listicms(Contador).TipoCalculoIPI
                    NovoIcms.AliquotaIPI = Listicms(Contador).AliquotaIPI
                    NovoIcms.ValorPorUnidade = Listicms(Contador).ValorPorUnidade
                    NovoIcms.Padrao = Listicms(Contador).Padrao

                    ' E.g. a source rule for state SP with a given Origem and CFOP finds the
                    ' target's rule with the same three values. That rule's Codigo makes
                    ' Grava_Icms_Produto update it; with no match, Codigo 0 makes it insert.
                    Dim ListExis As List(Of IcmsProduto) = IcmsProduto(ListProduto(I).Codigo, Listicms(Contador).Estado, 0, Listicms(Contador).Origem, Listicms(Contador).CFOP)
                    If ListExis.Count > 0 Then
                        NovoIcms.Codigo = ListExis(0).Codigo
                    Else
                        NovoIcms.Codigo = 0
                    End If
                    ' The same NovoIcms object is reused for every rule, with each field
                    ' reassigned before each save.
                    Grava_Icms_Produto(NovoIcms)
                Next
            Next
            resposta = True
        Catch ex As Exception
            resposta = False
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "ProdutoFenravan.Replica_Icms" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Replicando o ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "ErroReplicando o ICMS:")
        Finally

        End Try
        Return resposta
    End Function


    ''' <summary>
    ''' Runs ProcessaBaixaEstoque for every note item with one Tipo and one order reference. The
    ''' result is the last item's, and an empty list returns False.
    ''' </summary>
    Public Function AlteraEstoqueProduto(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional ByVal NumeroPedido As String = "") As Boolean Implements IProduto.AlteraEstoqueProduto
        Dim intContaItensNota As Integer = 0
        Dim retorno As Boolean = False
        For intContaItensNota = 0 To DadosItemNota.Count - 1
            retorno = ProcessaBaixaEstoque(Dadosnota, DadosItemNota(intContaItensNota).Quantidade, DadosItemNota(intContaItensNota).CodProduto, DadosItemNota(intContaItensNota).Com, DadosItemNota(intContaItensNota).ValorUnitario, DadosItemNota(intContaItensNota).Unidade, Tipo, NumeroPedido, DadosItemNota(intContaItensNota).Item)
        Next
        Return retorno
    End Function
    ''' <summary>
    ''' Physical-stock counterpart of ProcessaBaixaEstoqueFiscal. It reads QuantEstoque (non-numeric
    ''' counts as 0), applies Tipo, writes the balance, logs, and inserts a fichadeestoque row with
    ''' Motivo as natureza and the previous balance. Returns True only when the update and the
    ''' insert both succeed. Unlike BaixaEstoque, it neither takes its starting balance from the
    ''' ledger nor runs a verification loop.
    ''' </summary>
    Private Function ProcessaBaixaEstoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal Quantidade As Single, ByVal Codigo As Long, Optional ByVal com As Integer = 1, Optional ByVal ValorUnitario As Single = 0, Optional ByVal Unidade As String = "UN", Optional ByVal Tipo As Integer = 0, Optional ByVal NumeroPedido As String = "", Optional ByVal item As Integer = 0) As Boolean
        Dim QuantidadeLancar As Single = 0
        Dim Saldo As Single = 0
        Dim QuantidadeConsiderar As Single = Quantidade * com
        Dim retorno As Boolean = False
        Dim NomeProduto As String = ""
        Dim CodigoManual As String = ""
        Dim QuantidadeAux As String = "S"
        Dim Motivo As String = ""
        ' Stays 0, so ledger rows from this path have CodigoAutoItem 0.
        Dim CodigoAutoItem As Integer = 0
        Try
            'Inicia a base
            InciciaAcessoBase()
            'Procura o produto e busca o estoque atual.
            Dim Sql As String = "Select * from Alid009 where Codigo=" & Codigo
            Dim Dr As DataSet = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                If IsNumeric(Dr.Tables(0).Rows(0).Item("QuantEstoque")) Then
                    QuantidadeLancar = Dr.Tables(0).Rows(0).Item("QuantEstoque")
                Else
                    QuantidadeLancar = 0
                End If
                NomeProduto = Dr.Tables(0).Rows(0).Item("Nome")
                CodigoManual = Dr.Tables(0).Rows(0).Item("CodigoPesquisa")
                'Faz o calculo do estoque.
                Select Case Tipo
                    ' Same Tipo mapping as the fiscal path: 2, 4 and 5 add, while 0, 1, 3 and any
                    ' other value subtract. E.g. QuantEstoque 10 and 4 units give 14 for Tipo 4
                    ' and 6 for Tipo 1.
                    Case 5
                        Saldo = QuantidadeLancar + QuantidadeConsiderar
                        Motivo = "Canc. Dev."
                        QuantidadeAux = "E"
                    Case 3
                        Saldo = QuantidadeLancar - QuantidadeConsiderar
                        Motivo = "Canc.Ent"
                        QuantidadeAux = "S"
                    Case 4
                        Saldo = QuantidadeLancar + QuantidadeConsiderar
                        Motivo = "Canc. Venda"
                        QuantidadeAux = "E"
                    Case 1
                        Saldo = QuantidadeLancar - QuantidadeConsiderar
                        Motivo = "Dev."
                        QuantidadeAux = "S"
                    Case 2
                        Saldo = QuantidadeLancar + QuantidadeConsiderar
                        Motivo = "NF-e E.Prop"
                        QuantidadeAux = "E"
                    Case 0
                        Saldo = QuantidadeLancar - QuantidadeConsiderar
                        Motivo = "Venda"
                        QuantidadeAux = "S"
                    Case Else
                        Saldo = QuantidadeLancar - QuantidadeConsiderar
                        Motivo = "Venda"
                        QuantidadeAux = "S"
                End Select
                ' The Single is written with its comma swapped for a point, as in the fiscal
                ' update.
                Sql = "UPDATE Alid009 SET QuantEstoque=" & Saldo.ToString.Replace(",", ".")
                Sql &= " Where Codigo=" & Codigo
                If ClAcesso.ExecutaSql(Sql) Then
                    'Baixou o estoque gravando a ficha.
                    EscreveLogBaixa(CodigoManual, QuantidadeConsiderar, QuantidadeLancar, Saldo, Dadosnota.NumeroNota, QuantidadeAux & " - " & Motivo)
                    ' QuantidadeAux ('E' or 'S') becomes the ledger Tipo, and QuantidadeLancar,
                    ' the balance before the change, is stored as Anterior.
                    retorno = LancaFichaEstoque(Codigo, NomeProduto, QuantidadeConsiderar, Saldo, Dadosnota.NumeroNota, Dadosnota.NomeCliente, NomeProduto, CodigoManual, ValorUnitario, QuantidadeAux, Dadosnota.NomeVendedor, Motivo, QuantidadeLancar, item, CodigoAutoItem)
                Else
                    retorno = False
                    EscreveLogBaixa(CodigoManual, QuantidadeConsiderar, QuantidadeLancar, Saldo, Dadosnota.NumeroNota, "Erro Baixa:" & ClAcesso.ErroOcorrido)
                End If
            Else
                'Td produto lido não existe na base.
                retorno = False
                EscreveLogBaixa(CodigoManual, QuantidadeConsiderar, QuantidadeLancar, Saldo, Dadosnota.NumeroNota, "Erro Baixa: Produto Não Encontrado no Estoque")
            End If
        Catch ex As Exception
            retorno = False
            Me.Erro = (ex.Message)
            EscreveLogBaixa(CodigoManual, QuantidadeConsiderar, QuantidadeLancar, Saldo, Dadosnota.NumeroNota, "Erro Baixa:" & Me.Erro)

        Finally
            ' Runs on every path, writing a separator into the product's general log.
            EscreveLogGeral(CodigoManual, "==================================================================================================================")
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Inserts one fichadeestoque row and returns whether ExecutaSql succeeded, logging the result
    ''' to the product's general log. The codigo column gets CodUsuario (callers pass the manual
    ''' code), codpeca gets the numeric code, Tipo gets the direction 'E' or 'S' and Anterior gets
    ''' the balance before the change. The descricao column is filled from NomePeca.
    ''' </summary>
    Public Function LancaFichaEstoque(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Single, ByVal Saldo As Single, ByVal NumeroNota As String _
    , ByVal Cliente As String, ByVal NomePeca As String, ByVal CodUsuario As String, ByVal Unitario As Decimal, ByVal Lc_Tipo_Operacao As String, ByVal Vendedor As String,
    Optional ByVal LcNatureza As String = "", Optional ByVal SaldoAnterior As Decimal = 0, Optional Item As Integer = 0, Optional CodigoItemAuto As Integer = 0) As Boolean
        Dim resposta As Boolean = False
        ' E.g. 3 units at 9.25 give a total of 27.75.
        Dim TotalDoItem As Decimal = Quantidade * Unitario
        Dim Sql As String = "insert into fichadeestoque(codigo,Data,Tipo,Quantidade,Saldo,clifor,Natureza,NF,descricao,codpeca,Unitario,Total,vendedor,Anterior,item,CodigoAutoItem)values("
        ' Text values have their quotes doubled, the date goes in as today's #MM/dd/yy# literal,
        ' and the client name is cut to 50 characters.
        Sql &= "'" & Replace(CodUsuario, "'", "''") & "',#" & Format(Date.Today, "MM\/dd\/yy") & "#,'" & Replace(Lc_Tipo_Operacao, "'", "''") & "'," & Quantidade.ToString.Replace(",", ".") & "," & Saldo.ToString.Replace(",", ".") & ",'" & Left(Cliente.Replace("'", "''"), 50) & "','" & LcNatureza.Replace("'", "''") & "',"
        Sql &= "'" & Replace(NumeroNota, "'", "''") & "',"
        Sql &= "'" & NomePeca.Replace("'", "''") & "',"
        Sql &= codigo & ","
        Sql &= Unitario.ToString.Replace(",", ".") & ","
        Sql &= TotalDoItem.ToString.Replace(",", ".") & ","
        Sql &= "'" & Vendedor.Replace("'", "''") & "',"
        Sql &= SaldoAnterior.ToString.Replace(",", ".") & ","
        Sql &= Item.ToString.Replace(",", ".") & ","
        Sql &= CodigoItemAuto.ToString.Replace(",", ".") & ")"
        If ClAcesso.ExecutaSql(Sql) Then
            resposta = True
            EscreveLogGeral(CodUsuario, "Ficha de Estoque Lançada com Sucesso!")
        Else
            EscreveLogGeral(CodUsuario, "Ficha de Estoque não Lançada Erro ocorrido:" & ClAcesso.ErroOcorrido)
        End If
        Return resposta
    End Function
    ''' <summary>
    ''' Inserts an incoming ('E') reversal row into fichadeestoque with natureza 'Est-NF-e'. It has
    ''' no vendor, Anterior or CodigoAutoItem column and writes no log. Returns True only when the
    ''' insert succeeds.
    ''' </summary>
    Public Function LancaEstornonaFichaEstoque(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Decimal, ByVal Saldo As Single, ByVal NumeroNota As String _
    , ByVal Cliente As String, ByVal CodUsuario As String, ByVal Unitario As Decimal, ByVal item As Integer) As Boolean
        'Lançar a ficha de estoque
        Dim resposta As Boolean = False
        Dim TotalDoItem As Decimal = Quantidade * Unitario
        Dim Sql As String = "insert into fichadeestoque(codigo,Data,Tipo,Quantidade,Saldo,clifor,Natureza,NF,descricao,codpeca,unitario,total,item)values("
        Sql &= "'" & Replace(CodUsuario, "'", "''") & "',#" & Format(Date.Today, "MM\/dd\/yy") & "#,'E'," & Quantidade.ToString.Replace(",", ".") & "," & Saldo.ToString.Replace(",", ".") & ",'" & Left(Cliente.Replace("'", "''"), 50) & "','Est-NF-e',"
        Sql &= "'" & Replace(NumeroNota, "'", "''") & "',"
        Sql &= "'" & Descricao.Replace("'", "''") & "',"
        Sql &= "'" & codigo & "',"
        Sql &= Unitario.ToString.Replace(",", ".") & ","
        Sql &= TotalDoItem.ToString.Replace(",", ".") & ","
        Sql &= item.ToString.Replace(",", ".") & ")"
        If ClAcesso.ExecutaSql(Sql) Then
            resposta = True
        End If
        Return resposta
    End Function
    ''' <summary>
    ''' Returns the product's QuantEstoque, or 0 when the product is missing or reading fails,
    ''' because the exception is swallowed.
    ''' </summary>
    Public Function Quantidade_Estoque(ByVal Codigo As Long, ByVal Fiscal As Boolean, ByVal Normal As Boolean) As Single Implements IProduto.Quantidade_Estoque
        Dim Dr As DataSet
        InciciaAcessoBase()
        Quantidade_Estoque = 0
        Try
            Dim Sql As String = "Select * from alid009 where codigo=" & Codigo
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                Quantidade_Estoque = Dr.Tables(0).Rows(0).Item("QuantEstoque")
            End If
            Dr.Dispose()
        Catch ex As Exception
        Finally
            Try
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function

    ''' <summary>
    ''' Adds QuantidadeEstornar back to QuantEstoque and writes a reversal row through
    ''' LancaEstornonaFichaEstoque, with the manual code as the ledger codigo. Exceptions are
    ''' swallowed.
    ''' </summary>
    Public Function Estorna_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item
        'variavel de controle teste
        Dim NomeProduto As String = ""
        ' An Integer, so the balance is held as a whole number before being written.
        Dim Quantidade As Integer = 0
        Dim CodigoManual As String = ""
        Dim Dr As DataSet
        Try
            'Verifica o estoque.
            InciciaAcessoBase()
            Dim Sql As String = "Select * from alid009 where Codigo=" & Codigo_Produto
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                Quantidade = Dr.Tables(0).Rows(0).Item("QuantEstoque")
                NomeProduto = Dr.Tables(0).Rows(0).Item("Nome")
                CodigoManual = Dr.Tables(0).Rows(0).Item("CodigoPesquisa")
            End If
            Dr.Dispose()
            'Adiciona o estoque.
            Quantidade = Quantidade + QuantidadeEstornar
            ' The balance is updated even when the product row was not found, starting from 0.
            Sql = "update  alid009 set QuantEstoque=" & Quantidade.ToString.Replace(",", ".") & " where Codigo=" & Codigo_Produto
            ClAcesso.ExecutaSql(Sql)
            LancaEstornonaFichaEstoque(Codigo_Produto, NomeProduto, QuantidadeEstornar, Quantidade, Nf, cliente, CodigoManual, Unitario, item)
        Catch ex As Exception

        Finally
            Try
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function
    ''' <summary>
    ''' Updates name, stock, price, manual code, unit and fiscal class for Produto.Codigo, preparing
    ''' access through IniciaBaseAccess. Returns Produto.Codigo whether or not ExecutaSql succeeded.
    ''' </summary>
    Public Function AlteraProduto(ByVal Produto As Produto) As Integer Implements IProduto.AlteraProduto

        Dim Sql As String = "Update alid009 Set "
        Sql &= "Nome='" & Replace(Produto.Nome, "'", "''") & "',"
        Sql &= "QuantEstoque=" & Produto.Estoque.ToString.Replace(",", ".") & ","
        Sql &= "PTAB=" & Produto.PrecoVenda.ToString.Replace(",", ".") & ","
        Sql &= "codigopesquisa='" & Replace(Produto.CodigoManual, "'", "''") & "',"
        Sql &= "UNIMED='" & Replace(Produto.Unidade, "'", "''") & "',"
        Sql &= "ClFiscal='" & Replace(Produto.ClassificacaoFiscal, "'", "''") & "'"
        Sql &= " Where codigo=" & Produto.Codigo
        Call IniciaBaseAccess()
        If ClAcesso.ExecutaSql(Sql) Then
            AlteraProduto = Produto.Codigo
        End If
        Return Produto.Codigo
    End Function
    ''' <summary>
    ''' Returns the Codigo of the first Grupo row with exactly that name, or 0 when none exists.
    ''' </summary>
    Public Function BuscaGrupo(ByVal NomeGrupo As String) As Integer Implements IProduto.BuscaGrupo
        Dim codigo As Integer
        Dim sql As String = "Select * from Grupo where Nome='" & Replace(NomeGrupo, "'", "''") & "'"
        InciciaAcessoBase()
        Dim Dr As DataSet = ClAcesso.ObtemDataset(sql)
        codigo = 0
        If Dr.Tables(0).Rows.Count > 0 Then
            codigo = Dr.Tables(0).Rows(0).Item("Codigo")
        End If
        Return codigo
    End Function
    ''' <summary>
    ''' Returns the Codigo of the first subgrupo row with that name, or 0; the match is on the name
    ''' alone.
    ''' </summary>
    Public Function BuscaSubGrupo(ByVal GrupoID As Integer, ByVal NomeSubGrupo As String) As Integer Implements IProduto.BuscaSubGrupo
        Dim codigo As Integer
        Dim sql As String = "Select * from subgrupo  where Nome='" & Replace(NomeSubGrupo, "'", "''") & "'"
        InciciaAcessoBase()
        Dim Dr As DataSet = ClAcesso.ObtemDataset(sql)
        codigo = 0
        If Dr.Tables(0).Rows.Count > 0 Then
            codigo = Dr.Tables(0).Rows(0).Item("Codigo")
        End If
        Return codigo
    End Function
    ''' <summary>
    ''' Inserts a group and returns its code by looking it up by name, or 0 when the insert fails.
    ''' With duplicate names the lookup returns the first match.
    ''' </summary>
    Public Function GravaGrupo(ByVal Nome As String) As Integer Implements IProduto.GravaGrupo
        Dim codigo As Integer
        Dim Sql As String
        Sql = "Insert into Grupo (Nome) Values("
        Sql = Sql & "'" & Replace(Nome, "'", "''") & "')"
        Call IniciaBaseAccess()
        If ClAcesso.ExecutaSql(Sql) Then
            codigo = BuscaGrupo(Nome)
        End If
        Return codigo
    End Function

    ''' <summary>
    ''' Same insert-then-lookup pattern for subgroups, storing GrupoID as the parent group.
    ''' </summary>
    Public Function GravaSubGrupo(ByVal GrupoID As Integer, ByVal Nome As String) As Integer Implements IProduto.GravaSubGrupo
        Dim codigo As Integer
        Dim Sql As String
        Sql = "Insert into SubGrupo (Nome,Grupo) Values("
        Sql = Sql & "'" & Replace(Nome, "'", "''") & "',"
        Sql = Sql & GrupoID & ")"
        Call IniciaBaseAccess()
        If ClAcesso.ExecutaSql(Sql) Then
            codigo = BuscaSubGrupo(GrupoID, Nome)
        End If
        Return codigo
    End Function
    ''' <summary>
    ''' Inserts a product with liberado True and returns its code, found through
    ''' PesquisaProduto_CodigoManual. Returns 0 when the insert fails or no active product has that
    ''' manual code.
    ''' </summary>
    Public Function IncluirProduto(ByVal Produto As Produto) As Integer Implements IProduto.IncluirProduto

        Dim codigo As Integer
        Dim Sql As String = "Insert into Alid009 (Nome,QuantEstoque,PTAB,codigopesquisa,"
        Sql &= "Grupo,UNIMED,ClFiscal,liberado) Values("
        Sql &= "'" & Replace(Produto.Nome, "'", "''") & "',"
        Sql &= Produto.Estoque.ToString.Replace(",", ".") & ","
        Sql &= Produto.PrecoVenda.ToString.Replace(",", ".") & ","
        Sql &= "'" & Replace(Produto.CodigoManual, "'", "''") & "',"
        ' Produto.Grupo is concatenated as a number, so it must already hold a valid group code.
        Sql &= Produto.Grupo & ","
        Sql &= "'" & Replace(Produto.Unidade, "'", "''") & "',"
        Sql &= "'" & Replace(Produto.ClassificacaoFiscal, "'", "''") & "',"
        Sql &= "True)"
        Call IniciaBaseAccess()
        If ClAcesso.ExecutaSql(Sql) Then
            codigo = 0
            ' The new code is recovered by manual code, so if another active product shares that
            ' code, the first match returned is used.
            Dim ListProduto As List(Of Produto) = PesquisaProduto_CodigoManual(Produto.CodigoManual)
            If ListProduto.Count > 0 Then
                codigo = ListProduto(0).Codigo
            End If
        End If
        Return codigo
    End Function
    ''' <summary>
    ''' Removes QuantidadeEstornar from QuantEstoque and writes a ledger row through
    ''' LancaEstornonaFichaEstoque. Exceptions are swallowed.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item_Devolucao
        'variavel de controle teste
        Dim NomeProduto As String = ""
        Dim Quantidade As Integer = 0
        Dim CodigoManual As String = ""
        Dim Dr As DataSet
        Try
            'Verifica o estoque.
            InciciaAcessoBase()
            Dim Sql As String = "Select * from alid009 where Codigo=" & Codigo_Produto
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                Quantidade = Dr.Tables(0).Rows(0).Item("QuantEstoque")
                NomeProduto = Dr.Tables(0).Rows(0).Item("Nome").ToString
                CodigoManual = Dr.Tables(0).Rows(0).Item("CodigoPesquisa").ToString
            End If
            Dr.Dispose()
            'Retira o estoque.
            Quantidade = Quantidade - QuantidadeEstornar
            ' Updated even when the product was not found, starting from a balance of 0.
            Sql = "update  alid009 set QuantEstoque=" & Quantidade.ToString.Replace(",", ".") & " where Codigo=" & Codigo_Produto
            ClAcesso.ExecutaSql(Sql)
            LancaEstornonaFichaEstoque(Codigo_Produto, NomeProduto, QuantidadeEstornar, Quantidade, Nf, Cliente, CodigoManual, Unitario, item)
        Catch ex As Exception

        Finally
            Try
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function
    ''' <summary>
    ''' Fiscal counterpart: subtracts QuantidadeEstornar from QuantFiscal and writes a row through
    ''' LancaEstornonaFichaEstoqueF. Base access is prepared outside the Try, so a failure there is
    ''' handled by InciciaAcessoBase itself.
    ''' </summary>
    Public Function Estorna_ItemFiscal_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Decimal = 0) As Boolean Implements IProduto.Estorna_ItemFiscal_Devolucao
        'variavel de controle teste
        Dim NomeProduto As String = ""
        Dim Quantidade As Integer = 0
        Dim Dr As DataSet
        InciciaAcessoBase()
        Try
            'Verifica o estoque.
            Dim Sql As String = "Select * from alid009 where codigo=" & Codigo_Produto
            Dr = ClAcesso.ObtemDataset(Sql)
            If Dr.Tables(0).Rows.Count > 0 Then
                If IsNumeric(Dr.Tables(0).Rows(0).Item("QuantFiscal")) Then
                    Quantidade = Dr.Tables(0).Rows(0).Item("QuantFiscal")
                Else
                    Quantidade = 0
                End If
                NomeProduto = Dr.Tables(0).Rows(0).Item("Nome")
            End If
            Dr.Dispose()
            'Retira o estoque.
            Quantidade = Quantidade - QuantidadeEstornar
            ' Quantidade is an Integer, so the fiscal balance written here is a whole number.
            Sql = "update  alid009 set QuantFiscal=" & Quantidade.ToString.Replace(",", ".") & " where codigo=" & Codigo_Produto
            ClAcesso.ExecutaSql(Sql)
            LancaEstornonaFichaEstoqueF(Codigo_Produto, NomeProduto, QuantidadeEstornar, Quantidade, Nf, Cliente, ValorUnitario)
        Catch ex As Exception

        Finally
            Try
                Dr.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function
#Region "Logs"
    ''' <summary>
    ''' Appends a two-line movement record to c:\LogEstoque\&lt;code&gt;.txt and creates the folder
    ''' when it is missing. The first line holds the operation, timestamp and document; the second
    ''' holds the previous balance, quantity and new balance. Any error is swallowed, so logging
    ''' cannot stop stock processing.
    ''' </summary>
    Public Sub EscreveLogBaixa(ByVal CodigoUsuario As String, ByVal Quantidade As Decimal, ByVal Saldoanterior As Decimal, ByVal SaldoAtual As Decimal, ByVal Nota As String, ByVal Tipo As String)
        Dim Caminho As String = "c:\LogEstoque"
        Try
            If Directory.Exists(Caminho) = False Then
                Directory.CreateDirectory(Caminho)
            End If
            ' One file per product code, shared with EscreveLogGeral.
            Caminho = Caminho & "\" & CodigoUsuario & ".txt"
            Dim MeuStream As StreamWriter
            If Not File.Exists(Caminho) Then
                MeuStream = New StreamWriter(Caminho, False)
            Else
                MeuStream = New StreamWriter(Caminho, True)
            End If
            ' The timestamp is formatted as dd/MM/yy HH:mm:ss.
            MeuStream.WriteLine("Operação:" & Tipo & " Data: " & Format(DateTime.Now, "dd/MM/yy HH:mm:ss") & " Documento:" & Nota)
            MeuStream.WriteLine("Saldo Anterior:" & Saldoanterior.ToString & " Quantidade Lançada:" & Quantidade.ToString & " Saldo Atualizado:" & SaldoAtual.ToString)
            ' The writer is disposed after each call, so the file is closed between entries.
            MeuStream.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends one free-text line to the same per-code file as EscreveLogBaixa; errors are
    ''' swallowed.
    ''' </summary>
    Public Sub EscreveLogGeral(ByVal CodigoUsuario As String, ByVal Tipo As String)
        Dim Caminho As String = "c:\LogEstoque"
        Try
            If Directory.Exists(Caminho) = False Then
                Directory.CreateDirectory(Caminho)
            End If
            Caminho = Caminho & "\" & CodigoUsuario & ".txt"
            Dim MeuStream As StreamWriter
            If Not File.Exists(Caminho) Then
                MeuStream = New StreamWriter(Caminho, False)
            Else
                MeuStream = New StreamWriter(Caminho, True)
            End If
            MeuStream.WriteLine(Tipo)
            MeuStream.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fiscal version of EscreveLogBaixa. It writes to &lt;code&gt;-Fiscal.txt, so fiscal and
    ''' physical histories stay in separate files.
    ''' </summary>
    Public Sub EscreveLogBaixaFiscal(ByVal CodigoUsuario As String, ByVal Quantidade As Decimal, ByVal Saldoanterior As Decimal, ByVal SaldoAtual As Decimal, ByVal Nota As String, ByVal Tipo As String)
        Dim Caminho As String = "c:\LogEstoque"
        Try
            If Directory.Exists(Caminho) = False Then
                Directory.CreateDirectory(Caminho)
            End If
            ' The -Fiscal suffix keeps these entries apart from the physical-stock log of the same
            ' product.
            Caminho = Caminho & "\" & CodigoUsuario & "-Fiscal.txt"
            Dim MeuStream As StreamWriter
            If Not File.Exists(Caminho) Then
                MeuStream = New StreamWriter(Caminho, False)
            Else
                MeuStream = New StreamWriter(Caminho, True)
            End If
            MeuStream.WriteLine("Operação:" & Tipo & " Data: " & Format(DateTime.Now, "dd/MM/yy HH:mm:ss") & " Documento:" & Nota)
            MeuStream.WriteLine("Saldo Anterior:" & Saldoanterior.ToString & " Quantidade Lançada:" & Quantidade.ToString & " Saldo Atualizado:" & SaldoAtual.ToString)
            MeuStream.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends one line to the fiscal file &lt;code&gt;-Fiscal.txt; errors are swallowed.
    ''' </summary>
    Public Sub EscreveLogGeralFiscal(ByVal CodigoUsuario As String, ByVal Tipo As String)
        Dim Caminho As String = "c:\LogEstoque"
        Try
            If Directory.Exists(Caminho) = False Then
                Directory.CreateDirectory(Caminho)
            End If
            Caminho = Caminho & "\" & CodigoUsuario & "-Fiscal.txt"
            Dim MeuStream As StreamWriter
            If Not File.Exists(Caminho) Then
                MeuStream = New StreamWriter(Caminho, False)
            Else
                MeuStream = New StreamWriter(Caminho, True)
            End If
            MeuStream.WriteLine(Tipo)
            MeuStream.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Public Function PesquisaProduto_MarcadoUsarVenda(ByVal Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_MarcadoUsarVenda
    End Function

    ''' <summary>
    ''' Looks up an NCM code and returns its description and CEST through the ByRef parameters,
    ''' after normalising the code. A missing NCM puts a not-found message in Descricao and leaves
    ''' CEST as passed, and a Nothing NCM changes nothing. Errors show an information box.
    ''' </summary>
    Private Sub IProduto_RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String) Implements IProduto.RecuperaInformacaoNCM
        Try
            Dim Sql As String = ""
            If Not NCM Is Nothing Then
                ' Dots, spaces and commas are removed before the lookup; e.g. "8708.99 90" becomes
                ' "87089990".
                Sql = "Select * from NCM where Ncm='" & NCM.Replace(".", "").Replace(" ", "").Replace(",", "").Replace("'", "''") & "'"
                InciciaAcessoBase()
                Dim Dr As DataSet = ClAcesso.ObtemDataset(Sql)
                If Dr.Tables(0).Rows.Count > 0 Then
                    Descricao = Dr.Tables(0).Rows(0).Item("Descricao").ToString
                    CEST = Dr.Tables(0).Rows(0).Item("CEST").ToString
                Else
                    ' Only Descricao is changed when no row matches, so CEST keeps the caller's
                    ' value.
                    Descricao = "NCM não encontrado no cadastro."
                End If
                Dr.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Aviso")
        End Try
    End Sub

    Public Function Lista_Produto_Contabil(Optional EstoqueFiscal As Boolean = False) As List(Of Produto) Implements IProduto.Lista_Produto_Contabil
    End Function
#End Region


End Class
