' Lets the user pick which items of a customer order go into a note and which products to add with
' their own quantity and price, then hands the choice back through the Pedido_Lajes event. Leaving
' the order field loads that order's items into DataGridView1 with every row ticked, and binds
' DataGridView2 to products the first time. Editing quantity or unit price in DataGridView2
' recomputes the row total and ticks the row. Confirming runs Finaliza, which reads both grids,
' raises the event and closes the form.
Imports BeltaRex

Public Class FrmPesquisaPedidoLajes
    ''' <summary>
    ''' Product entries arrive as "code|quantity|unit|total" strings, and ValorTotalNaoMarcado is
    ''' the sum of ValorTotal over the unticked order items.
    ''' </summary>
    Public Event Pedido_Lajes(ByVal Numero_Pedido As String, ByVal listaCodigoItemPedido As ArrayList, ByVal ListaProdutoSub As ArrayList, ByVal listaCodigoItemNaoSelecionado As ArrayList, ByVal ValorTotalNaoMarcado As Double)

    Private Sub FrmPesquisaPedidoLajes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LeiauteTela.Aplicar(Me, LeiautePesquisaPedidoLajes.Mapa)
    End Sub

    ''' <summary>
    ''' Lists products marked for use in sales that match the text in Produto. With
    ''' AutoGenerateColumns off, only the designer columns appear, and Finaliza reads them by name.
    ''' </summary>
    Public Sub FiltraProduto()
        Dim dao As New DAOProduto

        Dim produtos = dao.PesquisaProduto_MarcadoUsarVenda(Produto.Text)

        DataGridView2.AutoGenerateColumns = False
        DataGridView2.DataSource = produtos
    End Sub

    ''' <summary>
    ''' Runs on every focus loss, so each visit reloads the items of the typed order and discards
    ''' any unticking done before.
    ''' </summary>
    Private Sub Pedido_LostFocus(sender As Object, e As EventArgs) Handles Pedido.LostFocus
        Dim PedidoCliente As New DAOPedidoCliente

        Dim itensPedido = PedidoCliente.Lista_Dados_Produto(Pedido.Text)

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = itensPedido

        'marca todas as linhas que tem selecionar
        Dim i As Integer
        ' Each item starts selected, so the user only unticks what should be left out.
        For i = 0 To DataGridView1.RowCount - 1 Step 1
            DataGridView1.Rows(i).Cells("Selecionar").Value = True
        Next

        ' Rebinding the product grid rebuilds its rows, which clears any quantities, prices and
        ' ticks already entered, so it is only bound here the first time.
        If DataGridView2.DataSource Is Nothing Then
            FiltraProduto()
        End If

    End Sub

    ''' <summary>
    ''' Needs a non-empty order number; otherwise a warning is shown, no event is raised and the
    ''' form stays open.
    ''' </summary>
    Public Sub Finaliza()
        Dim Numero_Pedido As String = Pedido.Text
        Dim listaCodigoItemPedido As New ArrayList
        Dim listaCodigoItemNaoSelecionado As New ArrayList
        Dim ListaProdutoSub As New ArrayList
        Dim ValorTotalNaoMarcado As Double = 0.0

        If Numero_Pedido.Length = 0 Then
            MsgBox("Não foi selecionado nenhum pedido para a geração da nota!",
                   MsgBoxStyle.Information + MsgBoxStyle.OkOnly,
                   "Aviso")
            Exit Sub
        End If

        Dim codigoProduto As Long
        Dim vlTotal As Double
        Dim codigo As Long
        Dim qtd As String
        Dim vluni As String
        Dim vltot As String

        For i = 0 To DataGridView1.RowCount - 1 Step 1
            If DataGridView1.Rows.Item(i).Cells.Item("Selecionar").Value Then
                codigoProduto = DataGridView1.Rows.Item(i).Cells.Item("Codigo").Value
                'se estiver selecionado um produto então adiciona o codigo para listaCodigoItemPedido
                listaCodigoItemPedido.Add(codigoProduto)
            Else
                codigo = DataGridView1.Rows.Item(i).Cells.Item("Codigo").Value
                vlTotal = DataGridView1.Rows.Item(i).Cells.Item("ValorTotal").Value
                'é adicionado na listaCodigoItemNaoSelecionado para retirar da soma dos itens
                listaCodigoItemNaoSelecionado.Add(codigo)
                'soma valor total dos itens não selecionado
                ValorTotalNaoMarcado = ValorTotalNaoMarcado + vlTotal
            End If
        Next

        For i = 0 To DataGridView2.RowCount - 1 Step 1
            If DataGridView2.Rows(i).Cells("Marcar").Value Then
                codigo = DataGridView2.Rows(i).Cells("txCodigo").Value
                qtd = DataGridView2.Rows(i).Cells("PrQuantidade").Value
                vluni = DataGridView2.Rows(i).Cells("PrUnitario").Value
                vltot = DataGridView2.Rows(i).Cells("PrTotal").Value

                ' For example, code 12, quantity 3, unit 4,50 and total 13,50 give
                ' "12|3|4,50|13,50". Values are joined as they sit in the cells.
                ListaProdutoSub.Add(codigo & "|" & qtd & "|" & vluni & "|" & vltot)
            End If
        Next


        ' The event is raised before Close, so a handler gets the lists while this form is still
        ' open.
        RaiseEvent Pedido_Lajes(Numero_Pedido, listaCodigoItemPedido, ListaProdutoSub, listaCodigoItemNaoSelecionado, ValorTotalNaoMarcado)
        Close()
    End Sub

    Private Sub Produto_LostFocus(sender As Object, e As EventArgs) Handles Produto.LostFocus
        FiltraProduto()
    End Sub

    Private Sub Produto_QueryAccessibilityHelp(sender As Object, e As QueryAccessibilityHelpEventArgs) Handles Produto.QueryAccessibilityHelp

    End Sub

    Private Sub Produto_TextChanged(sender As Object, e As EventArgs) Handles Produto.TextChanged

    End Sub

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        Finaliza()
    End Sub

    Private Sub CmdSair_Click(sender As Object, e As EventArgs) Handles CmdSair.Click
        Me.Close()
    End Sub

    Private Sub DataGridView2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick

    End Sub

    ''' <summary>
    ''' Columns 4, 5 and 6 are quantity, unit price and total. A change in any of them recomputes
    ''' the total from the first two.
    ''' </summary>
    Private Sub DataGridView2_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged
        Dim qtdd As Double = 0
        Dim vlunitario As Double = 0
        Dim ttgeral As Double = 0
        Dim row As Integer = e.RowIndex

        If row >= 0 Then
            If Not (e.ColumnIndex < 4 Or e.ColumnIndex > 6) Then
                ' A non-numeric or empty cell counts as 0, so the total becomes 0,00.
                If IsNumeric(DataGridView2.Item(4, e.RowIndex).Value) Then
                    qtdd = DataGridView2.Item(4, e.RowIndex).Value
                End If

                If IsNumeric(DataGridView2.Item(5, e.RowIndex).Value) Then
                    vlunitario = DataGridView2.Item(5, e.RowIndex).Value
                End If

                ' For example, quantity 3 and unit price 2,5 give 7,5, written with two decimals
                ' as 7,50.
                ttgeral = qtdd * vlunitario

                DataGridView2.Item(6, e.RowIndex).Value = FormatNumber(ttgeral, 2)

                ' A positive total ticks the row. A zero total leaves the tick as it was, so a row
                ' the user ticked stays ticked.
                If ttgeral > 0 Then
                    DataGridView2.Rows(row).Cells.Item("Marcar").Value = True
                End If
            End If
        End If
    End Sub

    Private Sub DataGridView2_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView2.CellValuePushed
        Stop
    End Sub

    Private Sub DataGridView2_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView2.EditingControlShowing
        e.CellStyle.BackColor = Color.Aquamarine

        ' The grid reuses its editing TextBox, so removing the handler before adding it keeps one
        ' KeyPress handler attached. Only the quantity and unit price editors get the numeric
        ' filter.
        If (DataGridView2.CurrentCell.ColumnIndex = 4 Or DataGridView2.CurrentCell.ColumnIndex = 5) And e.Control IsNot Nothing Then
            RemoveHandler CType(e.Control, TextBox).KeyPress, AddressOf TextBox_KeyPress
            AddHandler CType(e.Control, TextBox).KeyPress, AddressOf TextBox_KeyPress
        End If
    End Sub

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' The comma is the decimal separator and may not be the first character.
        If CType(sender, TextBox).Text = String.Empty And e.KeyChar = ","c Then
            e.Handled = True
            Exit Sub
        End If
        ' Only one comma is allowed per value.
        If CType(sender, TextBox).Text.Contains(",") And e.KeyChar = ","c Then
            e.Handled = True
            Exit Sub
        End If
        ' A second 0 after a lone "0" is turned into a comma, so typing "00" yields "0,".
        If CType(sender, TextBox).Text = "0" And e.KeyChar = "0"c Then
            e.Handled = True
            SendKeys.Send(",")
            Exit Sub
        End If
        ' Only digits, control keys such as Backspace, and the comma pass through.
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Or e.KeyChar = ","c) Then
            e.Handled = True
        End If
    End Sub
End Class
