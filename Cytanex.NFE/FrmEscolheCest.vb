' Modal dialog that lists the CEST rows given for one NCM, says whether the item's current CEST
' matches them, and returns the user's choice. Perguntar builds the form, shows it over the owner
' window and reads CestEscolhido and GravarNoProduto only when ShowDialog returns OK. The
' constructor normalizes the NCM and the current CEST and computes Confere once; the header, grid
' and footer are then built from that state. Both the use button and the "no CEST" button go
' through Escolher, the single place that fills the result properties and closes with OK.
Option Strict On
Option Explicit On

Imports BeltaRex

''' <summary>
''' Diálogo que mostra os CEST da tabela oficial para o NCM do item, indica se o
''' CEST atual do item confere e deixa o usuário escolher um CEST ou deixar o item sem CEST.
''' </summary>
Public Class FrmEscolheCest

    ''' <summary>
    ''' Held in the form returned by NormalizaNcm and used only to build the header texts.
    ''' </summary>
    Private ReadOnly _ncm As String
    ''' <summary>
    ''' Compared against each row's normalized CEST, both in CestConfere and when the matching grid
    ''' row is highlighted.
    ''' </summary>
    Private ReadOnly _cestAtual As String
    ''' <summary>
    ''' Never Nothing after the constructor, so every Count check in the class runs without a null
    ''' test.
    ''' </summary>
    Private ReadOnly _linhas As List(Of CestDoNcm)

    ''' <summary>CEST escolhido na tabela. Vazio quando o item fica sem CEST.</summary>
    Public ReadOnly Property CestEscolhido As String

    ''' <summary>
    ''' True quando o usuário marcou gravar também no cadastro do produto.
    ''' Só vale quando o chamador permitiu a gravação no produto.
    ''' </summary>
    Public ReadOnly Property GravarNoProduto As Boolean

    ''' <summary>True quando o CEST atual do item confere com as linhas da tabela.</summary>
    Public ReadOnly Property Confere As Boolean

    ''' <summary>
    ''' Método de entrada: devolve o CEST escolhido pelo usuário, ou nulo quando ele
    ''' cancelou o diálogo. Informa pelo parâmetro por referência gravarNoProduto
    ''' se o CEST deve ser gravado também no produto.
    ''' </summary>
    Public Shared Function Perguntar(dono As IWin32Window, ncm As String, cestAtual As String,
                                     linhas As List(Of CestDoNcm),
                                     podeGravarNoProduto As Boolean,
                                     ByRef gravarNoProduto As Boolean) As String
        Using frm As New FrmEscolheCest(ncm, cestAtual, linhas, podeGravarNoProduto)
            ' Any result other than OK, including the Cancel button, Esc or the window's close
            ' box, counts as a cancel.
            If frm.ShowDialog(dono) <> DialogResult.OK Then
                ' Reset so the caller never keeps a True from an earlier call after a cancel.
                gravarNoProduto = False
                Return Nothing
            End If
            gravarNoProduto = frm.GravarNoProduto
            ' A "no CEST" choice comes back as the normalized String.Empty rather than Nothing, so
            ' callers can tell it apart from a cancel.
            Return frm.CestEscolhido
        End Using
    End Function

    Public Sub New(ncm As String, cestAtual As String, linhas As List(Of CestDoNcm),
                   Optional podeGravarNoProduto As Boolean = False)
        _ncm = ADOProdutoFiscalRepository.NormalizaNcm(ncm)
        _cestAtual = ADOProdutoFiscalRepository.NormalizaNcm(cestAtual)
        _linhas = If(linhas, New List(Of CestDoNcm))
        ' Must be set before Cabecalho runs below, because the header's colour and texts are fixed
        ' when it is built.
        _Confere = ADOProdutoFiscalRepository.CestConfere(_cestAtual, _linhas)

        Text = "NCM × CEST do item"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.Sizable
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(820, 480)
        MinimumSize = New Size(680, 420)
        BackColor = Color.FromArgb(250, 251, 252)
        Font = New Font("Segoe UI", 11.0F)

        ' Adicionados de trás para frente para a área da grade preencher o que sobrar.
        Controls.Add(Grade())
        Controls.Add(Cabecalho())
        ' Rodape also assigns AcceptButton and CancelButton, so Enter goes to the use button and
        ' Esc cancels.
        Controls.Add(Rodape(podeGravarNoProduto))
    End Sub

