' Edits the default DIFAL rates per state, with an optional PIS/COFINS override per state, and
' stores them through ADODifalPadraoRepository. On load the form reads the company CRT, fills the
' combos and opens the repository once, creating the PIS/COFINS columns if it can. It then builds
' the grid, and every later reload goes through CarregaGrid, which rereads the database and
' reselects the current state. The Carregando flag is shared by the methods that change the grid
' or the fields, and it silences the selection handlers while they run. UfAtual and Atual hold the
' state shown in the right panel. Every write (a single save, a delete or apply-to-all) ends with
' Commit, or with Rollback and a grid reload on failure, so the grid shows what is stored.
Imports System.Globalization
Imports BeltaRex
Imports ComunicaoSefaz

''' <summary>
'''     Tela das alíquotas padrão do Difal por UF (tabela DifalPadrao), com o
'''     PIS/COFINS por UF.
'''
'''     A grade mostra todos os estados do Brasil: o que já tem cadastro aparece
'''     com o valor; o que ainda não tem aparece apagado com "não cadastrada".
'''     Clicar numa linha carrega a UF no painel da direita; gravar procura a UF no
'''     banco antes (linha com Id > 0 é alterada, sem Id é inserida), para nunca
'''     inserir duplicado. Quando o banco não tem as colunas CstPisCofins/AliquotaPis/
'''     AliquotaCofins, a edição do PIS/COFINS fica desligada. Todos os decimais são
'''     tratados como Decimal, na vírgula da cultura corrente, para não trocar 12,5 por 125.
''' </summary>
Partial Public Class FrmDifalPadrao

