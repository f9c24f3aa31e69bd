' Lets the user search clients by name, or suppliers when the Fornecedor field reads "SIM", and
' copies the chosen row's code and name into two text boxes handed in by the caller. inicializa
' must run before a row is picked, because Finaliza writes into those boxes. Each change to
' Nome_Busca reruns filtrar, which rebinds the grid. OK, double-click or Enter in the grid then
' accept the current row and close the form.
Imports AcessoDados

Public Class FrmPesquisaCliente
    ''' <summary>
    ''' Set by inicializa and written by Finaliza, so it must be assigned before the user picks a
    ''' row.
    ''' </summary>
    Private CodigoTexto As Windows.Forms.TextBox
    Private NomeTexto As Windows.Forms.TextBox

    ''' <summary>
    ''' Rebuilt by filtrar from the current NomeProjeto and
    ''' Sistema_Implementado values before each client search.
    ''' </summary>
    Private Dao_Cliente As New DAOCliente(NomeProjeto, Sistema_Implementado)
    Private WithEvents FrmSenha As New SenhaLiberacao
    Public Property NomeProjeto As String
    Public Property Sistema_Implementado As String

    Public Sub Finaliza()
        Dim linha As Int16

        ' With no current cell, such as on an empty grid, nothing is copied and the form stays
        ' open.
        If Item.CurrentCell Is Nothing Then
            Exit Sub
        End If

        linha = Item.CurrentCell.RowIndex

        ' Cells are looked up by column name, so the grid must define columns named "codigo" and
        ' "nome".
        CodigoTexto.Text = Item.Rows(linha).Cells("codigo").Value
        NomeTexto.Text = Item.Rows(linha).Cells("nome").Value

        Me.Close()

    End Sub

    Public Sub filtrar()
        If Fornecedor.Text = "SIM" Then
            Dim Dao_Fornecedor As New DAOFornecedor

            Item.DataSource = Dao_Fornecedor.PesquisaFornecedor_Para_Emissao_Nota(0, Nome_Busca.Text.Trim)
        Else
            Dao_Cliente = New DAOCliente(NomeProjeto, Sistema_Implementado)
            Item.DataSource = Dao_Cliente.PesquisaCliente_Nome(Nome_Busca.Text.Trim)
        End If
    End Sub


    Public Sub inicializa(ByVal TxCodigo As TextBox, ByVal TxNome As TextBox)
        CodigoTexto = TxCodigo
        NomeTexto = TxNome
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Finaliza()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub Nome_Busca_KeyDown(sender As Object, e As KeyEventArgs) Handles Nome_Busca.KeyDown
        If e.KeyCode = Keys.Down Then
            ' Simulating Tab moves focus onward, so the user can reach the result grid from the
            ' keyboard.
            SendKeys.Send("{Tab}")
        End If
    End Sub

    Private Sub Nome_Busca_TextChanged(sender As Object, e As EventArgs) Handles Nome_Busca.TextChanged
        ' Every edit to the search text runs a fresh query.
        filtrar()
    End Sub

    Private Sub FrmPesquisaCliente_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The grid shows only its predefined columns, not every column of the query result.
        Item.AutoGenerateColumns = False
        Item.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' Shows results as soon as the form loads if the search text was already filled in.
        If Nome_Busca.Text.Length > 0 Then
            filtrar()
        End If

    End Sub

    Private Sub Item_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Item.CellContentClick

    End Sub


    Private Sub Item_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Item.CellContentDoubleClick
        Finaliza()
    End Sub

    Private Sub Item_KeyDown(sender As Object, e As KeyEventArgs) Handles Item.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Finaliza()
        End If
    End Sub
End Class
