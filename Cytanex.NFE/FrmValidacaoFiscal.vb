''' <summary>
''' Shows fiscal-check findings in a modal dialog and reports whether the user chose to go ahead.
''' Each shared Perguntar overload builds the form, shows it over the owner window and returns True
''' only when the dialog closes with DialogResult.OK. The constructor counts errors and warnings
''' from the findings list. It uses those counts to pick the header text and colour, to enable or
''' disable the confirm button and to choose the default button. The grid and the clipboard text
''' both sort the findings by Gravidade and then Item, so they list them in the same order. An
''' optional button lets the caller start the registration of a default, and it closes the dialog
''' with Cancel.
''' </summary>
Public Class FrmValidacaoFiscal
    Inherits Form

    ''' <summary>
    ''' Never Nothing after construction, because the constructor puts an empty list in its place.
    ''' </summary>
    Private ReadOnly _achados As List(Of ComunicaoSefaz.AchadoFiscal)
    ''' <summary>
    ''' When False, the Item and Produto columns are hidden and the copied text leaves out the item
    ''' part.
    ''' </summary>
    Private ReadOnly _mostrarItemProduto As Boolean
    Public ReadOnly Grade As New DataGridView
    ''' <summary>
    ''' Hidden until MostraCadastrarPadrao makes it visible and attaches the callback.
    ''' </summary>
    Private _CmdCadastrarPadrao As Button

    ' Abre o modal para perguntar "emitir assim mesmo?".
    Public Shared Function Perguntar(dono As IWin32Window, achados As List(Of ComunicaoSefaz.AchadoFiscal)) As Boolean
        ' Passing Nothing for the texts makes the constructor use its default captions, since it
        ' tests each one with IsNullOrEmpty.
        Using frm As New FrmValidacaoFiscal(achados, Nothing, Nothing, Nothing, Nothing)
            ' Using disposes the form once the dialog closes. Closing with the window's X or with
            ' Escape gives Cancel, so the result is False.
            Return frm.ShowDialog(dono) = DialogResult.OK
        End Using
    End Function

    Public Shared Function Perguntar(dono As IWin32Window, achados As List(Of ComunicaoSefaz.AchadoFiscal),
                                     aoCadastrarPadrao As Action) As Boolean
        Using frm As New FrmValidacaoFiscal(achados)
            ' The button appears only when a callback is given and some message contains the exact
            ' substring "PIS/COFINS padrão". Findings with a null message are skipped.
            If aoCadastrarPadrao IsNot Nothing AndAlso achados IsNot Nothing AndAlso
               achados.Any(Function(a) a.Mensagem IsNot Nothing AndAlso a.Mensagem.Contains("PIS/COFINS padrão")) Then _
                frm.MostraCadastrarPadrao(aoCadastrarPadrao)
            Return frm.ShowDialog(dono) = DialogResult.OK
        End Using
    End Function

    Public Shared Function Perguntar(dono As IWin32Window, achados As List(Of ComunicaoSefaz.AchadoFiscal),
                                     titulo As String, textoConfirmar As String,
                                     Optional orientacaoErro As String = Nothing,
                                     Optional orientacaoAviso As String = Nothing,
                                     Optional mostrarItemProduto As Boolean = True) As Boolean
        Using frm As New FrmValidacaoFiscal(achados, titulo, textoConfirmar, orientacaoErro, orientacaoAviso, mostrarItemProduto)
            Return frm.ShowDialog(dono) = DialogResult.OK
        End Using
    End Function

    Public Sub New(achados As List(Of ComunicaoSefaz.AchadoFiscal),
                   Optional tituloJanela As String = Nothing, Optional textoConfirmar As String = Nothing,
                   Optional orientacaoErro As String = Nothing, Optional orientacaoAviso As String = Nothing,
                   Optional mostrarItemProduto As Boolean = True)
        ' With a null or empty list, both counts are zero, so the header reads "0 aviso(s)..." and
        ' the confirm button stays enabled.
        _achados = If(achados, New List(Of ComunicaoSefaz.AchadoFiscal))
        _mostrarItemProduto = mostrarItemProduto
        ' Every finding that is not an error counts as a warning. For example, 5 findings with 2
        ' errors give 3 warnings.
        Dim erros = _achados.Where(Function(a) a.EhErro).Count
        Dim avisos = _achados.Count - erros

        Text = If(String.IsNullOrEmpty(tituloJanela), "Conferência fiscal da nota", tituloJanela)
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.Sizable
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(980, 520)
        MinimumSize = New Size(760, 420)
        BackColor = Color.FromArgb(250, 251, 252)
        Font = New Font("Segoe UI", 11)

        ' Cabeçalho com resumo
        Dim topo As New Panel With {.Dock = DockStyle.Top, .Height = 88, .BackColor = Color.White}
        ' The header is red when there is any error and orange when there are only warnings.
        Dim lblTitulo As New Label With {
            .Left = 20, .Top = 14, .Width = 900, .Height = 28,
            .Font = New Font("Segoe UI", 13, FontStyle.Bold),
            .Text = Cabecalho(erros, avisos),
            .ForeColor = If(erros > 0, Color.FromArgb(183, 28, 28), Color.FromArgb(230, 126, 34))}
        ' Errors select the error guidance and otherwise the warning guidance is used. An empty
        ' custom string falls back to the default sentence.
        Dim lblSub As New Label With {
            .Left = 20, .Top = 46, .Width = 900, .Height = 34,
            .ForeColor = Color.FromArgb(69, 90, 100),
            .Text = If(erros > 0,
                       If(String.IsNullOrEmpty(orientacaoErro),
                          "Corrija o cadastro do produto, do cliente ou da natureza de operação e confirme a nota de novo. Erro fiscal vira rejeição da SEFAZ.",
                          orientacaoErro),
                       If(String.IsNullOrEmpty(orientacaoAviso),
                          "Nenhum impedimento. Confira os avisos abaixo antes de emitir.",
                          orientacaoAviso))}
        topo.Controls.Add(lblTitulo)
        topo.Controls.Add(lblSub)

        ' Rodapé com botões
        Dim rodape As New Panel With {.Dock = DockStyle.Bottom, .Height = 68, .BackColor = Color.White,
                                      .Padding = New Padding(20, 12, 20, 12)}
        ' With any error, the button is disabled and greyed, so this dialog cannot return True.
        Dim btnOk As New Button With {
            .Text = If(String.IsNullOrEmpty(textoConfirmar), "Emitir assim mesmo", textoConfirmar),
            .Width = 200, .Dock = DockStyle.Right, .FlatStyle = FlatStyle.Flat, .Enabled = (erros = 0),
            .Font = New Font("Segoe UI", 10, FontStyle.Bold),
            .BackColor = If(erros = 0, Color.FromArgb(46, 125, 50), Color.FromArgb(224, 224, 224)),
            .ForeColor = If(erros = 0, Color.White, Color.FromArgb(120, 120, 120))}
        btnOk.FlatAppearance.BorderSize = 0
        Dim btnVoltar As New Button With {
            .Text = "Voltar e corrigir", .Width = 180, .Dock = DockStyle.Right, .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.White, .ForeColor = Color.FromArgb(69, 90, 100),
            .Font = New Font("Segoe UI", 10)}
        btnVoltar.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)
        _CmdCadastrarPadrao = New Button With {
            .Text = "Cadastrar padrão", .Width = 160, .Dock = DockStyle.Right, .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.White, .ForeColor = Color.FromArgb(21, 101, 192),
            .Font = New Font("Segoe UI", 10), .Visible = False}
        _CmdCadastrarPadrao.FlatAppearance.BorderColor = Color.FromArgb(21, 101, 192)
        Dim btnCopiar As New Button With {
            .Text = "Copiar", .Width = 110, .Dock = DockStyle.Left, .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.White, .ForeColor = Color.FromArgb(69, 90, 100),
            .Font = New Font("Segoe UI", 10)}
        btnCopiar.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)
        rodape.Controls.Add(btnOk)
        ' The empty panels docked between the buttons act as 12-pixel gaps.
        rodape.Controls.Add(New Panel With {.Dock = DockStyle.Right, .Width = 12})
        rodape.Controls.Add(btnVoltar)
        rodape.Controls.Add(New Panel With {.Dock = DockStyle.Right, .Width = 12})
        rodape.Controls.Add(_CmdCadastrarPadrao)
        rodape.Controls.Add(btnCopiar)

        ' The grid is filled before it is shown. It is added before rodape and topo so that the
        ' fill-docked grid takes only the space the two panels leave.
        ConfiguraGrade()
        Controls.Add(Grade)
        Controls.Add(rodape)
        Controls.Add(topo)

        ' Setting DialogResult on a modal form closes it, and ShowDialog returns that value to
        ' Perguntar.
        AddHandler btnOk.Click, Sub() DialogResult = DialogResult.OK
        AddHandler btnVoltar.Click, Sub() DialogResult = DialogResult.Cancel
        AddHandler btnCopiar.Click, Sub() CopiarParaAreaDeTransferencia()

        ' When there are errors, Enter goes to "Voltar e corrigir" instead of the disabled confirm
        ' button. Escape always maps to Voltar.
        AcceptButton = If(erros = 0, btnOk, btnVoltar)
        CancelButton = btnVoltar
    End Sub

    ''' <summary>
    ''' The callback runs before the dialog closes with Cancel, so Perguntar returns False and the
    ''' caller has to check again afterwards. Each call adds another Click handler.
    ''' </summary>
    Private Sub MostraCadastrarPadrao(aoCadastrarPadrao As Action)
        _CmdCadastrarPadrao.Visible = True
        AddHandler _CmdCadastrarPadrao.Click, Sub()
                                                  aoCadastrarPadrao.Invoke()
                                                  DialogResult = DialogResult.Cancel
                                              End Sub
    End Sub

    ''' <summary>
    ''' Example: 2 errors and 1 warning give "2 erro(s) e 1 aviso(s) na conferência fiscal". Zero of
    ''' both gives "0 aviso(s) na conferência fiscal".
    ''' </summary>
    Private Shared Function Cabecalho(erros As Integer, avisos As Integer) As String
        If erros > 0 AndAlso avisos > 0 Then Return erros & " erro(s) e " & avisos & " aviso(s) na conferência fiscal"
        If erros > 0 Then Return erros & " erro(s) na conferência fiscal"
        Return avisos & " aviso(s) na conferência fiscal"
    End Function

    Private Sub ConfiguraGrade()
        Grade.Dock = DockStyle.Fill
        Grade.BorderStyle = BorderStyle.None
        Grade.BackgroundColor = Color.FromArgb(250, 251, 252)
        Grade.AllowUserToAddRows = False
        Grade.AllowUserToDeleteRows = False
        Grade.ReadOnly = True
        Grade.RowHeadersVisible = False
        Grade.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Grade.EnableHeadersVisualStyles = False
        Grade.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(238, 242, 246)
        Grade.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        Grade.ColumnHeadersHeight = 34
        Grade.DefaultCellStyle.Font = New Font("Segoe UI", 10)
        Grade.DefaultCellStyle.SelectionBackColor = Color.FromArgb(227, 242, 253)
        Grade.DefaultCellStyle.SelectionForeColor = Color.Black
        Grade.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Grade.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Grade.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal

        ' The unnamed first column holds the Erro/Aviso label. Columns 1 and 2, used by index
        ' below, are Item and Produto.
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "", .Width = 70})
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Item", .Width = 55})
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Produto", .Width = 150})
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Campo", .Width = 130})
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "O que está errado",
                                                              .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
                                                              .MinimumWidth = 280})
        Grade.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grade.Columns(1).Visible = _mostrarItemProduto
        Grade.Columns(2).Visible = _mostrarItemProduto

        ' Sorts by Gravidade first and then by item number. The copy routine uses the same order,
        ' so the pasted text matches the grid.
        For Each a In _achados.OrderBy(Function(x) x.Gravidade).ThenBy(Function(x) x.Item)
            ' The values follow the column order. An Item of zero or less is shown as "Nota", and
            ' only the first cell gets a colour by severity.
            Dim idx = Grade.Rows.Add(If(a.EhErro, "Erro", "Aviso"), If(a.Item > 0, a.Item.ToString, "Nota"), a.Produto, a.Campo, a.Mensagem)
            With Grade.Rows(idx).Cells(0)
                .Style.ForeColor = If(a.EhErro, Color.FromArgb(183, 28, 28), Color.FromArgb(230, 126, 34))
                .Style.Font = New Font("Segoe UI", 10, FontStyle.Bold)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Builds one line per finding, for example "ERRO - item 3 - Campo: Mensagem". When a finding's
    ''' Item is zero or less, the item part reads "nota", and it is left out entirely when item and
    ''' product are hidden.
    ''' </summary>
    Private Sub CopiarParaAreaDeTransferencia()
        Try
            Dim sep = Environment.NewLine
            Dim texto = String.Join(sep, _achados.OrderBy(Function(x) x.Gravidade).ThenBy(Function(x) x.Item).
                Select(Function(a) If(a.EhErro, "ERRO", "AVISO") & " - " & If(_mostrarItemProduto, "item " & If(a.Item > 0, a.Item.ToString, "nota") & " - ", "") & a.Campo & ": " & a.Mensagem))
            ' Clipboard.SetText throws on an empty string, so an empty list copies nothing. The
            ' empty Catch turns any clipboard failure into a silent no-op.
            If texto.Length > 0 Then Clipboard.SetText(texto)
        Catch
        End Try
    End Sub
End Class
