' Shows one invoice item in an editable dialog and turns the user's edits back into that item. The
' constructor clones the item, builds a grouped grid of text boxes from a field map, and fills
' them in using reflection on NotaFiscalDados. On confirm, the edits are written back to the
' clone, and then either CalculoItemNota recalculates it or, when the unlock box is checked and a
' calculated value was changed, the hand-typed taxes are kept. The CEST check and the product
' buttons read NCM, CEST, Unidade and CFOP straight from the boxes and write them to the product
' record through ADOProdutoFiscalRepository, after listing the differences and asking the user.
Imports ComunicaoSefaz
Imports BeltaRex

Public Class FrmItemNota

    '''<summary>Configuração usada para recalcular o item.</summary>
    Private ReadOnly _cfg As ConfiguracaoCalculoItem

    ''' <summary>Mapa dos campos editáveis do grid.</summary>
    Private ReadOnly _campos As List(Of CampoItem)

    ''' <summary>Cada campo (pela propriedade) e sua caixa de edição.</summary>
    Private ReadOnly _caixas As New Dictionary(Of String, TextBox)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Classe do item, para ler/gravar valores por nome.</summary>
    Private ReadOnly _tipo As Type = GetType(NotaFiscalDados)

    ''' <summary>Último valor colocado na caixa de cada calculado. Serve para
    ''' saber quando o usuário realmente mexeu nele.</summary>
    Private ReadOnly _mostrado As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)


    ''' <summary>Quando o item abriu com o imposto aberto à mão, guarda assim.</summary>
    Private _abertoManual As Boolean

    ''' <summary>
    ''' Holds the clone made in the constructor, not the caller's item, so the caller's object stays
    ''' untouched if the dialog is cancelled; callers read the edited item here after
    ''' DialogResult.OK.
    ''' </summary>
    Public ReadOnly Property Resultado As NotaFiscalDados

    ''' <summary>Diz se o usuário mexeu em algum valor calculado.</summary>
    Public ReadOnly Property CalculadosEditados As Boolean

    ''' <summary>Os campos montados, para quem quiser conferir.</summary>
    Public ReadOnly Property Campos() As IReadOnlyList(Of CampoItem)
        Get
            Return _campos
        End Get
    End Property

    '''<summary>A escala do Windows, para o tamanho sair o mesmo em qualquer vídeo.</summary>
    Private ReadOnly _esc As Single = 1.0!


    ''' <summary>
    ''' Widths are given unscaled and pass through Px at build time; at 100% one grid row is 3 ×
    ''' (150 + 135) = 855 px, across six table columns.
    ''' </summary>
    Private Const LarguraRotuloGrid As Integer = 150
    Private Const LarguraCampoGrid As Integer = 135
    Private Const ParesPorLinhaGrid As Integer = 3

    ''' <summary>
    ''' Public so the field map and MontaCampos use the same group name; only this group gets the
    ''' product buttons.
    ''' </summary>
    Public Const GrupoProduto As String = "Produto"

    ''' <summary>
    ''' Converts a design-time pixel size to the current scale. At 125%, Px(150) = 187.5, which CInt
    ''' rounds to even, giving 188, and Px(135) = 168.75 → 169.
    ''' </summary>
    Private Function Px(valor As Integer) As Integer
        Return CInt(valor * _esc)
    End Function

    '''<summary>Em que escala o Windows está: 1,0 normal, 1,25 com a escala a 125%, etc.</summary>
    Private Shared Function EscalaDpi() As Single
        ' Reads the DPI of the screen device context; 120 DPI gives 120 / 96 = 1.25.
        Using g As Drawing.Graphics = Drawing.Graphics.FromHwnd(IntPtr.Zero)
            Return g.DpiX / 96.0!
        End Using
    End Function

    Public Sub New(item As NotaFiscalDados, cfg As ConfiguracaoCalculoItem,
                   mostrarReforma As Boolean, origemDoImposto As String)
        InitializeComponent()

        ' O grid tem as larguras em pixels, pensadas para o vídeo normal.
        ' Em tela com a escala do Windows acima de 100% o formulário
        ' sairia maior que o espaço e os campos cortados.
        _esc = EscalaDpi()
        ' At 100% nothing is rescaled. Otherwise the form grows by the factor and is then clamped
        ' to the working area of the monitor under the cursor, keeping a 40 px horizontal and 60
        ' px vertical margin (scaled).
        If _esc <> 1.0! Then
            Scale(New SizeF(_esc, _esc))
            MinimumSize = New Size(Px(800), Px(500))
            With Screen.FromPoint(Cursor.Position).WorkingArea
                ClientSize = New Size(
                    Math.Min(ClientSize.Width, .Width - Px(40)),
                    Math.Min(ClientSize.Height, .Height - Px(60)))
            End With
        End If


        If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))

        ' Every later edit and recalculation works on this clone; the original item is only read
        ' for ModoCalculo below.
        _Resultado = item.Clonar()
        _cfg = If(cfg, New ConfiguracaoCalculoItem())

        ' When mostrarReforma is False, every field flagged SoComReforma is dropped, so the
        ' IBS/CBS group gets no boxes at all and Caixa() for those properties will not find them.
        _campos = TodosOsCampos().
            Where(Function(c) mostrarReforma OrElse Not c.SoComReforma).ToList()

        ' MontaCampos must run before MostraValores, because MostraValores looks up each field's
        ' box in _caixas.
        MontaCampos()
        MostraValores()

        _abertoManual = (item.ModoCalculo = ModoCalculoItem.ManualNoCalculado)
        ' Checking the box fires ChkEditarCalculados_CheckedChanged, which unlocks the calculated
        ' boxes, so this has to run after MontaCampos has created them.
        If _abertoManual Then ChkEditarCalculados.Checked = True

        LbOrigem.Text = If(String.IsNullOrWhiteSpace(origemDoImposto), "",
                           $"Imposto do item: {origemDoImposto}")
        Text = $"Item {Resultado.Item} — {Resultado.NomeProduto}"
    End Sub

    ' -------------------------------------------------------------------
    '   O mapa dos campos: o que aparece em cada grupo do grid
    ' -------------------------------------------------------------------
    Private Shared Function C(grupo As String, rotulo As String, prop As String,
        Optional numerico As Boolean = True, Optional calculado As Boolean = False,
        Optional reforma As Boolean = False, Optional centralizado As Boolean = False,
        Optional largo As Boolean = False) As CampoItem
        ' The positional optionals are, in order: numeric, calculated (read-only), reform-only,
        ' centred, and wide. For example, C("IBS/CBS", "Base", "BaseIbsCbs", True, True, True) is
        ' numeric, calculated and shown only with the reform.
        Return New CampoItem With {
            .Grupo = grupo,
            .Rotulo = rotulo,
            .Propriedade = prop,
            .Numerico = numerico,
            .Calculado = calculado,
            .SoComReforma = reforma,
            .Centralizado = centralizado,
            .Largo = largo
        }
    End Function

    Public Shared Function TodosOsCampos() As List(Of CampoItem)
        ' The order of this list sets both the order of the groups (first appearance wins in
        ' MontaCampos' Distinct) and the order of the boxes inside each group. Each Propriedade
        ' must match a NotaFiscalDados property exactly, because Type.GetProperty is
        ' case-sensitive even though _caixas ignores case. CodProduto is marked calculated, so it
        ' is read-only, and the unlock checkbox skips it.
        Return New List(Of CampoItem) From { ' campos do PRODUTO — largura na tela do produto
            C(GrupoProduto, "Código", "CodProduto", False, True, False, True, False), ' Codigo é a chave: não deixa mexer, igual no cadastro.
            C(GrupoProduto, "Cód. usuário", "CodigoUsuario", False, False, False, True, False),
            C(GrupoProduto, "Descrição", "NomeProduto", False, False, False, False, True),
            C(GrupoProduto, "NCM", "ClassificacaoFiscal", False, False, False, True, False),
            C(GrupoProduto, "CEST", "CEST", False, False, False, True, False),
            C(GrupoProduto, "CFOP", "CFOP", False, False, False, True, False),
            C(GrupoProduto, "CST/CSOSN", "CST", False, False, False, True, False),
            C(GrupoProduto, "Unidade", "Unidade", False, False, False, True, False),
            C(GrupoProduto, "Com", "Com", True, False, False, False, False),
            C(GrupoProduto, "OC", "OrdemCompra", False, False, False, True, False),
            C(GrupoProduto, "Item OC", "NumeroOrdemCompra", False, False, False, True, False),
        C("Valores", "Quantidade", "Quantidade"), ' Valores do item — são desta linha da nota, não sai no cadastro
            C("Valores", "Valor unitário", "ValorUnitario"),
            C("Valores", "Valor total", "ValorTotal", True, True),
            C("Valores", "Desconto", "Desconto"),
            C("Valores", "Frete", "Frete"),
            C("Valores", "Seguro", "Seguro"),
            C("Valores", "Outras despesas", "Outras"),
            C("Valores", "Total do item", "TotalItem", True, True),
            C("ICMS", "Redução da base %", "ReducaoBase"),
            C("ICMS", "Base", "BaseIcms", True, True),
            C("ICMS", "Alíquota %", "Icms"),
            C("ICMS", "Valor", "ValorIcms", True, True),
            C("ICMS", "Modalidade da BC", "ModalidadeBaseCalculo", False),
            C("ICMS", "ICMS desoneração", "ValorIcmsDesoneracao"),
            C("ST", "MVA %", "PercentualValorAgregado"),
            C("ST", "Alíquota ST %", "AliquotaICMSST"),
            C("ST", "Base ST", "BaseCalculoICMSST", True, True),
            C("ST", "Valor ST", "ValorIcmsST", True, True),
            C("ST", "vBCSTRet", "vBCSTRet"),
            C("ST", "pST", "pST"),
            C("ST", "vICMSSubstituto", "vICMSSubstituto"),
            C("ST", "vICMSSTRet", "vICMSSTRet"),
            C("IPI", "CST", "CstIPI", False),
            C("IPI", "Alíquota %", "AliquotaIPI", False),
            C("IPI", "Base", "BaseCalculoIPI", True, True),
            C("IPI", "Valor", "ValorIPi", True, True),
            C("IPI", "IPI devolução", "IPI_Devolucao"),
            C("PIS/COFINS", "CST PIS", "CstPis", False, False, False, True),
            C("PIS/COFINS", "PIS %", "Pis"),
            C("PIS/COFINS", "Base PIS", "BasePis", True, True),
            C("PIS/COFINS", "Valor PIS", "ValorPis", True, True),
            C("PIS/COFINS", "CST COFINS", "CstCofins", False, False, False, True),
            C("PIS/COFINS", "COFINS %", "confins"),
            C("PIS/COFINS", "Base COFINS", "BaseCofins", True, True),
            C("PIS/COFINS", "Valor COFINS", "ValorCofins", True, True),
            C("DIFAL", "Alíq. interestadual", "pICMSInter", False, True, False, True),
            C("DIFAL", "Alíq. interna destino", "AliquotaInternaDestino", True, True),
            C("DIFAL", "FCP %", "pFCPUFDest", True, True),
            C("DIFAL", "Base FCP", "BaseFCP", True, True),
            C("DIFAL", "Valor DIFAL", "VIcmsDestino", True, True),
            C("DIFAL", "Valor FCP", "VIcmsFCPDestino", True, True),
            C("DIFAL", "Valor remetente", "VIcmsRemetente", True, True),
            C("IBS/CBS", "CST", "CSTIbsCbs", False, , True),
            C("IBS/CBS", "cClassTrib", "cCLASStRIB", False, , True),
            C("IBS/CBS", "IBS %", "IBS", True, , True),
            C("IBS/CBS", "CBS %", "CBS", True, , True),
            C("IBS/CBS", "IS %", "I_S", True, , True),
            C("IBS/CBS", "Base", "BaseIbsCbs", True, True, True),
            C("IBS/CBS", "Valor IBS", "ValorIBS", True, True, True),
            C("IBS/CBS", "Valor CBS", "ValorCBS", True, True, True),
            C("IBS/CBS", "Valor IS", "ValorIS", True, True, True)
        }
    End Function

    ' -------------------------------------------------------------------
    '   Monta o painel com uma tabela de 6 colunas: três pares rótulo/caixa
    ' -------------------------------------------------------------------
    Private Sub MontaCampos()
        ' Layout is suspended while dozens of controls are added, so the panel lays out once at
        ' ResumeLayout.
        PnlCampos.SuspendLayout()

        Dim colR As Integer = Px(LarguraRotuloGrid)
        Dim colC As Integer = Px(LarguraCampoGrid)
        ' A wide box spans all three label/box pairs; at 100% that is 855 px.
        Dim caixaC As Integer = ParesPorLinhaGrid * (colR + colC)

        For Each grupo In _campos.Select(Function(c) c.Grupo).Distinct()

            Dim box As New GroupBox With {
                .Text = grupo,
                .AutoSize = True,
                .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                .Padding = New Padding(Px(10), Px(6), Px(10), Px(8))
            }

            ' Em cima: as caixas largas (descrição do produto, por
            ' exemplo). Largura total, rótulo acima da caixa lá dentro.
            Dim y As Integer = Px(20)
            ' Wide fields are stacked first, each with its label above it, and y moves down past
            ' each box so the pair table starts below them. In the shown map only Descrição is
            ' wide.
            For Each campo In _campos.Where(Function(c) c.Grupo = grupo AndAlso c.Largo)
                Dim lbl = New Label With {
                    .Text = campo.Rotulo, .AutoSize = True,
                    .Location = New Point(Px(10), y)}
                ' The label height is measured so the box sits just under the text, whatever the
                ' font.
                Dim altLbl = TextRenderer.MeasureText(lbl.Text, Font).Height
                Dim cx = New TextBox With {
                    .Name = "Txt" & campo.Propriedade,
                    .Width = caixaC,
                    .Location = New Point(Px(10), y + altLbl + Px(4)),
                    .ReadOnly = campo.Calculado, .Tag = campo}
                If campo.Calculado Then cx.BackColor = Color.FromArgb(238, 241, 245)
                box.Controls.Add(lbl) : box.Controls.Add(cx)
                ' Boxes are keyed by property name, and every later read, write and comparison
                ' goes through this dictionary.
                _caixas(campo.Propriedade) = cx
                y = cx.Bottom + Px(6)
            Next

            ' Embaixo, o resto em pares: rótulo/caixa lado a lado
            Dim t = New TableLayoutPanel With {.ColumnCount = 6, .AutoSize = True,
                                   .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                                   .Location = New Point(Px(10), y)}
            ' Adds three label/box column pairs. The table fills row by row, so every three fields
            ' start a new row.
            For k As Integer = 0 To ParesPorLinhaGrid - 1
                t.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, colR))
                t.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, colC))
            Next

            For Each campo In _campos.Where(Function(c) c.Grupo = grupo AndAlso Not c.Largo)
                Dim rot = New Label With {
                    .Text = campo.Rotulo, .AutoSize = True,
                    .Anchor = AnchorStyles.Left, .Margin = New Padding(Px(3), Px(8), Px(3), Px(3))}
                Dim cx = New TextBox With {
                    .Name = "Txt" & campo.Propriedade,
                    .Width = colC - Px(10),
                    .ReadOnly = campo.Calculado,
                    .TextAlign = If(campo.Numerico OrElse campo.Centralizado,
                                    HorizontalAlignment.Center, HorizontalAlignment.Left),
                    .Tag = campo}
                ' Read-only calculated boxes get the same grey that the unlock checkbox restores
                ' when it locks them again.
                If campo.Calculado Then cx.BackColor = Color.FromArgb(238, 241, 245)
                t.Controls.Add(rot) : t.Controls.Add(cx)
                _caixas(campo.Propriedade) = cx
            Next

            ' Called after the group's fields are added, so the buttons land below them.
            If grupo = GrupoProduto Then MontaBotoesDoProduto(t)

            box.Controls.Add(t)
            PnlCampos.Controls.Add(box)
        Next

        PnlCampos.ResumeLayout()
    End Sub

    Private Sub MontaBotoesDoProduto(t As TableLayoutPanel)
        ' Manda os botões deste grupo para uma linha nova, para eles ficarem
        ' numa linha só deles, embaixo dos campos do grupo.
        Dim colunas As Integer = 6
        ' Pads the current row with empty labels so the button strip starts a fresh row. The
        ' product group has 10 non-wide fields, which makes 20 controls; 20 Mod 6 = 2, so labels
        ' are added for i = 2…5, reaching 24.
        Dim resto As Integer = t.Controls.Count Mod colunas
        If resto > 0 Then
            For i As Integer = resto To colunas - 1
                t.Controls.Add(New Label With {.Text = "", .AutoSize = True, .Margin = New Padding(0)})
            Next
        End If

        Dim botoes = New FlowLayoutPanel With {
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False,
            .Margin = New Padding(Px(3), Px(10), Px(3), Px(2))}

        Dim cor As Color = Color.FromArgb(21, 101, 160)
        ' The button is created here and wired with AddHandler rather than Handles, because it
        ' only exists once the product group is built.
        CmdVerificarCest = New Button With {
            .Text = "Verificar NCM × CEST", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .MinimumSize = New Size(Px(190), Px(32)), .FlatStyle = FlatStyle.Flat,
            .Margin = New Padding(0, 0, Px(8), 0), .ForeColor = cor}
        CmdVerificarCest.FlatAppearance.BorderColor = cor
        AddHandler CmdVerificarCest.Click, AddressOf VerificarCest_Click

        Dim corGravar As Color = Color.FromArgb(39, 110, 92)
        CmdSalvarNoProduto = New Button With {
            .Text = "Salvar no cadastro do produto", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .MinimumSize = New Size(Px(230), Px(32)), .FlatStyle = FlatStyle.Flat,
            .Margin = New Padding(0), .ForeColor = corGravar}
        CmdSalvarNoProduto.FlatAppearance.BorderColor = Color.FromArgb(39, 150, 92)
        AddHandler CmdSalvarNoProduto.Click, AddressOf SalvarNoProduto_Click

        ' A code of 0 or less means the item did not come from the product catalogue, so there is
        ' no record to save to; the button is disabled and greyed out.
        Dim temProduto As Boolean = Resultado.CodProduto > 0
        CmdSalvarNoProduto.Enabled = temProduto
        If Not temProduto Then CmdSalvarNoProduto.ForeColor = Color.FromArgb(140, 148, 158)

        botoes.Controls.Add(CmdVerificarCest) : botoes.Controls.Add(CmdSalvarNoProduto)
        t.Controls.Add(botoes)
        ' Spanning all six columns keeps both buttons on their own row.
        t.SetColumnSpan(botoes, colunas)
    End Sub

    ''' <summary>
    ''' The indexer throws KeyNotFoundException when the property has no box, for example a reform
    ''' field while the reform is hidden; TextoDaCaixa is the lenient version.
    ''' </summary>
    Public Function Caixa(propriedade As String) As TextBox
        Return _caixas(propriedade)
    End Function

    ' -------------------------------------------------------------------
    '   Número com o formato da janela de Lançamento:
    '   separador de milhar, no mínimo duas casas e as demais só se houver.
    ' -------------------------------------------------------------------
    Public Shared Function TextoDecimal(v As Decimal) As String
        ' "#,##0.00" forces thousands separators and two decimals, and the 26 optional # digits
        ' show any further decimals only when present. In pt-BR, 1234.5 gives "1.234,50" and
        ' 3.14159 gives "3,14159".
        Return v.ToString("#,##0.00" & New String("#"c, 26),
                          System.Globalization.CultureInfo.CurrentCulture)
    End Function

    '''<summary>Coloca o item na tela.</summary>
    Private Sub MostraValores()
        ' Clearing and rebuilding _mostrado here makes the values just shown the new baseline that
        ' CalculadoFoiDigitado compares against.
        _mostrado.Clear()
        For Each campo In _campos
            ' A property missing from NotaFiscalDados makes GetProperty return Nothing, and the
            ' call fails here, so the field map and the class must stay in step.
            Dim v As Object = _tipo.GetProperty(campo.Propriedade).GetValue(Resultado, Nothing)
            Dim cx = _caixas(campo.Propriedade)
            ' Only Decimal values in numeric fields use TextoDecimal; integers, strings and
            ' Decimals in non-numeric fields such as pICMSInter use plain ToString.
            If campo.Numerico AndAlso TypeOf v Is Decimal Then
                cx.Text = TextoDecimal(CDec(v))
            Else
                cx.Text = If(v Is Nothing, "", v.ToString())
            End If
            If campo.Calculado Then _mostrado(campo.Propriedade) = cx.Text
        Next
        LbTotalItem.Text = "Total do item: " & Resultado.TotalItem.ToString("N2")
    End Sub

    '''<summary>Joga os valores da tela para o item. Devolve a lista dos erros.</summary>
    Public Function AplicaCampos() As List(Of String)
        Dim erros As New List(Of String)
        For Each campo In _campos
            Dim cx = _caixas(campo.Propriedade)
            ' Read-only boxes are skipped, so calculated values reach the item only while the
            ' checkbox has unlocked them, and CodProduto is never written.
            If cx.ReadOnly Then Continue For
            Dim p = _tipo.GetProperty(campo.Propriedade)
            ' Properties that are absent or have no setter are silently left alone.
            If p Is Nothing OrElse Not p.CanWrite Then Continue For

            Dim t As String = cx.Text.Trim()
            Dim tipoProp As Type = p.PropertyType
            Try
                If tipoProp Is GetType(Decimal) Then
                    Dim dec As Decimal
                    ' Empty, unparsable or negative input is rejected. NumberStyles.Number accepts
                    ' the current culture's grouping, so "1.234,56" in pt-BR parses to 1234.56.
                    If t = "" OrElse Not Decimal.TryParse(t,
                            Globalization.NumberStyles.Number,
                            Globalization.CultureInfo.CurrentCulture, dec) OrElse dec < 0 Then
                        erros.Add($"{campo.Rotulo} ({campo.Grupo}): informe um número")
                        Continue For
                    End If
                    p.SetValue(Resultado, dec, Nothing)
                ElseIf tipoProp Is GetType(Short) Then
                    ' For an empty box, CShort, CLng and CInt throw, and the Catch reports "valor
                    ' inválido", so integer fields cannot be left blank.
                    p.SetValue(Resultado, CShort(t), Nothing)
                ElseIf tipoProp Is GetType(Long) Then
                    p.SetValue(Resultado, CLng(t), Nothing)
                ElseIf tipoProp Is GetType(Integer) Then
                    p.SetValue(Resultado, CInt(t), Nothing)
                Else
                    ' Any other property type gets the trimmed text as is; if SetValue rejects it,
                    ' the error lands in the Catch below.
                    p.SetValue(Resultado, t, Nothing)
                End If
            Catch ex As Exception
                erros.Add($"{campo.Rotulo} ({campo.Grupo}): valor inválido")
            End Try
        Next
        ' Fields that parsed have already been written to Resultado even when others failed, so
        ' the item can be partly updated when errors are returned.
        Return erros
    End Function

    ''' <summary>Refaz o item com os dados da tela.</summary>
    Public Function Recalcular() As Boolean
        Dim erros = AplicaCampos()
        ' On any error the item is not recalculated and the form stays open, but the valid fields
        ' written by AplicaCampos remain in Resultado.
        If erros.Count > 0 Then
            MsgBox(String.Join(vbCrLf, erros), vbExclamation, "Valores do item")
            Return False
        End If

        CalculoItemNota.Recalcular(Resultado, _cfg)
        ' Refreshing the boxes also resets the _mostrado baseline, so calculated values count as
        ' typed only if the user changes them again.
        MostraValores()

        ' Refez conta para bater: daqui em diante o item volta a recalcular
        ' sozinho a cada mudança, sem prender o imposto aberto à mão.
        _abertoManual = False
        Return True
    End Function

    Private Sub CmdRecalcular_Click(sender As Object, e As EventArgs) Handles CmdRecalcular.Click
        Recalcular()
    End Sub

    ''' <summary>Joga a tela no item.</summary>
    Public Function Confirmar() As Boolean
        ' Imposto aberto à mão (já no clique ou outro campo com valor à mão) e
        ' o usuário mexeu em algum calculado: o imposto vale do jeito que está.
        If ChkEditarCalculados.Checked AndAlso (_abertoManual OrElse CalculadoFoiDigitado()) Then
            Dim erros = AplicaCampos()
            If erros.Count > 0 Then
                MsgBox(String.Join(vbCrLf, erros), vbExclamation, "Valores do item")
                Return False
            End If
            _CalculadosEditados = True
            Return True
        End If

        _CalculadosEditados = False
        ' Clears the flag first, so a recalculated confirmation never reports hand-edited taxes,
        ' even if the previous attempt did.
        Return Recalcular()
    End Function

    Private Function CalculadoFoiDigitado() As Boolean
        For Each campo In _campos.Where(Function(c) c.Calculado)
            Dim mostrado As String = Nothing
            If _mostrado.TryGetValue(campo.Propriedade, mostrado) AndAlso
               _caixas(campo.Propriedade).Text.Trim() <> mostrado.Trim() Then Return True
        Next
        Return False
    End Function

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        If Confirmar() Then
            ' The form closes with OK only when Confirmar succeeds; otherwise it stays open with
            ' its error message shown.
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private WithEvents CmdVerificarCest As Button
    Private WithEvents CmdSalvarNoProduto As Button

    Private Function TextoDaCaixa(propriedade As String) As String
        Dim cx As TextBox = Nothing
        ' Returns an empty string when the field has no box, so the CEST and product code never
        ' throw for a hidden field.
        If Not _caixas.TryGetValue(propriedade, cx) Then Return ""
        Return cx.Text.Trim()
    End Function

    Private Sub VerificarCest_Click(sender As Object, e As EventArgs)
        Dim ncm As String = TextoDaCaixa("ClassificacaoFiscal")
        ' The check is only made on the normalized NCM, which must not be empty; the raw box text
        ' is what is passed to the query.
        If ADOProdutoFiscalRepository.NormalizaNcm(ncm).Length = 0 Then
            MsgBox("Informe o NCM do item antes de conferir o CEST.", vbExclamation, "NCM × CEST")
            Return
        End If

        Dim opcoes As List(Of CestDoNcm)
        Try
            Using r As New ADOProdutoFiscalRepository()
                ' The repository is disposed on leaving the Using block; a failed query shows its
                ' message and the dialog is not opened.
                opcoes = r.CestsDoNcm(ncm)
            End Using
        Catch ex As Exception
            MsgBox("Não foi possível consultar a tabela CEST: " & ex.Message, vbCritical, "NCM × CEST")
            Return
        End Try

        Dim gravarNoCadastro As Boolean = False
        ' Passing whether the item has a product code lets the chooser offer to save; the flag
        ' starts False and is read after the dialog returns. A Nothing result means no choice was
        ' made, and the box is left as it was.
        Dim novoCest As String = FrmEscolheCest.Perguntar(
            Me, ncm, TextoDaCaixa("CEST"), opcoes, (Resultado.CodProduto > 0), gravarNoCadastro)
        If novoCest Is Nothing Then Return

        Dim cx As TextBox = Nothing
        If _caixas.TryGetValue("CEST", cx) Then cx.Text = novoCest
        ' True limits the catalogue write to the CEST, leaving NCM, unit and CFOP as they are in
        ' the record.
        If gravarNoCadastro Then GravarNoCadastroDoProduto(True)
    End Sub

    Private Sub SalvarNoProduto_Click(sender As Object, e As EventArgs)
        GravarNoCadastroDoProduto(False)
    End Sub

    Private Sub GravarNoCadastroDoProduto(soCest As Boolean)
        ' Checked here as well as by disabling the button, because the CEST dialog also reaches
        ' this path.
        If Resultado.CodProduto <= 0 Then
            MsgBox("Este item não veio do cadastro de produtos, então não há cadastro para acertar.",
                   vbExclamation, "Cadastro do produto")
            Return
        End If

        Try
            Using r As New ADOProdutoFiscalRepository()
                ' The record is reread from the database each time, so the diff and the write
                ' start from its current values, not from the item.
                Dim atual = r.Ler(Resultado.CodProduto)
                If atual Is Nothing Then
                    MsgBox("O produto " & Resultado.CodProduto.ToString() & " não foi encontrado no cadastro.",
                           vbExclamation, "Cadastro do produto")
                    Return
                End If

                ' Values come from the boxes, not from Resultado, so text typed but not yet
                ' confirmed is what gets compared and saved.
                Dim novo = ParaGravar(atual, TextoDaCaixa("ClassificacaoFiscal"), TextoDaCaixa("CEST"),
                                      TextoDaCaixa("Unidade"), TextoDaCaixa("CFOP"), soCest)

                Dim alteracoes = Mudancas(atual, novo)
                If alteracoes.Count = 0 Then
                    MsgBox("O cadastro do produto já está igual ao que está na tela.",
                           vbInformation, "Cadastro do produto")
                    Return
                End If

                ' The user sees every line from Mudancas and must answer Yes; any other answer
                ' leaves the record untouched.
                If MsgBox("Gravar no cadastro do produto " & Resultado.CodProduto.ToString() & "?" & vbCrLf & vbCrLf &
                       String.Join(vbCrLf, alteracoes) & vbCrLf & vbCrLf &
                       "Preço, estoque e descrição não são alterados.",
                       vbQuestion + vbYesNo, "Cadastro do produto") <> vbYes Then Return

                ' Gravar's return is treated as an affected-row count; zero or less is reported as
                ' not saved.
                If r.Gravar(novo) <= 0 Then
                    MsgBox("O banco não confirmou a gravação no cadastro do produto.",
                           vbCritical, "Cadastro do produto")
                    Return
                End If

                Dim msg As String = "Cadastro do produto atualizado."
                ' Ignoradas and Avisos are read from the same repository instance after Gravar, so
                ' they describe this write.
                If r.Ignoradas.Count > 0 Then
                    msg &= vbCrLf & vbCrLf & "Não gravado (o banco ainda não tem estas colunas): " &
                           String.Join(", ", r.Ignoradas) & "."
                End If
                If r.Avisos.Count > 0 Then
                    msg &= vbCrLf & vbCrLf & String.Join(vbCrLf, r.Avisos)
                End If
                MsgBox(msg, vbInformation, "Cadastro do produto")
            End Using
        Catch ex As Exception
            MsgBox("Não foi possível gravar no cadastro do produto: " & ex.Message,
                   vbCritical, "Cadastro do produto")
        End Try
    End Sub

    Public Shared Function ParaGravar(atual As ProdutoFiscal, ncm As String, cest As String,
                                      unidade As String, cfop As String, soCest As Boolean) As ProdutoFiscal
        ' Starts as a copy of the stored record with only the CEST taken from the screen, so a
        ' CEST-only save changes nothing else. The CEST, like NCM and CFOP below, goes through
        ' NormalizaNcm.
        Dim novo As New ProdutoFiscal With {
            .Codigo = atual.Codigo, .Ncm = atual.Ncm, .Cest = ADOProdutoFiscalRepository.NormalizaNcm(cest),
            .CfopDentro = atual.CfopDentro, .CfopFora = atual.CfopFora, .Unidade = atual.Unidade}

        If soCest Then Return novo

        ' The NCM is replaced even when the box normalizes to empty, which would blank it in the
        ' record.
        novo.Ncm = ADOProdutoFiscalRepository.NormalizaNcm(ncm)

        Dim un As String = ADOProdutoFiscalRepository.NormalizaUnidade(unidade)
        ' A blank unit keeps the stored one.
        If un.Length > 0 Then novo.Unidade = un

        Dim trib As String = ADOProdutoFiscalRepository.NormalizaNcm(cfop)
        ' ColunaDoCfop decides which column the CFOP belongs to; any other answer leaves both CFOP
        ' columns as stored.
        Select Case ADOProdutoFiscalRepository.ColunaDoCfop(trib)
            Case "CfopDentro" : novo.CfopDentro = trib
            Case "CfopFora" : novo.CfopFora = trib
        End Select

        Return novo
    End Function

    Public Shared Function Mudancas(atual As ProdutoFiscal, novo As ProdutoFiscal) As List(Of String)
        Dim l As New List(Of String)
        ' Produces one line per differing field, like "NCM: (em branco)  →  value"; an empty list
        ' means there is nothing to save.
        Compara(l, "NCM", atual.Ncm, novo.Ncm)
        Compara(l, "CEST", atual.Cest, novo.Cest)
        ComparaTexto(l, "Unidade", atual.Unidade, novo.Unidade)
        Compara(l, "CFOP dentro do estado", atual.CfopDentro, novo.CfopDentro)
        Compara(l, "CFOP fora do estado", atual.CfopFora, novo.CfopFora)
        Return l
    End Function

    Private Shared Sub ComparaTexto(lista As List(Of String), rotulo As String, antes As String, depois As String)
        ' The unit uses its own equality test, and the normalized forms are only built for the
        ' message when the units differ.
        If ADOProdutoFiscalRepository.MesmaUnidade(antes, depois) Then Return
        Dim a As String = ADOProdutoFiscalRepository.NormalizaUnidade(antes)
        Dim d As String = ADOProdutoFiscalRepository.NormalizaUnidade(depois)
        lista.Add(rotulo & ": " & If(a.Length = 0, "(em branco)", a) & "  →  " & If(d.Length = 0, "(em branco)", d))
    End Sub

    Private Shared Sub Compara(lista As List(Of String), rotulo As String, antes As String, depois As String)
        Dim a As String = ADOProdutoFiscalRepository.NormalizaNcm(antes)
        Dim d As String = ADOProdutoFiscalRepository.NormalizaNcm(depois)
        ' Both sides are normalized before comparing, so values that differ only in what
        ' NormalizaNcm strips are not listed as changes.
        If a <> d Then lista.Add(rotulo & ": " & If(a.Length = 0, "(em branco)", a) & "  →  " & If(d.Length = 0, "(em branco)", d))
    End Sub

    ' -------------------------------------------------------------------
    '   O imposto abre travado. Marcar a caixa desbloqueia os
    '   campos calculados para serem editados à mão.
    ' -------------------------------------------------------------------
    Private Sub ChkEditarCalculados_CheckedChanged(sender As Object, e As EventArgs) Handles ChkEditarCalculados.CheckedChanged
        ' CodProduto is calculated, but it stays locked in both states. Unchecking locks the boxes
        ' again, but keeps whatever was typed in them.
        For Each campo In _campos.Where(Function(c) c.Calculado AndAlso c.Propriedade <> "CodProduto")
            Dim cx = _caixas(campo.Propriedade)
            cx.ReadOnly = Not ChkEditarCalculados.Checked
            cx.BackColor = If(cx.ReadOnly, Color.FromArgb(238, 241, 245), Color.White)
        Next
    End Sub
End Class
