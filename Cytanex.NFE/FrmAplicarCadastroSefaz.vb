' Builds a modal comparison dialog entirely in code and binds the grid to the Campos list of the
' ResultadoConferencia it is given. Only the "Trazer" checkbox column is editable, and it is bound
' to the Aplicar property. The user's ticks are therefore written back into the same Campos items,
' which is where the choices live after the dialog returns OK.
Imports ComunicaoSefaz

''' <summary>
''' Exibido antes de aplicar a SEFAZ: lista os campos do cadastro com o
''' valor atual e o valor informado pela SEFAZ. O usuario marca ou
''' desmarca quais campos devem trazer a versao da SEFAZ.
''' </summary>
Public Class FrmAplicarCadastroSefaz

    ''' <summary>
    ''' Kept so MontaTela can bind the grid to its Campos. The grid edits the items inside this
    ''' object in place.
    ''' </summary>
    Private ReadOnly _conferencia As ResultadoConferencia

    ''' <summary>
    ''' Exibe a tela modal. DialogResult.OK significa "aplicar os
    ''' selecionados"; qualquer outro valor, cancelamento.
    ''' </summary>
    Public Shared Function Perguntar(dono As IWin32Window,
                                     conferencia As ResultadoConferencia) As DialogResult
        ' ShowDialog does not dispose a modal form, so the Using block releases it once the result
        ' has been read.
        Using tela As New FrmAplicarCadastroSefaz(conferencia)
            Return tela.ShowDialog(dono)
        End Using
    End Function

    Public Sub New(conferencia As ResultadoConferencia)
        _conferencia = conferencia
        ' The layout is built during construction, so the grid is already bound before ShowDialog
        ' runs.
        MontaTela()
    End Sub

    Private Sub MontaTela()
        Text = "Aplicar cadastro da SEFAZ"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(760, 420)
        MinimumSize = New Size(600, 320)
        Font = New Font("Segoe UI", 11)

        ' The grid must be configured before DataSource is set. AutoGenerateColumns = False has to
        ' be in effect when binding happens, or a column would be generated for every property of
        ' the items.
        ConfiguraGrade()
        ' The Fill grid is added before the bottom panel. WinForms docks the later-added control
        ' first, so the footer claims its 56-pixel strip and the grid fills the rest.
        Controls.Add(_grade)
        _grade.DataSource = _conferencia.Campos

        Dim rodape As New Panel With {.Dock = DockStyle.Bottom, .Height = 56}
        Dim btnOk As New Button With {.Text = "Aplicar selecionados", .Width = 170, .Height = 34, .Top = 11}
        Dim btnCancelar As New Button With {.Text = "Cancelar", .Width = 100, .Height = 34, .Top = 11}
        AddHandler btnOk.Click, Sub()
                                    ' EndEdit commits a checkbox edit that is still in progress.
                                    ' Without it, the last click might not reach Aplicar before
                                    ' the dialog closes.
                                    _grade.EndEdit()
                                    DialogResult = DialogResult.OK
                                End Sub
        AddHandler btnCancelar.Click, Sub() DialogResult = DialogResult.Cancel
        rodape.Controls.AddRange(New Control() {btnOk, btnCancelar})
        ' Keeps both buttons right-aligned. At a footer width of 760, Cancelar.Left = 760 − 100 −
        ' 12 = 648 and the OK button's Left = 648 − 170 − 8 = 470.
        AddHandler rodape.SizeChanged, Sub()
                                           btnCancelar.Left = rodape.Width - btnCancelar.Width - 12
                                           btnOk.Left = btnCancelar.Left - btnOk.Width - 8
                                       End Sub
        Controls.Add(rodape)

        ' Enter triggers the OK handler, including its EndEdit, and Esc cancels.
        AcceptButton = btnOk
        CancelButton = btnCancelar
    End Sub

    Private Sub ConfiguraGrade()
        _grade.Dock = DockStyle.Fill
        _grade.BorderStyle = BorderStyle.None
        _grade.AllowUserToAddRows = False
        _grade.RowHeadersVisible = False
        _grade.AutoGenerateColumns = False

        _grade.Columns.Add(New DataGridViewTextBoxColumn() With {
            .DataPropertyName = "Rotulo", .HeaderText = "Campo", .Width = 180, .ReadOnly = True})
        _grade.Columns.Add(New DataGridViewTextBoxColumn() With {
            .DataPropertyName = "ValorAtual", .HeaderText = "Cadastro atual", .Width = 220, .ReadOnly = True})
        _grade.Columns.Add(New DataGridViewTextBoxColumn() With {
            .DataPropertyName = "ValorSefaz", .HeaderText = "SEFAZ", .Width = 220, .ReadOnly = True})
        ' This is the only editable column. Its Name "ColAplicar" lets code look the column up by
        ' name rather than by index.
        _grade.Columns.Add(New DataGridViewCheckBoxColumn() With {
            .DataPropertyName = "Aplicar", .HeaderText = "Trazer", .Name = "ColAplicar", .Width = 60})
    End Sub
End Class