#Region " Interface "

    Private Function Cabecalho() As Panel
        Dim pnl As New Panel() With {.Dock = DockStyle.Top, .Height = 96, .BackColor = Color.White}

        ' Green title when the current CEST matches, red otherwise, matching the branch
        ' TextoDoTitulo takes.
        Dim titulo As New Label() With {.Left = 20, .Top = 14, .Width = 760, .Height = 28,
                                        .Font = New Font("Segoe UI", 13.0F, FontStyle.Bold),
                                        .Text = TextoDoTitulo(),
                                        .ForeColor = If(_Confere, Color.FromArgb(39, 110, 92), Color.FromArgb(183, 28, 28))}
        Dim detalhe As New Label() With {.Left = 20, .Top = 46, .Width = 760, .Height = 42,
                                         .ForeColor = Color.FromArgb(69, 90, 100),
                                         .Text = TextoDoDetalhe()}

        pnl.Controls.Add(titulo)
        pnl.Controls.Add(detalhe)
        Return pnl
    End Function

    ''' <summary>
    ''' The checks run in order: an empty table wins over everything, then a match, then a missing
    ''' CEST, then a mismatch. For example, with rows present, no match and an empty current CEST,
    ''' the title reports that the NCM requires a CEST.
    ''' </summary>
    Public Function TextoDoTitulo() As String
        If _linhas.Count = 0 Then
            Return "Sem CEST na tabela oficial para o NCM " & NcmFormatado()
        End If
        If _Confere Then
            Return "O CEST do item confere com o NCM " & NcmFormatado()
        End If
        If _cestAtual.Length = 0 Then
            Return "O item está sem CEST e o NCM " & NcmFormatado() & " exige um"
        End If
        Return "O CEST " & _cestAtual & " não vale para o NCM " & NcmFormatado()
    End Function

    ''' <summary>
    ''' With rows present, the text includes the row count, for example "traz 3 CEST".
    ''' </summary>
    Public Function TextoDoDetalhe() As String
        If _linhas.Count = 0 Then
            Return "Nenhuma linha da tabela CEST cobre este NCM. Em regra, o produto não está " &
                   "na substituição tributária e vai sem CEST. Confirme com o contador antes de preencher."
        End If
        Return "A tabela oficial (Convênio ICMS 142/2018) traz " & _linhas.Count.ToString() &
               If(_linhas.Count = 1, " CEST", " CEST") &
               " para este NCM. Escolha o que descreve o produto."
    End Function

    ''' <summary>
    ''' An 8-character NCM such as "12345678" becomes "1234.56.78"; any other length is shown
    ''' unchanged.
    ''' </summary>
    Private Function NcmFormatado() As String
        If _ncm.Length <> 8 Then Return _ncm
        Return _ncm.Substring(0, 4) & "." & _ncm.Substring(4, 2) & "." & _ncm.Substring(6, 2)
    End Function

    ''' <summary>
    ''' Read-only with single full-row selection, so Usar can always take SelectedRows(0) as the
    ''' user's choice.
    ''' </summary>
    Private Function Grade() As DataGridView
        With _grade
            .Dock = DockStyle.Fill
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .ReadOnly = True
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .RowHeadersVisible = False
            .BackgroundColor = Color.White
            .BorderStyle = BorderStyle.None
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(238, 242, 247)
            .ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10.0F, FontStyle.Bold)
            .DefaultCellStyle.Font = New Font("Segoe UI", 10.0F)
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = 32

            .Columns.Add(Coluna("CEST", "CEST", 110, centralizado:=True))
            .Columns.Add(Coluna("NCM", "NCM da tabela", 130, centralizado:=True))
            .Columns.Add(Coluna("Segmento", "Segm.", 80, centralizado:=True))
            ' The Fill mode lets this column take whatever width remains after the fixed 110, 130
            ' and 80 pixel columns; 200 is only its starting width.
            Dim colDescricao = Coluna("Descricao", "Descrição do segmento/item", 200, centralizado:=False)
            colDescricao.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns.Add(colDescricao)
        End With

        ' Values are added in column order (CEST, NCM, segment, description). The Length check
        ' keeps an empty current CEST from marking a row whose CEST normalizes to empty.
        For Each linha As CestDoNcm In _linhas
            Dim linhaIdx As Integer = _grade.Rows.Add(linha.Cest, linha.Ncm, linha.Segmento, linha.Descricao)
            ' Seleciona e pinta a linha do CEST atual do item.
            If ADOProdutoFiscalRepository.NormalizaNcm(linha.Cest) = _cestAtual AndAlso _cestAtual.Length > 0 Then
                _grade.Rows(linhaIdx).Selected = True
                _grade.Rows(linhaIdx).DefaultCellStyle.BackColor = Color.FromArgb(232, 245, 236)
            End If
        Next
        ' Falls back to the first row when no row matched, so a plain Enter or click on the use
        ' button still has a selection.
        If _grade.Rows.Count > 0 AndAlso _grade.SelectedRows.Count = 0 Then
            _grade.Rows(0).Selected = True
        End If

        ' Header double-clicks report RowIndex -1 and are ignored.
        AddHandler _grade.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then Usar()
        Return _grade
    End Function

    ''' <summary>
    ''' Sorting is turned off so rows stay in the order of the supplied list.
    ''' </summary>
    Private Shared Function Coluna(nome As String, titulo As String, largura As Integer, centralizado As Boolean) As DataGridViewTextBoxColumn
        Dim col As New DataGridViewTextBoxColumn() With {.Name = nome, .HeaderText = titulo, .Width = largura,
                                                         .SortMode = DataGridViewColumnSortMode.NotSortable}
        If centralizado Then
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If
        Return col
    End Function

    Private Function Rodape(podeGravarNoProduto As Boolean) As Panel
        Dim pnl As New Panel() With {.Dock = DockStyle.Bottom, .Height = 64,
                                     .BackColor = Color.FromArgb(250, 251, 252)}

        ' The box is checked and enabled only when the caller allows writing to the product;
        ' Escolher requires both, so a disabled box never yields True.
        With _chkGravar
            .Text = "Gravar também no cadastro do produto"
            .AutoSize = True
            .Left = 20
            .Top = 20
            .Checked = podeGravarNoProduto
            .Enabled = podeGravarNoProduto
        End With
        pnl.Controls.Add(_chkGravar)

        Dim btnCancelar As New Button() With {.Text = "Cancelar", .Size = New Size(100, 32),
                                              .DialogResult = DialogResult.Cancel, .FlatStyle = FlatStyle.Flat,
                                              .Margin = New Padding(10, 16, 20, 16)}
        btnCancelar.FlatAppearance.BorderColor = Color.FromArgb(203, 213, 224)

        ' This button sets no DialogResult itself; it closes through Escolher, which sets OK and
        ' an empty CEST.
        Dim btnSemCest As New Button() With {.Text = "Deixar sem CEST", .Size = New Size(150, 32),
                                             .FlatStyle = FlatStyle.Flat, .Margin = New Padding(10, 16, 0, 16)}
        btnSemCest.FlatAppearance.BorderColor = Color.FromArgb(203, 213, 224)
        AddHandler btnSemCest.Click, Sub(s, e) Escolher(String.Empty)

        ' Disabled when there are no rows, leaving only "no CEST" or Cancel.
        Dim btnUsar As New Button() With {.Text = "Usar este CEST", .Size = New Size(150, 32),
                                          .BackColor = Color.FromArgb(39, 150, 92), .ForeColor = Color.White,
                                          .FlatStyle = FlatStyle.Flat, .UseVisualStyleBackColor = False,
                                          .Margin = New Padding(10, 16, 0, 16), .Enabled = (_linhas.Count > 0)}
        AddHandler btnUsar.Click, Sub(s, e) Usar()

        ' With RightToLeft flow the first control added sits rightmost: Cancel on the right, then
        ' the use button, then the no-CEST button.
        Dim acoes As New FlowLayoutPanel() With {.Dock = DockStyle.Right, .AutoSize = True,
                                                 .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                                                 .FlowDirection = FlowDirection.RightToLeft, .WrapContents = False}
        acoes.Controls.Add(btnCancelar)
        acoes.Controls.Add(btnUsar)
        acoes.Controls.Add(btnSemCest)
        pnl.Controls.Add(acoes)

        AcceptButton = btnUsar
        CancelButton = btnCancelar
        Return pnl
    End Function

#End Region

#Region " Ações "

    Private Sub Usar()
        ' Reached when the grid is empty, for example by pressing Enter when there are no rows.
        If _grade.SelectedRows.Count = 0 Then
            MsgBox("Escolha um CEST na lista.", MsgBoxStyle.Exclamation, "NCM × CEST")
            Return
        End If
        ' Convert.ToString turns a Nothing cell value into an empty string instead of throwing.
        Escolher(Convert.ToString(_grade.SelectedRows(0).Cells("CEST").Value))
    End Sub

    Private Sub Escolher(cest As String)
        ' Normalized the same way as the current CEST, so the caller receives values in one form.
        _CestEscolhido = ADOProdutoFiscalRepository.NormalizaNcm(cest)
        _GravarNoProduto = (_chkGravar.Checked AndAlso _chkGravar.Enabled)
        ' OK is the only result for which Perguntar reads CestEscolhido and GravarNoProduto.
        DialogResult = DialogResult.OK
        Close()
    End Sub

#End Region

End Class
