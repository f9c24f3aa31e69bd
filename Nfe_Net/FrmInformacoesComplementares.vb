' Maintains the list of complementary information records in a grid and lets the user add, edit
' and delete them through the AdoInformacoesComplementares data object. On load the grid columns
' are built first, and then every record is fetched and bound. The InfoEditando field decides
' whether a save inserts or updates. After each successful insert, update or delete, the grid is
' reloaded and the input fields are cleared.
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia
Imports BeltaRex

Public Class FrmInformacoesComplementares

    ''' <summary>
    ''' A single data access object is created with the form and used by every load, insert, update
    ''' and delete call.
    ''' </summary>
    Private DAO As New AdoInformacoesComplementares(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
    ''' <summary>
    ''' This holds the list last returned by RecuperaTodas, and the grid is bound directly to it;
    ''' each reload replaces it.
    ''' </summary>
    Private ListaInfo As List(Of InformacoesComplementares)
    ''' <summary>
    ''' When this is Nothing, the form is in new-record mode and Save inserts. When it holds a
    ''' record, Save updates that record.
    ''' </summary>
    Private InfoEditando As InformacoesComplementares = Nothing

    ''' <summary>
    ''' The columns must exist before the data is bound, so each property can be mapped through
    ''' DataPropertyName instead of producing generated columns.
    ''' </summary>
    Private Sub FrmInformacoesComplementares_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConfiguraGrid()
        CarregaDados()
    End Sub

    Private Sub ConfiguraGrid()
        With gvInformacoes
            ' Only the six columns added below appear, and bound properties without a matching
            ' column are hidden.
            .AutoGenerateColumns = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False

            ' The columns are cleared first, so calling this again does not duplicate them.
            .Columns.Clear()

            Dim colID As New DataGridViewTextBoxColumn()
            colID.DataPropertyName = "ID"
            colID.HeaderText = "Codigo"
            colID.Width = 100
            .Columns.Add(colID)

            Dim colDescricao As New DataGridViewTextBoxColumn()
            colDescricao.DataPropertyName = "Descricao"
            colDescricao.HeaderText = "Descrição"
            colDescricao.Width = 280
            .Columns.Add(colDescricao)

            Dim colAtivo As New DataGridViewCheckBoxColumn()
            colAtivo.DataPropertyName = "Ativo"
            colAtivo.HeaderText = "Ativo"
            colAtivo.Width = 60
            .Columns.Add(colAtivo)

            Dim colDataCriacao As New DataGridViewTextBoxColumn()
            colDataCriacao.DataPropertyName = "DataCriacao"
            colDataCriacao.HeaderText = "Data Criação"
            colDataCriacao.Width = 120
            colDataCriacao.DefaultCellStyle.Format = "dd/MM/yyyy HH:mm"
            .Columns.Add(colDataCriacao)

            ' The Editar and Deletar buttons end up at indexes 4 and 5. The cell click handler
            ' depends on these positions, so adding or reordering columns here means updating it.
            Dim colEditar As New DataGridViewButtonColumn()
            colEditar.HeaderText = "Editar"
            colEditar.Text = "Editar"
            colEditar.UseColumnTextForButtonValue = True
            colEditar.Width = 60
            .Columns.Add(colEditar)

            Dim colDeletar As New DataGridViewButtonColumn()
            colDeletar.HeaderText = "Deletar"
            colDeletar.Text = "Deletar"
            colDeletar.UseColumnTextForButtonValue = True
            colDeletar.Width = 60
            .Columns.Add(colDeletar)
        End With
    End Sub

    Private Sub CarregaDados()
        Try
            ' If the fetch throws, the grid keeps its previous data source and only an error
            ' message is shown.
            ListaInfo = DAO.RecuperaTodas()
            gvInformacoes.DataSource = ListaInfo
        Catch ex As Exception
            MessageBox.Show("Erro ao carregar dados: " & ex.Message, "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnNovo_Click(sender As Object, e As EventArgs) Handles btnNovo.Click
        LimparCampos()
        InfoEditando = Nothing
        txtCodigo.Focus()
    End Sub

    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        If Not ValidaCampos() Then Exit Sub

        Try
            If InfoEditando Is Nothing Then
                ' A new record is built from the trimmed description alone. The txtCodigo value is
                ' never read when saving.
                Dim novaInfo As New InformacoesComplementares(txtDescricao.Text.Trim)

                If DAO.Insere(novaInfo) Then
                    MessageBox.Show("Informação complementar cadastrada com sucesso!", "Sucesso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    CarregaDados()
                    LimparCampos()
                Else
                    MessageBox.Show("Erro ao salvar a informação complementar.", "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                ' The description is changed on the held object before Atualiza runs. If the
                ' update fails, the form stays in edit mode with the new text, so saving again
                ' retries it.
                InfoEditando.Descricao = txtDescricao.Text.Trim

                If DAO.Atualiza(InfoEditando) Then
                    MessageBox.Show("Informação complementar atualizada com sucesso!", "Sucesso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    CarregaDados()
                    LimparCampos()
                    InfoEditando = Nothing
                Else
                    MessageBox.Show("Erro ao atualizar a informação complementar.", "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Erro ao salvar: " & ex.Message, "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        LimparCampos()
        InfoEditando = Nothing
    End Sub

    Private Sub LimparCampos()
        txtCodigo.Clear()
        txtDescricao.Clear()
        lblStatus.Text = "Novo registro"
    End Sub

    Private Function ValidaCampos() As Boolean
        If String.IsNullOrWhiteSpace(txtDescricao.Text) Then
            MessageBox.Show("Descrição é obrigatória.", "Validação", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtDescricao.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub gvInformacoes_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gvInformacoes.CellContentClick
        ' Clicks on the header row give RowIndex -1, and the guard skips them.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            ' Each row's bound item is the matching record in ListaInfo.
            Dim info As InformacoesComplementares = CType(gvInformacoes.Rows(e.RowIndex).DataBoundItem, InformacoesComplementares)

            ' Indexes 4 and 5 are the Editar and Deletar button columns created in ConfiguraGrid.
            If e.ColumnIndex = 4 Then
                EditarInfo(info)
            ElseIf e.ColumnIndex = 5 Then
                DeletarInfo(info)
            End If
        End If
    End Sub

    Private Sub EditarInfo(info As InformacoesComplementares)
        Try
            ' The record is fetched again by ID instead of editing the grid item. If nothing comes
            ' back, InfoEditando becomes Nothing, the fields stay as they were, and the next save
            ' inserts a new record.
            InfoEditando = DAO.RecuperaPorID(info.ID)

            If InfoEditando IsNot Nothing Then
                txtCodigo.Text = InfoEditando.ID
                txtDescricao.Text = InfoEditando.Descricao
                lblStatus.Text = "Editando: " & InfoEditando.ID
                txtCodigo.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show("Erro ao carregar registro: " & ex.Message, "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub DeletarInfo(info As InformacoesComplementares)
        ' Nothing is deleted unless the user answers Yes.
        If MessageBox.Show("Deseja realmente deletar esta informação complementar?", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                If DAO.Deleta(info.ID) Then
                    MessageBox.Show("Informação complementar deletada com sucesso!", "Sucesso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    CarregaDados()
                    LimparCampos()
                    ' Edit mode is cleared after any successful delete, even when the deleted row
                    ' was not the record being edited.
                    InfoEditando = Nothing
                Else
                    MessageBox.Show("Erro ao deletar a informação complementar.", "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception
                MessageBox.Show("Erro ao deletar: " & ex.Message, "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

End Class
