''' <summary>
''' Padroniza o visual das telas a partir de um mapa de montagem (MapaTela): os
''' controles já existentes são reorganizados em cartões, com uma faixa de ações
''' e um painel de controles ocultos. Use AplicarJanela (a janela inteira) ou
''' Aplicar (só um conjunto de controles).
''' </summary>
''' <remarks>
''' Estrutura gerada:
'''   painel PnlRaiz (Fill)
'''     ├─ cartões lado a lado, conforme as linhas do mapa (cada cartão lista seus
'''     │  campos em linhas de blocos; cada bloco = um rótulo em cima do seu campo)
'''     ├─ faixa de ações (direita ou rodapé), conforme o mapa
'''     └─ painel PnlOcultos (invisível) — os controles marcados como ocultos no mapa.
''' </remarks>
Public NotInheritable Class LeiauteTela

    ' ------------------------------------------------------------------------------
    ' Paleta clara: componentes brancos sobre um fundo pálido levemente azulado.
    Friend Shared ReadOnly CorFundo As Color = Color.FromArgb(232, 240, 250)
    Friend Shared ReadOnly CorCartao As Color = Color.White
    Friend Shared ReadOnly CorBorda As Color = Color.FromArgb(206, 218, 234)
    Friend Shared ReadOnly CorTexto As Color = Color.FromArgb(31, 39, 51)
    Friend Shared ReadOnly CorRotulo As Color = Color.FromArgb(84, 96, 112)
    Friend Shared ReadOnly CorSomenteLeitura As Color = Color.FromArgb(238, 241, 245)

    Private Shared ReadOnly Tons As New Dictionary(Of Acao, Tom) From {
        {Acao.Pesquisar, New Tom(Color.FromArgb(21, 101, 192), Color.FromArgb(232, 240, 251), Color.FromArgb(17, 82, 156))},
        {Acao.Salvar, New Tom(Color.FromArgb(39, 150, 92), Color.FromArgb(233, 246, 239), Color.FromArgb(17, 102, 61))},
        {Acao.Novo, New Tom(Color.FromArgb(78, 66, 176), Color.FromArgb(237, 236, 251), Color.FromArgb(64, 52, 150))},
        {Acao.Editar, New Tom(Color.FromArgb(214, 137, 16), Color.FromArgb(253, 246, 232), Color.FromArgb(160, 84, 6))},
        {Acao.Excluir, New Tom(Color.FromArgb(192, 57, 43), Color.FromArgb(251, 234, 232), Color.FromArgb(160, 40, 28))},
        {Acao.Imprimir, New Tom(Color.FromArgb(52, 71, 103), Color.FromArgb(236, 240, 245), Color.FromArgb(44, 60, 88))},
        {Acao.Fechar, New Tom(Color.FromArgb(150, 160, 175), Color.White, Color.FromArgb(31, 39, 51))}
    }

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Blend per channel with the weight given to a; alpha is dropped. Example with 0.45: 21 and
    ''' 232 give 21*0.45 + 232*0.55 = 137. Weights outside 0 to 1 can push a channel past 255, and
    ''' then FromArgb throws.
    ''' </summary>
    Private Shared Function Mistura(a As Color, b As Color, pesoA As Single) As Color
        Return Color.FromArgb(
            CInt(a.R * pesoA + b.R * (1 - pesoA)),
            CInt(a.G * pesoA + b.G * (1 - pesoA)),
            CInt(a.B * pesoA + b.B * (1 - pesoA)))
    End Function

    ''' <summary>
    ''' Visível "por conta própria", sem depender do parent: lê o estado interno do
    ''' Control por Reflection e, se não der, cai no Visible comum.
    ''' </summary>
    Private Shared ReadOnly _getState As Reflection.MethodInfo = GetType(Control).GetMethod("GetState",
        Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(Integer)}, Nothing)

    ''' <summary>
    ''' Layout runs before the window is shown, when Control.Visible is False for every child of a
    ''' hidden parent, so it reads the control's own flag instead. If the private method was not
    ''' found or the call throws, it falls back to Visible.
    ''' </summary>
    Friend Shared Function VisivelProprio(c As Control) As Boolean
        If c Is Nothing Then Return False
        If _getState IsNot Nothing Then
            Try
                Return CBool(_getState.Invoke(c, {2}))
            Catch
            End Try
        End If
        Return c.Visible
    End Function

    ' ------------------------------------------------------------------------------
    ' Montagem do mapa — o vocabulário que as telas usam para descrever o leiaute.
    Public Shared Function Campo(nome As String, Optional largura As Integer = 0) As CampoLeiaute
        Return New CampoLeiaute With {.Nome = nome, .Largura = largura}
    End Function

    ''' <summary>Campo elástico: largura legível mínima, estica proporcional ao peso.</summary>
    Public Shared Function CampoEl(nome As String, minimo As Integer, Optional peso As Integer = 1) As CampoLeiaute
        Return New CampoLeiaute With {.Nome = nome, .Largura = minimo, .Elastico = True, .Peso = peso}
    End Function

    Public Shared Function Bloco(rotulo As String, texto As String, ParamArray campos As CampoLeiaute()) As BlocoLeiaute
        Return New BlocoLeiaute With {.Rotulo = rotulo, .Texto = texto, .Campos = campos}
    End Function

    Public Shared Function BlocoAlin(alinhaCom As String, ParamArray campos As CampoLeiaute()) As BlocoLeiaute
        Return New BlocoLeiaute With {.Campos = campos, .AlinhaCom = alinhaCom}
    End Function

    Public Shared Function Linha(ParamArray blocos As BlocoLeiaute()) As BlocoLeiaute()
        Return blocos
    End Function

    ' ------------------------------------------------------------------------------
    ' API pública.

    ''' <summary>
    ''' Reorganiza os controles existentes dentro da raiz conforme o mapa.
    ''' </summary>
    Public Shared Sub Aplicar(raiz As Control, mapa As MapaTela)
        If raiz Is Nothing OrElse mapa Is Nothing Then Return
        ' Each call builds its own layout state, which the event handlers keep alive; a null root
        ' or map does nothing.
        Dim t As New TelaGenerica(raiz, mapa)
        t.Montar()
    End Sub

    ''' <summary>
    ''' Leiaute da janela inteira: fundo, rodapé com os botões indicados e as abas
    ''' (TabControl), se houver, preenchendo o resto.
    ''' </summary>
    Public Shared Sub AplicarJanela(form As Form, abas As TabControl, mapa As MapaTela, ParamArray botoesRodape As Button())

        If form Is Nothing OrElse mapa Is Nothing Then Return

        Dim esc As Single = 1
        Using g As Graphics = form.CreateGraphics()
            esc = g.DpiX / 96.0F
        End Using

        form.BackColor = CorFundo
        ' Margins, heights and gaps are given in 96-dpi pixels and scaled by esc.
        form.Padding = New Padding(CInt(8 * esc))

        ' Rodapé com os botões indicados, alinhados à direita.
        Dim btnsRodape = If(botoesRodape, New Button() {}).Where(Function(b) b IsNot Nothing).ToList()
        If btnsRodape.Count > 0 Then
            Dim pnl As New Panel With {.Name = "PnlRodape", .Dock = DockStyle.Bottom,
                .Height = CInt(52 * esc), .BackColor = Color.White}
            AddHandler pnl.Paint, Sub(s, e)
                                      Using pen As New Pen(CorBorda)
                                          e.Graphics.DrawLine(pen, 0, 0, pnl.Width, 0)
                                      End Using
                                  End Sub
            form.Controls.Add(pnl)
            Dim padX = CInt(10 * esc)
            ' Walked from the last button to the first, each placed left of the one before, so the
            ' given order reads left to right; the right anchor keeps them at the edge on resize.
            For i = btnsRodape.Count - 1 To 0 Step -1
                Dim ib = btnsRodape(i)
                ib.Dock = DockStyle.None
                ib.Size = New Size(TextRenderer.MeasureText(ib.Text, ib.Font).Width + CInt(32 * esc), CInt(34 * esc))
                ib.Parent = pnl
                ib.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ib.Location = New Point(pnl.ClientSize.Width - padX - ib.Width, (pnl.ClientSize.Height - ib.Height) \ 2)
                padX += ib.Width + CInt(8 * esc)
            Next
        End If

        If abas IsNot Nothing Then
            abas.Dock = DockStyle.Fill
            abas.Font = New Font("Segoe UI", 10)
            abas.Padding = New Point(CInt(14 * esc), CInt(5 * esc))
            ' Docking works through the z-order from back to front, so the Fill control has to be
            ' in front to take only the space left after the Bottom footer.
            abas.BringToFront()
        End If

        ConfiguraJanela(form, mapa, esc, Nothing)
    End Sub

    ''' <summary>
    ''' Ajusta a janela: redimensionável, tamanho inicial limitado à área útil do
    ''' monitor, centralizada (sobre o dono, em diálogos) e MinimumSize fixado ao mostrar.
    ''' </summary>
    Private Shared Sub ConfiguraJanela(form As Form, mapa As MapaTela, esc As Single, aoMostrar As Action)

        form.FormBorderStyle = FormBorderStyle.Sizable
        Dim tam As New Size(CInt(mapa.TamanhoInicial.Width * esc), CInt(mapa.TamanhoInicial.Height * esc))

        Dim area = Screen.FromControl(form).WorkingArea
        Dim borda = New Size(form.Width - form.ClientSize.Width,
                             form.Height - form.ClientSize.Height)
        ' The client area is limited to the screen's working area minus the window frame, so the
        ' whole window fits.
        tam.Width = Math.Min(tam.Width, area.Width - borda.Width)
        tam.Height = Math.Min(tam.Height, area.Height - borda.Height)
        form.ClientSize = tam

        Dim base = area
        If mapa.Janela = ModoJanela.Dialogo AndAlso form.Owner IsNot Nothing Then
            base = form.Owner.Bounds
        End If
        form.StartPosition = FormStartPosition.Manual
        ' Centred on the base, then pushed back inside the working area; Left and Top win if the
        ' window is larger. Example: area 0–1920, width 1000, owner at 1500 with width 600 gives
        ' 1300, limited to 920.
        form.Location = New Point(
            Math.Max(area.Left, Math.Min(base.Left + (base.Width - form.Width) \ 2, area.Right - form.Width)),
            Math.Max(area.Top, Math.Min(base.Top + (base.Height - form.Height) \ 2, area.Bottom - form.Height)))

        Dim tamMin = tam
        If mapa.Janela = ModoJanela.Principal Then
            form.MaximizeBox = True
            ' A main window may shrink to 900×560 scaled, but never below its initial size when
            ' that is smaller; other modes keep tam as the minimum.
            tamMin = New Size(Math.Min(CInt(900 * esc), tam.Width), Math.Min(CInt(560 * esc), tam.Height))
        End If
        ' O MinimumSize só entra no Shown, depois de a janela assumir o seu tamanho.
        AddHandler form.Shown, Sub()
                                   form.MinimumSize = tamMin
                                   aoMostrar?.Invoke()
                               End Sub
    End Sub


    ''' <summary>
    ''' Estiliza um botão avulso (fora da faixa gerada) com as cores da ação dada.
    ''' </summary>
    Public Shared Sub EstilizarBotao(btn As Button, acao As Acao, Optional solido As Boolean = False)
        ' Every Acao passed in needs an entry in Tons, or this lookup throws.
        Dim tom = Tons(acao)
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.FlatAppearance.BorderSize = 1
        btn.Cursor = Cursors.Hand
        If solido Then
            btn.BackColor = tom.Cor
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = tom.Cor
            btn.FlatAppearance.MouseOverBackColor = ControlPaint.Dark(tom.Cor, 0.05F)
            btn.Font = New Font("Segoe UI Semibold", 11)
        Else
            btn.BackColor = tom.Fundo
            btn.ForeColor = tom.Texto
            btn.FlatAppearance.BorderColor = Mistura(tom.Cor, tom.Fundo, 0.45F)
            btn.FlatAppearance.MouseOverBackColor = Mistura(tom.Cor, tom.Fundo, 0.12F)
            btn.Font = New Font("Segoe UI", 9.75F)
        End If
    End Sub

#Region "Classes internas de montagem"

    Private NotInheritable Class Tom
        Public ReadOnly Cor, Fundo, Texto As Color
        Public Sub New(tomCor As Color, tomFundo As Color, tomTexto As Color)
            Me.Cor = tomCor
            Me.Fundo = tomFundo
            Me.Texto = tomTexto
        End Sub
    End Class

    ''' <summary>
    ''' Bloco de um cartão: um rótulo em cima dos seus campos. Vários blocos dividem
    ''' a mesma linha do cartão e quebram quando passam da largura dele.
    ''' </summary>
    Private NotInheritable Class BlocoTela
        Inherits Panel

        Public Rotulo As Label
        Public ReadOnly Campos As New List(Of Control)
        Public ReadOnly Minimos As New Dictionary(Of Control, Integer)
        Public ReadOnly Pesos As New Dictionary(Of Control, Integer)
        Public ReadOnly Altos As New HashSet(Of Control)
        Public HCampoPadrao As Integer
        Public ReservaRotulo As Boolean
        Public AlinhaCom As Control

        Public Sub New()
            BackColor = Color.Transparent
            Margin = Padding.Empty
        End Sub

        Public Function TemAlgoVisivel() As Boolean
            If Campos.Count = 0 Then Return Rotulo IsNot Nothing AndAlso VisivelProprio(Rotulo)
            For Each c In Campos
                ' A Label used as a field with blank text does not count when the block has no
                ' label of its own, so empty placeholders take no space.
                If VisivelProprio(c) AndAlso (Rotulo IsNot Nothing OrElse Not TypeOf c Is Label OrElse
                   Not String.IsNullOrWhiteSpace(c.Text)) Then Return True
            Next
            Return False
        End Function

        Public ReadOnly Property PesoElastico As Integer
            Get
                Dim soma = 0
                For Each c In Campos
                    If VisivelProprio(c) AndAlso Pesos.ContainsKey(c) Then soma += Pesos(c)
                Next
                Return soma
            End Get
        End Property

        Public Sub Encolhe()
            For Each kv In Minimos
                kv.Key.Width = kv.Value
            Next
            ' The first field copies the width the other control has at this moment, not the width
            ' it may get later in the same pass.
            If AlinhaCom IsNot Nothing AndAlso Campos.Count > 0 Then Campos(0).Width = AlinhaCom.Width
        End Sub

        Public Sub Estica(porPeso As Integer, resto As Integer)
            Dim ultimo As Control = Nothing
            For Each c In Campos
                If VisivelProprio(c) AndAlso Pesos.ContainsKey(c) Then ultimo = c
            Next
            For Each c In Campos
                If VisivelProprio(c) AndAlso Pesos.ContainsKey(c) Then
                    ' The whole remainder goes to the last visible elastic field, so the widths
                    ' add up exactly. Example: porPeso 10, remainder 3, weights 1 and 2 give +10
                    ' and +23.
                    c.Width += porPeso * Pesos(c) + If(c Is ultimo, resto, 0)
                End If
            Next
        End Sub

        Public Sub Medir(esc As Single, hRotulo As Integer, Optional larguraDisponivel As Integer = 0)
            Dim pad = CInt(6 * esc)

            ' A label-only block with a known width is free text: it wraps to that width and its
            ' height follows the text.
            If Rotulo IsNot Nothing AndAlso Campos.Count = 0 AndAlso larguraDisponivel > 0 Then
                Dim sz2 = TextRenderer.MeasureText(Rotulo.Text, Rotulo.Font,
                                                 New Size(larguraDisponivel, Integer.MaxValue), TextFormatFlags.WordBreak)
                Rotulo.SetBounds(0, 0, larguraDisponivel, sz2.Height)
                Size = New Size(larguraDisponivel, sz2.Height)
                Return
            End If

            Dim vis = Campos.Where(Function(c) VisivelProprio(c)).ToList()
            Dim hCampo = 0
            For Each c In vis
                hCampo = Math.Max(hCampo, If(Altos.Contains(c), HCampoPadrao, c.Height))
            Next
            ' ReservaRotulo leaves the label strip empty so that these fields line up with
            ' labelled neighbours in the same row.
            Dim topo = If(Rotulo IsNot Nothing OrElse ReservaRotulo,
                          hRotulo + CInt(2 * esc), 0)

            Dim x = 0
            For Each c In vis
                If Altos.Contains(c) Then
                    ' Controls in Altos span from the top, across the label strip, down to the
                    ' bottom of the field row.
                    c.SetBounds(x, 0, c.Width, topo + hCampo)
                Else
                    c.Location = New Point(x, topo + (hCampo - c.Height) \ 2)
                End If
                x += c.Width + pad
            Next
            ' Example at 96 dpi (pad 6): two 100-px fields end at x = 212, so the width is 206; a
            ' wider label text wins.
            Dim w = Math.Max(x - pad, 0)
            If Rotulo IsNot Nothing Then
                w = Math.Max(w, TextRenderer.MeasureText(Rotulo.Text, Rotulo.Font).Width + 2)
                Rotulo.SetBounds(0, 0, w, hRotulo)
            End If
            Size = New Size(w, topo + hCampo)
        End Sub
    End Class

    ''' <summary>
    ''' O cartão: painel branco com moldura e título, que organiza os controles do
    ''' título, as linhas de blocos e, abaixo delas, o corpo (por exemplo um DataGridView).
    ''' </summary>
    Private NotInheritable Class CartaoTela
        Inherits Panel

        Public Titulo As String = ""
        Public FonteTitulo As Font
        Public Peso As Integer = 1
        Public ReadOnly Linhas As New List(Of List(Of BlocoTela))
        Public ReadOnly NoTitulo As New List(Of Control)
        Public Corpo As Control
        Public Esc As Single = 1
        Public HRotulo, HTitulo As Integer

        Private _topoLinhas, _fimLinhas As Integer

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            BackColor = CorCartao
        End Sub

        Private ReadOnly Property Pad As Integer
            Get
                Return CInt(8 * Esc)
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using pen As New Pen(CorBorda)
                e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
            End Using
            If Titulo <> "" Then TextRenderer.DrawText(e.Graphics, Titulo, FonteTitulo,
                New Point(Pad, Pad - CInt(2 * Esc)), CorTexto)
        End Sub


        ''' <summary>
        ''' Posiciona os controles do título e as linhas de blocos para a largura dada
        ''' e devolve a altura que ocupam.
        ''' </summary>
        Public Function Organiza(largura As Integer) As Integer
            Dim gap = CInt(8 * Esc)
            Dim vgap = CInt(5 * Esc)
            Dim larguraUtil = largura - 2 * Pad
            Dim topoTit = Pad - CInt(2 * Esc)
            Dim deTitulo = If(Titulo <> "", topoTit + HTitulo, Pad)

            Dim x = Pad + larguraUtil
            ' Title controls are laid out right to left from the right edge, so the last in the
            ' list ends up rightmost.
            For i = NoTitulo.Count - 1 To 0 Step -1
                Dim c = NoTitulo(i)
                If Not VisivelProprio(c) Then Continue For
                x -= c.Width
                c.Location = New Point(x, topoTit + (HTitulo - c.Height) \ 2)
                x -= gap
                deTitulo = Math.Max(deTitulo, c.Bottom)
            Next

            ' Rows start below the title text or the lowest title control, whichever is lower.
            Dim y = If(Titulo <> "" OrElse NoTitulo.Count > 0, deTitulo + CInt(4 * Esc), Pad)
            _topoLinhas = y
            Dim fim = y
            For Each linha As List(Of BlocoTela) In Linhas
                Dim visibles As New List(Of BlocoTela)
                For Each b In linha
                    If b.TemAlgoVisivel() Then
                        visibles.Add(b)
                    Else
                        ' A hidden block is collapsed to empty so that it takes no space or
                        ' clicks; a line with no visible block adds no height or gap.
                        b.Size = Size.Empty
                    End If
                Next
                If visibles.Count = 0 Then Continue For

                For Each b In visibles
                    ' Widths are first reset to their minimums, so stretching from an earlier
                    ' resize does not add up.
                    b.Encolhe()
                    b.Medir(Esc, HRotulo, larguraUtil)
                Next

                Dim fixos = gap * (visibles.Count - 1)
                Dim somaPesos = 0
                For Each b In visibles
                    fixos += b.Width
                    somaPesos += b.PesoElastico
                Next
                Dim sobra = larguraUtil - fixos
                If sobra > 0 AndAlso somaPesos > 0 Then
                    ' Spare width is shared by elastic weight, and the remainder goes to the last
                    ' elastic block. Example: larguraUtil 600, blocks of 200 and 150, gap 8 give
                    ' 242 spare; weights 1 and 2 give porPeso 80 and remainder 2.
                    Dim porPeso = sobra \ somaPesos
                    Dim restoDaSobra = sobra - porPeso * somaPesos
                    Dim ultimoEl As BlocoTela = Nothing
                    For Each b In visibles
                        If b.PesoElastico > 0 Then ultimoEl = b
                    Next
                    For Each b In visibles
                        If b.PesoElastico = 0 Then Continue For
                        b.Estica(porPeso, If(b Is ultimoEl, restoDaSobra, 0))
                        b.Medir(Esc, HRotulo, larguraUtil)
                    Next
                End If

                Dim x2 = Pad, altura = 0, usouLinha = False
                For Each b In visibles
                    ' The first block of a line is always placed, even when wider than the card,
                    ' so a line never ends up empty.
                    If usouLinha AndAlso x2 + b.Width > Pad + larguraUtil Then
                        y += altura + vgap
                        x2 = Pad : altura = 0
                    End If
                    b.Location = New Point(x2, y)
                    x2 += b.Width + gap
                    altura = Math.Max(altura, b.Height)
                    usouLinha = True
                Next
                y += altura
                fim = y
                y += vgap
            Next
            _fimLinhas = fim
            ' Returns the bottom of the last visible row plus the inner margin; the body is added
            ' below this.
            Return fim + Pad
        End Function

        Public Sub Acomoda()
            Dim vgap = CInt(5 * Esc)
            If Corpo IsNot Nothing Then
                Dim topo = If(_fimLinhas > _topoLinhas, _fimLinhas + vgap, _topoLinhas)
                ' The body starts below the rows (or at their top when there are none) and fills
                ' the rest of the card, never less than 60 px scaled. Call this after Organiza and
                ' after the card has its final size.
                Corpo.SetBounds(Pad, topo, Width - 2 * Pad, Math.Max(CInt(60 * Esc), Height - topo - Pad))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Um grupo de botões de ação, com subtítulo e moldura.
    ''' </summary>
    Private NotInheritable Class GrupoAcoes
        Inherits Panel
        Public Subtitulo As Label
        Public ReadOnly Botoes As New List(Of Button)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using pen As New Pen(ControlPaint.Dark(BackColor, 0.06F))
                e.Graphics.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Página rolável com buffer duplo, onde ficam os cartões.
    ''' </summary>
    Private NotInheritable Class PainelPagina
        Inherits Panel
        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
        End Sub
    End Class

    ''' <summary>
    ''' Uma ComboBox sem foco sob o cursor engoliria a rodinha do mouse;
    ''' este filtro global rola a página em vez disso.
    ''' </summary>
    Private NotInheritable Class FiltroRodaLista
        Implements IMessageFilter

        Private Const WM_MOUSEWHEEL As Integer = &H20A
        Private ReadOnly _pagina As ScrollableControl

        Public Sub New(pagina As ScrollableControl)
            _pagina = pagina
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> WM_MOUSEWHEEL Then Return False
            Dim lista = TryCast(Control.FromChildHandle(m.HWnd), ComboBox)
            ' Wheel messages pass through untouched when the list has focus, is dropped down, or
            ' is outside this page.
            If lista Is Nothing OrElse lista.Focused OrElse lista.DroppedDown OrElse Not _pagina.Contains(lista) Then Return False
            ' The wheel delta is the signed high word of WParam: one notch down gives &HFF88,
            ' which is above &H7FFF, so it becomes 65416 - 65536 = -120.
            Dim delta = CInt((m.WParam.ToInt64() >> 16) And &HFFFFL)
            If delta > &H7FFF Then delta -= &H10000
            Dim pos = _pagina.AutoScrollPosition
            ' AutoScrollPosition is read as negative offsets and set as positive ones. The clamp
            ' at 0 stops scrolling above the top. Returning True swallows the message, so the
            ' ComboBox does not change its selection.
            _pagina.AutoScrollPosition = New Point(-pos.X, Math.Max(0, -pos.Y - delta))
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Monta o leiaute de uma raiz (janela ou aba) a partir do mapa.
    ''' </summary>
    Private NotInheritable Class TelaGenerica

        Private ReadOnly _raiz As Control
        Private ReadOnly _form As Form
        Private ReadOnly _mapa As MapaTela
        Private ReadOnly _todos As New Dictionary(Of String, Control)(StringComparer.OrdinalIgnoreCase)

        Private _esc As Single = 1
        Private _fonteCampo, _fonteTitulo, _fonteBotao, _fonteBotaoForte, _fonteSubtitulo As Font
        Private _hCampo, _hRotulo, _hTitulo As Integer

        Private _pagina As PainelPagina
        Private _acoes, _rodape, _ocultos As Panel

        Private ReadOnly _linhas As New List(Of LinhaOrganizada)
        Private ReadOnly _colunaAcoes As New List(Of Control)
        Private _organizando, _pendente As Boolean

        Public Sub New(raiz As Control, mapa As MapaTela)
            _raiz = raiz
            _form = TryCast(raiz, Form)
            _mapa = mapa
        End Sub

        Private Function Achar(nome As String) As Control
            Dim c As Control = Nothing
            _todos.TryGetValue(nome, c)
            Return c
        End Function

        Private Sub Colhe(r As Control)
            For Each c As Control In r.Controls
                ' Names match case-insensitively. The walk is depth-first, so among duplicate
                ' names the first one found wins, and a container comes before its children.
                If Not String.IsNullOrEmpty(c.Name) AndAlso Not _todos.ContainsKey(c.Name) Then _todos(c.Name) = c
                Colhe(c)
            Next
        End Sub


        Public Sub Montar()
            _raiz.SuspendLayout()
            ' Controls are collected before anything is moved, so the lookup sees the original
            ' tree.
            Colhe(_raiz)

            Using g As Graphics = _raiz.CreateGraphics()
                ' Scale factor for 96-dpi sizes: at 144 dpi it is 1.5.
                _esc = g.DpiX / 96.0F
            End Using
            _fonteCampo = New Font("Segoe UI", 11)
            _fonteTitulo = New Font("Segoe UI Semibold", 10.5F)
            _fonteSubtitulo = New Font("Segoe UI Semibold", 9.75F)
            _fonteBotao = New Font("Segoe UI", 9.75F)
            _fonteBotaoForte = New Font("Segoe UI Semibold", 11)
            Using t As New TextBox With {.Font = _fonteCampo}
                ' Field height follows a TextBox in the field font, so labels, buttons and title
                ' controls line up with text boxes.
                _hCampo = t.PreferredHeight
            End Using
            ' Measuring a capital with an accent together with a descender gives a height that
            ' fits any label text.
            Dim sz = TextRenderer.MeasureText("Ág", _fonteCampo)
            _hRotulo = sz.Height
            sz = TextRenderer.MeasureText("Ág", _fonteTitulo)
            _hTitulo = sz.Height

            ' Texts are applied before anything is measured, so sizes use the final text.
            For Each kv In _mapa.Textos
                Dim c = Achar(kv.Key)
                If c IsNot Nothing Then c.Text = kv.Value
            Next

            Dim menu = _raiz.Controls.OfType(Of MenuStrip)().FirstOrDefault()
            Dim tabs = _raiz.Controls.OfType(Of TabControl)().FirstOrDefault()

            _raiz.BackColor = CorFundo

            _pagina = New PainelPagina With {.Name = "PnlRaiz", .Dock = DockStyle.Fill,
                                             .BackColor = CorFundo}
            _ocultos = New Panel With {.Name = "PnlOcultos", .Visible = False, .Size = Size.Empty}

            For Each c In _mapa.Ocultos
                Dim ctrl = Achar(c)
                If ctrl IsNot Nothing Then
                    ctrl.Parent = _ocultos
                    ctrl.Visible = False
                End If
            Next

            For Each r In _mapa.Cartoes
                Dim cartoesDaLinha = New List(Of CartaoTela)
                For Each cm In r.Cartoes
                    Dim cartao = NovoCartao(cm)
                    AdicionaNoTitulo(cartao, cm.NoTitulo)
                    AdicionaLinhas(cartao, cm.Linhas)
                    ' Corpo
                    Dim corpo As Control = Nothing
                    If cm.Corpo <> "" Then
                        corpo = Achar(cm.Corpo)
                        If corpo IsNot Nothing Then
                            corpo.Dock = DockStyle.None
                            corpo.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                            corpo.Parent = cartao
                            Dim grade = TryCast(corpo, DataGridView)
                            If grade IsNot Nothing Then EstiloGrade(grade)
                            cartao.Corpo = corpo
                        End If
                    End If
                    _linhas.Add(New LinhaOrganizada With {
                        .Cartao = cartao, .Corpo = corpo, .PesoCorpo = cm.PesoCorpo})
                    cartoesDaLinha.Add(cartao)
                Next
                _pagina.Controls.AddRange(cartoesDaLinha.ToArray())
            Next

            If _mapa.Acoes.Count > 0 Then
                If _mapa.PosicaoAcoes = PosicaoAcoes.Direita Then MontaAcoesDireita() Else MontaAcoesRodape()
            End If

            TrataNaoMapeados(menu, tabs)

            _raiz.Controls.Add(_pagina)
            If _acoes IsNot Nothing Then _raiz.Controls.Add(_acoes)
            If _rodape IsNot Nothing Then _raiz.Controls.Add(_rodape)
            _raiz.Controls.Add(_ocultos)
            ' PnlRaiz docks last, into whatever the right or bottom strip and the menu leave; the
            ' menu is sent to the back so it docks first across the full width.
            _pagina.BringToFront()
            If menu IsNot Nothing Then
                menu.SendToBack()
                If _form IsNot Nothing Then _form.MainMenuStrip = menu
            End If

            ' After setup, layout runs again on every page, strip or footer resize; the window
            ' also reorganizes once it is shown at its final size.
            AddHandler _pagina.ClientSizeChanged, Sub() Organiza()
            If _acoes IsNot Nothing Then AddHandler _acoes.ClientSizeChanged, Sub() OrganizaAcoes()
            If _rodape IsNot Nothing Then AddHandler _rodape.ClientSizeChanged, Sub() OrganizaRodape()

            Dim filtroRoda As New FiltroRodaLista(_pagina)
            Application.AddMessageFilter(filtroRoda)
            ' The filter is process-wide, so it is removed together with the root; otherwise it
            ' would keep the page referenced.
            AddHandler _raiz.Disposed, Sub() Application.RemoveMessageFilter(filtroRoda)

            If _form IsNot Nothing Then
                ConfiguraJanela(_form, _mapa, _esc,
                    Sub()
                        Organiza()
                        OrganizaAcoes()
                    End Sub)
            End If

            ' The first layout runs now; when a window is shown, it runs again at the final size.
            _raiz.ResumeLayout(True)
            Organiza()
            OrganizaAcoes()
            OrganizaRodape()
        End Sub

        Private Function NovoCartao(m As CartaoMapa) As CartaoTela
            Return New CartaoTela With {.Titulo = m.Titulo, .Peso = m.Peso, .FonteTitulo = _fonteTitulo,
                                        .Esc = _esc, .HRotulo = _hRotulo, .HTitulo = _hTitulo}
        End Function

        ''' <summary>
        ''' Componentes que ficam no título do cartão.
        ''' </summary>
        Private Sub AdicionaNoTitulo(cartao As CartaoTela, nomes As List(Of String))
            For Each nome In nomes
                Dim c = Achar(nome)
                If c Is Nothing Then Continue For
                c.Dock = DockStyle.None
                c.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                Dim b = TryCast(c, Button)
                Dim rot = TryCast(c, Label)
                If b IsNot Nothing Then
                    EstiloDoBotao(b)
                    b.Size = New Size(TextRenderer.MeasureText(b.Text, b.Font).Width + CInt(28 * _esc), _hCampo + CInt(2 * _esc))
                ElseIf _mapa.Numericos.Contains(nome) Then
                    ' Title controls listed as numeric get the standard 100-unit field width.
                    PreparaCampo(c, 100, True)
                ElseIf rot IsNot Nothing Then
                    ' Rótulo do título: alinhado à direita, na cor dos rótulos.
                    rot.AutoSize = False
                    rot.AutoEllipsis = True
                    rot.BorderStyle = BorderStyle.None
                    rot.Font = _fonteCampo
                    rot.ForeColor = CorRotulo
                    rot.BackColor = Color.Transparent
                    rot.TextAlign = ContentAlignment.MiddleRight
                    ' Title labels are sized to their text plus a small margin, at field height.
                    rot.Size = New Size(TextRenderer.MeasureText(rot.Text, rot.Font).Width + CInt(4 * _esc), _hCampo)
                Else
                    PreparaCampo(c, 100, _mapa.Numericos.Contains(c.Name))
                End If
                c.Parent = cartao
                cartao.NoTitulo.Add(c)
                AddHandler c.VisibleChanged, AddressOf PedeOrganizar
            Next
        End Sub

        ''' <summary>
        ''' Blocos dos cartões
        ''' </summary>
        Private Sub AdicionaLinhas(cartao As CartaoTela, linhas As List(Of BlocoLeiaute()))
            For Each lin In linhas
                Dim temRotulo = lin.Any(Function(d) d.Rotulo <> "")
                Dim linhaOrg As New List(Of BlocoTela)
                For Each d In lin
                    Dim blocoOrg = CriaBloco(d)
                    ' If any block in the row has a label, unlabelled blocks reserve the label
                    ' strip too.
                    blocoOrg.ReservaRotulo = temRotulo AndAlso blocoOrg.Rotulo Is Nothing
                    ' The count before adding gives each block a tab index in map order.
                    blocoOrg.TabIndex = cartao.Controls.Count
                    blocoOrg.Parent = cartao
                    linhaOrg.Add(blocoOrg)
                Next
                cartao.Linhas.Add(linhaOrg)
            Next
        End Sub

        Private Function CriaBloco(d As BlocoLeiaute) As BlocoTela
            Dim linha = New BlocoTela With {.HCampoPadrao = _hCampo + CInt(2 * _esc)}

            If d.Rotulo <> "" Then
                ' A free-text label becomes the whole block, and any fields listed with it are
                ' ignored; its wrapped height depends on the text, so a text change triggers
                ' layout again.
                If _mapa.TextosCorridos.Contains(d.Rotulo) Then
                    Dim rot = TryCast(Achar(d.Rotulo), Label)
                    If rot IsNot Nothing Then
                        rot.Visible = True
                        rot.AutoSize = False
                        rot.BorderStyle = BorderStyle.None
                        rot.BackColor = Color.Transparent
                        rot.Font = _fonteCampo
                        rot.Parent = linha
                        linha.Rotulo = rot
                        AddHandler rot.TextChanged, AddressOf PedeOrganizar
                    End If
                    Return linha
                End If
                Dim rotulo = TryCast(Achar(d.Rotulo), Label)
                If rotulo IsNot Nothing Then
                    If d.Texto <> "" Then rotulo.Text = d.Texto
                    rotulo.Visible = True
                    rotulo.AutoSize = False
                    rotulo.AutoEllipsis = True
                    rotulo.Font = _fonteCampo
                    rotulo.ForeColor = CorRotulo
                    rotulo.BackColor = Color.Transparent
                    rotulo.TextAlign = ContentAlignment.BottomLeft
                    rotulo.Parent = linha
                    linha.Rotulo = rotulo
                End If
            End If

            If d.AlinhaCom <> "" Then linha.AlinhaCom = Achar(d.AlinhaCom)

            Dim i = 0
            For Each cm In d.Campos
                Dim c = Achar(cm.Nome)
                ' Names that are not found are skipped; tab indexes count only the fields that
                ' exist.
                If c Is Nothing Then Continue For
                c.Dock = DockStyle.None
                c.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                PreparaCampo(c, cm.Largura, _mapa.Numericos.Contains(c.Name))
                If cm.Elastico Then
                    ' The minimum is the width after PreparaCampo, already scaled; weights below 1
                    ' are raised to 1.
                    linha.Minimos(c) = c.Width
                    linha.Pesos(c) = Math.Max(cm.Peso, 1)
                End If
                c.Parent = linha
                c.TabIndex = i
                i += 1
                linha.Campos.Add(c)
                AddHandler c.VisibleChanged, AddressOf PedeOrganizar
            Next
            Return linha
        End Function

        ''' <summary>
        ''' Estilo/tamanho padrão de um campo do cartão.
        ''' </summary>
        Private Sub PreparaCampo(c As Control, largura As Integer, numerico As Boolean)
            ' Width is given in 96-dpi units; 0 keeps the control's current width.
            Dim largEsc = If(largura > 0, CInt(largura * _esc), c.Width)

            If TypeOf c Is Button Then
                EstiloDoBotao(DirectCast(c, Button))
                c.Size = New Size(largEsc, _hCampo + CInt(2 * _esc))
            ElseIf TypeOf c Is CheckBox Then
                c.Font = _fonteCampo
                c.ForeColor = CorTexto
                c.BackColor = Color.Transparent
                ' CheckBox and RadioButton size themselves, so a given width has no effect.
                DirectCast(c, CheckBox).AutoSize = True
            ElseIf TypeOf c Is RadioButton Then
                c.Font = _fonteCampo
                c.ForeColor = CorTexto
                c.BackColor = Color.Transparent
                DirectCast(c, RadioButton).AutoSize = True
            ElseIf TypeOf c Is Label Then
                Dim lb = DirectCast(c, Label)
                lb.Font = _fonteCampo
                lb.ForeColor = CorTexto
                lb.AutoSize = False
                lb.AutoEllipsis = True
                lb.BorderStyle = BorderStyle.FixedSingle
                lb.BackColor = CorSomenteLeitura
                lb.TextAlign = If(numerico, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft)
                lb.Size = New Size(largEsc, _hCampo)
            ElseIf TypeOf c Is PictureBox Then
                DirectCast(c, PictureBox).SizeMode = PictureBoxSizeMode.Zoom
                c.BackColor = Color.White
                ' A PictureBox with an explicit width becomes square.
                c.Size = New Size(largEsc, If(largura > 0, largEsc, c.Height))
            ElseIf TypeOf c Is ListBox Then
                c.Font = _fonteCampo
                c.Width = largEsc
            Else
                c.Font = _fonteCampo
                c.Width = largEsc
                Dim t = TryCast(c, TextBox)
                If t IsNot Nothing Then
                    t.BorderStyle = BorderStyle.FixedSingle
                    If numerico Then t.TextAlign = HorizontalAlignment.Center
                    ' Read-only text boxes get the same background as label fields and grid
                    ' headers.
                    If t.ReadOnly Then t.BackColor = CorSomenteLeitura
                End If
                Dim mt = TryCast(c, MaskedTextBox)
                If mt IsNot Nothing Then
                    If numerico Then mt.TextAlign = HorizontalAlignment.Center
                End If
                Dim rt = TryCast(c, RichTextBox)
                If rt IsNot Nothing Then
                    rt.BorderStyle = BorderStyle.FixedSingle
                End If
            End If
        End Sub

        ''' <summary>
        ''' Faixa de ações na vertical (à direita), com os grupos empilhados.
        ''' </summary>
        Private Sub MontaAcoesDireita()
            _acoes = New Panel With {.Name = "PnlAcoes", .Dock = DockStyle.Right, .Width = CInt(200 * _esc), .AutoScroll = True,
                                     .BackColor = Color.White}
            AddHandler _acoes.Paint, Sub(s, e)
                                         Using pen As New Pen(CorBorda)
                                             e.Graphics.DrawLine(pen, 0, 0, 0, _acoes.Height)
                                         End Using
                                     End Sub
            Dim grupos As New Dictionary(Of String, GrupoAcoes)(StringComparer.OrdinalIgnoreCase)
            For Each a In _mapa.Acoes
                Dim b = TryCast(Achar(a.Nome), Button)
                ' A button already placed in a card field or title stays there and is left out
                ' of the strip.
                If b Is Nothing OrElse TypeOf b.Parent Is BlocoTela OrElse TypeOf b.Parent Is CartaoTela Then Continue For
                If a.Grupo = "" Then
                    EstiloBotao(b, Tons(a.Acao), a.Solido, If(a.Solido, Tons(a.Acao).Cor, Tons(a.Acao).Fundo))
                    b.Dock = DockStyle.None
                    b.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    b.Parent = _acoes
                    b.TabIndex = _acoes.Controls.Count
                    _colunaAcoes.Add(b)
                Else
                    Dim g As GrupoAcoes = Nothing
                    If Not grupos.TryGetValue(a.Grupo, g) Then
                        ' A group takes its colours from the first action that names it; names are
                        ' matched case-insensitively.
                        g = New GrupoAcoes With {.BackColor = Tons(a.Acao).Fundo}
                        g.Subtitulo = New Label With {
                            .Text = a.Grupo, .Font = _fonteSubtitulo, .ForeColor = Tons(a.Acao).Texto,
                            .AutoSize = False, .BackColor = Color.Transparent,
                            .TextAlign = ContentAlignment.MiddleLeft}
                        g.Subtitulo.Parent = g
                        g.Parent = _acoes
                        g.TabIndex = _acoes.Controls.Count
                        _colunaAcoes.Add(g)
                        grupos(a.Grupo) = g
                    End If
                    ' Non-solid buttons inside a group get a white background, so they stand out
                    ' against the group's tinted fill.
                    EstiloBotao(b, Tons(a.Acao), a.Solido, Color.White) ' dentro do grupo, botão não sólido fica branco
                    b.Dock = DockStyle.None
                    b.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    b.Parent = g
                    b.TabIndex = g.Controls.Count
                    g.Botoes.Add(b)
                End If
                AddHandler b.VisibleChanged, Sub(s, e) OrganizaAcoes()
            Next
        End Sub

        ''' <summary>
        ''' Faixa de ações no rodapé da pagina.
        ''' </summary>
        Private Sub MontaAcoesRodape()
            _rodape = New Panel With {.Name = "PnlRodape", .Dock = DockStyle.Bottom,
                                      .Height = CInt(52 * _esc), .BackColor = Color.White}
            AddHandler _rodape.Paint, Sub(s, e)
                                          Using pen As New Pen(CorBorda)
                                              e.Graphics.DrawLine(pen, 0, 0, _rodape.Width, 0)
                                          End Using
                                      End Sub
            For Each a In _mapa.Acoes
                Dim b = TryCast(Achar(a.Nome), Button)
                If b Is Nothing OrElse TypeOf b.Parent Is BlocoTela OrElse TypeOf b.Parent Is CartaoTela Then Continue For
                EstiloBotao(b, Tons(a.Acao), a.Solido, If(a.Solido, Tons(a.Acao).Cor, Tons(a.Acao).Fundo))
                b.Dock = DockStyle.None
                b.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                b.Size = New Size(TextRenderer.MeasureText(b.Text, b.Font).Width + CInt(32 * _esc), CInt(34 * _esc))
                b.Parent = _rodape
                AddHandler b.VisibleChanged, Sub(s, e) OrganizaRodape()
            Next
            OrganizaRodape()
        End Sub

        Private Sub OrganizaRodape()
            If _rodape Is Nothing Then Return
            Dim pad = CInt(10 * _esc)
            Dim gap = CInt(8 * _esc)
            Dim cxEsq = pad
            Dim cxDir = _rodape.ClientSize.Width - pad
            For Each a In _mapa.Acoes
                Dim b = TryCast(Achar(a.Nome), Button)
                If b Is Nothing OrElse b.Parent IsNot _rodape OrElse Not VisivelProprio(b) Then Continue For
                ' Fechar buttons line up on the left in map order; the others go on the right.
                If a.Acao = Acao.Fechar Then
                    b.Location = New Point(cxEsq, (_rodape.ClientSize.Height - b.Height) \ 2)
                    cxEsq += b.Width + gap
                End If
            Next
            ' The list is walked backwards so that the buttons on the right keep the map's order
            ' from left to right.
            For i = _mapa.Acoes.Count - 1 To 0 Step -1
                Dim a = _mapa.Acoes(i)
                If a.Acao = Acao.Fechar Then Continue For
                Dim b = TryCast(Achar(a.Nome), Button)
                If b Is Nothing OrElse b.Parent IsNot _rodape OrElse Not VisivelProprio(b) Then Continue For
                cxDir -= b.Width
                b.Location = New Point(cxDir, (_rodape.ClientSize.Height - b.Height) \ 2)
                cxDir -= gap
            Next
        End Sub

        ''' <summary>
        ''' Controles da raiz que não entraram no mapa vão para um cartão "Outros".
        ''' </summary>
        Private Sub TrataNaoMapeados(menu As MenuStrip, tabs As TabControl)
            ' This must run after every mapped control has been moved into a card, the action
            ' strip or PnlOcultos, and before PnlRaiz, the strips and PnlOcultos are added to the
            ' root; whatever is still a direct child of the root here becomes a field of the
            ' "Outros" card.
            Dim sobrou = _raiz.Controls.Cast(Of Control)().
                Where(Function(c) c IsNot menu AndAlso c IsNot tabs AndAlso c IsNot _ocultos).ToList()
            If sobrou.Count = 0 Then Return

            Dim cartao As New CartaoTela With {.Titulo = "Outros", .FonteTitulo = _fonteTitulo,
                                               .Esc = _esc, .HRotulo = _hRotulo, .HTitulo = _hTitulo}
            Dim bls = sobrou.Select(Function(c) Bloco("", "", Campo(c.Name))).ToArray()
            AdicionaLinhas(cartao, New List(Of BlocoLeiaute()) From {bls})
            _linhas.Add(New LinhaOrganizada With {.Cartao = cartao})
            _pagina.Controls.Add(cartao)
        End Sub

        Private Sub PedeOrganizar(sender As Object, e As EventArgs)
            ' Many VisibleChanged or TextChanged events in a row collapse into one queued pass.
            ' Before the handle exists BeginInvoke cannot be used, so the pass runs at once.
            If _organizando OrElse _pendente Then Return
            If _raiz.IsHandleCreated Then
                _pendente = True
                _raiz.BeginInvoke(CType(
                    Sub()
                        _pendente = False
                        Organiza()
                    End Sub, MethodInvoker))
            Else
                Organiza()
            End If

        End Sub


        Private Sub Organiza()
            ' The flag stops a pass from starting again when it moves or resizes controls that
            ' raise events.
            If _organizando OrElse _pagina Is Nothing Then Return
            _organizando = True
            Try
                ' Até três voltas: a barra de rolagem pode mudar a área útil da página.
                For rodada = 1 To 3
                    Dim antes = _pagina.ClientSize
                    OrganizaUmaVez()
                    If _pagina.ClientSize = antes Then Return
                Next
            Finally
                _organizando = False
            End Try
        End Sub

        Private Sub OrganizaUmaVez()
            Try
                _pagina.SuspendLayout()

                Dim gap = CInt(6 * _esc)
                Dim vgap = CInt(6 * _esc)
                Dim hMinimo = CInt(120 * _esc)

                Dim w = _pagina.ClientSize.Width - 2 * gap
                w = Math.Max(w, CInt(360 * _esc))
                Dim off = _pagina.AutoScrollPosition

                ' Cada linha do mapa agrupada.
                Dim porLinha As List(Of List(Of LinhaOrganizada)) = AgrupaPorLinhaDoMapa()

                ' 1) Cada cartão: organiza na sua largura e guarda a altura do título e das linhas.
                Dim alturaTitulo As New Dictionary(Of CartaoTela, Integer)
                Dim pesoCorpoTotal = 0
                For Each linha As List(Of LinhaOrganizada) In porLinha
                    Dim pesoTotal = linha.Sum(Function(li) li.Cartao.Peso)
                    For Each li In linha
                        ' Card width is shared by weight after the gaps. Example: w = 1000, vgap
                        ' 6, weights 1 and 2 give 994/3 = 331 and 663.
                        Dim largItem = If(pesoTotal > 0, CInt((w - vgap * (linha.Count - 1)) * li.Cartao.Peso / pesoTotal), w)
                        alturaTitulo(li.Cartao) = li.Cartao.Organiza(largItem)
                        If li.Corpo IsNot Nothing Then pesoCorpoTotal += li.PesoCorpo
                    Next
                Next

                ' 2) Soma a altura fixa das linhas; o que sobra da página vai para os corpos.
                Dim cursorBase = 0
                For Each linha As List(Of LinhaOrganizada) In porLinha
                    cursorBase += linha.Max(Function(li) alturaTitulo(li.Cartao)) + vgap
                Next
                ' Spare height goes to the bodies. It is never less than hMinimo per unit of body
                ' weight; if the window is too short, the page scrolls instead.
                Dim sobraCorpo = Math.Max(_pagina.ClientSize.Height - gap - cursorBase, pesoCorpoTotal * hMinimo)

                ' 3) Reparte a sobra pelos pesos dos corpos e posiciona os cartões lado a lado.
                Dim y = gap
                Dim sobraRest = sobraCorpo
                Dim pesoCorpoRest = pesoCorpoTotal
                For Each linha As List(Of LinhaOrganizada) In porLinha
                    Dim pesoTotal = linha.Sum(Function(li) li.Cartao.Peso)
                    Dim altura As Integer
                    If linha.Any(Function(li) li.Corpo IsNot Nothing) Then
                        Dim pesoDaLinha = linha.Where(Function(li) li.Corpo IsNot Nothing).Sum(Function(li) li.PesoCorpo)
                        ' A row holding all the remaining body weight takes all the remaining
                        ' height, so rounding never leaves pixels unassigned. Example: 600 px and
                        ' rows with weights 1 and 2 give 200, then the whole 400.
                        Dim sobraDaLinha = If(pesoDaLinha = pesoCorpoRest OrElse pesoCorpoTotal = 0, sobraRest, CInt(sobraRest * pesoDaLinha / pesoCorpoRest))
                        sobraRest -= sobraDaLinha
                        pesoCorpoRest -= pesoDaLinha
                        altura = linha.Max(Function(li) alturaTitulo(li.Cartao)) + Math.Max(sobraDaLinha, hMinimo)
                    Else
                        altura = linha.Max(Function(li) alturaTitulo(li.Cartao))
                    End If
                    Dim x = gap
                    For Each li In linha
                        Dim largItem = If(pesoTotal > 0, CInt((w - vgap * (linha.Count - 1)) * li.Cartao.Peso / pesoTotal), w)
                        ' The offset (zero or negative) keeps cards at their scrolled position,
                        ' because SetBounds uses client coordinates.
                        li.Cartao.SetBounds(x + off.X, y + off.Y, largItem, altura)
                        li.Cartao.Acomoda()
                        li.Cartao.Invalidate()
                        x += largItem + vgap
                    Next
                    y += altura + vgap
                Next

                ' 4) Barra horizontal só quando a largura mínima não cabe na página.
                Dim largMinima = w + 2 * gap
                ' The horizontal scroll range is set only when w was raised to the 360 minimum and
                ' no longer fits; y includes the final gap.
                Dim hbarra = If(largMinima > _pagina.ClientSize.Width, w + 2 * gap, 0)
                _pagina.AutoScrollMinSize = New Size(hbarra, y)
            Finally
                _pagina.ResumeLayout(True)
            End Try

        End Sub


        ''' <summary>
        ''' Agrupa os cartões pela linha do mapa; os que sobram (Outros) ficam cada um numa linha.
        ''' </summary>
        Private Function AgrupaPorLinhaDoMapa() As List(Of List(Of LinhaOrganizada))
            Dim porLinha As New List(Of List(Of LinhaOrganizada))
            Dim n = 0
            For Each r In _mapa.Cartoes
                Dim g As New List(Of LinhaOrganizada)
                For i = 1 To r.Cartoes.Count
                    ' This relies on _linhas holding the cards in map order, with exactly
                    ' r.Cartoes.Count entries per map row, as Montar appends them; the "Outros"
                    ' card comes after those and gets a row of its own.
                    g.Add(_linhas(n))
                    n += 1
                Next
                porLinha.Add(g)
            Next
            While n < _linhas.Count
                porLinha.Add(New List(Of LinhaOrganizada) From {_linhas(n)})
                n += 1
            End While
            Return porLinha
        End Function

        Private Sub OrganizaAcoes()
            If _acoes Is Nothing Then Return
            Dim pad = CInt(8 * _esc)
            Dim gap = CInt(8 * _esc)
            Dim vgap = CInt(8 * _esc) ' margem interna dos grupos
            Dim w = _acoes.ClientSize.Width - 2 * pad
            Dim off = _acoes.AutoScrollPosition
            Dim y = pad

            For Each c In _colunaAcoes
                Dim b = TryCast(c, Button)
                If b IsNot Nothing Then
                    If Not VisivelProprio(b) Then Continue For
                    ' Buttons outside groups span the strip width at a fixed height.
                    b.SetBounds(pad + off.X, y + off.Y, w, CInt(46 * _esc))
                    y += b.Height + gap
                Else
                    Dim g = DirectCast(c, GrupoAcoes)
                    Dim visiveis = g.Botoes.Where(Function(bt) VisivelProprio(bt)).ToList()
                    ' A group with no visible button is collapsed instead of keeping its subtitle.
                    If visiveis.Count = 0 Then
                        g.Size = Size.Empty
                        Continue For
                    End If
                    Dim ty = vgap
                    g.Subtitulo.SetBounds(vgap, ty, w - 2 * vgap, g.Subtitulo.PreferredHeight)
                    ty += g.Subtitulo.Height + CInt(4 * _esc)
                    For Each bv In visiveis
                        ' Group buttons wrap their text to the strip width, and their height
                        ' follows it, never below 32 px scaled.
                        Dim sz = TextRenderer.MeasureText(bv.Text, bv.Font, New Size(w - 2 * vgap - CInt(12 * _esc), 0), TextFormatFlags.WordBreak)
                        Dim h = Math.Max(CInt(32 * _esc), sz.Height + CInt(10 * _esc))
                        bv.SetBounds(vgap, ty, w - 2 * vgap, h)
                        ty += h + CInt(4 * _esc)
                    Next
                    g.SetBounds(pad + off.X, y + off.Y, w, ty - CInt(4 * _esc) + vgap)
                    y += g.Height + gap
                End If
            Next
            ' The scroll height lets every stacked group be reached when the strip is shorter than
            ' its contents.
            _acoes.AutoScrollMinSize = New Size(0, y + pad - gap)
        End Sub

        ''' <summary>
        ''' Cor e estilo de um botão: pela ação que o mapa lhe dá ou, sem ela, como Fechar.
        ''' </summary>
        Private Sub EstiloDoBotao(btn As Button)
            Dim a = _mapa.Acoes.FirstOrDefault(Function(x) String.Equals(x.Nome, btn.Name, StringComparison.OrdinalIgnoreCase))
            ' A button the map gives no action is styled as a non-solid Fechar.
            Dim acaoBtn = If(a IsNot Nothing, a.Acao, Acao.Fechar)
            Dim solido = a IsNot Nothing AndAlso a.Solido
            EstiloBotao(btn, Tons(acaoBtn), solido, If(solido, Tons(acaoBtn).Cor, Tons(acaoBtn).Fundo))
        End Sub

        ''' <summary>
        ''' Visual dos botões (fonte, borda, fundo).
        ''' </summary>
        Private Sub EstiloBotao(btn As Button, tom As Tom, solido As Boolean, fundo As Color)
            btn.FlatStyle = FlatStyle.Flat
            btn.UseVisualStyleBackColor = False
            btn.FlatAppearance.BorderSize = 1
            btn.Cursor = Cursors.Hand
            If solido Then
                btn.BackColor = tom.Cor
                btn.ForeColor = Color.White
                btn.FlatAppearance.BorderColor = tom.Cor
                btn.FlatAppearance.MouseOverBackColor = ControlPaint.Dark(tom.Cor, 0.05F)
                btn.Font = _fonteBotaoForte
            Else
                btn.BackColor = fundo
                btn.ForeColor = tom.Texto
                btn.FlatAppearance.BorderColor = Mistura(tom.Cor, fundo, 0.45F)
                btn.FlatAppearance.MouseOverBackColor = Mistura(tom.Cor, fundo, 0.12F)
                btn.Font = _fonteBotao
            End If
        End Sub

        Private Sub EstiloGrade(g As DataGridView)
            g.BorderStyle = BorderStyle.None
            g.BackgroundColor = Color.White
            g.GridColor = Color.FromArgb(227, 231, 237)
            g.EnableHeadersVisualStyles = False
            g.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            g.ColumnHeadersDefaultCellStyle.BackColor = CorSomenteLeitura
            g.ColumnHeadersDefaultCellStyle.ForeColor = CorTexto
            g.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI Semibold", 9)
            g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ' Header and row heights are scaled, and header resizing is turned off, so the look
            ' stays fixed.
            g.ColumnHeadersHeight = CInt(30 * _esc)
            g.DefaultCellStyle.Font = New Font("Segoe UI", 9.75F)
            g.DefaultCellStyle.SelectionBackColor = Color.FromArgb(220, 235, 251)
            g.DefaultCellStyle.SelectionForeColor = CorTexto
            g.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(247, 249, 252)
            g.RowTemplate.Height = CInt(25 * _esc)
        End Sub

        Private NotInheritable Class LinhaOrganizada
            Public Cartao As CartaoTela
            ''' <summary>
            ''' Nothing here means the card has no body and gets no share of the spare height.
            ''' </summary>
            Public Corpo As Control
            Public PesoCorpo As Integer
        End Class
    End Class

#End Region

End Class
