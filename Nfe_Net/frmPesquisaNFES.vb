''' <summary>
''' Search of the incoming invoices for FrmNotaEntrada: a double-click on a note puts its code in
''' Geral.LcNumNota and closes the window.
''' </summary>
Public Class frmPesquisaNFES
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' With AutoGenerateColumns off, only the three columns added in New are shown, whatever other
    ''' properties the bound notes have.
    ''' </summary>
    Friend WithEvents Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                      .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoGenerateColumns = False}

    Public Sub New()
        Me.Text = "Pesquisa de Notas Fiscais de Entrada"
        Me.ClientSize = New Size(560, 380)
        Me.StartPosition = FormStartPosition.CenterParent
        Grid.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "NumNFE", .HeaderText = "Nota", .Width = 80})
        Grid.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Emissao", .HeaderText = "Emissão", .Width = 90})
        Grid.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "NomeFornec", .HeaderText = "Fornecedor", .Width = 330})
        Me.Controls.Add(Grid)
    End Sub

    Private Sub frmPesquisaNFES_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The list is loaded once when the window opens, and there is no refresh while it stays
        ' open.
        Grid.DataSource = New AdoNotaFiscalEntrada().Lista()
    End Sub

    Private Sub Grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellDoubleClick
        ' A double-click on the header gives row index -1 and is ignored.
        If e.RowIndex > -1 Then
            ' The bound item must be a NotaFiscalEntrada. Its CodNFE, not the displayed NumNFE, is
            ' what the caller reads from Geral.LcNumNota.
            Geral.LcNumNota = CType(Grid.Rows(e.RowIndex).DataBoundItem, NotaFiscalEntrada).CodNFE
            Me.Close()
        End If
    End Sub
End Class
