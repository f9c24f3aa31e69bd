''' <summary>
''' Production orders to invoice, opened by FrmNotaFiscalSaida when ConfigSoma.PesquisaPedidoProducao
''' is set. Picking one raises Numero_Pedido_Liberado with the order's code and its items.
''' </summary>
Public Class FrmListaPedidoProducao
    Private Dao_Pedido As New DAOPedidoProducao
    Private List_Pedido As List(Of PedidoCliente)
    ''' <summary>
    ''' Holds the items of the order in the current row. Finaliza sends them with the event.
    ''' </summary>
    Private ListaPedidoItens As List(Of PedidoClienteDados)

    Public Event Numero_Pedido_Liberado(ByVal Numero_Pedido As String, ByVal ListaDadosProducao As List(Of PedidoClienteDados))

    Private Sub FrmListaPedidoProducao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The default period covers the last 30 days. Dates use a two-digit year.
        DataI.Text = Format(Date.Now.AddDays(-30), "dd/MM/yy")
        DataF.Text = Format(Date.Now, "dd/MM/yy")
        Filtra()
    End Sub

    ''' <summary>
    ''' An order number wins over the period. Only orders not yet invoiced (type 0) are listed.
    ''' </summary>
    Private Sub Filtra()
        Try
            ' A typed order number takes precedence. The period is used only when both dates
            ' parse, and otherwise every open order is listed.
            If NumeroPedido.Text.Trim.Length > 0 Then
                List_Pedido = Dao_Pedido.PesquisaOrcamento_Numero_Pedido(NumeroPedido.Text.Trim, 0)
            ElseIf IsDate(DataI.Text) AndAlso IsDate(DataF.Text) Then
                List_Pedido = Dao_Pedido.PesquisaOrcamento_Periodo_Vencimento(CDate(DataI.Text), CDate(DataF.Text), 0)
            Else
                List_Pedido = Dao_Pedido.ListaPedido_Todos_Em_Aberto()
            End If
            Itens.DataSource = Nothing
            Itens.DataSource = List_Pedido
            ' Refreshes the item grid for whatever row is current after rebinding.
            BuscaItens()
        Catch ex As Exception
            ' A DAO error is only shown as a message, and the rest of the refresh is skipped.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Function PedidoAtual() As PedidoCliente
        If Itens.CurrentRow Is Nothing OrElse List_Pedido Is Nothing Then Return Nothing
        ' Guards against an index outside List_Pedido, which would otherwise throw.
        If Itens.CurrentRow.Index < 0 OrElse Itens.CurrentRow.Index >= List_Pedido.Count Then Return Nothing
        Return List_Pedido(Itens.CurrentRow.Index)
    End Function

    Private Sub BuscaItens()
        Dim Pedido = PedidoAtual()
        ' With no current order the item grid is cleared to an empty list rather than Nothing.
        ListaPedidoItens = If(Pedido Is Nothing, New List(Of PedidoClienteDados), Dao_Pedido.Lista_Dados_Produto(CStr(Pedido.Codigo)))
        GridItem.DataSource = Nothing
        GridItem.DataSource = ListaPedidoItens
    End Sub

    Private Sub Finaliza()
        Dim Pedido = PedidoAtual()
        If Pedido Is Nothing Then
            MsgBox("Selecione um pedido para o Faturamento", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        ' The items sent are those loaded at the last selection change. The event fires before
        ' Close, so handlers run while this form is still open.
        RaiseEvent Numero_Pedido_Liberado(CStr(Pedido.Codigo), ListaPedidoItens)
        Me.Close()
    End Sub

    Private Sub CmdFiltro_Click(sender As Object, e As EventArgs) Handles CmdFiltro.Click
        Filtra()
    End Sub

    Private Sub Itens_SelectionChanged(sender As Object, e As EventArgs) Handles Itens.SelectionChanged
        BuscaItens()
    End Sub

    Private Sub Itens_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Itens.CellDoubleClick
        ' Header double-clicks, where RowIndex is -1, are ignored.
        If e.RowIndex >= 0 Then Finaliza()
    End Sub

    Private Sub CmdFaturar_Click(sender As Object, e As EventArgs) Handles CmdFaturar.Click
        Finaliza()
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Me.Close()
    End Sub
End Class
