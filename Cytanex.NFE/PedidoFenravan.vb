' Loads sales orders and their product lines from the database and turns the rows into
' PedidoCliente and PedidoClienteDados lists for the IPedidoCliente contract. The list and search
' methods call InciciaAcessoBase, build SQL text in StrSql, run it through ClAcesso, and hand the
' DataSet to CriaLista or the data reader to CriaListaDados. Order-code filters go through
' SomenteCodigos. Errors are caught inside each method and reported through TratamentoErro, and
' most also show a message box; the method then returns Nothing instead of a list.
' Marca_Pedido_Faturado sets the Faturado flag, either in its own transaction or in one the caller
' passes in.
Imports System.Data.SqlClient
Imports BeltaRex


Public Class PedidoFenravan
    Implements IPedidoCliente

    Private DAO_Cliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    Private DAO_Vendedor As New DAOVendedor
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Property NomeProjeto As String Implements IPedidoCliente.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace value leaves the shared UtilNFe.Gl_NomeProjeto as it is. In
            ' both cases the local field is then copied from that shared value, so assigning ""
            ' makes NomeProjeto return whatever project name was already set globally.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Wraps IniciaBase so that a failure to open the base is logged through TratamentoErro and not
    ''' thrown. Callers carry on after this call whether or not it succeeded.
    ''' </summary>
    Sub InciciaAcessoBase()
        Try
            IniciaBase()
        Catch ex As Exception
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            ' A line number is recorded only when "LINE" appears in the exception text, meaning
            ' the split produced a second piece.
            If TmpLinha.Length > 1 Then Tra.LinhaErro = CInt(Val(TmpLinha(1)))
            Tra.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only the digits 0-9 and commas and drops everything else, spaces included. For example
    ''' "12-34, 5a" becomes "1234,5". Nothing becomes "", and the result is placed directly inside
    ''' IN (...) or = clauses.
    ''' </summary>
    Private Function SomenteCodigos(Valor As String) As String
        If Valor Is Nothing Then Return ""
        Return New String(Valor.Where(Function(ch) (ch >= "0"c AndAlso ch <= "9"c) OrElse ch = ","c).ToArray())
    End Function

    ''' <summary>
    ''' Maps the rows of the first table to PedidoCliente. A row is skipped when CodCliente or
    ''' CodVenda is empty, and a DBNull value also converts to "". If any conversion fails, the
    ''' whole list is discarded and Nothing is returned.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of PedidoCliente)
        Dim Retorno As New List(Of PedidoCliente)
        Try
            Dim tmp As New PedidoCliente
            ' Requires the DataSet to hold at least one table. Callers pass the result of
            ' ClAcesso.ObtemDataset.
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                tmp = New PedidoCliente
                With Dr.Tables(0).Rows(i)
                    If .Item("CodCliente").ToString.Length > 0 And .Item("CodVenda").ToString.Length > 0 Then
                        tmp.Codigo = CLng(.Item("CodVenda").ToString)
                        ' Bloqueado and Faturado both come from the Faturado column, and
                        ' DataPrevisao and Emissao both come from DataVenda. FormaPagamanto and
                        ' Natureza both take TipoVenda, and Liberado is always True.
                        tmp.Bloqueado = CBool(.Item("Faturado").ToString)
                        tmp.Cliente = CLng(.Item("CodCliente").ToString)
                        tmp.DataPrevisao = CDate(.Item("DataVenda").ToString)
                        tmp.Desconto = CDec(.Item("Desconto").ToString)
                        tmp.Emissao = CDate(.Item("DataVenda").ToString)
                        tmp.Faturado = CBool(.Item("Faturado").ToString)
                        tmp.FormaPagamanto = .Item("TipoVenda").ToString
                        tmp.Liberado = True
                        tmp.Natureza = .Item("TipoVenda").ToString
                        tmp.NumeroOrcamento = .Item("CodVenda").ToString
                        tmp.Status = .Item("VendaConfirmada").ToString
                        tmp.ValorNota = CDec(.Item("TotalVendas").ToString)
                        tmp.ValorProduto = CDec(.Item("TotalProduto").ToString)
                        tmp.Vendedor = CLng(.Item("CodVendedor").ToString)
                        tmp.NomeCliente = .Item("Cliente").ToString
                        tmp.NomeVendedor = .Item("NomeFunc").ToString
                        tmp.InformacaoComplementar = ""
                        Retorno.Add(tmp)
                    End If
                End With
            Next
        Catch ex As Exception
            ' The full exception is shown first, then logged, then a shorter message is shown
            ' below, so the user sees two boxes.
            MsgBox(ex.ToString)
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.Crialista" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Pedido:" & vbCr & ex.Message, vbCritical, "Erro Criando lista de Pedido")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Numero_Pedido may hold several order codes separated by commas. Product lines from all of
    ''' those orders are summed and grouped by product code, description and unit, so one product
    ''' sold in orders 10 and 11 comes back as a single line.
    ''' </summary>
    Function Lista_Dados_Produto(Numero_Pedido As String) As List(Of PedidoClienteDados) Implements IPedidoCliente.Lista_Dados_Produto
        Dim Dr As IDataReader
        Dim Retorno As New List(Of PedidoClienteDados)
        Try
            InciciaAcessoBase()
            ' Metre-based and unit-based quantities and totals are both aggregated. CriaListaDados
            ' then decides per row which pair to use.
            StrSql = "SELECT tblVendasProduto.CodMercadoria, tblVendasProduto.Descricao, Sum(tblVendasProduto.Quantidade) AS Quantidade,Sum(tblVendasProduto.Metro) AS QTD_Metro, tblVendasProduto.Unidade, Sum([VUnitario]*[Quantidade]) AS Total,Sum([VUnitario]*[Metro]) AS Total_Metro, Sum(tblVendasProduto.VUnitario) AS SomaDeVUnitario, Sum(tblVendasProduto.Desconto) AS SomaDeDesconto FROM tblVendasProduto"
            StrSql &= " WHERE (((tblVendasProduto.CodVenda)in (" & SomenteCodigos(Numero_Pedido) & ")))"
            StrSql &= " GROUP BY tblVendasProduto.CodMercadoria, tblVendasProduto.Descricao, tblVendasProduto.Unidade;"
            ' The open reader is consumed by CriaListaDados before it is closed here.
            Dr = ClAcesso.ObtemDataRead(StrSql)
            Retorno = CriaListaDados(Dr)
            Dr.Close()
        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.Lista_Dados_Produto" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando daodos dos produtos:" & vbCr & ex.Message, vbCritical, "Erro Pesquisando dados dos produtos")
        Finally
            ' Close is attempted again whatever happened above. Any exception from this second
            ' close is swallowed, so it never replaces the returned list.
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' For each grouped row, the metre quantity and metre total are preferred whenever they are
    ''' numeric and greater than zero. Otherwise the unit quantity and unit total are used, or 0 if
    ''' they are not numeric. Item is numbered from 0 in reader order.
    ''' </summary>
    Private Function CriaListaDados(Dr As IDataReader) As List(Of PedidoClienteDados)
        Dim Retorno As New List(Of PedidoClienteDados)
        Dim tmpValorU As Single = 0
        Dim tmpQuantidade As Single = 0
        Dim Indice As Integer = 0
        Dim TempTotal As Decimal = 0.0
        Try
            Dim tmp As New PedidoClienteDados
            Do While Dr.Read
                tmp = New PedidoClienteDados
                tmpQuantidade = 0
                TempTotal = 0
                With Dr
                    tmp.Codigo = 0L
                    tmp.CodigoProduto = .Item("CodMercadoria").ToString
                    tmp.CodigoPesquisa = If(.Item("CodMercadoria").ToString, "")
                    tmp.Item = Indice
                    tmp.NomeProduto = .Item("Descricao").ToString
                    tmp.NumeroOrcamento = ""
                    If IsNumeric(.Item("QTD_Metro").ToString) Then
                        ' Relies on implicit conversion of the column text to Single.
                        tmpQuantidade = .Item("QTD_Metro").ToString
                    End If
                    ' Quantity falls back to the Quantidade column only when the metre quantity is
                    ' missing or not positive.
                    If tmpQuantidade <= 0 Then
                        If IsNumeric(.Item("Quantidade").ToString) Then
                            tmpQuantidade = .Item("Quantidade").ToString
                        Else
                            tmpQuantidade = 0
                        End If
                    End If

                    If IsNumeric(.Item("Total_Metro").ToString) Then
                        TempTotal = CDec(.Item("Total_Metro").ToString)
                    End If
                    ' Example: Total_Metro 0 and Total 50 with Quantidade 4 gives quantity 4,
                    ' total 50 and unit value 50 / 4 = 12.5.
                    If TempTotal <= CDec(0.0) Then
                        If IsNumeric(.Item("Total").ToString) Then
                            TempTotal = CDec(.Item("Total").ToString)
                        Else
                            TempTotal = 0
                        End If
                    End If
                    tmp.Quantidade = tmpQuantidade
                    tmp.QuantidadeUnidade = 1
                    tmp.Unidade = .Item("Unidade").ToString
                    ' The unit value is derived as total divided by quantity, not read from the
                    ' summed VUnitario column, and the division is done in Single.
                    tmpValorU = Convert.ToSingle(TempTotal) / tmpQuantidade
                    tmp.ValorUnitario = tmpValorU
                    ' The Decimal total is passed to BeltaRex.Variaveis.acertaNumero with 2
                    ' decimal places. The unit value above is computed from the total before this
                    ' call.
                    tmp.ValorTotal = BeltaRex.Variaveis.acertaNumero(TempTotal, 2)
                    tmp.Selecao = True 'marca o item para carregar
                    Retorno.Add(tmp)
                End With
                ' Indice advances once per row read, so it matches the position of the item in the
                ' list.
                Indice = Indice + 1
            Loop
        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.Crialista" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de dados do Pedido:" & vbCr & ex.Message, vbCritical, "Erro Criando lista de dados do Pedido")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Selects orders whose Faturado flag is true. Because CriaLista copies Faturado into
    ''' Bloqueado, these rows come back with Bloqueado set.
    ''' </summary>
    Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Bloqueado
        Dim Retorno As New List(Of PedidoCliente)
        Dim Dr As New DataSet
        Try
            InciciaAcessoBase()
            StrSql = "Select * , tblFuncionario.NomeFunc FROM tblVendas INNER JOIN"
            StrSql &= " tblFuncionario ON tblVendas.CodVendedor = tblFuncionario.CodFuncionario where TblVendas.Faturado=True"
            Dr = ClAcesso.ObtemDataset(StrSql)
            Retorno = CriaLista(Dr)
        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.Lista_todos_Bloqueado" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Pedidos Bloqueados")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Same query as the invoiced listing but with Faturado false. Its error label and message
    ''' reuse the blocked-order text.
    ''' </summary>
    Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Em_Aberto
        Dim Retorno As New List(Of PedidoCliente)
        Dim Dr As New DataSet
        Try
            InciciaAcessoBase()
            StrSql = "Select * , tblFuncionario.NomeFunc FROM tblVendas INNER JOIN "
            StrSql &= " tblFuncionario ON tblVendas.CodVendedor = tblFuncionario.CodFuncionario where TblVendas.Faturado=false"

            Dr = ClAcesso.ObtemDataset(StrSql)
            Retorno = CriaLista(Dr)

        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.Lista_todos_Bloqueado" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Pedidos Bloqueados")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Filters on Faturado true and maps the rows through CriaLista.
    ''' </summary>
    Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Faturado
        Dim Retorno As New List(Of PedidoCliente)
        Dim Dr As New DataSet
        Try
            InciciaAcessoBase()
            StrSql = "Select * , tblFuncionario.NomeFunc FROM tblVendas INNER JOIN"
            StrSql &= " tblFuncionario ON tblVendas.CodVendedor = tblFuncionario.CodFuncionario where tblvendas.faturado=True"
            Dr = ClAcesso.ObtemDataset(StrSql)
            Retorno = CriaLista(Dr)
        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.ListaPedido_Todos_Faturado" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Faturados:" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Pedidos Faturados")
        End Try
        Return Retorno
    End Function

    Function PesquisaOrcamento_Codigo(Codigo As String) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Codigo
        Dim Retorno As New List(Of PedidoCliente)
        Dim Dr As New DataSet
        Try
            ' Turns the common separators into commas before SomenteCodigos removes every other
            ' non-digit. For example "10-12/15" becomes "10,12,15", which gives IN (10,12,15) and
            ' not the single number 101215.
            Codigo = Codigo.Replace("-", ",").Replace("|", ",").Replace("*", ",").Replace("/", ",").Replace("\", ",").Replace("+", ",").Replace("=", ",").Replace(".", ",")
            InciciaAcessoBase()

            InciciaAcessoBase()
            StrSql = "Select * , tblFuncionario.NomeFunc FROM tblVendas INNER JOIN"
            StrSql &= " tblFuncionario ON tblVendas.CodVendedor = tblFuncionario.CodFuncionario where tblvendas.CodVenda in (" & SomenteCodigos(Codigo) & ")"
            Dr = ClAcesso.ObtemDataset(StrSql)
            Retorno = CriaLista(Dr)
        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.PesquisaOrcamento_Codigo" & vbCr
            Tra.LinhaErro = 0
            ' Unlike the other search methods, this one only logs the failure and shows no message
            ' box.
            Tra.ProcessaErro()
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Matches a single code with "=", so only one number is expected after SomenteCodigos.
    ''' </summary>
    Function PesquisaOrcamento_Numero_Pedido(Numero_Pedido As String, Optional Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Numero_Pedido
        Dim Retorno As New List(Of PedidoCliente)
        Dim Dr As New DataSet
        Try
            InciciaAcessoBase()
            StrSql = "Select * , tblFuncionario.NomeFunc FROM tblVendas INNER JOIN"
            StrSql &= " tblFuncionario ON tblVendas.CodVendedor = tblFuncionario.CodFuncionario where TblVendas.CodVenda=" & SomenteCodigos(Numero_Pedido)
            ' Tipo 0 keeps open orders and Tipo 1 keeps invoiced ones. Any other value adds no
            ' Faturado filter and returns both.
            Select Case Tipo
                Case 0 'em aberto
                    StrSql &= " and faturado= false"
                Case 1 'faturado
                    StrSql &= " and faturado= true"
            End Select
            Dr = ClAcesso.ObtemDataset(StrSql)
            Retorno = CriaLista(Dr)
        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.PesquisaOrcamento_Codigo" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Pedidos  por codigo")
        End Try
        Return Retorno
    End Function

    Function PesquisaOrcamento_Periodo_Vencimento(DataI As Date, DataF As Date, Optional Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Periodo_Vencimento
        Dim Retorno As New List(Of PedidoCliente)
        Dim Dr As New DataSet
        Try
            InciciaAcessoBase()
            StrSql = "SELECT * , tblFuncionario.NomeFunc FROM tblVendas INNER JOIN"
            StrSql &= " tblFuncionario ON tblVendas.CodVendedor = tblFuncionario.CodFuncionario WHERE "
            ' Dates are written as MM/dd/yy between # marks, which is the date-literal form the
            ' query text uses. Between includes both end dates.
            StrSql &= "" & "(tblvendas.DataVenda Between #" & Format(DataI, "MM\/dd\/yy") & "# And #" & Format(DataF, "MM\/dd\/yy") & "#)"
            Select Case Tipo
                Case 0 ' em aberto 
                    StrSql &= " and (faturado= false)"
                Case 1 'faturado
                    StrSql &= " and (faturado= true)"
            End Select
            Dr = ClAcesso.ObtemDataset(StrSql)
            Retorno = CriaLista(Dr)
        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.PesquisaOrcamento_Periodo_Vencimento" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Pedidos  por Periodo")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Marca Pedido como Faturado
    ''' </summary>
    ''' <param name="NumeroPedido"></param>
    ''' <returns></returns>
    Public Function Marca_Pedido_Faturado(NumeroPedido As String, Optional ByVal conn As IDbConnection = Nothing, Optional ByVal trans As IDbTransaction = Nothing) As Boolean Implements IPedidoCliente.Marca_Pedido_Faturado
        ' Retorno holds the affected row count, and the method returns True only when at least one
        ' order row was updated.
        Dim Retorno As Integer = 0
        ' With no connection given, the method opens its own connection from
        ' IniciaBase().ConexaoBase and starts a RepeatableRead transaction. A caller-supplied
        ' connection is used as passed, with whatever transaction came with it.
        If conn Is Nothing Then
            conn = IniciaBase().ConexaoBase
            If (conn.State <> ConnectionState.Open) Then
                conn.Open()
            End If
            trans = conn.BeginTransaction(IsolationLevel.RepeatableRead)
        End If
        StrSql = "Update tblVendas set faturado=1 where CodVenda in(" & SomenteCodigos(NumeroPedido) & ")"
        ' DirectCast requires the connection to create a SqlCommand and the transaction to be a
        ' SqlTransaction. A Nothing transaction stays Nothing, and the update then runs without
        ' one.
        Using cmd As SqlCommand = DirectCast(conn.CreateCommand(), SqlCommand)
            cmd.Transaction = DirectCast(trans, SqlTransaction)
            Try
                cmd.CommandText = StrSql
                Retorno = cmd.ExecuteNonQuery()
                ' Whichever transaction is present, caller-supplied or local, is committed here.
                ' On failure it is rolled back and the count stays 0, so the method returns False.
                If trans IsNot Nothing Then trans.Commit()
            Catch ex As Exception
                If trans IsNot Nothing Then trans.Rollback()
            End Try
        End Using
        Return Retorno <> 0
    End Function

    ''' <summary>
    ''' Pesquisa Orcamento por Periodo,numero se quiser e Cliente
    ''' </summary>
    ''' <param name="Numero_Pedido">Numero do Pedido</param>
    ''' <param name="DataI">Data Inicial</param>
    ''' <param name="DataF">Data Final</param>
    ''' <param name="Cliente">Nome comeca com </param>
    ''' <param name="Tipo">0 Em Aberto / 1 Faturado / outro Todos</param>
    ''' <returns></returns>
    Function PesquisaOrcamento_Geral(Numero_Pedido As String, DataI As Date, DataF As Date, Cliente As String, Optional Tipo As Integer = 0, Optional ByVal _NFe_NaoEmitido As Boolean = False, Optional ByVal _NFe_Emitido As Boolean = False, Optional ByVal _NFCe_NaoEmitido As Boolean = False, Optional ByVal _NFCe_Emitido As Boolean = False, Optional ByVal _Incluir_Orcamento As Boolean = False) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Geral

        ' The explicit column list provides every column that CriaLista reads.
        Dim Retorno As New List(Of PedidoCliente)
        Dim Dr As New DataSet
        Try
            InciciaAcessoBase()
            Dim TmpWhere As String = ""
            StrSql = "SELECT tblVendas.CodCliente,tblVendas.CodVenda,tblVendas.Faturado,tblVendas.DataVenda,tblVendas.Desconto,"
            StrSql &= "tblVendas.TipoVenda,tblVendas.VendaConfirmada,tblVendas.TotalVendas,tblVendas.TotalProduto,tblVendas.CodVendedor,"
            StrSql &= "tblVendas.Cliente,tblFuncionario.NomeFunc"
            StrSql &= " FROM  tblVendas INNER JOIN"
            StrSql &= " tblFuncionario ON tblVendas.CodVendedor = tblFuncionario.CodFuncionario "
            ' The WHERE clause always starts with a VendaConfirmada condition. Including quotes
            ' accepts both flag values; otherwise only confirmed sales are kept. TmpWhere is
            ' therefore never empty by the time later conditions are appended.
            If _Incluir_Orcamento Then
                TmpWhere = " where (tblVendas.VendaConfirmada=false or tblVendas.VendaConfirmada=true)"
            Else

                TmpWhere = " where tblVendas.VendaConfirmada=true"
            End If

            ' DataI and DataF are Date values, so IsDate is true for both. The Between range is
            ' therefore appended on every call, and the single-date branch is not taken.
            If IsDate(DataI) Then
                If TmpWhere.Length > 0 Then
                    TmpWhere &= " And "
                End If
                If IsDate(DataF) Then
                    TmpWhere &= "" & "(tblVendas.DataVenda Between #" & Format(DataI, "MM\/dd\/yy") & "# And #" & Format(DataF, "MM\/dd\/yy") & "#)"
                Else
                    TmpWhere &= "" & "(tblVendas.DataVenda=#" & Format(DataI, "MM\/dd\/yy") & ")"
                End If
            End If

            If Numero_Pedido.Length > 0 Then
                If TmpWhere.Length > 0 Then
                    TmpWhere &= " And "
                End If
                ' Several comma-separated order codes are accepted here, after SomenteCodigos has
                ' filtered them.
                TmpWhere &= "tblVendas.CodVenda in (" & SomenteCodigos(Numero_Pedido) & ")"
            End If

            If Cliente.Length > 0 Then
                If TmpWhere.Length > 0 Then
                    TmpWhere &= " And "
                End If
                ' Prefix match on the customer name, with single quotes doubled. For example D'Ar
                ' becomes Like 'D''Ar%'.
                TmpWhere &= "tblVendas.cliente Like '" & Cliente.Replace("'", "''") & "%'"
            End If

            ' Each document flag adds its own condition joined with And. Flags and Tipo narrow the
            ' result together: _NFe_Emitido with the default Tipo 0 asks for faturado=true and
            ' faturado=0 at the same time.
            If _NFe_NaoEmitido Then
                If TmpWhere.Length > 0 Then
                    TmpWhere &= " And "
                End If
                TmpWhere &= " tblVendas.faturado=0"
            End If

            If _NFe_Emitido Then
                If TmpWhere.Length > 0 Then
                    TmpWhere &= " And "
                End If
                TmpWhere &= " tblVendas.faturado=true"
            End If

            If _NFCe_NaoEmitido Then
                If TmpWhere.Length > 0 Then
                    TmpWhere &= " And "
                End If
                ' An NFC-e counts as not issued only when both cupomemitido and geroucupom are 0.
                ' It counts as issued when either one is true.
                TmpWhere &= " (tblVendas.cupomemitido=0 and tblVendas.geroucupom=0)"
            End If


            If _NFCe_Emitido Then
                If TmpWhere.Length > 0 Then
                    TmpWhere &= " And "
                End If
                TmpWhere &= " (tblVendas.cupomemitido=true or tblVendas.geroucupom=true)"
            End If

            ' Tipo follows the same rule as the other searches here, but it compares faturado to 0
            ' or 1 instead of false or true.
            Select Case Tipo
                Case 0 ' em aberto
                    If TmpWhere.Length > 0 Then
                        TmpWhere &= " And "
                    End If
                    TmpWhere &= " (tblVendas.faturado= 0)"

                Case 1 'faturado
                    If TmpWhere.Length > 0 Then
                        TmpWhere &= " And "
                    End If
                    TmpWhere &= " (tblVendas.faturado= 1)"
            End Select

            If TmpWhere.Length > 0 Then
                StrSql &= TmpWhere
            End If

            ' The access object is built again from IniciaBase when it is missing or has an empty
            ' access string. This covers the case where InciciaAcessoBase failed silently above.
            If ClAcesso Is Nothing OrElse String.IsNullOrEmpty(ClAcesso.StringAcesso) Then

                ClAcesso = IniciaBase()
            End If
            Dr = ClAcesso.ObtemDataset(StrSql)
            Retorno = CriaLista(Dr)
        Catch ex As Exception
            Retorno = Nothing
            Dim Tra = TratamentoErro.IniciaControleErro
            Dim TmpLinha As String() = Split(ex.ToString.ToUpper, "LINE", , CompareMethod.Binary)
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "Pedido.PesquisaOrcamento_Geral" & vbCr
            Tra.LinhaErro = 0
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" & vbCr & ex.Message, vbCritical, "Erro Pesquisando Pedidos  por Periodo")
        End Try
        Return Retorno
    End Function

End Class
