' Reads and updates customer orders kept in the orcamento table and its dadosOrcamento item rows,
' using the shared BeltaRex.Variaveis connection objects. Each query method calls
' InciciaAcessoBase, builds its SQL in BeltaRex.Variaveis.StrSql, loads the rows and passes them
' to CriaLista or CriaListaDados, which map columns onto PedidoCliente or PedidoClienteDados.
' CriaLista then fills in customer and seller names through the two DAO fields. Query methods
' catch their own errors, log them through TratamentoErro, show a message box and return Nothing.
' Marca_Pedido_Faturado has no Catch, so its errors reach the caller. Because StrSql is reached
' through its type, a query must be built and run inside one call, before another method
' overwrites it.
Imports Cytanex.NFE.Fornecedor
Imports BeltaRex

Public Class PedidoAutoPecas
    Implements IPedidoCliente

    ''' <summary>
    ''' GlNomeProjeto holds the value the NomeProjeto setter reads back from
    ''' BeltaRex.UtilNFe.Gl_NomeProjeto. SistemaImplementado is never assigned in this class.
    ''' </summary>
    Protected GlNomeProjeto, SistemaImplementado As String

    ''' <summary>
    ''' Created together with the instance from the global project and system values current at that
    ''' moment, so it is built before the NomeProjeto setter can run.
    ''' </summary>
    Private DAO_Cliente As New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
    Private DAO_Vendedor As New BeltaRex.DAOVendedor

    Public Property NomeProjeto As String Implements IPedidoCliente.NomeProjeto
        Get

            ' Returns Nothing until the setter has run at least once, even when the global already
            ' holds a value.
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or Nothing value leaves the global untouched, so setting an empty name
            ' reloads the current global instead of clearing it.
            If (Not String.IsNullOrWhiteSpace(value)) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            ' Runs in both branches, so the field always mirrors the global after a set.
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Prepares the shared database access before each query. Failures are logged and swallowed, so
    ''' the caller carries on and its query may fail at the next step.
    ''' </summary>
    Public Sub InciciaAcessoBase()

        Try
            Variaveis.IniciaBase()
        Catch ex As Exception
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            ' The upper-cased exception text is split on "LINE". Val reads the leading number of
            ' the second piece and skips blanks, so " 42" followed by more trace text gives 42.
            ' Without a "LINE" marker the line number is left unset.
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If PosErro.Length > 1 Then tr.LinhaErro = CInt(Val(PosErro(1)))
            tr.ProcessaErro()
        End Try

    End Sub

    ''' <summary>
    ''' Turns a comma-separated list of codes into a normalised numeric list for an SQL IN clause.
    ''' For example, "12, 007" becomes "12,7". An empty string or any non-numeric piece makes
    ''' Long.Parse throw, so no text other than digits reaches the SQL.
    ''' </summary>
    Private Shared Function ListaCodigos(Codigos As String) As String
        Dim Partes As New List(Of String)
        For Each Parte As String In Codigos.Split(","c)
            Partes.Add(Long.Parse(Parte.Trim(), Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", Partes)
    End Function

    ''' <summary>
    ''' Maps the first table of the DataSet to PedidoCliente objects. On any error it returns
    ''' Nothing, never a partial list.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of PedidoCliente)
        Dim Lista As New List(Of PedidoCliente)()
        Try
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim c As New PedidoCliente()
                With Dr.Tables(0).Rows(i)
                    ' Rows with an empty CLiente or doc are skipped. Both operands of And are
                    ' always evaluated.
                    If .Item("CLiente").ToString.Length > 0 And .Item("doc").ToString.Length > 0 Then
                        ' codigo is converted without an IsNumeric check, so a non-numeric value
                        ' throws and the whole result becomes Nothing.
                        c.Codigo = CLng(.Item("codigo").ToString)
                        c.Bloqueado = False
                        If IsNumeric(.Item("TotalDesconto").ToString) Then
                            c.Desconto = CDec(.Item("TotalDesconto").ToString)
                        Else
                            c.Desconto = 0
                        End If


                        If IsNumeric(.Item("CLiente").ToString) Then
                            c.Cliente = CLng(.Item("CLiente").ToString)
                        Else
                            c.Cliente = 0
                        End If
                        ' Both the forecast date and the issue date come from the same DTEMIS
                        ' column.
                        c.DataPrevisao = CDate(.Item("DTEMIS").ToString)
                        c.Emissao = CDate(.Item("DTEMIS").ToString)
                        ' An order counts as invoiced when either the NF-e flag or the receipt
                        ' flag is set.
                        c.Faturado = IIf(CBool(.Item("NFeEmitida") Or .Item("CupomEmitido")), True, False)
                        c.FormaPagamanto = .Item("CondPag").ToString
                        c.Liberado = True
                        c.Natureza = .Item("NATUREZA").ToString
                        c.NumeroOrcamento = .Item("doc").ToString
                        c.Status = .Item("Status").ToString
                        If IsNumeric(.Item("TotalGeral").ToString) Then
                            c.ValorNota = CDec(.Item("TotalGeral").ToString)
                        Else
                            c.ValorNota = 0
                        End If

                        If IsNumeric(.Item("TotalProduto").ToString) Then
                            c.ValorProduto = CDec(.Item("TotalProduto").ToString)
                        Else
                            c.ValorProduto = 0
                        End If
                        If IsNumeric(.Item("Vendedor").ToString) Then
                            c.Vendedor = CLng(.Item("Vendedor").ToString)
                        Else
                            c.Vendedor = 0
                        End If
                        c.InformacaoComplementar = ""
                        Lista.Add(c)
                    End If
                End With
            Next

            ' Runs one customer lookup per order after the mapping loop. An unknown or zero
            ' customer code gives an empty name.
            For I = 0 To Lista.Count - 1
                Dim Cliente As List(Of BeltaRex.Percistencia.Cliente) = DAO_Cliente.PesquisaCliente_Codigo(Lista(I).Cliente)
                If Cliente.Count > 0 Then
                    Lista(I).NomeCliente = Cliente(0).Nome
                Else
                    Lista(I).NomeCliente = ""
                End If
            Next

            ' Runs one seller lookup per order in the same way. Seller code 0 is used when the
            ' column was not numeric.
            For I = 0 To Lista.Count - 1
                Dim Vendedor As List(Of Vendedor) = DAO_Vendedor.PesquisaVendedor_Codigo(Lista(I).Vendedor)
                If Vendedor.Count > 0 Then
                    Lista(I).NomeVendedor = Vendedor(0).Nome
                Else
                    Lista(I).NomeVendedor = ""
                End If
            Next
        Catch ex As Exception
            ' The full exception text is shown first, then the error is logged, then a second,
            ' shorter message is shown.
            MsgBox(ex.ToString)
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.Crialista" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Pedido:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de Pedido")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Returns the product lines of one or more orders, with quantities and totals summed per
    ''' product across all the orders given.
    ''' </summary>
    Public Function Lista_Dados_Produto(Numero_Pedido As String) As List(Of PedidoClienteDados) Implements IPedidoCliente.Lista_Dados_Produto
        Dim Dr As IDataReader
        Dim Lista As New List(Of PedidoClienteDados)
        Try
            Call InciciaAcessoBase()

            BeltaRex.Variaveis.StrSql = "SELECT dadosOrcamento.codpeca, dadosOrcamento.codigo, dadosOrcamento.Descricao, Sum(dadosOrcamento.Quant) AS Quant, dadosOrcamento.unid, Sum(dadosOrcamento.Total) AS Total FROM dadosOrcamento "

            ' Single quotes are doubled first, then each comma closes one literal and opens the
            ' next. "A1,B2" becomes IN ('A1','B2'). Spaces after the commas stay inside the
            ' literals.
            BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " WHERE (((dadosOrcamento.doc) In ('" & Numero_Pedido.Replace("'", "''").Replace(",", "','") & "')))"

            ' Grouping on code, description and unit merges the same part from several orders into
            ' one line. The same part with a different description or unit stays a separate line.
            BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " GROUP BY dadosOrcamento.codpeca,dadosOrcamento.codigo, dadosOrcamento.Descricao, dadosOrcamento.unid;"

            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
            Lista = CriaListaDados(Dr)
            ' The reader is closed here and again in Finally. The inner Try there swallows the
            ' second close, and also the error when Dr was never assigned.
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.Lista_Dados_Produto" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando daodos dos produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando dados dos produtos")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception
            End Try
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Reads every row of the reader into PedidoClienteDados. Codigo is always 0 and
    ''' NumeroOrcamento is always empty, because grouped rows carry no single order.
    ''' </summary>
    Private Function CriaListaDados(Dr As IDataReader) As List(Of PedidoClienteDados)
        Dim Lista As New List(Of PedidoClienteDados)
        Dim ValorUnitario As Decimal = 0
        Dim Total0 As Decimal = 0, Quantidade0 As Decimal = 0
        Dim QuantidadeUnidade As Integer = 1
        Try
            ' A new object is created on each pass, so each list entry is a separate instance.
            Dim l As New PedidoClienteDados
            Do While Dr.Read

                l = New PedidoClienteDados
                l.Codigo = 0
                l.CodigoPesquisa = Dr.Item("codigo").ToString
                l.CodigoProduto = CLng(Dr.Item("codpeca").ToString)
                ' QuantidadeUnidade is never changed, so every line gets Item 1.
                l.Item = QuantidadeUnidade
                l.NomeProduto = Dr.Item("Descricao").ToString
                l.NumeroOrcamento = ""
                If IsNumeric(Dr.Item("Quant").ToString) Then
                    Quantidade0 = CDec(Dr.Item("Quant").ToString)
                Else
                    Quantidade0 = 0
                End If
                If IsNumeric(Dr.Item("Total").ToString) Then
                    Total0 = CDec(Dr.Item("Total").ToString)
                Else
                    Total0 = 0
                End If

                ' The unit price comes from the summed total over the summed quantity. Quant 4 and
                ' Total 100 give 25. A zero or non-numeric quantity makes the Decimal division
                ' throw, and the whole list becomes Nothing.
                ValorUnitario = Total0 / Quantidade0
                l.Quantidade = Quantidade0
                l.QuantidadeUnidade = 1
                l.Unidade = Dr.Item("unid").ToString
                l.ValorUnitario = ValorUnitario
                l.ValorTotal = Total0
                Lista.Add(l)
            Loop
        Catch ex As Exception

            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.Crialista" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de dados do Pedido:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de dados do Pedido")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Loads orders already marked as issued by either NF-e or receipt, using the same filter as
    ''' ListaPedido_Todos_Faturado.
    ''' </summary>
    Public Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Bloqueado
        Dim ds As New DataSet()
        Dim Lista As New List(Of PedidoCliente)

        Try
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from orcamento where NFeEmitida=true Or CupomEmitido=true"
            ds = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(ds)
        Catch ex As Exception
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.Lista_todos_Bloqueado" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Bloqueados")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Loads confirmed orders with neither document issued.
    ''' </summary>
    Public Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Em_Aberto
        Dim ds As New DataSet()
        Dim Lista As New List(Of PedidoCliente)

        Try
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from orcamento where NFeEmitida=false and CupomEmitido=false  and status='Confirmado'"
            ds = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(ds)
        Catch ex As Exception
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.Lista_todos_Bloqueado" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Bloqueados")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Loads every order with an issued NF-e or receipt, whatever its status.
    ''' </summary>
    Public Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Faturado
        Dim ds As New DataSet()
        Dim Lista As New List(Of PedidoCliente)

        Try
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from orcamento where NFeEmitida=true Or CupomEmitido=true"
            ds = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(ds)
        Catch ex As Exception
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.ListaPedido_Todos_Faturado" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Faturados:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Faturados")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Codigo may hold several numeric codes separated by commas. ListaCodigos validates and
    ''' normalises them before they go into the IN list.
    ''' </summary>
    Public Function PesquisaOrcamento_Codigo(Codigo As String) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Codigo
        Dim ds As New DataSet()
        Dim Lista As New List(Of PedidoCliente)

        Try
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from orcamento where codigo in (" & ListaCodigos(Codigo) & ")"
            ds = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(ds)
        Catch ex As Exception
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.PesquisaOrcamento_Codigo" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por codigo")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Looks up confirmed orders by document number, with Tipo choosing the document filter.
    ''' </summary>
    Public Function PesquisaOrcamento_Numero_Pedido(Numero_Pedido As String, Optional Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Numero_Pedido
        Dim ds As New DataSet()
        Dim Lista As New List(Of PedidoCliente)

        Try
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from orcamento where doc='" & Numero_Pedido.Replace("'", "''") & "'  and status='Confirmado'"
            ' Tipo 0 keeps orders without an NF-e, 1 keeps those with a receipt, and 3 keeps those
            ' with neither. Any other value, such as 2, adds no document filter.
            Select Case Tipo
                Case 0
                    BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " and NFeEmitida= false"
                Case 1
                    BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " and CupomEmitido= true"
                Case 3
                    BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " and (CupomEmitido= false and NFeEmitida= false)"
            End Select

            ds = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(ds)
        Catch ex As Exception
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.PesquisaOrcamento_Codigo" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por codigo")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Filters confirmed orders by issue date, both ends included, with the same Tipo rules as
    ''' PesquisaOrcamento_Numero_Pedido.
    ''' </summary>
    Public Function PesquisaOrcamento_Periodo_Vencimento(DataI As Date, DataF As Date, Optional Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Periodo_Vencimento
        Dim ds As New DataSet()
        Dim Lista As New List(Of PedidoCliente)

        Try
            Call InciciaAcessoBase()
            ' The backslashes keep a literal slash whatever the culture's date separator is,
            ' giving the month-first, two-digit-year form the #...# date literal expects. Any time
            ' of day is dropped.
            BeltaRex.Variaveis.StrSql = "SELECT * FROM orcamento WHERE (DTEMIS Between #" & Format(DataI, "MM\/dd\/yy") & "# And #" & Format(DataF, "MM\/dd\/yy") & "#)  and status='Confirmado'"
            Select Case Tipo
                Case 0
                    BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " and (NFeEmitida= false)"
                Case 1
                    BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " and (CupomEmitido= true)"
                Case 3
                    BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " and (CupomEmitido= false and NFeEmitida= false)"
            End Select

            ds = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(ds)
        Catch ex As Exception
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.PesquisaOrcamento_Periodo_Vencimento" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por Periodo")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Marks the given order codes as NF-e issued and sets their status. It returns True when at
    ''' least one row changed, because the Integer count converts to Boolean (zero is False).
    ''' </summary>
    Public Function Marca_Pedido_Faturado(NumeroPedido As String, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements IPedidoCliente.Marca_Pedido_Faturado
        Dim retorno As Integer = 0
        Dim AbriuConexao As Boolean = False

        ' Without a caller connection the method opens its own and closes it in Finally. A
        ' connection passed in is left open for the caller.
        If conn Is Nothing Then
            conn = Variaveis.IniciaBase().ConexaoBase
            conn.Open()
            AbriuConexao = True
        End If
        Try
            ' The -1 written to NFeEmitida is the Access value for True. ListaCodigos throws on
            ' empty or non-numeric input, and that error reaches the caller.
            BeltaRex.Variaveis.StrSql = "Update orcamento set NFeEmitida=-1,status='NF-e Emitida' where codigo in (" & ListaCodigos(NumeroPedido) & ")"
            ' The command joins the caller's transaction when one is passed.
            Using comm As IDbCommand = conn.CreateCommand
                ' trans may be Nothing, in which case the update runs outside any transaction.
                comm.Transaction = trans
                comm.CommandText = BeltaRex.Variaveis.StrSql
                retorno = comm.ExecuteNonQuery()
            End Using
        Finally
            If AbriuConexao Then conn.Close()
        End Try
        Return retorno
    End Function


    ''' <summary>
    ''' Combines the date, document-number, customer-name and Tipo filters in one query over
    ''' confirmed orders.
    ''' </summary>
    Public Function PesquisaOrcamento_Geral(Numero_Pedido As String, DataI As Date, DataF As Date, Cliente As String,
        Optional Tipo As Integer = 0, Optional _NFe_NaoEmitido As Boolean = False, Optional _NFe_Emitido As Boolean = False,
        Optional _NFCe_NaoEmitido As Boolean = False, Optional _NFCe_Emitido As Boolean = False, Optional _Incluir_Orcamento As Boolean = False) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Geral
        Dim ds As New DataSet()
        Dim Lista As New List(Of PedidoCliente)
        Dim Complemento As String

        Try
            Call InciciaAcessoBase()
            ' Complemento starts non-empty, so each later filter is always joined with " And ",
            ' and the Tipo clauses can add " And " directly.
            Complemento = "status='Confirmado'"

            ' The inner join drops orders whose customer has no ALID001 row, and it supplies
            ' RAZAOSOC for the name filter.
            BeltaRex.Variaveis.StrSql = "SELECT orcamento.*, ALID001.RAZAOSOC FROM ALID001 INNER JOIN orcamento ON ALID001.CODIGO = orcamento.CLiente "

            ' DataI and DataF are Date values, so IsDate returns True for both and the Between
            ' filter is always applied.
            If IsDate(DataI) Then
                If Complemento.Length > 0 Then Complemento = Complemento + " And "
                If IsDate(DataF) Then
                    Complemento = Complemento + "(orcamento.DTEMIS Between #" & Format(DataI, "MM\/dd\/yy") & "# And #" & Format(DataF, "MM\/dd\/yy") & "#)"
                Else
                    Complemento = Complemento + "(orcamento.DTEMIS=#" & Format(DataI, "MM\/dd\/yy") & ")"
                End If
            End If
            ' A Nothing number or customer makes .Length throw. The Catch then returns Nothing.
            If Numero_Pedido.Length > 0 Then
                If Complemento.Length > 0 Then Complemento = Complemento + " And "
                Complemento = Complemento + "orcamento.doc ='" & Numero_Pedido.Replace("'", "''") & "'"
            End If
            If Cliente.Length > 0 Then
                If Complemento.Length > 0 Then Complemento = Complemento + " And "
                ' Matches any part of the company name, with single quotes doubled.
                Complemento = Complemento + "ALID001.RAZAOSOC like '%" & Cliente.Replace("'", "''") & "%'"
            End If
            ' Uses the same Tipo rules as the other searches. Here column names are prefixed only
            ' where both tables could share them.
            Select Case Tipo
                Case 0
                    Complemento = Complemento + " And (orcamento.NFeEmitida = False)"
                Case 1
                    Complemento = Complemento + " And (orcamento.CupomEmitido= True)"
                Case 3
                    Complemento = Complemento + " And (orcamento.CupomEmitido= False And NFeEmitida= False)"
            End Select

            BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql & " where " & Complemento
            ds = BeltaRex.Variaveis.ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(ds)
        Catch ex As Exception
            Lista = Nothing
            Dim PosErro As String()
            Dim tr As TratamentoErro = TratamentoErro.IniciaControleErro
            PosErro = Split(ex.ToString.ToUpper, "LINE")
            tr.DescricaoErro = ex.ToString & vbCr & vbCr
            tr.Metodo = "Pedido.PesquisaOrcamento_Geral" & vbCr
            tr.LinhaErro = 0
            tr.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por Periodo")
        End Try
        Return Lista
    End Function

End Class
