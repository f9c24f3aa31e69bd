' Windows Forms dialog that replaces the NCM table and the CEST table from files, refreshes NCM
' entries online, and corrects the CEST stored on each NCM. The constructor builds every control
' in code. Every action goes through the one data-access object in _dao. A file import reads
' through ArquivoIbpt or ArquivoCest into a LeituraArquivo, shows the counts for confirmation,
' then calls SubstituirNcm or SubstituirCest. After a CEST replacement, CorrigirCestDaTabelaNcm
' runs straight away against the new table, while the footer button runs it first as a preview
' (True) and then as a write (False).
Imports BeltaRex
Imports ComunicaoSefaz

' Tela que mantém atualizadas a tabela de NCM e a tabela CEST, cada uma a partir de um arquivo
' lido pelas rotinas comuns (LeituraArquivo), que substitui a tabela atual.
'   - NCM: arquivo do De Olho no Imposto; o CEST já gravado em cada NCM é mantido.
'   - CEST: arquivo do Convênio ICMS 142/2018.
' Antes de gravar, mostra quantas linhas vieram e pede confirmação. Também atualiza os NCM pela internet
' (De Olho no Imposto).
Public Class FrmAtualizaNcmCest

    ''' <summary>
    ''' One data-access object serves every status read, table replacement and CEST correction on
    ''' this form.
    ''' </summary>
    Private ReadOnly _dao As New AdoNcmCest("")

    Public Sub New()
        MontaTela()
        ' The status is read on Shown, not in the constructor, so the query runs only after
        ' MontaTela has created the header labels it fills.
        AddHandler Shown, Sub(sender, e) MostrarSituacao()
    End Sub

    ' Texto da situação da tabela de NCM.
    Public Shared Function TextoSituacao(v As VigenciaTabelaNcm) As String
        ' A missing object and a zero row count both give the empty-table message, so Versao and
        ' Fim are never read in that case.
        If v Is Nothing OrElse v.Linhas = 0 Then Return "A tabela de NCM está vazia."
        ' A blank or whitespace-only version is left out entirely, including its comma.
        Dim versao = If(v.Versao.Trim.Length > 0, " versão " & v.Versao.Trim & ",", "")
        Dim vigencia = If(v.Fim.HasValue, " vigência até " & Format(v.Fim.Value, "dd/MM/yyyy") & ".", " sem data de vigência.")
        ' The count uses the current culture's group separator. Example: 1234 rows, blank version
        ' and no end date give "1.234 NCMs, sem data de vigência." under pt-BR. The expired
        ' sentence depends only on v.Vencida.
        Return v.Linhas.ToString("#,##0") & " NCMs," & versao & vigencia & If(v.Vencida, " A tabela está vencida.", "")
    End Function

    ''' <summary>
    ''' Controls are placed at fixed pixel positions designed for 96 DPI. A running y holds the top
    ''' of the next section, so inserting a section shifts everything below it.
    ''' </summary>
    Private Sub MontaTela()
        Text = "Atualizar tabelas de NCM e CEST"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(760, 588)
        BackColor = Color.FromArgb(250, 251, 252)
        Font = New Font("Segoe UI", 11.0F)

        Dim topo As New Panel With {.Dock = DockStyle.Top, .Height = 82, .BackColor = Color.White}
        topo.Controls.Add(New Label With {.Left = 20, .Top = 12, .Width = 700, .Height = 24,
                             .Font = New Font("Segoe UI", 12.0F, FontStyle.Bold),
                             .Text = "Situação das tabelas", .ForeColor = Color.FromArgb(38, 50, 56)})
        ' The two status labels are fields placed inside the 82-pixel white header;
        ' MostrarSituacao rewrites them later.
        _lblSituacao.SetBounds(20, 38, 700, 20)
        _lblCest.SetBounds(20, 56, 700, 20)
        _lblCest.ForeColor = Color.FromArgb(69, 90, 100)
        topo.Controls.Add(_lblSituacao)
        topo.Controls.Add(_lblCest)
        Controls.Add(topo)

        ' Each BlocoArquivo call returns its top plus 92. Starting at 100 gives 192 for the CEST
        ' block and 284 for the internet section.
        Dim y = 100
        ' The choose and apply handlers are passed as EventHandler delegates, so both tables share
        ' one layout routine.
        y = BlocoArquivo("Tabela de NCM (arquivo do IBPT)",
                         "Arquivo CSV baixado no De Olho no Imposto. O CEST já gravado em cada NCM é mantido.",
                         _txtArquivoNcm, y, AddressOf EscolherArquivoNcm, AddressOf AplicarNcm)
        y = BlocoArquivo("Tabela CEST (Convênio ICMS 142/2018)",
                         "Arquivo CSV ou texto com CEST, NCM, segmento e descrição.",
                         _txtArquivoCest, y, AddressOf EscolherArquivoCest, AddressOf AplicarCest)

        Controls.Add(New Label With {.Left = 20, .Top = y, .Width = 700, .Height = 22,
                                      .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold),
                                      .Text = "Atualizar pela internet (De Olho no Imposto)"})
        Controls.Add(New Label With {.Left = 20, .Top = y + 22, .Width = 700, .Height = 20,
                     .Font = New Font("Segoe UI", 9.0F), .ForeColor = Color.FromArgb(96, 125, 139),
                     .Text = "Consulta só os NCMs usados nos produtos (cerca de meio segundo cada) e grava no fim. Precisa do acesso abaixo."})
        Dim btnInternet As New Button With {.Text = "Atualizar pela internet", .Left = 20, .Top = y + 46,
                                            .Width = 220, .Height = 32, .FlatStyle = FlatStyle.Flat,
                                            .BackColor = Color.FromArgb(21, 101, 192), .ForeColor = Color.White,
                                            .Font = New Font("Segoe UI", 10.0F, FontStyle.Bold)}
        btnInternet.FlatAppearance.BorderSize = 0
        AddHandler btnInternet.Click, AddressOf AtualizarPelaInternet
        Controls.Add(btnInternet)
        ' The step of 92 matches BlocoArquivo's section height, so the access section starts at
        ' 376 and its button ends at 490. That is above the 528 where the 60-pixel footer begins.
        y = y + 92

        Controls.Add(New Label With {.Left = 20, .Top = y, .Width = 700, .Height = 22,
                                      .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold),
                                      .Text = "Acesso ao De Olho no Imposto"})
        Controls.Add(New Label With {.Left = 20, .Top = y + 22, .Width = 700, .Height = 20,
                     .Font = New Font("Segoe UI", 9.0F), .ForeColor = Color.FromArgb(96, 125, 139),
                     .Text = "Guardado no computador, fora do sistema. O token é ligado ao CNPJ da empresa que contratou o IBPT."})
        Controls.Add(New Label With {.Left = 20, .Top = y + 50, .Width = 60, .Height = 24, .Text = "Token"})
        _txtToken.SetBounds(84, y + 46, 380, 28)
        _txtToken.BackColor = Color.FromArgb(245, 247, 250)
        _txtCnpj.SetBounds(536, y + 46, 184, 28)
        _txtCnpj.BackColor = Color.FromArgb(245, 247, 250)
        Controls.Add(New Label With {.Left = 474, .Top = y + 50, .Width = 58, .Height = 24, .Text = "CNPJ"})
        Controls.Add(_txtToken)
        Controls.Add(_txtCnpj)
        Dim btnGuardar As New Button With {.Text = "Guardar acesso", .Left = 20, .Top = y + 82, .Width = 170,
                                           .Height = 32, .FlatStyle = FlatStyle.Flat, .BackColor = Color.White,
                                           .Font = New Font("Segoe UI", 10.0F), .ForeColor = Color.FromArgb(69, 90, 100)}
        btnGuardar.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)
        AddHandler btnGuardar.Click, AddressOf GuardarAcesso
        Controls.Add(btnGuardar)

        ' The footer is docked to the bottom with padding, so its buttons and progress label
        ' follow the form width instead of fixed coordinates.
        Dim rodape As New Panel With {.Dock = DockStyle.Bottom, .Height = 60, .BackColor = Color.White,
                                      .Padding = New Padding(20, 12, 20, 12)}
        Dim btnFechar As New Button With {.Text = "Fechar", .Width = 130, .Dock = DockStyle.Right,
                                          .FlatStyle = FlatStyle.Flat, .BackColor = Color.White,
                                          .ForeColor = Color.FromArgb(69, 90, 100), .Font = New Font("Segoe UI", 10.0F)}
        btnFechar.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)
        AddHandler btnFechar.Click, Sub(sender, e) Close()
        Dim btnCest As New Button With {.Text = "Conferir CEST dos NCM", .Width = 210, .Dock = DockStyle.Right,
                                        .FlatStyle = FlatStyle.Flat, .BackColor = Color.White,
                                        .Font = New Font("Segoe UI", 10.0F), .ForeColor = Color.FromArgb(69, 90, 100),
                                        .Margin = New Padding(0, 0, 8, 0)}
        btnCest.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)
        AddHandler btnCest.Click, AddressOf ConferirCestDosNcm
        ' _lblAndamento is the progress line that every long operation sets before its work and
        ' clears in a Finally block.
        _lblAndamento.Dock = DockStyle.Left
        _lblAndamento.Width = 260
        _lblAndamento.TextAlign = ContentAlignment.MiddleLeft
        _lblAndamento.ForeColor = Color.FromArgb(46, 125, 50)
        rodape.Controls.Add(btnCest)
        rodape.Controls.Add(btnFechar)
        rodape.Controls.Add(_lblAndamento)
        Controls.Add(rodape)
        ' Setting CancelButton makes Esc close the dialog just as the Fechar button does.
        CancelButton = btnFechar

        ' O layout foi desenhado para 96 ppp; com escalonamento (DPI) a janela fica pequena e os
        ' textos não cabem. Ajusta-se o tamanho pelo DPI da tela.
        Dim fator As Single
        ' A Graphics object for the desktop handle gives the screen DPI. At 144 DPI the factor is
        ' 1.5, and the client area becomes 1140 by 882.
        Using g = Graphics.FromHwnd(IntPtr.Zero)
            fator = g.DpiX / 96.0F
        End Using
        If fator <> 1.0F Then
            ' Scale multiplies the positions and sizes of the child controls. ClientSize is then
            ' set explicitly from the 96 DPI design size.
            Scale(New SizeF(fator, fator))
            ClientSize = New Size(CInt(760 * fator), CInt(588 * fator))
        End If

        ' Called last so the token and CNPJ boxes already exist when the stored access is copied
        ' into them.
        CarregarAcesso()
    End Sub

    ' Título, explicação, caixa do caminho e botões Escolher/Atualizar de uma tabela.
    Private Function BlocoArquivo(titulo As String, explicacao As String, caixa As TextBox, y As Integer,
                                  escolher As EventHandler, aplicar As EventHandler) As Integer
        ' The title, explanation, path box and two buttons sit at fixed offsets from y: 0, 22, 46
        ' and 45.
        Controls.Add(New Label With {.Left = 20, .Top = y, .Width = 700, .Height = 22,
                                      .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold), .Text = titulo})
        Controls.Add(New Label With {.Left = 20, .Top = y + 22, .Width = 700, .Height = 20,
                                      .Font = New Font("Segoe UI", 9.0F), .ForeColor = Color.FromArgb(96, 125, 139),
                                      .Text = explicacao})
        caixa.SetBounds(20, y + 46, 440, 28)
        ' The path box is read-only, so a path can only come from the file chooser.
        caixa.ReadOnly = True
        caixa.BackColor = Color.FromArgb(245, 247, 250)
        Controls.Add(caixa)
        Dim btnEscolher As New Button With {.Text = "Escolher...", .Left = 470, .Top = y + 45, .Width = 110,
                                            .Height = 30, .FlatStyle = FlatStyle.Flat, .BackColor = Color.White,
                                            .Font = New Font("Segoe UI", 10.0F), .ForeColor = Color.FromArgb(69, 90, 100)}
        btnEscolher.FlatAppearance.BorderColor = Color.FromArgb(176, 190, 197)
        AddHandler btnEscolher.Click, escolher
        Controls.Add(btnEscolher)
        Dim btnAtualizar As New Button With {.Text = "Atualizar", .Left = 590, .Top = y + 45, .Width = 130,
                                             .Height = 30, .FlatStyle = FlatStyle.Flat,
                                             .BackColor = Color.FromArgb(46, 125, 50), .ForeColor = Color.White,
                                             .Font = New Font("Segoe UI", 10.0F, FontStyle.Bold)}
        btnAtualizar.FlatAppearance.BorderSize = 0
        AddHandler btnAtualizar.Click, aplicar
        Controls.Add(btnAtualizar)
        ' Returns the top of the next section so the caller can chain blocks.
        Return y + 92
    End Function

    Private Sub MostrarSituacao()
        ' Any failure, including ContarCest failing after Vigencia succeeded, ends up as text in
        ' the status label instead of an error dialog. _lblCest then keeps its previous text.
        Try
            _lblSituacao.Text = TextoSituacao(_dao.Vigencia())
            _lblCest.Text = "Tabela CEST: " & _dao.ContarCest().ToString("#,##0") & " linhas do Convênio ICMS 142/2018."
        Catch ex As Exception
            _lblSituacao.Text = "Não foi possível ler a situação das tabelas: " & ex.Message
        End Try
    End Sub

    Private Sub EscolherArquivoNcm(sender As Object, e As EventArgs)
        Escolher(_txtArquivoNcm, "Arquivo do IBPT (*.csv;*.txt)|*.csv;*.txt|Todos os arquivos (*.*)|*.*")
    End Sub

    Private Sub EscolherArquivoCest(sender As Object, e As EventArgs)
        Escolher(_txtArquivoCest, "Arquivo de CEST (*.csv;*.txt)|*.csv;*.txt|Todos os arquivos (*.*)|*.*")
    End Sub

    Private Shared Sub Escolher(caixa As TextBox, filtro As String)
        ' CheckFileExists makes the dialog refuse names that do not exist. The text box changes
        ' only when the user confirms with OK.
        Using dlg As New OpenFileDialog With {.Filter = filtro, .CheckFileExists = True}
            If dlg.ShowDialog() = DialogResult.OK Then
                caixa.Text = dlg.FileName
            End If
        End Using
    End Sub

    Private Sub AplicarNcm(sender As Object, e As EventArgs)
        ' Only an empty path is stopped here. Problems with the file itself are reported by
        ' LerArquivo through Ok and Erro.
        If _txtArquivoNcm.Text.Trim.Length = 0 Then
            MsgBox("Escolha o arquivo do IBPT.", MsgBoxStyle.Exclamation, "Atualizar NCM")
            Return
        End If
        Cursor = Cursors.WaitCursor
        _lblAndamento.Text = "Lendo o arquivo..."
        Dim leitura As LeituraArquivo(Of LinhaNcm)
        ' The Finally restores the cursor and clears the progress line even if LerArquivo throws.
        ' That exception still leaves the handler.
        Try
            leitura = ArquivoIbpt.LerArquivo(_txtArquivoNcm.Text.Trim)
        Finally
            Cursor = Cursors.Default
            _lblAndamento.Text = ""
        End Try
        If Not leitura.Ok Then
            MsgBox(leitura.Erro, MsgBoxStyle.Critical, "Atualizar NCM")
            Return
        End If
        ' Example: 5000 lines with a blank version, no end date and 3 rejected lines give "5.000
        ' NCMs no arquivo." followed by the line about the 3 rejected lines, then the replace
        ' question.
        Dim msg = leitura.Linhas.Count.ToString("#,##0") & " NCMs no arquivo" _
                  & If(leitura.Versao.Trim.Length > 0, ", versão " & leitura.Versao.Trim, "") _
                  & If(leitura.VigenciaFim.HasValue, ", vigência até " & Format(leitura.VigenciaFim.Value, "dd/MM/yyyy"), "") _
                  & "." & vbCrLf _
                  & If(leitura.Recusadas.Count > 0, leitura.Recusadas.Count & " linha(s) do arquivo não puderam ser lidas." & vbCrLf, "") _
                  & vbCrLf & "A tabela de NCM atual será substituída. Confirma?"
        ' Any answer other than Yes cancels before anything is written.
        If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atualizar NCM") <> MsgBoxResult.Yes Then Return
        ' The second warning appears only when the file's end date is strictly before today. A
        ' file ending today passes without it.
        If leitura.VigenciaFim.HasValue AndAlso leitura.VigenciaFim.Value.Date < Date.Today Then
            If MsgBox("A vigência do arquivo terminou em " & Format(leitura.VigenciaFim.Value, "dd/MM/yyyy") _
                      & ", ou seja, ele já está vencido. Gravar mesmo assim?",
                      MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Atualizar NCM") <> MsgBoxResult.Yes Then Return
        End If
        Dim erro = ""
        Dim gravados As Integer
        Cursor = Cursors.WaitCursor
        _lblAndamento.Text = "Gravando " & leitura.Linhas.Count.ToString("#,##0") & " NCMs..."
        ' DoEvents lets the progress text paint before the write, which blocks the UI thread.
        Application.DoEvents()
        Try
            ' SubstituirNcm returns how many rows it wrote, and erro is shown afterwards as the
            ' reason when that count is zero.
            gravados = _dao.SubstituirNcm(leitura.Linhas, erro)
        Finally
            Cursor = Cursors.Default
            _lblAndamento.Text = ""
        End Try
        ' A count of zero counts as failure, so a file read with no lines also ends with the
        ' not-altered message.
        If gravados = 0 Then
            MsgBox("A tabela não foi alterada." & vbCrLf & erro, MsgBoxStyle.Critical, "Atualizar NCM")
            Return
        End If
        MsgBox(gravados.ToString("#,##0") & " NCMs gravados.", MsgBoxStyle.Information, "Atualizar NCM")
        MostrarSituacao()
    End Sub

    ''' <summary>
    ''' Follows the same read, confirm and replace steps as AplicarNcm, but with no validity-date
    ''' check. It then corrects the NCM rows against the new table without a preview.
    ''' </summary>
    Private Sub AplicarCest(sender As Object, e As EventArgs)
        If _txtArquivoCest.Text.Trim.Length = 0 Then
            MsgBox("Escolha o arquivo da tabela CEST.", MsgBoxStyle.Exclamation, "Atualizar CEST")
            Return
        End If
        Cursor = Cursors.WaitCursor
        Dim leitura As LeituraArquivo(Of LinhaCest)
        Try
            leitura = ArquivoCest.LerArquivo(_txtArquivoCest.Text.Trim)
        Finally
            Cursor = Cursors.Default
        End Try
        If Not leitura.Ok Then
            MsgBox(leitura.Erro, MsgBoxStyle.Critical, "Atualizar CEST")
            Return
        End If
        Dim msg = leitura.Linhas.Count.ToString("#,##0") & " linhas de CEST no arquivo." & vbCrLf _
                  & If(leitura.Recusadas.Count > 0, leitura.Recusadas.Count & " linha(s) não puderam ser lidas." & vbCrLf, "") _
                  & vbCrLf & "A tabela CEST atual será substituída. Confirma?"
        If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atualizar CEST") <> MsgBoxResult.Yes Then Return
        Dim erro = ""
        Dim gravados As Integer
        Cursor = Cursors.WaitCursor
        _lblAndamento.Text = "Gravando a tabela CEST..."
        Application.DoEvents()
        Try
            gravados = _dao.SubstituirCest(leitura.Linhas, erro)
        Finally
            Cursor = Cursors.Default
            _lblAndamento.Text = ""
        End Try
        If gravados = 0 Then
            MsgBox("A tabela não foi alterada." & vbCrLf & erro, MsgBoxStyle.Critical, "Atualizar CEST")
            Return
        End If
        ' Substituída a CEST, o CEST de cada NCM (referência à tabela CEST) é conferido de imediato, com a nova tabela.
        Dim errCest = ""
        ' Starts as Nothing so that, if the correction throws, the summary below can still test it
        ' safely and show only the error.
        Dim resCest As ResultadoCorrecaoCest = Nothing
        Cursor = Cursors.WaitCursor
        _lblAndamento.Text = "Conferindo o CEST dos NCM..."
        Application.DoEvents()
        Try
            ' False writes the corrections directly. Once the CEST table is confirmed, no separate
            ' preview is asked for.
            resCest = _dao.CorrigirCestDaTabelaNcm(False, errCest)
        Catch ex As Exception
            errCest = ex.Message
        Finally
            Cursor = Cursors.Default
            _lblAndamento.Text = ""
        End Try
        Dim resultado = gravados.ToString("#,##0") & " linhas de CEST gravadas."
        ' A failed correction does not undo the CEST table just written. The message reports both
        ' the rows saved and the reason for the failure.
        If errCest.Length > 0 Then
            resultado &= vbCrLf & vbCrLf & "O CEST dos NCM não foi conferido: " & errCest
        ElseIf resCest IsNot Nothing Then
            resultado &= vbCrLf & vbCrLf & resCest.Alterados.ToString("#,##0") & " NCM(s) tiveram o CEST corrigido."
        End If
        MsgBox(resultado, MsgBoxStyle.Information, "Atualizar CEST")
        MostrarSituacao()
    End Sub

    ''' <summary>
    ''' Runs CorrigirCestDaTabelaNcm twice. The first call (True) only counts and lists the changes
    ''' for the user, and the second (False) writes them after confirmation.
    ''' </summary>
    Private Sub ConferirCestDosNcm(sender As Object, e As EventArgs)
        Dim erro = ""
        Dim resultado As ResultadoCorrecaoCest
        Cursor = Cursors.WaitCursor
        _lblAndamento.Text = "Conferindo o CEST dos NCM..."
        Application.DoEvents()
        Try
            resultado = _dao.CorrigirCestDaTabelaNcm(True, erro)
        Catch ex As Exception
            erro = ex.Message
            resultado = Nothing
        Finally
            Cursor = Cursors.Default
            _lblAndamento.Text = ""
        End Try
        ' An error message or a missing result both stop the check. Exceptions are turned into the
        ' same error text.
        If erro.Length > 0 OrElse resultado Is Nothing Then
            MsgBox("Não foi possível conferir: " & erro, MsgBoxStyle.Critical, "CEST dos NCM")
            Return
        End If
        ' With nothing to change, the user is told and the second, writing pass never runs.
        If resultado.Alterados = 0 Then
            MsgBox(resultado.Conferidos.ToString("#,##0") & " NCM conferidos: o CEST de todos está de acordo com a tabela CEST.",
                   MsgBoxStyle.Information, "CEST dos NCM")
            Return
        End If
        ' Trocados are NCMs whose CEST moves to another level, and Limpos are NCMs whose CEST is
        ' cleared. The ellipsis appears when Alterados exceeds the number of examples, for
        ' instance 40 changes with 10 examples.
        Dim msg = resultado.Conferidos.ToString("#,##0") & " NCM conferidos." & vbCrLf _
                  & resultado.Trocados.ToString("#,##0") & " com CEST de outro nível, que será trocado." & vbCrLf _
                  & resultado.Limpos.ToString("#,##0") & " com CEST que não vale para o NCM e ficará em branco." _
                  & vbCrLf & vbCrLf & String.Join(vbCrLf, resultado.Exemplos) _
                  & If(resultado.Alterados > resultado.Exemplos.Count, vbCrLf & "...", "") _
                  & vbCrLf & vbCrLf & "Gravar estas correções?"
        If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "CEST dos NCM") <> MsgBoxResult.Yes Then Return
        Cursor = Cursors.WaitCursor
        _lblAndamento.Text = "Corrigindo o CEST dos NCM..."
        Application.DoEvents()
        Dim corrigidos As ResultadoCorrecaoCest
        Try
            ' The count reported at the end comes from this second call, not from the preview.
            corrigidos = _dao.CorrigirCestDaTabelaNcm(False, erro)
        Catch ex As Exception
            erro = ex.Message
            corrigidos = Nothing
        Finally
            Cursor = Cursors.Default
            _lblAndamento.Text = ""
        End Try
        If erro.Length > 0 Then
            MsgBox("Nada foi alterado: " & erro, MsgBoxStyle.Critical, "CEST dos NCM")
            Return
        End If
        MsgBox(corrigidos.Alterados.ToString("#,##0") & " NCM(s) corrigidos.", MsgBoxStyle.Information, "CEST dos NCM")
    End Sub

    ''' <summary>
    ''' Uses the values currently in the text boxes, so the access does not need to be saved before
    ''' an online update.
    ''' </summary>
    Private Sub AtualizarPelaInternet(sender As Object, e As EventArgs)
        Dim token = _txtToken.Text.Trim
        Dim cnpj = _txtCnpj.Text.Trim
        If token.Length = 0 OrElse cnpj.Length = 0 Then
            MsgBox("Informe o token e o CNPJ do De Olho no Imposto e clique em Guardar acesso.",
                   MsgBoxStyle.Exclamation, "Atualizar NCM")
            Return
        End If
        ' The company's state must be known before starting. An empty result stops here with a
        ' prompt to check the company registration.
        Dim uf = ConsultaCnpjCadastro.UfDaEmpresa()
        If uf.Length = 0 Then
            MsgBox("Não foi possível saber o estado da empresa. Confira o cadastro da empresa.",
                   MsgBoxStyle.Exclamation, "Atualizar NCM")
            Return
        End If
        ' The progress form runs the online update with this form as owner. The result may be
        ' Nothing, which the icon choice below allows for.
        Dim resultado = FrmProgressoIbpt.Executar(Me, token, cnpj, uf)
        MsgBox(FrmProgressoIbpt.TextoResultado(resultado),
               If(resultado IsNot Nothing AndAlso resultado.Concluido, MsgBoxStyle.Information, MsgBoxStyle.Exclamation),
               "Atualizar NCM")
        ' The status is refreshed whatever the outcome, since a partial run may already have
        ' written data.
        MostrarSituacao()
    End Sub

    Private Sub CarregarAcesso()
        ' Fills the token and CNPJ boxes from the stored configuration when the screen is built.
        Dim cfg = ConfiguracaoIbpt.Ler()
        _txtToken.Text = cfg.Token
        _txtCnpj.Text = cfg.CNPJ
    End Sub

    Private Sub GuardarAcesso(sender As Object, e As EventArgs)
        ' Reads the stored configuration first and replaces only Token and CNPJ, so its other
        ' values are saved back unchanged.
        Dim cfg = ConfiguracaoIbpt.Ler()
        cfg.Token = _txtToken.Text.Trim
        cfg.CNPJ = _txtCnpj.Text.Trim
        ' Salvar reports success as a Boolean, and the message shows the file path
        ' ConfiguracaoIbpt reports.
        If cfg.Salvar() Then
            MsgBox("Acesso guardado em " & ConfiguracaoIbpt.Caminho & ".", MsgBoxStyle.Information, "De Olho no Imposto")
        Else
            MsgBox("Não foi possível guardar o acesso.", MsgBoxStyle.Exclamation, "De Olho no Imposto")
        End If
    End Sub

End Class
