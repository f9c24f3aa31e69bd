''' <summary>
''' Lets the user search customer orders, tick one or more rows, see their summed value and their
''' product items, and pass the chosen order codes to whoever handles Numero_Pedido_Liberado.
''' CmdFiltro_Click picks a DAO query from the configured system name and the filter options, then
''' binds the result to the Itens grid. Each tick in Itens calls TotalizaSelecionado, which rebuilds
''' the shared ListaPedidoItens list through Busca_Itens and shows it in GridItem. Confirming by
''' button, double click or Enter runs Finaliza. Finaliza raises the event only when at least one
''' row is ticked and every ticked row has the same client, then closes the form.
''' </summary>
Public Class FRMListaPedidosCliente
    'PEDIDO CLIENTE
    Private List_Pedido As List(Of PedidoCliente)
    Private Dao_Pedido As New DAOPedidoCliente
    'PEDIDO ENVIADO PARA O FATURAMENTO
    Public Event Numero_Pedido_Liberado(ByVal Numero_Pedido As String)
    ''' <summary>
    ''' Items of all ticked orders: TotalizaSelecionado clears it and Busca_Itens appends to it, and
    ''' it is what GridItem shows.
    ''' </summary>
    Dim ListaPedidoItens As New List(Of PedidoClienteDados)
    Sub TotalizaSelecionado()
        Dim vTotal As Decimal = 0
        Try
            ' A new list is needed before the loop because Busca_Itens only appends. Ticking order
            ' A and then B yields A's items, then A's plus B's, instead of A's twice.
            ListaPedidoItens = New List(Of PedidoClienteDados)
            GridItem.DataSource = Nothing
            GridItem.Refresh()
            For Each Linha In Itens.Rows
                If Linha.cells("Selecao").value Then
                    ' Summed through its text, e.g. 10.50 and 4.25 give 14.75, shown with two
                    ' decimals. An empty or non-numeric cell raises, and the Try ends the pass
                    ' silently, so the previous total stays on screen.
                    vTotal += CDec(Linha.Cells("ValorTotal").Value.ToString)
                    Busca_Itens(Linha.cells("NumeroOrcamento").value)
                End If
            Next
            TSelecionado.Text = FormatNumber(vTotal, 2)
        Catch ex As Exception
        End Try
    End Sub
    Sub Busca_Itens(ByVal Codigo As String)
        Try
            ' Queries with its own DAO instance, not the form's field. The whole list is rebound
            ' after each order, so GridItem shows everything added so far.
            Dim Dao_Pedido As New DAOPedidoCliente
            Dim LIstaAuxiliar As New List(Of PedidoClienteDados)
            LIstaAuxiliar = Dao_Pedido.Lista_Dados_Produto(Codigo)
            For i = 0 To LIstaAuxiliar.Count - 1
                ListaPedidoItens.Add(LIstaAuxiliar.Item(i))
            Next
            GridItem.AutoGenerateColumns = False
            ' Clearing DataSource first makes the grid rebind; assigning the same list object
            ' again would not redraw the new rows.
            GridItem.DataSource = Nothing
            GridItem.DataSource = ListaPedidoItens
            GridItem.Refresh()
        Catch ex As Exception
        End Try
    End Sub
    Sub Finaliza()
        Dim ClienteAnterior As String = ""
        Dim ClienteDiferente As Boolean = False
        Dim PedidoVinculado As String = ""
        Dim encontrou As Boolean = False
        ' The loop stops at the first ticked row whose client differs from the first ticked row
        ' with a non-empty client name.
        For Each Linha In Itens.Rows
            If Linha.cells("Selecao").value Then
                encontrou = True
                If PedidoVinculado.Length > 0 Then
                    PedidoVinculado += ","
                End If
                PedidoVinculado += Linha.Cells("codigo").Value.ToString
                If ClienteAnterior.Length = 0 Then
                    ClienteAnterior = Linha.cells("Cliente").value
                Else
                    ' Names are compared case-insensitively and whole: "ANA" and "ANA MARIA" are
                    ' different clients.
                    If ClienteAnterior.ToUpper <> Linha.cells("Cliente").value.ToUpper Then
                        'CLIENTE DIFERENTE
                        ClienteDiferente = True
                        Exit For
                    End If
                End If
            End If
        Next
        If encontrou = False Then
            MsgBox("Selecione um pedido para o Faturamento", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        If ClienteDiferente = False Then
            ' Listeners get the codes before Close, so the form is still open while they handle
            ' the event.
            RaiseEvent Numero_Pedido_Liberado(PedidoVinculado)
            Me.Close()
        Else
            MsgBox("Para Selecionar mais de um Pedido, o cliente dos pedidos tem que ser o mesmo", MsgBoxStyle.Information, "Aviso")
        End If
    End Sub
    Private Sub FRMListaPedidosCliente_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call LeiauteTela.Aplicar(Me, LeiauteListaPedidosCliente.Mapa)
        DataI.Text = Format(Date.Now, "dd/MM/yy")
        DataF.Text = Format(Date.Now, "dd/MM/yy")
        Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        ' With the setting off, every filter stays free. With it on, the filter is fixed to
        ' unbilled orders with no coupon issued and locked, and CmdFiltro_Click's disabled-group
        ' branch turns that into Status 3.
        If Not BeltaRex.Variaveis.ConfigSoma.PermitePedidoFaturado Then
            OptNaoFaturado.Enabled = True
            OptFaturado.Enabled = True
            OPtTodos.Enabled = True
            OptOrcamento.Enabled = True
            CupomNaoEmitido.Enabled = True
            CupomEmitido.Enabled = True
            CupomTodos.Enabled = True
            GroupBox2.Enabled = True
            GroupBox1.Enabled = True
        Else
            OptNaoFaturado.Checked = True
            CupomNaoEmitido.Checked = True
            OptNaoFaturado.Enabled = False
            OptFaturado.Enabled = False
            OPtTodos.Enabled = False
            OptOrcamento.Enabled = False
            CupomNaoEmitido.Enabled = False
            CupomEmitido.Enabled = False
            CupomTodos.Enabled = False
            GroupBox2.Enabled = False
            GroupBox1.Enabled = False
        End If
    End Sub

    Private Sub Itens_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellContentClick
        Dim Colunarow As Int16
        Colunarow = Itens.CurrentCell.RowIndex
        ' Toggles the tick on the current row for a click on any cell's content, then recomputes
        ' the total and the item list.
        Itens.Rows(Colunarow).Cells("Selecao").Value = Not (Itens.Rows(Colunarow).Cells("Selecao").Value)
        Call TotalizaSelecionado()
    End Sub

    Private Sub Itens_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellContentDoubleClick
        Call Finaliza()
    End Sub

    Private Sub Itens_KeyDown(sender As Object, e As KeyEventArgs) Handles Itens.KeyDown
        ' Enter confirms just like CmdConfirma and a double click.
        If e.KeyCode = Keys.Enter Then
            Call Finaliza()
        End If
    End Sub

    Private Sub CmdFiltro_Click(sender As Object, e As EventArgs) Handles CmdFiltro.Click
        Dim DataInicial As Date
        Dim DataFinal As Date
        Try
            ' Status starts at 3 and later checks override earlier ones. With the group enabled,
            ' Faturado gives 1, Não faturado with CupomTodos gives 0, Não faturado with
            ' CupomNaoEmitido gives 3, and Não faturado with CupomEmitido keeps 3.
            Dim Status As Integer = 3
            Dim pNaoFaturado As Boolean = OptNaoFaturado.Checked
            Dim pFaturado As Boolean = OptFaturado.Checked
            Dim pTodosFaturado As Boolean = OPtTodos.Checked
            Dim pNaoEmitido As Boolean = CupomNaoEmitido.Checked
            Dim pcupomEmitido As Boolean = CupomEmitido.Checked
            Dim pTodosCupom As Boolean = CupomTodos.Checked
            Dim pIncluirOrcamentos As Boolean = OptOrcamento.Checked
            If GroupBox2.Enabled = True Then
                If OptFaturado.Checked Then
                    Status = 1
                End If
                If OptNaoFaturado.Checked And CupomTodos.Checked Then
                    Status = 0
                End If
                If OptNaoFaturado.Checked And CupomNaoEmitido.Checked Then
                    Status = 3
                End If
            Else
                ' With the group disabled, Não faturado alone already gives 0, which becomes 3
                ' when CupomNaoEmitido is also checked.
                If OptFaturado.Checked Then
                    Status = 1
                End If
                If OptNaoFaturado.Checked Then
                    Status = 0
                End If
                If OptNaoFaturado.Checked And CupomNaoEmitido.Checked Then
                    Status = 3
                End If
            End If
            ' Converting the masked text to a date throws on blank or invalid input; the error is
            ' shown by the handler below. The SELVINIX search reads the text boxes itself and
            ' skips this conversion.
            If BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper <> "SELVINIX" Then
                DataFinal = DataF.Text
                If NumeroPedido.Text.Length > 0 Then
                    ' A typed order number replaces the start date with an early one, so the date
                    ' range does not hide that order.
                    DataInicial = "01/01/01"
                Else
                    DataInicial = DataI.Text
                End If
            End If
            If BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then
                If NumeroPedido.Text.Length > 0 Then
                    ' Pads the number to six digits, e.g. "42" becomes "000042"; longer input
                    ' keeps only its last six characters.
                    List_Pedido = Dao_Pedido.PesquisaOrcamento_Numero_Pedido(Strings.Right("000000" & NumeroPedido.Text, 6), 0)
                ElseIf IsDate(DataI.Text) And IsDate(DataF.Text) Then
                    If OptFaturado.Checked Then
                        Status = 1
                    End If
                    If OptNaoFaturado.Checked Then
                        Status = 0
                    End If
                    List_Pedido = Dao_Pedido.PesquisaOrcamento_Periodo_Vencimento(DataI.Text, DataF.Text, Status)
                Else
                    ' Blank or invalid dates, as left by Button1_Click, lead to listing all open
                    ' orders.
                    List_Pedido = Dao_Pedido.ListaPedido_Todos_Em_Aberto()
                End If
            ElseIf BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper = "FENRAVAN" Then
                List_Pedido = Dao_Pedido.PesquisaOrcamento_Geral(NumeroPedido.Text, DataInicial, DataFinal, TxtCliente.Text, 99, pNaoFaturado, pFaturado, pNaoEmitido, pcupomEmitido, pIncluirOrcamentos)
                ' Sorts numerically, so "9" comes before "10"; a non-numeric NumeroOrcamento
                ' raises, and the handler shows the error.
                List_Pedido.Sort(Function(P1, P2) CInt(P1.NumeroOrcamento).CompareTo(CInt(P2.NumeroOrcamento)))
            Else
                ' Any other system passes status 0 and every option as False, whatever the screen
                ' shows.
                List_Pedido = Dao_Pedido.PesquisaOrcamento_Geral(NumeroPedido.Text, DataInicial, DataFinal, TxtCliente.Text, 0, False, False, False, False, False)
            End If
            Itens.AutoGenerateColumns = False
            Itens.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' Only columns designed on the grid appear, since auto generation is off.
            Itens.DataSource = List_Pedido
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Fills the masks with spaces so both dates read as blank.
        DataI.Text = "  /  /  "
        DataF.Text = "  /  /  "
    End Sub

    Private Sub OPtTodos_CheckedChanged(sender As Object, e As EventArgs) Handles OPtTodos.CheckedChanged

    End Sub

    Private Sub CmdConfirma_Click(sender As Object, e As EventArgs) Handles CmdConfirma.Click
        Call Finaliza()
    End Sub

    Private Sub CmdFiltro_Click_1()

    End Sub
End Class
