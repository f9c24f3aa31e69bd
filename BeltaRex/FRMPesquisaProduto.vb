''' <summary>
''' Lets the user search products by name and returns the chosen row's code and name to two text
''' boxes supplied by the caller. inicializa must run before the form is used, because Finaliza
''' writes into those boxes. Typing in Nome_Busca reloads the grid through Dao_Produto. Enter in the
''' grid, a double-click or OK copies the current row and closes the form.
''' </summary>
Public Class FRMPesquisaProduto

    Private CodigoTexto As TextBox
    Private NomeTexto As TextBox
    Dim Dao_Produto As New DAOProduto


    Public Sub Finaliza()
        ' With no current cell, nothing is copied and the form stays open.
        If Item.CurrentCell Is Nothing Then
            Exit Sub
        End If
        Dim Linha As Int16 = Item.CurrentCell.RowIndex
        LeConfiguracaoSomaNFE()
        ' The configuration just loaded decides which column supplies the code, either the manual
        ' code column or the regular code column.
        If ConfigSoma.CodigoManual Then
            CodigoTexto.Text = Item.Rows(Linha).Cells("codmANUAL").Value

        Else
            CodigoTexto.Text = Item.Rows(Linha).Cells("codigo").Value

        End If
        NomeTexto.Text = Item.Rows(Linha).Cells("nome").Value
        Me.Close()
    End Sub
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Finaliza()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub FRMPesquisaProduto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Item.AutoGenerateColumns = False
        Me.Item.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' Searches at load when the search box already holds text, so a prefilled term shows
        ' results at once.
        If Nome_Busca.Text.Length() > 0 Then
            filtrar()
        End If

    End Sub

    Sub filtrar()


        Item.AutoGenerateColumns = False
        Item.DataSource = Dao_Produto.PesquisaProduto_Nome(Nome_Busca.Text)


    End Sub

    Private Sub Nome_Busca_KeyDown(sender As Object, e As KeyEventArgs) Handles Nome_Busca.KeyDown

        If e.KeyCode = Keys.Down Then
            ' Down arrow sends Tab, moving focus to the next control in tab order.
            SendKeys.Send("{Tab}")
        End If

    End Sub

    Private Sub Nome_Busca_TextChanged(sender As Object, e As EventArgs) Handles Nome_Busca.TextChanged
        ' Empty text skips the query, so clearing the box leaves the previous results in the grid.
        If Nome_Busca.Text.Length() > 0 Then
            filtrar()

        End If


    End Sub

    Public Sub inicializa(TxCodigo As TextBox, TxNome As TextBox)
        CodigoTexto = TxCodigo
        NomeTexto = TxNome
    End Sub

    Private Sub Item_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Item.CellContentClick

    End Sub

    Private Sub Item_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Item.CellContentDoubleClick
        Finaliza()
    End Sub

    Private Sub Item_KeyDown(sender As Object, e As KeyEventArgs) Handles Item.KeyDown
        If e.KeyCode = Keys.Enter Then
            Finaliza()

        End If
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
