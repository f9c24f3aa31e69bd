' Records and queries sales commissions over a shared IDbConnection and IDbTransaction with
' Dapper. The two launch methods clear a note's rows in alid201 and then insert one row per item,
' pricing each item's rate through CalculaPercentualComissao against the Produtos table.
' Pesquisa_Comisao reads issued notes joined with their items and hands them to CriaLista, which
' rebuilds them at a flat 1.5% and swaps seller codes for names. Every command runs inside the
' transaction given to the constructor, which this class neither commits nor rolls back. Failures
' come back as False or Nothing, with the text left in Erro.
Imports System.Data
Imports Dapper
Imports BeltaRex
Imports BeltaRex.Percistencia
Public Class ComissaoSelvinixDapper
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
    ''' <summary>
    ''' GlNomeProjeto mirrors the shared UtilNFe.Gl_NomeProjeto through the NomeProjeto property
    ''' below.
    ''' </summary>
    Protected GlNomeProjeto, SistemaImplementado As String
    Private _conn As IDbConnection
    Private _trans As IDbTransaction
    Public Property NomeProjeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the shared project name as it was, so the property then reads
            ' back the previous global value and not the blank.
            If String.IsNullOrWhiteSpace(value) = False Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' When trans is not Nothing it has to belong to conn, since ADO.NET rejects a command whose
    ''' transaction is on another connection, and every call in this class passes _trans.
    ''' </summary>
    Public Sub New(conn As IDbConnection, trans As IDbTransaction)
        _conn = conn
        _trans = trans
    End Sub
    ''' <summary>
    ''' Builds fresh Comissao objects from query rows with ItemBaixo and Pago set to False and a
    ''' rate fixed at 1.5% of quantity times unit price. For example, quantity 3 at 10.00 gives
    ''' ValorTotal 30 and ValorComissao 0.45 before acertaNumero with 2 places. Names are then
    ''' filled in from full client and seller listings that are loaded once per call. Any exception
    ''' discards the whole list and returns Nothing with Erro set.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Comissao)) As List(Of Comissao)
        Dim result As New List(Of Comissao)
        ' Both repositories are created on each call, and the client one takes the shared project
        ' and system names from UtilNFe.
        Dim repCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim repVendedor As New DAOVendedor
        Try
            For Each d As Comissao In dados
                Dim NovoItem = New Comissao
                NovoItem.Codigo = d.Codigo.ToString
                NovoItem.Cliente = d.Cliente.ToString
                NovoItem.DataVenda = CDate(d.DataVenda.ToString)
                NovoItem.ItemBaixo = False
                NovoItem.NF = d.NF.ToString
                NovoItem.Pago = False
                NovoItem.Produto = d.Produto.ToString
                NovoItem.Quantidade = d.Quantidade.ToString
                NovoItem.ValorUnitario = d.ValorUnitario.ToString
                NovoItem.ValorTotal = NovoItem.ValorUnitario * NovoItem.Quantidade
                NovoItem.ValorComissao = NovoItem.ValorTotal * 0.015
                NovoItem.ValorComissao = Variaveis.acertaNumero(NovoItem.ValorComissao.ToString, 2)
                NovoItem.VENDEDOR = d.VENDEDOR.ToString
                NovoItem.Percentual = 1.5F
                result.Add(NovoItem)
            Next
            ' The listings load only after every row is built, so an empty input still fetches
            ' both of them.
            Dim Clientes = repCliente.PesquisaCliente_Todos
            Dim Vendedores = repVendedor.PesquisaVendedor_Todos

            ' Linear scan per row where the first code match wins. A row whose client code is not
            ' found gets no NomeCliente from this loop.
            For i = 0 To result.Count - 1

                For j = 0 To Clientes.Count - 1
                    If result(i).Cliente = Clientes(j).Codigo Then
                        result(i).NomeCliente = Clientes(j).Nome
                        Exit For
                    End If
                Next
            Next

            ' Here VENDEDOR itself is overwritten. A matched code becomes the seller's name and an
            ' unmatched one stays as the code, so the field can hold either.
            For i = 0 To result.Count - 1

                For j = 0 To Vendedores.Count - 1
                    If result(i).VENDEDOR = Vendedores(j).Codigo Then
                        result(i).VENDEDOR = Vendedores(j).Nome
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            result = Nothing
            Erro = ex.Message
        End Try
        Return result
    End Function

    Public Function LancaComissao(dadosNota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissao
        Dim i As Integer = 0
        Dim DescontoUnitario, ValorComissao As Single

        Dim resultadoOk As Boolean = False
        Dim ItemBaixo = False ' False liberado dpbaixo do valor nao registra comissão

        Erro = ""

        Try

            ' DescontoUnitario is the note's discount as a fraction of its total. Desconto 10 on
            ' ValorNota 200 gives 0.05, and an item at 40.00 then stores DescontUnitario 2. With
            ' no discount it stays 0.
            If dadosNota.Desconto > 0 Then
                DescontoUnitario = CSng(dadosNota.Desconto) / CSng(dadosNota.ValorNota)
            End If
            ' Deleting by nf first makes a repeat launch for the same note replace its rows
            ' instead of adding a second set. The delete stays in effect inside _trans even if a
            ' later insert fails.
            Dim Sql = "DELETE FROM alid201 WHERE nf = @nf"
            _conn.Execute(Sql, New With {.nf = dadosNota.NumeroNota}, _trans)
            For i = 0 To DadosItemNota.Count - 1
                Dim ValorMinimo, LimiteVenda As Double
                ' ValorMinimo and LimiteVenda come back ByRef from the product lookup and are
                ' stored with the row. A lookup error sets Erro and stops the loop before the insert.
                Dim PercentualComissao As Double = CalculaPercentualComissao(DadosItemNota(i).CodProduto, DadosItemNota(i).ValorUnitario, DadosItemNota(i).Com, ValorMinimo, LimiteVenda)

                ' Commission is the item total times the rate, so ValorTotal 200 at a rate of 1.5
                ' gives 3. ValorComissao is a Single, so the stored amount carries Single
                ' precision.
                ValorComissao = DadosItemNota(i).ValorTotal * (PercentualComissao / 100)
                Dim LinhasInseridas As Integer
                Dim sqlNovo = "INSERT INTO alid201 (VENDEDOR, nf, produto, quantidade, com, VALORUNIT, VALORTOTAL, ITEMBAIXO, COMISSAO, DATAVENDA, CLIENTE, percentual, valorpago, NomeCliente, NomeVendedor, DescontUnitario, valorMinimo, NumeroNFE, LimiteVenda)" &
                    " VALUES (@vendedor, @nf, @produto, @quantidade, @com, @valorunit, @valortotal, @itembaixo, @comissao, @datavenda, @cliente, @percentual, @valorpago, @nomecliente, @nomevendedor, @desconunitario, @valorminimo, @numeronfe, @limitevenda)"

                ' Left-pads the seller code to five characters and keeps the rightmost five, so 7
                ' becomes 00007 and 123456 becomes 23456.
                Dim CodVendedor As String = Right("00000" & dadosNota.Vendedor, 5)
                LinhasInseridas = _conn.Execute(sqlNovo, New With {.vendedor = CodVendedor, .nf = dadosNota.NumeroNota,
                                                        .produto = DadosItemNota(i).CodProduto,
                                                        .quantidade = DadosItemNota(i).Quantidade, .com = DadosItemNota(i).Com,
                                                        .valorunit = DadosItemNota(i).ValorUnitario, .valortotal = DadosItemNota(i).ValorTotal,
                                                        .itembaixo = ItemBaixo, .comissao = ValorComissao, .datavenda = dadosNota.Emissao,
                                                        .cliente = dadosNota.Cliente, .percentual = PercentualComissao, .valorpago = 0, .nomecliente = dadosNota.NomeCliente,
                                                        .nomevendedor = dadosNota.NomeVendedor, .desconunitario = DescontoUnitario * DadosItemNota(i).ValorUnitario,
                                                        .valorminimo = ValorMinimo,
                                                        .numeronfe = dadosNota.NumeroNota, .limitevenda = LimiteVenda}, _trans)
                ' Execute returns the affected-row count, and a count of zero is turned into an
                ' exception so the catch below reports it through Erro and False. Rows inserted
                ' for earlier items stay in _trans. An empty item list inserts nothing and returns
                ' False as well.
                If LinhasInseridas Then
                    resultadoOk = True
                Else
                    Throw New Exception("Erro ao inserir comissão")
                End If
            Next

        Catch ex As Exception
            resultadoOk = False
            Erro = ex.Message
        End Try

        Return resultadoOk
    End Function

    ''' <summary>
    ''' Follows the same steps and row layout as LancaComissao. The one difference is that a failure
    ''' stores ex.ToString in Erro, which is the full exception text with its stack trace, instead
    ''' of only the message.
    ''' </summary>
    Public Function LancaComissaoPorItem(DadosNota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem
        Dim i As Integer = 0
        Dim DescontoUnitario, ValorComissao As Single

        Dim resultadoOk As Boolean = False
        Dim ItemBaixo = False ' False liberado dpbaixo do valor nao registra comissão

        Erro = ""

        Try

            If DadosNota.Desconto > 0 Then
                DescontoUnitario = CSng(DadosNota.Desconto) / CSng(DadosNota.ValorNota)
            End If
            Dim SQL = "DELETE FROM alid201 WHERE nf = @nf"
            _conn.Execute(SQL, New With {.nf = DadosNota.NumeroNota}, _trans)

            For i = 0 To DadosItemNota.Count - 1
                Dim ValorMinimo, LimiteVenda As Double
                Dim PercentualComissao As Double = CalculaPercentualComissao(DadosItemNota(i).CodProduto, DadosItemNota(i).ValorUnitario, DadosItemNota(i).Com, ValorMinimo, LimiteVenda)

                ValorComissao = DadosItemNota(i).ValorTotal * (PercentualComissao / 100)

                Dim LinhasInseridas As Integer
                Dim sqlNovo = "INSERT INTO alid201 (VENDEDOR, nf, produto, quantidade, com, VALORUNIT, VALORTOTAL, ITEMBAIXO, COMISSAO, DATAVENDA, CLIENTE, percentual, valorpago, NomeCliente, NomeVendedor, DescontUnitario, valorMinimo, NumeroNFE, LimiteVenda)" &
                    " VALUES (@vendedor, @nf, @produto, @quantidade, @com, @valorunit, @valortotal, @itembaixo, @comissao, @datavenda, @cliente, @percentual, @valorpago, @nomecliente, @nomevendedor, @desconunitario, @valorminimo, @numeronfe, @limitevenda)"

                Dim CodVendedor As String = Right("00000" & DadosNota.Vendedor, 5)
                LinhasInseridas = _conn.Execute(sqlNovo, New With {.vendedor = CodVendedor, .nf = DadosNota.NumeroNota,
                                                        .produto = DadosItemNota(i).CodProduto,
                                                        .quantidade = DadosItemNota(i).Quantidade, .com = DadosItemNota(i).Com,
                                                        .valorunit = DadosItemNota(i).ValorUnitario, .valortotal = DadosItemNota(i).ValorTotal,
                                                        .itembaixo = ItemBaixo, .comissao = ValorComissao, .datavenda = DadosNota.Emissao,
                                                        .cliente = DadosNota.Cliente, .percentual = PercentualComissao, .valorpago = 0, .nomecliente = DadosNota.NomeCliente,
                                                        .nomevendedor = DadosNota.NomeVendedor, .desconunitario = DescontoUnitario * DadosItemNota(i).ValorUnitario,
                                                        .valorminimo = ValorMinimo,
                                                        .numeronfe = DadosNota.NumeroNota, .limitevenda = LimiteVenda}, _trans)
                If LinhasInseridas Then
                    resultadoOk = True
                Else

                    Throw New Exception("Erro ao inserir comissão")
                End If
            Next
        Catch ex As Exception
            resultadoOk = False
            Erro = ex.ToString
        End Try

        Return resultadoOk
    End Function
    ''' <summary>
    ''' Reads the product's Preco, MinimoVenda, QtdMedida and LimiteVenda, then picks a rate by
    ''' where the unit sale price falls. Below LimiteVenda the rate is 0.5, from LimiteVenda up to
    ''' MinimoVenda it is 1, from MinimoVenda up to Preco it is 1.5, and at or above Preco it is 2.
    ''' With Preco 10, MinimoVenda 8 and LimiteVenda 6, a sale at 5 earns 0.5, a sale at 7 earns 1
    ''' and a sale at 9 earns 1.5.
    ''' </summary>
    Private Function CalculaPercentualComissao(codigoproduto As Integer, ValorUnitarioVenda As Double, QuantidadeUnidade As Double, ByRef ValorMinimo As Double, ByRef LcLimiteVenda As Double) As Double
        Dim lcPreco, lcMinimoVenda As Single
        Dim lcQtdMedida As Double
        Dim lcResultado As Double = 0
        Dim lcLimiteVendaProduto As Decimal = 0
        Try
            Dim sql = "SELECT Preco, MinimoVenda, QtdMedida, LimiteVenda FROM Produtos WHERE codigo = @codigo"
            ' QueryFirstOrDefault(Of Object) yields a dynamic row that is read by late binding. It
            ' returns Nothing when no product has the code, and then all four figures stay 0.
            Dim resultadoConsulta = _conn.QueryFirstOrDefault(Of Object)(sql, New With {.codigo = codigoproduto}, _trans)

            If Not IsNothing(resultadoConsulta) Then
                ' Each column is copied only when IsNumeric accepts it, so a NULL or text value
                ' leaves that figure at 0. Preco and MinimoVenda are narrowed to Single.
                If IsNumeric(resultadoConsulta.Preco) Then
                    lcPreco = resultadoConsulta.Preco
                End If
                If IsNumeric(resultadoConsulta.MinimoVenda) Then
                    lcMinimoVenda = resultadoConsulta.MinimoVenda
                End If
                If IsNumeric(resultadoConsulta.QtdMedida) Then
                    lcQtdMedida = resultadoConsulta.QtdMedida
                End If
                If IsNumeric(resultadoConsulta.LimiteVenda) Then
                    lcLimiteVendaProduto = resultadoConsulta.LimiteVenda
                End If
            End If
            ' The ByRef outputs receive the raw product figures before the unit conversion below.
            ValorMinimo = lcMinimoVenda
            LcLimiteVenda = lcLimiteVendaProduto
            ' When the item's Com differs from QtdMedida, the thresholds and the list price are
            ' divided by QtdMedida and the sale price by Com. With QtdMedida 12 and Com 1,
            ' MinimoVenda 60 becomes 5 and LimiteVenda 48 becomes 4.
            If lcQtdMedida <> QuantidadeUnidade Then
                lcMinimoVenda = lcMinimoVenda / lcQtdMedida
                lcLimiteVendaProduto = lcLimiteVendaProduto / lcQtdMedida
                ValorUnitarioVenda = ValorUnitarioVenda / QuantidadeUnidade
                lcPreco = lcPreco / lcQtdMedida
            End If

            '2% - Todas as vendas acima da tabela.
            '1.5% - Entre o mínimo de venda e o preço de tabela.

            If ValorUnitarioVenda < lcLimiteVendaProduto Then
                lcResultado = 0.5
            Else
                ' The first test compares unrounded values, while this test and the ones after it
                ' compare values rounded to 4 places. A price that equals a threshold to the
                ' fourth decimal therefore counts as reaching it.
                If Math.Round(ValorUnitarioVenda, 4) >= Math.Round(lcLimiteVendaProduto, 4) And Math.Round(ValorUnitarioVenda, 4) < Math.Round(lcMinimoVenda, 4) Then
                    lcResultado = 1
                Else
                    If Math.Round(ValorUnitarioVenda, 4) >= Math.Round(lcMinimoVenda, 4) And Math.Round(ValorUnitarioVenda, 4) < Math.Round(lcPreco, 4) Then
                        lcResultado = 1.5
                    Else
                        If Math.Round(ValorUnitarioVenda, 4) >= Math.Round(lcPreco, 4) Then
                            lcResultado = 2
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Erro is set and the exception is rethrown so the calling launch leaves its loop
            ' before inserting. The caller's catch then overwrites Erro with its own text.
            Erro = ex.Message
            Throw
        End Try
        Return lcResultado
    End Function

    ''' <summary>
    ''' The nf match is exact, so Nf "12" removes only rows of nf "12".
    ''' A non-numeric Cliente makes CInt throw, which returns False. The result is True only when at
    ''' least one row was removed.
    ''' </summary>
    Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean Implements IComissao.Exlui_Comissao
        Dim result As Boolean = False

        Try
            Dim sql = "DELETE FROM alid201 WHERE nf = @nf AND cliente = @cliente"
            Dim resultadoexec = _conn.Execute(sql, New With {.nf = Nf, .cliente = CInt(Cliente)}, _trans)

            If resultadoexec <> 0 Then
                result = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Lists the items of issued notes as commission rows. It keeps notes with either status
    ''' string, joins them to their items in alid052, orders them by emission date and rebuilds them
    ''' through CriaLista.
    ''' </summary>
    Public Function Pesquisa_Comisao(DataI As DateTime, dataf As DateTime, codigoVendedor As Long) As List(Of Comissao) Implements IComissao.Pesquisa_Comisao
        Dim result As New List(Of Comissao)
        Dim sqlwhe = " WHERE (status='Autorizado o uso da NF-e' or status='EMITIDA') "
        Try
            ' Each clause added here has a parameter added under the same condition below, so
            ' every placeholder in the text gets a value. BETWEEN includes both ends, and a
            ' codigoVendedor of 0 or less drops the seller filter.
            If IsDate(DataI) Then
                If IsDate(dataf) Then
                    sqlwhe &= " AND (DTEMIS BETWEEN @datai AND @dataf)"
                Else
                    sqlwhe &= " AND (DTEMIS = @datai)"
                End If
            End If
            If codigoVendedor > 0 Then
                sqlwhe &= " AND (VENDEDOR = @vendedor)"
            End If

            Dim sql = "SELECT alid050.Codigo, alid050.NUMNF, alid050.DTEMIS, alid050.CLIENTE, alid050.ValorNota, alid050.Vendedor, alid050.status, alid052.QTDE, alid052.codProd, alid052.descricao, alid052.VALUNIT FROM alid050 INNER JOIN alid052 ON alid050.codigo = alid052.CodigoNota" & sqlwhe & " ORDER BY alid050.DTEMIS"
            Dim param As New DynamicParameters
            If IsDate(DataI) Then
                param.Add("datai", DataI)
                If IsDate(dataf) Then
                    param.Add("dataf", dataf)
                End If
            End If
            If codigoVendedor > 0 Then
                param.Add("vendedor", codigoVendedor)
            End If
            ' Dapper maps the columns onto Comissao by name with buffering on. A failure inside
            ' CriaLista also comes back as Nothing.
            Dim resultado As List(Of Comissao) = _conn.Query(Of Comissao)(sql, param, _trans, True).ToList
            result = CriaLista(resultado)
        Catch ex As Exception
            ' On error the caller receives Nothing and not an empty list, so it has to test for
            ' Nothing before using the result.
            result = Nothing
            Erro = ex.Message
        End Try
        Return result
    End Function

End Class