#Region "Helpers de interface"

    ''' <summary>
    '''     Maior percentual aceito nos campos do Difal e do PIS/COFINS.
    ''' </summary>
    Private Const MaximoPercentual As Decimal = 100D

    ''' <summary>
    ''' Allows surrounding spaces and one decimal separator but no sign, thousands separator or
    ''' exponent, so "-5" or "1.234,5" fail to parse and LeCampoNumerico reports them.
    ''' </summary>
    Private Const EstiloNumero As NumberStyles = NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowDecimalPoint

    ''' <summary>
    ''' Declared WithEvents so Dao_ErroOcorrido receives the repository's ErroOcorrido messages; it
    ''' stays Nothing until AbreDao succeeds and is cleared again on FormClosed.
    ''' </summary>
    Private WithEvents Dao As ADODifalPadraoRepository

    ''' <summary>
    ''' Local copies of the shared UtilNFe globals, refreshed by the two property setters below.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>Texto mostrado enquanto as colunas de PIS/COFINS não existirem no banco.</summary>
    Private Const TextoSemColunas As String = "Colunas de PIS/COFINS não existem no banco; nada será gravado."

    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the global untouched, yet the local copy is still refreshed
            ' from it, so setting "" makes the property return whatever the global already held.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' Stored upper-cased in the global; as with NomeProjeto, blank input keeps the
            ' previous global value.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_SistemaImplementado = value.ToUpper()
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Private Sub MostraFalha(texto As String, ex As Exception)
        ' The technical message appears two lines below the user text; ex may be Nothing, which
        ' leaves that part empty.
        MessageBox.Show(Me, texto & vbCrLf & vbCrLf & If(ex Is Nothing, "", ex.Message),
                        "DIFAL padrão", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Private Sub Avisa(texto As String)
        MessageBox.Show(Me, texto, "DIFAL padrão", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Function Pergunta(texto As String) As Boolean
        ' True only when the user answers Yes.
        Return MessageBox.Show(Me, texto, "DIFAL padrão", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes
    End Function

    ''' <summary>Mostra um aviso pedindo correção, sem fechar a tela nem perder o que foi digitado.</summary>
    Friend Sub MostraAviso(texto As String)
        ' Nothing becomes an empty label text.
        LblAviso.Text = If(texto, "").Trim()
        ' The layout shift happens only the first time the banner becomes visible, so later
        ' warnings just replace the text and never push the grid down twice.
        If Not BannerAviso.Visible Then
            ' The grid and the edit panel are moved down and shortened by the banner height plus a
            ' 10-pixel gap; with a 40-pixel banner both move down 50 and lose 50 in height.
            Dim desloca = BannerAviso.Height + 10
            BannerAviso.Visible = True
            Grid.Top += desloca
            Grid.Height -= desloca
            PnlEdicao.Top += desloca
            PnlEdicao.Height -= desloca
            ' When allowed, the form grows by the same amount, and if its bottom then passes the
            ' working area it moves up, clamped so its top stays inside the area.
            If PodeCrescer(desloca) Then
                Height += desloca
                Dim area = Screen.GetWorkingArea(Me)
                If Bottom > area.Bottom Then Top = Math.Max(area.Top, area.Bottom - Height)
            End If
        End If
    End Sub

    ''' <summary>A janela só cresce quando está em estado normal e ainda cabe na área de trabalho da tela.</summary>
    Private Function PodeCrescer(desloca As Integer) As Boolean
        If WindowState <> FormWindowState.Normal Then Return False
        ' Any failure while reading the screen answers False, so the banner is still shown, only
        ' without resizing.
        Try
            Return Height + desloca <= Screen.GetWorkingArea(Me).Height
        Catch
            Return False
        End Try
    End Function

#End Region

#Region "Carga inicial"

    ''' <summary>
    '''     Emitente tratado como Simples Nacional (CRT 1).
    ''' </summary>
    Private ReadOnly Property Simples As Boolean
        Get
            ' Crt starts at 3, so without a readable configuration the screen works as regime
            ' normal.
            Return Crt = 1
        End Get
    End Property

    Private Sub FrmDifalPadrao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Carregando stays True while combos and fields are filled, so grid events do not load
        ' half-ready fields; Finally resets it before CarregaGrid runs.
        Carregando = True
        Try
            Try
                UtilNFe.LeConfiguracaoSomaNFE()
                ' Only the first character is used, and only when it is a digit: "1 - Simples"
                ' gives 1, while a blank or non-digit text keeps the default 3.
                Dim crtTexto = If(Variaveis.ConfigSoma.CRT, "").Trim()
                If crtTexto.Length > 0 AndAlso Char.IsDigit(crtTexto(0)) Then
                    Crt = CInt(crtTexto.Substring(0, 1))
                End If
            Catch ex As Exception
                MostraFalha("Não foi possível ler a configuração da empresa. A tela abre como regime normal.", ex)
            End Try
            CarregaCombos()
            DescricaoCfop.Ligar(TxtCfop, LblDescCfop, "")
            AbreDao()
            ' Must run after AbreDao, because it reads TemPisCofins, which AbreDao settles.
            MostraAjudaDoPadrao()
        Finally
            Carregando = False
        End Try
        CarregaGrid()
    End Sub

    ''' <summary>
    '''     Abre o repositório da tabela do Difal padrão, liga o aviso de erros,
    '''     tenta criar as colunas de PIS/COFINS quando elas ainda não existem e
    '''     decide o estado do cartão de PIS/COFINS pela presença real das colunas.
    ''' </summary>
    Private Function AbreDao() As Boolean
        ' Once the repository is open, each later call from a button returns True without
        ' reopening; a failed open leaves Dao as Nothing, so the next button tries again.
        If Dao IsNot Nothing Then Return True
        Dim repositorio As ADODifalPadraoRepository = Nothing
        Try
            repositorio = New ADODifalPadraoRepository()
        Catch ex As Exception
            Try
                repositorio?.Dispose()
            Catch
            End Try
            MostraFalha("Não foi possível abrir a tabela do DIFAL padrão. A tela continua aberta, mas sem as UFs gravadas.", ex)
            Return False
        End Try
        Dao = repositorio
        Try
            ' A failure here is not fatal: the repository stays open, and AplicaEstadoDoPisCofins
            ' then checks whether the columns really exist.
            Dao.AdicionarColunasPisCofinsSeNaoExistirem()
        Catch ex As Exception
            MostraAviso("PIS/COFINS do DIFAL padrão não está sendo gravado nem lido: não foi possível criar as colunas CstPisCofins, AliquotaPis e AliquotaCofins na tabela DifalPadrao (" & ex.Message & ").")
        End Try
        AplicaEstadoDoPisCofins()
        Return True
    End Function

    ''' <summary>
    '''     Libera o cartão de PIS/COFINS só quando as colunas existem de verdade;
    '''     sem elas os painéis de PIS/COFINS ficam desligados.
    ''' </summary>
    Private Sub AplicaEstadoDoPisCofins()
        Dim temPis As Boolean = False
        Try
            ' Any error while probing counts as "no columns", so the PIS/COFINS panels are
            ' disabled rather than enabled.
            If Dao IsNot Nothing Then temPis = Dao.TemColunasPisCofins()
        Catch ex As Exception
            temPis = False
        End Try
        ' MostraAjudaDoPadrao and CmdAplicarTodas_Click read this value.
        TemPisCofins = temPis
        PnlPisCofins.Enabled = temPis
        GrpPisCofins.Enabled = temPis
        If Not temPis Then LblAjuda.Text = TextoSemColunas
    End Sub

    ''' <summary>
    ''' Starts True and is only settled by AplicaEstadoDoPisCofins.
    ''' </summary>
    Private TemPisCofins As Boolean = True

    Private Sub FrmDifalPadrao_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Dispose errors are swallowed; clearing Dao means a later AbreDao would open a new
            ' repository.
            Dao?.Dispose()
        Catch
            'Fechar o formulário não pode falhar por erro no repositório.
        End Try
        Dao = Nothing
    End Sub

    Private Sub Dao_ErroOcorrido(Mensagem As String) Handles Dao.ErroOcorrido
        ' Repository errors go to the banner instead of a modal box, keeping the values already
        ' typed.
        MostraAviso(Mensagem)
    End Sub

    Private Sub CarregaCombos()
        CboCstTodas.Items.Clear()
        ' This placeholder at index 0 has a code starting with "(", so CodigoSelecionado returns
        ' "" for it, meaning the states go back to the company default.
        CboCstTodas.Items.Add("(padrão da empresa)")
        CboCstTodas.Items.AddRange(ListaCstPisCofins.Itens)
        CboCstTodas.SelectedIndex = 0
        CboCstPisCofins.Items.Clear()
        ' This combo has no placeholder; for a single state the "use default" choice is made by
        ' ChkPisPadrao instead.
        CboCstPisCofins.Items.AddRange(ListaCstPisCofins.Itens)
        TxtPisTodas.Text = Formata(0D)
        TxtCofinsTodas.Text = Formata(0D)
    End Sub

    ''' <summary>
    '''     Ajuda do painel "Todas as UFs": informa o PIS/COFINS padrão cadastrado na
    '''     empresa, se houver. Falha de leitura não impede a tela.
    ''' </summary>
    Private Sub MostraAjudaDoPadrao()
        ' Without the columns, the help shows only TextoSemColunas, which AplicaEstadoDoPisCofins
        ' may already have set.
        If Not TemPisCofins Then
            LblAjuda.Text = TextoSemColunas
            Exit Sub
        End If
        Dim padrao = ""
        Try
            ' A separate short-lived repository reads the company default; any failure only drops
            ' the second help line.
            Using repositorioImposto As New ADOImpostoGeralRepository()
                Dim impostoGeral = repositorioImposto.ObterPadraoPisCofins()
                If impostoGeral IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(impostoGeral.CstPisCofins) Then
                    padrao = "Padrão da empresa: " & impostoGeral.CstPisCofins.Trim() & " · " & Formata(impostoGeral.AliquotaPis) & " / " & Formata(impostoGeral.AliquotaCofins)
                End If
            End Using
        Catch
            padrao = ""
        End Try
        LblAjuda.Text = "Em branco vale o padrão da empresa." & If(padrao = "", "", vbCrLf & padrao)
    End Sub

    ''' <summary>Recupera só o código do texto "01 - Operação tributável...".</summary>
    Private Shared Function CodigoDe(texto As String) As String
        ' Cuts at the first space: "01 - Operação" gives "01", "(padrão da empresa)" gives
        ' "(padrão", text without a space is returned whole, and Nothing gives "". Trimming first
        ' keeps sp from ever being 0.
        Dim t = If(texto, "").Trim()
        Dim sp = t.IndexOf(" "c)
        If sp > 0 Then t = t.Substring(0, sp)
        Return t.Trim()
    End Function

    Private Shared Sub SelecionaCodigo(combo As ComboBox, valor As String)
        ' The match is by code only, ignoring case, so a stored "01" selects the item "01 - ...";
        ' a blank or unknown code leaves the combo with no selection.
        Dim codigo = CodigoDe(valor)
        If codigo = "" Then
            combo.SelectedIndex = -1
            Exit Sub
        End If
        For i = 0 To combo.Items.Count - 1
            If String.Equals(CodigoDe(Convert.ToString(combo.Items(i))), codigo, StringComparison.OrdinalIgnoreCase) Then
                combo.SelectedIndex = i
                Exit Sub
            End If
        Next
        combo.SelectedIndex = -1
    End Sub

    Private Shared Function CodigoSelecionado(combo As ComboBox) As String
        ' Returns "" both for no selection and for the "(...)" placeholder item.
        If combo.SelectedIndex < 0 Then Return ""
        Dim codigo = CodigoDe(Convert.ToString(combo.Items(combo.SelectedIndex)))
        If codigo.StartsWith("(") Then Return ""
        Return codigo
    End Function

#End Region

#Region "Grade"

    ''' <summary>
    ''' Last list read from the database; CmdSalvar_Click looks up the existing Id of a state in it,
    ''' and it is replaced on every reload.
    ''' </summary>
    Private Linhas As New List(Of DifalPadrao)
    ''' <summary>
    ''' Record shown in the panel, Nothing for a state without a record; the delete uses its Id.
    ''' </summary>
    Private Atual As DifalPadrao
    ''' <summary>
    ''' Normalized state shown in the panel; it is "" until the first selection, which
    ''' CmdSalvar_Click treats as no state chosen.
    ''' </summary>
    Private UfAtual As String = ""
    ''' <summary>
    ''' CRT of the issuer, 3 unless the configuration says otherwise; Simples tests it for 1.
    ''' </summary>
    Private Crt As Integer = 3
    ''' <summary>
    ''' While True, the grid selection and click handlers ignore events; each method that sets it
    ''' saves and restores the previous value, so nested calls do not clear it early.
    ''' </summary>
    Private Carregando As Boolean

    ''' <summary>
    '''     Recarrega a grade a partir do banco, preservando a UF que estava
    '''     selecionada (ou escolhendo a primeira, se ainda não havia seleção).
    ''' </summary>
    Private Sub CarregaGrid()
        ' The state is captured before the reload so it can be reselected; on a read failure the
        ' new empty list is shown, not the previous one.
        Dim selecionada = UfAtual
        Linhas = New List(Of DifalPadrao)
        If Dao IsNot Nothing Then
            Try
                Linhas = Dao.ListarTodos().ToList()
            Catch ex As Exception
                MostraFalha("Não foi possível ler as UFs do DIFAL padrão.", ex)
            End Try
        End If
        AplicaLinhasNaGrade(Linhas)
        ' With nothing chosen yet, the first entry of DifalPadraoLinhas.Ufs is selected.
        SelecionaUf(If(selecionada = "", DifalPadraoLinhas.Ufs(0), selecionada))
    End Sub

    ''' <summary>
    '''     Monta a grade com todos os estados: as UFs ainda sem cadastro aparecem
    '''     mais apagadas, com o CFOP "não cadastrada". A tela nunca fica em branco —
    '''     a lista vale tanto depois de uma leitura que volta vazia quanto na inicial.
    ''' </summary>
    Friend Sub AplicaLinhasNaGrade(lista As List(Of DifalPadrao))
        ' Saves the caller's flag so that a call made during the load does not end the load state
        ' early.
        Dim ficouCarregando = Carregando
        Carregando = True
        Try
            Grid.Rows.Clear()
            For Each linha In DifalPadraoLinhas.Montar(lista)
                Dim registro = linha.Registro
                ' Values are passed by position, so their order must match the grid's column
                ' order; unregistered rows get blanks and an unchecked box.
                Dim idx = Grid.Rows.Add(linha.Uf,
                                    If(linha.Cadastrada, If(registro.CFOP, ""), "não cadastrada"),
                                    If(linha.Cadastrada, If(registro.CST, ""), ""),
                                    If(linha.Cadastrada, FormataGrade(registro.PerInterEstadual), ""),
                                    If(linha.Cadastrada, FormataGrade(registro.PerInterno), ""),
                                    If(linha.Cadastrada, FormataGrade(registro.PerFCP), ""),
                                    linha.Cadastrada AndAlso registro.CalculoPorDentro,
                                    DifalPadraoLinhas.TextoPisCofins(registro))
                Dim row = Grid.Rows(idx)
                ' The Tag keeps the whole row object; SelecionaUf and the selection handlers read
                ' it back to load the panel.
                row.Tag = linha
                If linha.Cadastrada Then
                    row.Cells(GrCfop.Index).ToolTipText = DescricaoDoCfop(registro.CFOP)
                Else
                    ' Linha apagada: UF que ainda não teve o difal cadastrado no banco.
                    row.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(150, 150, 150)
                    row.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.FromArgb(110, 110, 110)
                    row.Cells(GrCfop.Index).ToolTipText = "UF sem DIFAL padrão cadastrado. Preencha o painel da direita e clique em Salvar UF."
                End If
            Next
            ' Leaves no row selected; callers then pick one through SelecionaUf.
            Grid.ClearSelection()
        Finally
            Carregando = ficouCarregando
        End Try
    End Sub

    ''' <summary>Descrição mostrada no balão da célula; o rótulo grande fica só no painel.</summary>
    Private Shared Function DescricaoDoCfop(cfop As String) As String
        ' A blank CFOP gives no tooltip; a CFOP with no description gives a "não encontrado" text
        ' instead of the code and description.
        Dim codigo = CompatibilidadeNatureza.Normaliza(cfop)
        If codigo = "" Then Return ""
        Dim desc = DescricaoCfop.Obter(codigo, False)
        If desc = "" Then Return "CFOP " & codigo & " não encontrado."
        Return codigo & " - " & desc
    End Function

    Private Sub SelecionaUf(uf As String)
        ' The lookup uses the normalized state; if no row matches, nothing is selected and the
        ' panel keeps its current contents.
        Dim alvo = DifalPadraoLinhas.NormalizaUf(uf)
        For Each r As DataGridViewRow In Grid.Rows
            Dim linha = TryCast(r.Tag, LinhaDifalUf)
            If linha IsNot Nothing AndAlso linha.Uf = alvo Then
                r.Selected = True
                Try
                    ' Errors while setting the current cell are ignored; the panel is loaded
                    ' either way.
                    Grid.CurrentCell = r.Cells(0)
                Catch
                End Try
                CarregaCampos(linha.Registro, linha.Uf)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub Grid_SelectionChanged(sender As Object, e As EventArgs) Handles Grid.SelectionChanged
        If Carregando Then Exit Sub
        ' Prefers the selected row and falls back to the current row when nothing is selected.
        Dim row As DataGridViewRow = If(Grid.SelectedRows.Count > 0, Grid.SelectedRows(0), Grid.CurrentRow)
        If row Is Nothing Then Exit Sub
        Dim linha = TryCast(row.Tag, LinhaDifalUf)
        If linha IsNot Nothing Then CarregaCampos(linha.Registro, linha.Uf)
    End Sub

    Private Sub Grid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellClick
        If Carregando OrElse e.RowIndex < 0 Then Exit Sub
        Dim linha = TryCast(Grid.Rows(e.RowIndex).Tag, LinhaDifalUf)
        ' Reloads only when another state is clicked, so clicking the state already shown does not
        ' discard values typed in the panel.
        If linha IsNot Nothing AndAlso linha.Uf <> UfAtual Then CarregaCampos(linha.Registro, linha.Uf)
    End Sub

    ''' <summary>
    ''' A Nothing registro means a state with no record: the fields get zeros and "use company
    ''' default" is checked. Delete is enabled only for a record with a positive Id.
    ''' </summary>
    Friend Sub CarregaCampos(registro As DifalPadrao, uf As String)
        Dim ficouCarregando = Carregando
        Carregando = True
        Try
            Atual = registro
            UfAtual = DifalPadraoLinhas.NormalizaUf(uf)
            TxtUf.Text = UfAtual
            If registro Is Nothing Then
                TxtCfop.Text = ""
                TxtCst.Text = ""
                TxtInter.Text = Formata(0D)
                TxtInterna.Text = Formata(0D)
                TxtFcp.Text = Formata(0D)
                ChkPorDentro.Checked = False
                ChkPisPadrao.Checked = True
                CboCstPisCofins.SelectedIndex = -1
                TxtPis.Text = Formata(0D)
                TxtCofins.Text = Formata(0D)
                LblSituacao.Text = "UF não cadastrada. Preencha e clique em Salvar UF."
            Else
                TxtCfop.Text = If(registro.CFOP, "")
                TxtCst.Text = If(registro.CST, "")
                TxtInter.Text = Formata(registro.PerInterEstadual)
                TxtInterna.Text = Formata(registro.PerInterno)
                TxtFcp.Text = Formata(registro.PerFCP)
                ChkPorDentro.Checked = registro.CalculoPorDentro
                ' A blank stored CstPisCofins reads as "use company default"; a stored code
                ' selects the matching combo entry.
                ChkPisPadrao.Checked = String.IsNullOrWhiteSpace(registro.CstPisCofins)
                SelecionaCodigo(CboCstPisCofins, registro.CstPisCofins)
                TxtPis.Text = Formata(registro.AliquotaPis)
                TxtCofins.Text = Formata(registro.AliquotaCofins)
                ' A Data equal to Nothing is Date's default value, and in that case the date is
                ' left out.
                LblSituacao.Text = "Cadastrada" & If(registro.Data = Nothing, "", " em " & registro.Data.ToString("dd/MM/yyyy", CultureInfo.CurrentCulture)) & "."
            End If
            DescricaoCfop.Mostrar(TxtCfop.Text, LblDescCfop, "")
            CmdExcluir.Enabled = registro IsNot Nothing AndAlso registro.Id > 0
        Finally
            Carregando = ficouCarregando
        End Try
        ' Called explicitly because CheckedChanged does not fire when the checkbox value did not
        ' change, and the enabled state must still follow it.
        AtualizaPisPadrao()
    End Sub

    Private Sub ChkPisPadrao_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPisPadrao.CheckedChanged
        AtualizaPisPadrao()
    End Sub

    Private Sub AtualizaPisPadrao()
        ' usaPadrao is True when the checkbox is cleared, that is, when the state has its own
        ' PIS/COFINS; only then are the override fields enabled.
        Dim usaPadrao = Not ChkPisPadrao.Checked
        CboCstPisCofins.Enabled = usaPadrao
        TxtPis.Enabled = usaPadrao
        TxtCofins.Enabled = usaPadrao
        LblCstPisCofins.Enabled = usaPadrao
        LblPis.Enabled = usaPadrao
        LblCofins.Enabled = usaPadrao
    End Sub

#End Region

#Region "Gravação por linha"

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        ' Checks run in order: state chosen, repository open, CFOP, CST, the three rates, then
        ' PIS/COFINS only with an override; the first failure warns, focuses the field and stops.
        If UfAtual = "" Then
            Avisa("Escolha na grade a UF que quer cadastrar.")
            Exit Sub
        End If
        If Not AbreDao() Then Exit Sub
        Dim cfop = CompatibilidadeNatureza.Normaliza(TxtCfop.Text)
        ' The normalized CFOP must have exactly 4 characters.
        If cfop.Length <> 4 Then
            Avisa("Informe o CFOP de 4 dígitos do DIFAL desta UF.")
            TxtCfop.Focus()
            Exit Sub
        End If
        Dim cst = If(TxtCst.Text, "").Trim()
        If cst = "" Then
            ' The label asks for CSOSN when the issuer is Simples and for CST otherwise.
            Avisa("Informe o " & If(Simples, "CSOSN", "CST") & " do ICMS desta UF.")
            TxtCst.Focus()
            Exit Sub
        End If
        Dim inter As Decimal
        Dim interna As Decimal
        Dim fcp As Decimal
        If Not LeCampoNumerico(TxtInter, "Alíquota interestadual", MaximoPercentual, inter) Then Exit Sub
        If Not LeCampoNumerico(TxtInterna, "Alíquota interna", MaximoPercentual, interna) Then Exit Sub
        If Not LeCampoNumerico(TxtFcp, "Percentual do FCP", MaximoPercentual, fcp) Then Exit Sub
        ' With the company default checked, an empty code and zero rates are saved, which
        ' CarregaCampos later reads back as "use default".
        Dim cstPis = ""
        Dim pis As Decimal = 0D
        Dim cofins As Decimal = 0D
        If Not ChkPisPadrao.Checked Then
            cstPis = CodigoSelecionado(CboCstPisCofins)
            If cstPis = "" Then
                Avisa("Escolha o CST do PIS/COFINS ou marque ""Usar o PIS/COFINS padrão"".")
                CboCstPisCofins.Focus()
                Exit Sub
            End If
            If Not LeCampoNumerico(TxtPis, "Alíquota do PIS", MaximoPercentual, pis) Then Exit Sub
            If Not LeCampoNumerico(TxtCofins, "Alíquota da COFINS", MaximoPercentual, cofins) Then Exit Sub
        End If
        ' Only the interstate rate goes to the fiscal check as AliquotaIcms; the user may save
        ' despite its findings, and declining stops the save.
        Dim achados = ValidacaoCadastroImposto.Validar(DadosDaUf(UfAtual, cfop, cst, inter, cstPis, pis, cofins))
        If achados.Count > 0 AndAlso
           Not FrmValidacaoFiscal.Perguntar(Me, achados, "Conferência do DIFAL padrão de " & UfAtual,
                                            "Salvar assim mesmo", "Corrija o CFOP, o CST ou as alíquotas e salve de novo.", "Confira os avisos antes de salvar.",
                                            False) Then
            Exit Sub
        End If
        ' The Id comes from the last loaded list and is 0 when the state is missing there; GravaUf
        ' checks the database again. An existing record keeps its Data, and a new one gets the
        ' current time.
        Dim existente = DifalPadraoLinhas.RegistroDaUf(Linhas, UfAtual)
        Dim linha As New DifalPadrao With {
            .Id = If(existente Is Nothing, 0, existente.Id),
            .Estado = UfAtual,
            .CFOP = cfop,
            .CST = cst,
            .PerInterEstadual = inter,
            .PerInterno = interna,
            .PerFCP = fcp,
            .CalculoPorDentro = ChkPorDentro.Checked,
            .CstPisCofins = cstPis,
            .AliquotaPis = pis,
            .AliquotaCofins = cofins,
            .Data = If(existente Is Nothing, Date.Now, existente.Data)}
        ' On failure GravaUf already reloads the grid, so only success reloads and reselects here.
        If GravaUf(linha) Then
            CarregaGrid()
            SelecionaUf(UfAtual)
        End If
    End Sub

    ''' <summary>
    '''     Grava uma UF com segurança: destino real pelo banco (linha sem Id procura
    '''     a UF de novo antes de cadastrar — duplo clique, mesma UF em outra estação),
    '''     falha do banco vira Exception e Rollback. Resultado falso se deu erro; as
    '''     linhas relidas acabam no estado certo.
    ''' </summary>
    Private Function GravaUf(linha As DifalPadrao) As Boolean
        Try
            ' Even with Id 0, a record already in the database for the same state turns the insert
            ' into an update, so two saves of one state do not create two rows.
            If linha.Id <= 0 Then
                Dim existente = Dao.ObterPorEstado(linha.Estado)
                If existente IsNot Nothing AndAlso existente.Id > 0 Then linha.Id = existente.Id
            End If
            If linha.Id > 0 Then
                ' A False from Atualizar or a non-positive Id from Inserir throws, sending control
                ' to the Rollback path.
                If Not Dao.Atualizar(linha) Then
                    Throw New Exception("o banco não confirmou a alteração da UF " & linha.Estado & " (ela pode ter sido alterada ou excluída em outra estação).")
                End If
            ElseIf Dao.Inserir(linha) <= 0 Then
                Throw New Exception("o banco não gravou a UF " & linha.Estado & ".")
            End If
            ' Commits only after the single write is confirmed.
            Dao.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rollback errors are swallowed so that the original error is the one shown.
                Dao.Rollback()
            Catch
            End Try
            MostraFalha("Não foi possível gravar o DIFAL padrão da UF " & linha.Estado & ".", ex)
            ' The grid is reread so it shows what the database actually holds after the rollback.
            CarregaGrid()
            Return False
        End Try
    End Function

    Private Sub CmdExcluir_Click(sender As Object, e As EventArgs) Handles CmdExcluir.Click
        ' Only a record with a positive Id can be deleted.
        If Atual Is Nothing OrElse Atual.Id <= 0 Then
            Avisa("Esta UF ainda não está cadastrada.")
            Exit Sub
        End If
        If Not AbreDao() Then Exit Sub
        ' The user is asked only after the repository opened, so a failed open never shows the
        ' question.
        If Not Pergunta("Excluir o DIFAL padrão da UF " & UfAtual & "?") Then Exit Sub
        Try
            If Not Dao.Excluir(Atual.Id) Then
                Throw New Exception("o banco não confirmou a exclusão (a UF pode já ter sido excluída em outra estação).")
            End If
            Dao.Commit()
        Catch ex As Exception
            Try
                Dao.Rollback()
            Catch
            End Try
            MostraFalha("Não foi possível excluir o DIFAL padrão da UF " & UfAtual & ".", ex)
            CarregaGrid()
            Exit Sub
        End Try
        ' Atual is cleared and the grid reread; reselecting the same state then loads its fields
        ' from the reread grid.
        Atual = Nothing
        CarregaGrid()
        SelecionaUf(UfAtual)
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Close()
    End Sub

#End Region

#Region "PIS/COFINS por UF"

    ''' <summary>
    '''     Monta os dados da conferência fiscal de uma UF.
    ''' </summary>
    Private Function DadosDaUf(uf As String, cfop As String, cst As String, aliquotaIcms As Decimal,
                               cstPisCofins As String, pis As Decimal, cofins As Decimal) As DadosCadastroImposto
        ' The CRT is reduced to 1 or 3 for the check, Origem is always "Saida", and the CFOP's
        ' existence is looked up through DescricaoCfop.
        Return New DadosCadastroImposto With {
            .CrtEmitente = If(Simples, 1, 3),
            .UfEmitente = UfEmitente(),
            .Abrangencia = uf,
            .Origem = "Saida",
            .Cfop = cfop,
            .Cst = cst,
            .AliquotaIcms = aliquotaIcms,
            .CstPisCofins = cstPisCofins,
            .AliquotaPis = pis,
            .AliquotaCofins = cofins,
            .CfopExisteNoBanco = DescricaoCfop.Existe(cfop)}
    End Function

    Private Shared Function UfEmitente() As String
        Try
            ' Blank when the configuration cannot be read. The setting holds "31-Minas Gerais"; the checks compare initials ("MG").
            BeltaRex.Variaveis.CarregaEstados()
            ' The code before the first "-" selects the state; a missing configuration or a code
            ' with no match makes this line throw, and the Catch turns that into "".
            Return BeltaRex.Variaveis.Estados.Find(Function(Uf) Uf.Codigo = If(Variaveis.ConfigSoma.FerderacaoEmitente, "").Split("-"c)(0).Trim).Nome
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    '''     Reescreve o PIS/COFINS de todas as UFs já cadastradas (o botão não cria
    '''     UFs) e para no primeiro erro, desfazendo a aplicação inteira. Depois da
    '''     escrita a grade é relida do banco: o que aparece na tela é sempre o que
    '''     está salvo.
    ''' </summary>
    Private Sub CmdAplicarTodas_Click(sender As Object, e As EventArgs) Handles CmdAplicarTodas.Click
        ' Steps run in order: repository, columns, both rates, the CST rule, a fresh read,
        ' filtering, confirmation, the fiscal check, then all writes under one commit.
        If Not AbreDao() Then Exit Sub
        If Not TemPisCofins Then
            Avisa("Colunas de PIS/COFINS não existem no banco; nada será gravado." & vbCrLf & vbCrLf &
                  "Crie as colunas CstPisCofins, AliquotaPis e AliquotaCofins na tabela DifalPadrao e abra a tela de novo.")
            Exit Sub
        End If
        Dim cstPis = CodigoSelecionado(CboCstTodas)
        Dim pis As Decimal
        Dim cofins As Decimal
        If Not LeCampoNumerico(TxtPisTodas, "Alíquota do PIS", MaximoPercentual, pis) Then Exit Sub
        If Not LeCampoNumerico(TxtCofinsTodas, "Alíquota da COFINS", MaximoPercentual, cofins) Then Exit Sub
        ' Without a CST any positive rate is refused; otherwise both rates are forced to zero. No
        ' CST with 0 / 0 clears every override, while no CST with 1,5 / 0 is refused.
        If cstPis = "" Then
            If pis > 0 OrElse cofins > 0 Then
                Avisa("Escolha o CST do PIS/COFINS ou zere as duas alíquotas para as UFs voltarem ao padrão da empresa.")
                CboCstTodas.Focus()
                Exit Sub
            End If
            pis = 0D
            cofins = 0D
        End If
        Try
            ' Reread just before writing so the loop uses current Ids, not the ones the grid
            ' loaded earlier.
            Linhas = Dao.ListarTodos().ToList()
        Catch ex As Exception
            MostraFalha("Não foi possível reler as UFs do DIFAL padrão. Nada foi alterado.", ex)
            Exit Sub
        End Try
        ' Keeps only rows with a record and a positive Id, so states without a record are never
        ' created here.
        Dim cadastradas = DifalPadraoLinhas.Montar(Linhas).Where(Function(x) x.Cadastrada AndAlso x.Registro.Id > 0) _
                                                          .Select(Function(x) x.Registro).ToList()
        If cadastradas.Count = 0 Then
            Avisa("Nenhuma UF cadastrada ainda. Cadastre a primeira UF no painel da direita." & vbCrLf & vbCrLf &
                  "Este botão só altera as UFs já cadastradas; ele não cria UF nova.")
            Exit Sub
        End If
        Dim rotulo = If(cstPis = "", "o PIS/COFINS padrão da empresa (em branco)", "CST " & cstPis & " · " & Formata(pis) & " / " & Formata(cofins))
        If Not Pergunta("Aplicar " & rotulo & " nas " & cadastradas.Count & " UFs cadastradas?") Then Exit Sub
        ' Runs after the count confirmation and before any write, so declining the findings
        ' changes nothing.
        Dim achados = AchadosDoPisCofins(cadastradas, cstPis, pis, cofins)
        If achados.Count > 0 AndAlso
           Not FrmValidacaoFiscal.Perguntar(Me, achados, "Conferência do PIS/COFINS das UFs",
                                            "Aplicar assim mesmo", "Corrija o CST ou as alíquotas do PIS/COFINS e aplique de novo.", "Confira os avisos antes de aplicar.",
                                            False) Then
            Exit Sub
        End If
        Try
            For Each linha In cadastradas
                ' Copies every DIFAL field from the row just read and replaces only the three
                ' PIS/COFINS fields.
                Dim altera As New DifalPadrao With {
                    .Id = linha.Id,
                    .Estado = linha.Estado,
                    .CFOP = linha.CFOP,
                    .CST = linha.CST,
                    .PerInterEstadual = linha.PerInterEstadual,
                    .PerInterno = linha.PerInterno,
                    .PerFCP = linha.PerFCP,
                    .CalculoPorDentro = linha.CalculoPorDentro,
                    .Data = linha.Data,
                    .CstPisCofins = cstPis,
                    .AliquotaPis = pis,
                    .AliquotaCofins = cofins}
                ' One unconfirmed state throws and rolls back the whole batch; the commit runs
                ' once, after the loop.
                If Not Dao.Atualizar(altera) Then
                    Throw New Exception("o banco não confirmou a alteração da UF " & altera.Estado & ".")
                End If
            Next
            Dao.Commit()
        Catch ex As Exception
            Try
                Dao.Rollback()
            Catch
            End Try
            MostraFalha("Não foi possível aplicar o PIS/COFINS nas UFs. Nenhuma UF foi alterada.", ex)
            CarregaGrid()
            Exit Sub
        End Try
        ' Reread so the PIS/COFINS column shows the stored values.
        CarregaGrid()
        Avisa(cadastradas.Count & " UF(s) com o PIS/COFINS atualizado.")
    End Sub

    ''' <summary>
    ''' Runs the same validation for each state but keeps only PIS/COFINS findings, de-duplicated by
    ''' field and message, so ten states with the same problem give one finding.
    ''' </summary>
    Private Function AchadosDoPisCofins(cadastradas As List(Of DifalPadrao), cst As String,
                                       pis As Decimal, cofins As Decimal) As List(Of AchadoFiscal)
        Dim lista As New List(Of AchadoFiscal)
        Dim vistos As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each linha In cadastradas
            Dim cfop = CompatibilidadeNatureza.Normaliza(linha.CFOP)
            ' A blank or unknown CFOP is replaced by 6108 and a blank CST by 102 (Simples) or 00,
            ' so the check always has ICMS data to run on; its ICMS findings are dropped below.
            If cfop = "" OrElse Not TabelaCfop.Existe(cfop) Then cfop = "6108"
            Dim cstEmUso = If(linha.CST, "").Trim()
            If cstEmUso = "" Then cstEmUso = If(Simples, "102", "00")
            Dim dados = DadosDaUf(DifalPadraoLinhas.NormalizaUf(linha.Estado), cfop, cstEmUso, linha.PerInterEstadual, cst, pis, cofins)
            For Each achado In ValidacaoCadastroImposto.Validar(dados)
                If achado.Campo = "PIS/COFINS" AndAlso vistos.Add(achado.Campo & "|" & achado.Mensagem) Then lista.Add(achado)
            Next
        Next
        Return lista
    End Function

#End Region

#Region "Leitura e exibição dos números"

    Private Shared Function Formata(valor As Decimal) As String
        ' Single formatting rule shared with the grid and the help text.
        Return DifalPadraoLinhas.Formata(valor)
    End Function

    ''' <summary>Zero vira célula em branco na grade; só valor maior que zero aparece.</summary>
    Private Shared Function FormataGrade(valor As Decimal) As String
        If valor = 0D Then Return ""
        Return DifalPadraoLinhas.Formata(valor)
    End Function

    ''' <summary>
    ''' A blank field counts as a successful zero; otherwise the text is parsed with EstiloNumero in
    ''' the current culture, so in pt-BR "12,5" gives 12.5 while "12.5" fails instead of becoming
    ''' 125.
    ''' </summary>
    Private Shared Function TentaLerDecimal(texto As String, ByRef valor As Decimal) As Boolean
        valor = 0D
        Dim t = If(texto, "").Trim()
        If t = "" Then Return True
        Return Decimal.TryParse(t, EstiloNumero, CultureInfo.CurrentCulture, valor)
    End Function

    ''' <summary>
    '''     Mensagem de faixa válida de um percentual, descrevendo o intervalo e o
    '''     formato aceito.
    ''' </summary>
    Private Shared Function MensagemDeNumero(maximo As Decimal) As String
        ' With a comma separator and a maximum of 100 the text reads "informe um número de 0 a
        ' 100, com , na casa decimal (ex.: 12,50)."
        Dim sep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Return "informe um número de 0 a " & maximo.ToString("0.##", CultureInfo.CurrentCulture) &
               ", com " & sep & " na casa decimal (ex.: 12" & sep & "50)."
    End Function

    ''' <summary>
    '''     Lê um valor decimal do TextBox na cultura corrente; quando inválido ou
    '''     fora da faixa 0..máximo, avisa e devolve False; valor vazio vira zero.
    ''' </summary>
    Private Function LeCampoNumerico(campo As TextBox, rotulo As String, maximo As Decimal, ByRef valor As Decimal) As Boolean
        ' A failed parse and an out-of-range value give the same message; when False is returned,
        ' valor may still hold the out-of-range number.
        If Not TentaLerDecimal(campo.Text, valor) OrElse valor < 0D OrElse valor > maximo Then
            Avisa(rotulo & ": " & MensagemDeNumero(maximo))
            campo.Focus()
            campo.SelectAll()
            Return False
        End If
        Return True
    End Function

    ''' <summary>Filtra a digitação num percentual para aceitar só dígitos e a vírgula decimal da cultura corrente.</summary>
    Private Sub Numerico_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
        TxtInter.KeyPress, TxtInterna.KeyPress, TxtFcp.KeyPress, TxtPis.KeyPress, TxtCofins.KeyPress, TxtPisTodas.KeyPress, TxtCofinsTodas.KeyPress
        ' Control keys and digits pass unchanged; every other key is dropped unless the branch
        ' below turns it into a separator.
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub
        Dim campo = TryCast(sender, TextBox)
        Dim sep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' A "." or "," becomes the culture's one-character separator only when the field has none
        ' yet, so in pt-BR typing "." inserts ","; a second separator or a minus sign is dropped.
        If (e.KeyChar = "."c OrElse e.KeyChar = ","c) AndAlso sep.Length = 1 Then
            If campo IsNot Nothing AndAlso Not campo.Text.Contains(sep) Then
                e.KeyChar = sep(0)
                Exit Sub
            End If
        End If
        e.Handled = True
    End Sub

    ''' <summary>Filtra a digitação no CFOP e no CST/CSOSN para aceitar só dígitos.</summary>
    Private Sub Digitos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtCfop.KeyPress, TxtCst.KeyPress
        ' Control keys and digits pass; everything else, including spaces and separators, is
        ' dropped.
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub
        e.Handled = True
    End Sub

    ''' <summary>Reescreve o percentual no formato padrão da tela ao sair do campo.</summary>
    Private Sub Numerico_Leave(sender As Object, e As EventArgs) Handles _
        TxtInter.Leave, TxtInterna.Leave, TxtFcp.Leave, TxtPis.Leave, TxtCofins.Leave, TxtPisTodas.Leave, TxtCofinsTodas.Leave
        Dim campo = TryCast(sender, TextBox)
        Dim valor As Decimal
        ' Rewrites only text that parses: a blank field becomes the formatted zero, and invalid
        ' text stays so that LeCampoNumerico reports it on save.
        If campo IsNot Nothing AndAlso TentaLerDecimal(campo.Text, valor) Then campo.Text = Formata(valor)
    End Sub

#End Region

End Class
