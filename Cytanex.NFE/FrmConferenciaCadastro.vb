' Builds a modal dialog that lists each field of a ResultadoConferencia as one grid row: an
' editable checkbox set from the field's Aplicar flag, then the label, the current value and the
' SEFAZ value. Perguntar creates the form, shows it modally and disposes it. The grid holds its
' own copy of the marks. Only the "Aplicar marcados" button copies the checkboxes back into each
' field's Aplicar before closing with OK. Any other way of closing leaves the fields exactly as
' they came in. The constructor builds the whole layout in code, and ConfiguraGrade fills the grid
' from the fields' list.
Imports ComunicaoSefaz

''' <summary>
''' Tela da conferência de cadastro: uma grade com "Campo | No cadastro | Na
''' SEFAZ", e os dados que o cadastro ainda não tem já marcados para
''' preencher. O usuário desmarca o que não quer e confirma.
''' </summary>
Public Class FrmConferenciaCadastro
    Inherits Form

    ''' <summary>
    ''' AplicarMarcacao writes the user's marks into the Campos of this object, so the caller reads
    ''' the choices from the same ResultadoConferencia it passed to Perguntar.
    ''' </summary>
    Private ReadOnly _conferencia As ResultadoConferencia
    Public ReadOnly Grade As New DataGridView

    ''' <summary>
    ''' Abre a conferência. Devolve <c>True</c> se o usuário confirmou o que
    ''' escolheu (inclusive nada), <c>False</c> se dispensou.
    ''' </summary>
    Public Shared Function Perguntar(dono As IWin32Window, titulo As String,
                                     cabecalho As String, conferencia As ResultadoConferencia) As Boolean
        ' Using disposes the form when ShowDialog returns, because a form shown modally is hidden,
        ' not disposed, when it closes.
        Using f As New FrmConferenciaCadastro(titulo, cabecalho, conferencia)
            ' Escape (CancelButton), the title-bar close and "Manter como está" all give Cancel.
            ' Only the Aplicar button sets OK, so True means the marks were copied back.
            Return f.ShowDialog(dono) = DialogResult.OK
        End Using
    End Function

    Public Sub New(titulo As String, cabecalho As String, conferencia As ResultadoConferencia)
        _conferencia = conferencia

        Text = titulo
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(760, 460)
        BackColor = Color.FromArgb(250, 251, 252)
        Font = New Font("Segoe UI", 11)

        Dim topo As New Panel With {.Dock = DockStyle.Top, .Height = 84,
                                    .BackColor = Color.White,
                                    .Padding = New Padding(20, 14, 20, 10)}
        topo.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = cabecalho,
                                         .ForeColor = Color.FromArgb(38, 50, 56)})

        Dim rodape As New Panel With {.Dock = DockStyle.Bottom, .Height = 68,
                                      .BackColor = Color.White,
                                      .Padding = New Padding(20, 12, 20, 12)}

        Dim btnAplicar As New Button With {.Text = "Aplicar marcados",
                                           .Width = 190, .Dock = DockStyle.Right,
                                           .FlatStyle = FlatStyle.Flat,
                                           .BackColor = Color.FromArgb(46, 125, 50),
                                           .ForeColor = Color.White,
                                           .Font = New Font("Segoe UI", 10, FontStyle.Bold)}
        btnAplicar.FlatAppearance.BorderSize = 0

        Dim btnManter As New Button With {.Text = "Manter como está",
                                          .Width = 190, .Dock = DockStyle.Right,
                                          .FlatStyle = FlatStyle.Flat,
                                          .BackColor = Color.White,
                                          .ForeColor = Color.FromArgb(69, 90, 100),
                                          .Font = New Font("Segoe UI", 10)}
        btnManter.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)

        rodape.Controls.Add(btnAplicar)
        ' Empty 12-pixel panel docked between the two right-docked buttons, so they do not touch.
        rodape.Controls.Add(New Panel With {.Dock = DockStyle.Right, .Width = 12})
        rodape.Controls.Add(btnManter)

        ConfiguraGrade()

        ' The grid is added first, so it is docked last and its Fill takes only the space left
        ' after the top and bottom panels. Adding it after them would let the panels cover it.
        Controls.Add(Grade)
        Controls.Add(rodape)
        Controls.Add(topo)

        ' AplicarMarcacao must run before DialogResult is set, because setting DialogResult on a
        ' modal form closes it.
        AddHandler btnAplicar.Click, Sub(s, e)
                                         AplicarMarcacao()
                                         DialogResult = DialogResult.OK
                                     End Sub
        AddHandler btnManter.Click, Sub(s, e) DialogResult = DialogResult.Cancel
        ' Enter acts as "Aplicar marcados" and Escape as "Manter como está".
        AcceptButton = btnAplicar
        CancelButton = btnManter
    End Sub

    Private Sub ConfiguraGrade()
        Grade.Dock = DockStyle.Fill
        Grade.BorderStyle = BorderStyle.None
        Grade.BackgroundColor = Color.FromArgb(250, 251, 252)
        Grade.AllowUserToAddRows = False
        Grade.AllowUserToDeleteRows = False
        Grade.AllowUserToResizeRows = False
        Grade.RowHeadersVisible = False
        Grade.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Grade.EnableHeadersVisualStyles = False
        Grade.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(238, 242, 246)
        Grade.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        Grade.ColumnHeadersHeight = 34
        Grade.DefaultCellStyle.Font = New Font("Segoe UI", 10)
        Grade.DefaultCellStyle.SelectionBackColor = Color.FromArgb(227, 242, 253)
        Grade.DefaultCellStyle.SelectionForeColor = Color.Black
        Grade.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(245, 247, 250)
        Grade.RowTemplate.Height = 30
        Grade.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal

        ' Column 0 is the only editable column, and AplicarMarcacao reads it by index. The other
        ' three are read-only text.
        Grade.Columns.Add(New DataGridViewCheckBoxColumn() With {.HeaderText = "Aplicar", .Width = 70})
        Grade.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Campo", .Width = 170, .ReadOnly = True})
        Grade.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "No cadastro", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .ReadOnly = True})
        Grade.Columns.Add(New DataGridViewTextBoxColumn() With {.HeaderText = "Na SEFAZ / Receita", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .ReadOnly = True})
        Grade.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        For Each campo As CampoDivergente In _conferencia.Campos
            ' One row per field, added in Campos order. AplicarMarcacao depends on row i belonging
            ' to field i.
            Grade.Rows.Add(campo.Aplicar, campo.Rotulo, campo.ValorAtual, campo.ValorSefaz)
        Next
    End Sub

    ''' <summary>
    ''' Copia a marcação da grade de volta para os campos da conferência.
    ''' </summary>
    Public Sub AplicarMarcacao()
        ' EndEdit commits a checkbox that is still in edit mode, so the user's last click counts
        ' before the values are read.
        Grade.EndEdit()
        For i As Integer = 0 To _conferencia.Campos.Count - 1
            _conferencia.Campos(i).Aplicar = CBool(Grade.Rows(i).Cells(0).Value)
        Next
    End Sub

End Class
