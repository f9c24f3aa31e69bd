' A modal picker that loads every complementary-information record through the ADO object and
' shows them in a read-only grid with a checkbox column so the user can tick entries. On confirm,
' the ticked descriptions are joined into InformacoesResultado and the dialog closes with OK.
' Cancel closes with Cancel and leaves the result unchanged. Load configures the columns before
' binding the data, because the grid does not auto-generate columns.
Imports BeltaRex
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia

Public Class FrmSelecionarInformacoesComplementares
    Private DAO As New AdoInformacoesComplementares(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
    ''' <summary>
    ''' Starts empty, so a caller that reads it after Cancel gets an empty string.
    ''' </summary>
    Public InformacoesResultado As String = ""

    Private Sub FrmSelecionarInformacoesComplementares_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConfiguraGrid()
        CarregaDados()
    End Sub

    Private Sub ConfiguraGrid()
        With gvInformacoes
            .AutoGenerateColumns = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            ' Because the whole grid is read-only, clicking the checkbox does not toggle it by
            ' itself; gvInformacoes_CellContentClick flips the value by hand.
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            .MultiSelect = True

            ' Remove colunas existentes
            .Columns.Clear()

            ' Coluna de seleção com CheckBox
            Dim colunaSelecao As New DataGridViewCheckBoxColumn()
            colunaSelecao.HeaderText = "Selecionar"
            colunaSelecao.Name = "Selecionado"
            colunaSelecao.Width = 80
            ' Column order matters: the other methods read cells by index, with 0 for the checkbox
            ' and 2 for the description, so inserting a column shifts both.
            .Columns.Add(colunaSelecao)

            Dim colunaId As New DataGridViewTextBoxColumn()
            colunaId.DataPropertyName = "ID"
            colunaId.HeaderText = "ID"
            colunaId.Width = 50
            colunaId.Visible = False
            .Columns.Add(colunaId)

            Dim colunaDescricao As New DataGridViewTextBoxColumn()
            colunaDescricao.DataPropertyName = "Descricao"
            colunaDescricao.HeaderText = "Descrição"
            colunaDescricao.Width = 350
            colunaDescricao.ReadOnly = True
            .Columns.Add(colunaDescricao)

        End With
    End Sub

    Private Sub CarregaDados()
        Try
            Dim informacoes As List(Of InformacoesComplementares) = DAO.RecuperaTodas()
            gvInformacoes.DataSource = informacoes

            ' Inicializar checkboxes desmarcados
            For i As Integer = 0 To gvInformacoes.Rows.Count - 1
                ' The checkbox column is unbound, so it is set here after binding so that every
                ' row starts unticked.
                gvInformacoes.Rows(i).Cells(0).Value = False
            Next

        Catch ex As Exception
            ' After a failure the grid has no rows, so Confirm will only show the selection
            ' warning.
            MessageBox.Show("Erro ao carregar informações: " & ex.Message, "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click
        ' Coleta descrições selecionadas
        Dim descricoesSelecionadas As New List(Of String)()

        For i As Integer = 0 To gvInformacoes.Rows.Count - 1
            Dim marcado As Boolean = CBool(gvInformacoes.Rows(i).Cells(0).Value)
            If marcado Then
                Dim descricao As String = gvInformacoes.Rows(i).Cells(2).Value.ToString()
                descricoesSelecionadas.Add(descricao)
            End If
        Next

        ' Valida se há pelo menos uma seleção
        If descricoesSelecionadas.Count = 0 Then
            MessageBox.Show("Selecione pelo menos uma informação complementar.",
                           "Atenção", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Concatena as descrições selecionadas com quebra de linha
        InformacoesResultado = String.Join(vbCrLf, descricoesSelecionadas)

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub gvInformacoes_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gvInformacoes.CellContentClick
        ' Alterna o checkbox ao clicar na coluna de seleção
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            Dim checkCell = gvInformacoes.Rows(e.RowIndex).Cells(0)
            ' The new value is the inverse of the cell's current value, so each click on the
            ' checkbox column flips it.
            checkCell.Value = Not CBool(checkCell.Value)
        End If
    End Sub

End Class
