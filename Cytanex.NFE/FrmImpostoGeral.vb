' Maintains the "imposto geral" tax rows, each keyed by CFOP, destination scope and customer type,
' together with a company-wide PIS/COFINS default row that has a blank CFOP. On load the form
' reads the company regime (CRT), fills the combos, opens the repository and fills the grid.
' Selecting a grid row copies that object into the edit fields through CarregaCampos; saving
' builds a new object from the fields through LinhaDosCampos, runs the fiscal validation and
' writes it. In suggestion mode, unsaved rows generated from chosen official natures are appended
' to the grid; the user ticks them and types ICMS % in place, and only ticked rows that pass
' validation are written. The Carregando flag is shared by the methods that refill the grid and
' fields, so the selection and filter handlers ignore changes the code makes itself.
Imports System.Globalization
Imports BeltaRex

Public Class FrmImpostoGeral

    ''' <summary>
    ''' Allows surrounding spaces and a decimal point, but no sign and no thousands separator. "-1"
    ''' therefore fails to parse, so negative input is rejected before any range check.
    ''' </summary>
    Private Const EstiloNumero As NumberStyles = NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowDecimalPoint

    ' CST e CSOSN que trazem ICMS-ST.
    Private Shared ReadOnly CstComSt As String() = {"10", "30", "70", "201", "202", "203"}

    ''' <summary>
    ''' These are appended to the scope combo after the four named scopes, so a row's Abrangencia
    ''' can also be a state code such as "SP".
    ''' </summary>
    Private Shared ReadOnly Ufs As String() = {"AC", "AL", "AM", "AP", "BA", "CE", "DF", "ES", "GO", "MA", "MG", "MS", "MT", "PA", "PB", "PE", "PI", "PR", "RJ", "RN", "RO", "RR", "RS", "SC", "SE", "SP", "TO"}

    ''' <summary>
    ''' Items read "code - description". Only the leading code is stored, extracted by CodigoDe.
    ''' This list is used when the regime is not Simples.
    ''' </summary>
    Private Shared ReadOnly CstIcms As String() = {"00 - Tributada integralmente",
                                                   "10 - Tributada e com cobrança do ICMS por ST",
                                                   "20 - Com redução da base de cálculo",
                                                   "30 - Isenta ou não tributada e com cobrança do ICMS por ST",
                                                   "40 - Isenta",
                                                   "41 - Não tributada",
                                                   "50 - Suspensão",
                                                   "51 - Diferimento",
                                                   "60 - ICMS cobrado anteriormente por ST",
                                                   "70 - Com redução da base e cobrança do ICMS por ST",
                                                   "90 - Outras"}

    ''' <summary>
    ''' Shown instead of the CST list when Crt is 1.
    ''' </summary>
    Private Shared ReadOnly CsosnSimples As String() = {"101 - Tributada com permissão de crédito",
                                                        "102 - Tributada sem permissão de crédito",
                                                        "103 - Isenção do ICMS para faixa de receita",
                                                        "201 - Tributada com permissão de crédito e com ST",
                                                        "202 - Tributada sem permissão de crédito e com ST",
                                                        "203 - Isenção do ICMS para faixa de receita e com ST",
                                                        "300 - Imune",
                                                        "400 - Não tributada pelo Simples Nacional",
                                                        "500 - ICMS cobrado anteriormente por ST",
                                                        "900 - Outras"}

    ''' <summary>
    ''' CarregaCombos puts "(sem IPI)" ahead of these items. CodigoSelecionado turns that
    ''' placeholder into an empty code.
    ''' </summary>
    Private Shared ReadOnly CstIpi As String() = {"50 - Saída tributada",
                                                  "51 - Saída tributada com alíquota zero",
                                                  "52 - Saída isenta",
                                                  "53 - Saída não tributada",
                                                  "54 - Saída imune",
                                                  "55 - Saída com suspensão",
                                                  "99 - Outras saídas"}

    Private Shared ReadOnly OrigensProduto As String() = {"0 - Nacional",
                                                          "1 - Estrangeira, importação direta",
                                                          "2 - Estrangeira, adquirida no mercado interno",
                                                          "3 - Nacional com mais de 40% de conteúdo importado",
                                                          "4 - Nacional com processo produtivo básico",
                                                          "5 - Nacional com até 40% de conteúdo importado",
                                                          "6 - Estrangeira, importação direta sem similar nacional",
                                                          "7 - Estrangeira, adquirida no mercado interno sem similar nacional",
                                                          "8 - Nacional com mais de 70% de conteúdo importado"}

    ''' <summary>
    ''' Unlike the other combos, LinhaDosCampos stores the whole item text for this one.
    ''' SelecionaCodigo still matches it by its leading code when a row is loaded.
    ''' </summary>
    Private Shared ReadOnly ModalidadesBcSt As String() = {"0 - Preço tabelado",
                                                           "1 - Lista negativa",
                                                           "2 - Lista positiva",
                                                           "3 - Lista neutra",
                                                           "4 - Margem Valor Agregado %",
                                                           "5 - Pauta"}

    ' MVA pode passar de 100%.
    Private Const MaximoPercentual As Decimal = 100
    ''' <summary>
    ''' Upper bound used for MVA and the IPI rate, which may go past 100. All other rates are capped
    ''' at 100.
    ''' </summary>
    Private Const MaximoIndice As Decimal = 999.99D

    ''' <summary>
    ''' Opened lazily by AbreDao and disposed on FormClosed. It is Nothing while opening fails, and
    ''' the grid then shows no saved rows.
    ''' </summary>
    Private Dao As ADOImpostoGeralRepository
    ''' <summary>
    ''' All saved rows as last read by CarregaGrid, including the default PIS/COFINS row. The
    ''' filters and suggestion generation work from this list.
    ''' </summary>
    Private Linhas As New List(Of ImpostoGeral)
    ''' <summary>
    ''' Unsaved suggested rows. A non-empty list is what puts the screen in suggestion mode. Grid
    ''' rows point back to these same objects through their Tag.
    ''' </summary>
    Private Sugestoes As New List(Of ImpostoGeral)
    ''' <summary>
    ''' Suggestions ticked in the Ativo column. They are kept across grid rebuilds so that
    ''' AcrescentaLinha can restore the ticks.
    ''' </summary>
    Private MarcadasNaGrade As New List(Of ImpostoGeral)
    ''' <summary>
    ''' The object whose values are in the edit fields; Id 0 means a row not yet saved. CellEndEdit
    ''' also writes to it directly.
    ''' </summary>
    Private Atual As ImpostoGeral
    ''' <summary>
    ''' The saved default PIS/COFINS row. It is Nothing when none is saved or when reading it
    ''' failed.
    ''' </summary>
    Private PadraoAtual As ImpostoGeral
    ''' <summary>
    ''' Company regime digit, read from configuration on load. It stays 3 unless the setting starts
    ''' with a digit; a value of 1 switches the screen to CSOSN codes and Simples defaults.
    ''' </summary>
    Private Crt As Integer = 3
    ''' <summary>
    ''' True while code fills controls. Each method that sets it saves and restores the previous
    ''' value, so a nested call does not clear it early.
    ''' </summary>
    Private Carregando As Boolean
    ''' <summary>
    ''' Optional values set by the caller before showing the form. They are applied after the blank
    ''' new row is loaded, so they prefill that row.
    ''' </summary>
    Public Property CfopInicial As String = ""
    Public Property AbrangenciaInicial As String = ""
    Public Property TipoClienteInicial As String = ""
    ''' <summary>
    ''' Set after any successful save or delete, so the caller can tell that the table changed.
    ''' </summary>
    Public Property Alterou As Boolean

    Private ReadOnly Property Simples() As Boolean
        Get
            Return Crt = 1
        End Get
    End Property

    Private ReadOnly Property ModoSugestao() As Boolean
        Get
            Return Sugestoes.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' The order matters here. Crt must be known before CarregaCombos picks the CST or CSOSN list
    ''' and before CarregaPadrao picks its defaults. The Finally clears Carregando even when a step
    ''' throws.
    ''' </summary>
    Private Sub FrmImpostoGeral_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Carregando = True
        Try
            Try
                UtilNFe.LeConfiguracaoSomaNFE()
                ' For example, a setting of "1 - ..." gives Crt 1, while an empty or non-digit
                ' setting keeps 3.
                Dim crtTexto As String = If(Variaveis.ConfigSoma.CRT, "").Trim()
                If crtTexto.Length > 0 AndAlso Char.IsDigit(crtTexto(0)) Then
                    Crt = CInt(crtTexto.Substring(0, 1))
                End If
            Catch Ex As Exception
                ' Sem o regime a tela abre como regime normal.
                MostraFalha("Não foi possível ler a configuração da empresa. A tela abre como regime normal.", Ex)
            End Try

            CarregaCombos()
            DescricaoCfop.Ligar(TxtCfop, LblDescCfop, "")
            DescricaoCfop.Ligar(TxtCfopNaoContrib, LblDescCfopNaoContrib, "")
            AbreDao()
            CarregaPadrao()
        Finally
            Carregando = False
        End Try
        ' Runs after Carregando is back to False. Atual is still Nothing at this point, so no row
        ' is reselected.
        CarregaGrid()
        Novo()
        ' Applied after Novo; otherwise the blank row Novo loads would overwrite these values. The
        ' CFOP is normalized the same way as on save.
        If CfopInicial <> "" Then
            TxtCfop.Text = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(CfopInicial)
        End If
        If AbrangenciaInicial <> "" Then
            SelecionaCodigo(CboAbrangencia, AbrangenciaInicial)
        End If
        If TipoClienteInicial <> "" Then
            SelecionaCodigo(CboTipoCliente, TipoClienteInicial)
        End If
    End Sub

    '----------------------------------------------------------------------
    ' Banco
    '----------------------------------------------------------------------

    Private Function AbreDao() As Boolean
        ' Returns at once when the repository is already open. After a failure Dao stays Nothing,
        ' so the next call tries again. Writers return early on False, while readers simply skip a
        ' Nothing Dao.
        If Dao IsNot Nothing Then Return True
        Dim repositorio As ADOImpostoGeralRepository = Nothing
        Try
            repositorio = New ADOImpostoGeralRepository
            repositorio.CriarTabelaSeNaoExistir()    ' banco antigo sem a tabela recebe a nova aqui
            ' Assigned only after the table check succeeds, so a failure leaves no half-ready
            ' repository in Dao.
            Dao = repositorio
            Return True
        Catch Ex As Exception
            ' The empty Catch keeps a failing Dispose from hiding the original error shown below.
            Try : repositorio?.Dispose() : Catch : End Try
            Dao = Nothing
            MostraFalha("Não foi possível abrir a tabela do imposto geral. A tela continua aberta, mas sem as linhas gravadas.", Ex)
            Return False
        End Try
    End Function

    Private Sub FrmImpostoGeral_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try : Dao?.Dispose() : Catch : End Try
        Dao = Nothing
    End Sub

    Private Sub MostraFalha(ByVal texto As String, ByVal ex As Exception)
        ' The exception may be Nothing, in which case only the text is shown. Otherwise its
        ' message follows after a blank line.
        MessageBox.Show(Me, texto & vbCrLf & vbCrLf & If(ex Is Nothing, "", ex.Message),
                        "Imposto geral", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Private Sub Avisa(ByVal texto As String)
        MessageBox.Show(Me, texto, "Imposto geral", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    '----------------------------------------------------------------------
    ' Combos
    '----------------------------------------------------------------------

    Private Sub CarregaCombos()
        CboAbrangencia.Items.Clear()
        CboAbrangencia.Items.AddRange({"TODAS - qualquer destino",
                                       "DENTRO - dentro do estado",
                                       "FORA - fora do estado",
                                       "EXTERIOR - exterior"})
        For Each uf As String In Ufs
            CboAbrangencia.Items.Add(uf)
        Next

        ' Copies the scope items behind a "(todas as linhas)" entry at index 0. LinhasFiltradas
        ' treats index 0 as no filter.
        CboFiltroAbr.Items.Clear()
        CboFiltroAbr.Items.Add("(todas as linhas)")
        For Each item In CboAbrangencia.Items
            CboFiltroAbr.Items.Add(item)
        Next
        CboFiltroAbr.SelectedIndex = 0

        CboTipoCliente.Items.Clear()
        CboTipoCliente.Items.AddRange({"TODOS - qualquer cliente",
                                       "CONTRIBUINTE - contribuinte do ICMS",
                                       "NAO_CONTRIBUINTE - não contribuinte",
                                       "ISENTO - isento de inscrição"})

        CboCst.Items.Clear()
        ' This runs only during load, so the code list cannot change while the form is open.
        CboCst.Items.AddRange(If(Simples, CsosnSimples, CstIcms))
        LblCst.Text = If(Simples, "CSOSN do Simples", "CST do ICMS")

        CboOrigemProduto.Items.Clear()
        CboOrigemProduto.Items.AddRange(OrigensProduto)

        CboModBcSt.Items.Clear()
        CboModBcSt.Items.AddRange(ModalidadesBcSt)

        CboCstIpi.Items.Clear()
        CboCstIpi.Items.Add("(sem IPI)")
        CboCstIpi.Items.AddRange(CstIpi)

        CboCstPisCofins.Items.Clear()
        ' Both PIS/COFINS combos take the same list, one for the row and one for the company
        ' default.
        CboCstPisCofins.Items.AddRange(ComunicaoSefaz.ListaCstPisCofins.Itens)
        CboCstPadrao.Items.Clear()
        CboCstPadrao.Items.AddRange(ComunicaoSefaz.ListaCstPisCofins.Itens)
    End Sub

    ' Combo diz "70 - Com redução da base e cobrança do ICMS por ST": só
    ' interessa o código inicial.
    Private Shared Function CodigoDe(ByVal texto As String) As String
        ' Example: "  70 - Com redução" is trimmed, its first space is at 2, and "70" is returned.
        ' A text with no space, such as "MG", comes back whole, and Nothing gives "".
        Dim s As String = If(texto, "").Trim()
        Dim espaco As Integer = s.IndexOf(" "c)
        If espaco > 0 Then s = s.Substring(0, espaco)
        Return s.Trim()
    End Function

    Private Shared Sub SelecionaCodigo(ByVal combo As ComboBox, ByVal valor As String)
        ' Compares leading codes without regard to case, so "mg", "70" or a full item text all
        ' match. An empty or unmatched value clears the selection instead of keeping the old one,
        ' so a loaded row never shows a leftover code.
        Dim alvo As String = CodigoDe(valor)
        If alvo = "" Then
            combo.SelectedIndex = -1
            Return
        End If
        For i As Integer = 0 To combo.Items.Count - 1
            If String.Equals(CodigoDe(Convert.ToString(combo.Items(i))), alvo, StringComparison.OrdinalIgnoreCase) Then
                combo.SelectedIndex = i
                Return
            End If
        Next
        combo.SelectedIndex = -1
    End Sub

    Private Shared Function CodigoSelecionado(ByVal combo As ComboBox) As String
        ' Returns "" when nothing is selected and for placeholder items starting with "(". For
        ' example, "(sem IPI)" yields "(sem", which becomes "".
        If combo.SelectedIndex < 0 Then Return ""
        Dim t As String = CodigoDe(Convert.ToString(combo.Items(combo.SelectedIndex)))
        Return If(t.StartsWith("("), "", t)
    End Function

    '----------------------------------------------------------------------
    ' Padrão PIS/COFINS
    '----------------------------------------------------------------------

    Private Sub CarregaPadrao()
        ' Reset first, so that a failed read falls through to the suggested values below.
        PadraoAtual = Nothing
        If Dao IsNot Nothing Then
            Try
                PadraoAtual = Dao.ObterPadraoPisCofins()
            Catch Ex As Exception
                MostraFalha("Não foi possível ler o PIS/COFINS padrão da empresa.", Ex)
            End Try
        End If

        If PadraoAtual IsNot Nothing Then
            SelecionaCodigo(CboCstPadrao, PadraoAtual.CstPisCofins)
            TxtAliqPisPadrao.Text = Formata(PadraoAtual.AliquotaPis)
            TxtAliqCofinsPadrao.Text = Formata(PadraoAtual.AliquotaCofins)
        ElseIf Simples Then
            SelecionaCodigo(CboCstPadrao, "49")
            TxtAliqPisPadrao.Text = Formata(0)
            TxtAliqCofinsPadrao.Text = Formata(0)
        Else
            SelecionaCodigo(CboCstPadrao, "01")
            TxtAliqPisPadrao.Text = Formata(0.65D)
            TxtAliqCofinsPadrao.Text = Formata(3)
        End If
        LblPadraoAjuda.Text = "Vale para toda linha de imposto que deixar o PIS/COFINS em branco." &
            If(Simples, " No Simples Nacional o usual é CST 49 sem alíquota.",
               " Lucro Presumido: 0,65 % e 3,00 %. Lucro Real: 1,65 % e 7,60 %.") &
            If(PadraoAtual Is Nothing, vbCrLf & "Ainda não gravado: confira a sugestão e clique em Salvar padrão.", "")
    End Sub

    Private Sub CmdSalvarPadrao_Click(sender As Object, e As EventArgs) Handles CmdSalvarPadrao.Click
        ' Each step below returns early on failure: repository, chosen CST, then both rates within
        ' 0 to 100.
        If Not AbreDao() Then Return

        Dim cst As String = CodigoSelecionado(CboCstPadrao)
        If cst = "" Then
            Avisa("Escolha o CST do PIS/COFINS padrão.")
            CboCstPadrao.Focus()
            Return
        End If
        Dim pis, cof As Decimal
        If Not LeCampoNumerico(TxtAliqPisPadrao, "Alíquota do PIS", 100, pis) Then Return
        If Not LeCampoNumerico(TxtAliqCofinsPadrao, "Alíquota da COFINS", 100, cof) Then Return

        ' The validator needs a whole record, so a fixed sample sale wraps the chosen PIS/COFINS:
        ' CFOP 5102, scope TODAS, CST 102 or 00, ICMS 0 or 12. Only findings whose Campo is
        ' "PIS/COFINS" are kept, so the placeholder ICMS values raise nothing here.
        Dim dados As New ComunicaoSefaz.DadosCadastroImposto With {
            .CrtEmitente = CrtDaValidacao(),
            .UfEmitente = UfEmitente(),
            .Abrangencia = "TODAS",
            .Origem = "Saida",
            .Cfop = "5102",
            .Cst = If(Simples, "102", "00"),
            .AliquotaIcms = If(Simples, 0, 12),
            .CstPisCofins = cst,
            .AliquotaPis = pis,
            .AliquotaCofins = cof}
        Dim achados = ComunicaoSefaz.ValidacaoCadastroImposto.Validar(dados).
            Where(Function(a) a.Campo = "PIS/COFINS").ToList()
        If achados.Count > 0 Then
            If Not FrmValidacaoFiscal.Perguntar(Me, achados, "Conferência do PIS/COFINS padrão",
                                                "Salvar assim mesmo",
                                                "Corrija o CST ou as alíquotas do PIS/COFINS e salve de novo.",
                                                "Confira os avisos antes de salvar.", False) Then Return
        End If

        ' Carries the saved default's Id, or 0 when none has been saved yet. The blank CFOP is
        ' what marks this as the default row.
        Dim s As New ImpostoGeral With {
            .Id = If(PadraoAtual Is Nothing, 0, PadraoAtual.Id),
            .CFOP = "",
            .Abrangencia = "TODAS",
            .TipoCliente = "TODOS",
            .CstPisCofins = cst,
            .AliquotaPis = pis,
            .AliquotaCofins = cof,
            .Ativo = True}
        ' After saving, the default is read back. Ticks are captured first because CarregaGrid
        ' rebuilds every grid row.
        If Grava(s) Then
            Alterou = True
            CarregaPadrao()
            GuardaMarcasDaSugestao()   ' a grade vai ser refeita
            CarregaGrid()
            Avisa("PIS/COFINS padrão da empresa gravado.")
        End If
    End Sub

    '----------------------------------------------------------------------
    ' Grade
    '----------------------------------------------------------------------

    Private Sub GuardaMarcasDaSugestao()
        ' Guarda as sugestões marcadas antes de a grade ser refeita.
        If Not ModoSugestao Then Return
        ' Only a cell holding a Boolean True counts as ticked; a cell still holding Nothing is
        ' treated as unticked.
        Dim marcadas As New List(Of ImpostoGeral)
        For Each linhaGrade As DataGridViewRow In Grid.Rows
            Dim linha As ImpostoGeral = TryCast(linhaGrade.Tag, ImpostoGeral)
            If linha IsNot Nothing AndAlso Sugestoes.Contains(linha) Then
                Dim ativo As Object = linhaGrade.Cells(GrAtivo.Index).Value
                If ativo IsNot Nothing AndAlso TypeOf ativo Is Boolean AndAlso CBool(ativo) Then
                    marcadas.Add(linha)
                End If
            End If
        Next
        MarcadasNaGrade = marcadas
    End Sub

    Private Sub CarregaGrid()
        ' Remembers Atual's Id so the same row can be reselected after the rebuild. A read failure
        ' leaves Linhas empty rather than stale.
        Dim lembraId As Integer = If(Atual Is Nothing, 0, Atual.Id)
        Linhas = New List(Of ImpostoGeral)
        If Dao IsNot Nothing Then
            Try
                Linhas = Dao.ListarTodos()
            Catch Ex As Exception
                MostraFalha("Não foi possível ler as linhas do imposto geral.", Ex)
            End Try
        End If
        ' Saved rows go in first through the filters, suggestions are appended below them, then
        ' the mode controls are refreshed and the row reselected.
        AplicaLinhasNaGrade(LinhasFiltradas())
        If ModoSugestao Then AcrescentaSugestoesNaGrade()
        AtualizaModoSugestao()
        SelecionaPorId(lembraId)
    End Sub

    Private Function LinhasFiltradas() As List(Of ImpostoGeral)
        ' The CFOP filter is a prefix match: "51" keeps 5102 and 5152. The scope filter is an
        ' exact, case-insensitive match on the trimmed value. The default row is always left out.
        Dim cfopFiltro As String = If(TxtFiltroCfop.Text, "").Trim()
        Dim abrFiltro As String = ""
        If CboFiltroAbr.SelectedIndex > 0 Then abrFiltro = CodigoSelecionado(CboFiltroAbr)

        Return Linhas.
            Where(Function(x) x IsNot Nothing AndAlso Not x.EhPadraoPisCofins).
               Where(Function(x) cfopFiltro = "" OrElse If(x.CFOP, "").StartsWith(cfopFiltro, StringComparison.OrdinalIgnoreCase)).
               Where(Function(x) abrFiltro = "" OrElse String.Equals(If(x.Abrangencia, "").Trim(), abrFiltro, StringComparison.OrdinalIgnoreCase)).
            ToList()
    End Function

    ''' <summary>
    ''' Reachable from outside the form, so it skips the default row and Nothing entries itself. The
    ''' grid is cleared and refilled under Carregando, which stops each added row from loading the
    ''' edit fields.
    ''' </summary>
    Friend Sub AplicaLinhasNaGrade(ByVal lista As List(Of ImpostoGeral))
        Dim carregandoAntes As Boolean = Carregando
        Carregando = True
        Try
            Grid.Rows.Clear()
            If lista IsNot Nothing Then
                For Each s As ImpostoGeral In lista
                    If s Is Nothing OrElse s.EhPadraoPisCofins Then Continue For
                    AcrescentaLinha(s, False)
                Next
            End If
            Grid.ClearSelection()
        Finally
            Carregando = carregandoAntes
        End Try
    End Sub

    ''' <summary>
    ''' Appends the suggestion rows without clearing the grid, so it must follow
    ''' AplicaLinhasNaGrade.
    ''' </summary>
    Private Sub AcrescentaSugestoesNaGrade()
        Dim carregandoAntes As Boolean = Carregando
        Carregando = True
        Try
            For Each s As ImpostoGeral In Sugestoes
                AcrescentaLinha(s, True)
            Next
            Grid.ClearSelection()
        Finally
            Carregando = carregandoAntes
        End Try
    End Sub

    Private Sub AcrescentaLinha(ByVal linha As ImpostoGeral, ByVal sugestao As Boolean)
        ' Cell order follows the grid's column order. In the last cell, a suggestion gets its tick
        ' from MarcadasNaGrade so a rebuilt grid keeps earlier ticks, while a saved row shows its
        ' own Ativo.
        Dim i As Integer = Grid.Rows.Add(
            linha.CFOP,
            DescricaoCfop.Obter(linha.CFOP, False),
            TextoAbrangencia(linha.Abrangencia),
            TextoTipoCliente(linha.TipoCliente),
            linha.CST,
            FormataGrade(linha.AliquotaIcms),
            TemSt(linha),
            FormataGrade(linha.AliquotaIpi),
            TextoPisCofins(linha),
            If(sugestao, MarcadasNaGrade.Contains(linha), linha.Ativo))
        Dim lin As DataGridViewRow = Grid.Rows(i)
        ' The Tag is how every grid handler gets back to the object behind a row.
        lin.Tag = linha
        If sugestao Then
            ' Suggestion rows get their own back and selection colors so they stand apart from
            ' saved rows.
            lin.DefaultCellStyle.BackColor = Color.FromArgb(255, 249, 196)
            lin.DefaultCellStyle.SelectionBackColor = Color.FromArgb(253, 236, 170)
            lin.DefaultCellStyle.SelectionForeColor = Color.FromArgb(26, 32, 44)
        End If
    End Sub

    Private Shared Function TemSt(ByVal linha As ImpostoGeral) As Boolean
        ' True when the CST is an ST code or when any ST value is set. For example, CST "00" with
        ' MVA 40 still shows as ST.
        Return CstComSt.Contains(If(linha.CST, "").Trim()) OrElse linha.Mva > 0 OrElse linha.AliquotaIcmsSt > 0
    End Function

    Private Shared Function TextoAbrangencia(ByVal valor As String) As String
        ' State codes fall to the Else branch and show upper-case, so " sp" becomes "SP".
        Select Case (If(valor, "")).Trim().ToUpperInvariant()
            Case "TODAS" : Return "Todas"
            Case "DENTRO" : Return "Dentro"
            Case "FORA" : Return "Fora"
            Case "EXTERIOR" : Return "Exterior"
            Case Else : Return (If(valor, "")).Trim().ToUpperInvariant()
        End Select
    End Function

    Private Shared Function TextoTipoCliente(ByVal valor As String) As String
        Select Case (If(valor, "")).Trim().ToUpperInvariant()
            Case "CONTRIBUINTE" : Return "Contribuinte"
            Case "NAO_CONTRIBUINTE" : Return "Não contrib."
            Case "ISENTO" : Return "Isento"
            Case Else : Return "Todos"
        End Select
    End Function

    Private Shared Function TextoPisCofins(ByVal linha As ImpostoGeral) As String
        ' A blank CST means the row uses the company default. Otherwise the text reads like "01 ·
        ' 0,65/3,00" under a comma-decimal culture.
        If String.IsNullOrWhiteSpace(linha.CstPisCofins) Then Return "padrão"
        Return (linha.CstPisCofins).Trim() & " · " & Formata(linha.AliquotaPis) & "/" & Formata(linha.AliquotaCofins)
    End Function

    Private Sub SelecionaPorId(ByVal id As Integer)
        ' Ids of 0 or less do nothing. Selecting the row raises SelectionChanged, which loads the
        ' fields when Carregando is False.
        If id <= 0 Then Return
        For Each lin As DataGridViewRow In Grid.Rows
            Dim linha As ImpostoGeral = TryCast(lin.Tag, ImpostoGeral)
            If linha IsNot Nothing AndAlso linha.Id = id Then
                lin.Selected = True
                ' Moving the current cell is wrapped so that a failure there does not undo the
                ' selection already made.
                Try : Grid.CurrentCell = lin.Cells(0) : Catch : End Try
                Return
            End If
        Next
    End Sub

    Private Sub Grid_SelectionChanged(sender As Object, e As EventArgs) Handles Grid.SelectionChanged
        If Carregando Then Return
        ' Uses the first selected row, or the current row when no full row is selected.
        Dim lin As DataGridViewRow = If(Grid.SelectedRows.Count > 0, Grid.SelectedRows(0), Grid.CurrentRow)
        If lin Is Nothing Then Return
        Dim linha As ImpostoGeral = TryCast(lin.Tag, ImpostoGeral)
        If linha IsNot Nothing Then CarregaCampos(linha)
    End Sub

    Private Sub Grid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellClick
        If Carregando OrElse e.RowIndex < 0 Then Return
        Dim linha As ImpostoGeral = TryCast(Grid.Rows(e.RowIndex).Tag, ImpostoGeral)
        ' Handles a click on a row whose selection did not change. Skipping the object already
        ' loaded avoids overwriting field edits the user has not saved.
        If linha IsNot Nothing AndAlso Not Object.ReferenceEquals(linha, Atual) Then
            CarregaCampos(linha)
        End If
    End Sub

    Private Sub Grid_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles Grid.CurrentCellDirtyStateChanged
        ' Um clique na caixa de marcação vale na hora.
        If Grid.IsCurrentCellDirty AndAlso TypeOf Grid.CurrentCell Is DataGridViewCheckBoxCell Then
            ' Committing right away means the cell Value already holds the Boolean when
            ' GuardaMarcasDaSugestao or GravaSugestoesMarcadas reads it.
            Grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub Grid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles Grid.CellBeginEdit
        If e.RowIndex < 0 Then Return
        Dim linha As ImpostoGeral = TryCast(Grid.Rows(e.RowIndex).Tag, ImpostoGeral)
        ' Only suggestion rows may be edited. AtualizaModoSugestao further limits editing to the
        ' Ativo and ICMS columns.
        If linha Is Nothing OrElse Not Sugestoes.Contains(linha) Then e.Cancel = True
    End Sub

    Private Sub Grid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellEndEdit
        If e.RowIndex < 0 OrElse e.ColumnIndex <> GrIcms.Index Then Return
        Dim celula As DataGridViewCell = Grid.Rows(e.RowIndex).Cells(GrIcms.Index)
        Dim linha As ImpostoGeral = TryCast(Grid.Rows(e.RowIndex).Tag, ImpostoGeral)
        If linha Is Nothing Then Return
        Dim valor As Decimal
        ' Empty text counts as 0. Unparsable text, or a value outside 0 to 100 such as "150",
        ' restores the previous value and warns.
        If Not TentaLerDecimal(Convert.ToString(celula.Value), valor) OrElse valor < 0 OrElse valor > 100 Then
            celula.Value = FormataGrade(linha.AliquotaIcms)
            Avisa("ICMS % da linha " & linha.CFOP & ": " & MensagemDeNumero(100))
        Else
            ' Writes into the suggestion object itself, so this is the value that later gets
            ' validated and saved. It is mirrored to the edit field when the row is loaded there.
            linha.AliquotaIcms = valor
            celula.Value = FormataGrade(linha.AliquotaIcms)
            If Object.ReferenceEquals(linha, Atual) Then TxtAliqIcms.Text = Formata(linha.AliquotaIcms)
        End If
    End Sub

    Private Sub Filtro_Alterado(sender As Object, e As EventArgs) Handles TxtFiltroCfop.TextChanged, CboFiltroAbr.SelectedIndexChanged
        ' Skipped in suggestion mode, because AplicaLinhasNaGrade alone would drop the suggestion
        ' rows from the grid.
        If Carregando OrElse ModoSugestao Then Return
        AplicaLinhasNaGrade(LinhasFiltradas())
    End Sub

    '----------------------------------------------------------------------
    ' Campos da linha
    '----------------------------------------------------------------------

    Friend Sub CarregaCampos(ByVal linha As ImpostoGeral)
        If linha Is Nothing Then Return
        Dim carregandoAntes As Boolean = Carregando
        Carregando = True
        Try
            ' Keeps the same object, not a copy, so grid edits to it and the fields stay in step.
            Atual = linha

            TxtCfop.Text = If(linha.CFOP, "")
            SelecionaCodigo(CboAbrangencia, linha.Abrangencia)
            SelecionaCodigo(CboTipoCliente, linha.TipoCliente)
            TxtCfopNaoContrib.Text = If(linha.CfopNaoContribuinte, "")

            SelecionaCodigo(CboCst, linha.CST)
            SelecionaCodigo(CboOrigemProduto, linha.OrigemProduto)
            TxtAliqIcms.Text = Formata(linha.AliquotaIcms)
            TxtReducao.Text = Formata(linha.ReducaoBase)

            SelecionaCodigo(CboModBcSt, linha.ModalidadeBcSt)
            TxtMva.Text = Formata(linha.Mva)
            TxtAliqSt.Text = Formata(linha.AliquotaIcmsSt)
            TxtReducaoSt.Text = Formata(linha.ReducaoBaseSt)

            SelecionaCodigo(CboCstIpi, linha.CstIpi)
            ' A blank or unknown IPI code shows "(sem IPI)".
            If CboCstIpi.SelectedIndex < 0 Then CboCstIpi.SelectedIndex = 0
            TxtAliqIpi.Text = Formata(linha.AliquotaIpi)

            ' A blank CST on the row means the company default applies, so the check box is
            ' ticked.
            ChkPisPadrao.Checked = String.IsNullOrWhiteSpace(linha.CstPisCofins)
            SelecionaCodigo(CboCstPisCofins, linha.CstPisCofins)
            TxtAliqPis.Text = Formata(linha.AliquotaPis)
            TxtAliqCofins.Text = Formata(linha.AliquotaCofins)
            TxtInfo.Text = If(linha.InformacaoComplementar, "")
            ChkAtivo.Checked = linha.Ativo
        Finally
            Carregando = carregandoAntes
        End Try
        ' Called explicitly because no change event fires when the CST or the check box keeps its
        ' previous value.
        AtualizaSt()
        AtualizaPisPadrao()
    End Sub

    Private Sub Novo()
        Dim carregandoAntes As Boolean = Carregando
        Carregando = True
        Try
            ' Cleared under Carregando so SelectionChanged does not reload the previously selected
            ' row.
            Grid.ClearSelection()
        Finally
            Carregando = carregandoAntes
        End Try
        ' A fresh object with Id 0 and the default scope, customer type and origin. LinhaDosCampos
        ' applies the same fallbacks.
        Dim s As New ImpostoGeral With {.Id = 0,
                                        .Abrangencia = "TODAS",
                                        .TipoCliente = "TODOS",
                                        .OrigemProduto = "0",
                                        .Ativo = True}
        CarregaCampos(s)
        TxtCfop.Focus()
    End Sub

    Private Sub CmdNovo_Click(sender As Object, e As EventArgs) Handles CmdNovo.Click
        If ModoSugestao Then CancelaSugestoes()
        Novo()
    End Sub

    Private Sub TxtCfop_Leave(sender As Object, e As EventArgs) Handles TxtCfop.Leave
        ' Sugere o CST pela tabela oficial só quando o CST ainda está em branco.
        If CodigoSelecionado(CboCst) <> "" Then Return
        Dim cfop As String = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(TxtCfop.Text)
        If cfop = "" Then Return
        Dim natureza As NaturezaOficial = Nothing
        Try
            ' The repository is opened per call. Any read failure just skips the suggestion
            ' without a message.
            Using repositorio As New ADONaturezaOficialRepository
                natureza = repositorio.PorCfop(cfop)
            End Using
        Catch
            Return
        End Try
        If natureza Is Nothing Then Return
        Dim sugestao = ComunicaoSefaz.SugestaoCstNatureza.Aplicar(
            natureza, Simples, "", CodigoSelecionado(CboCstIpi), CodigoSelecionado(CboCstPisCofins))
        ' Only the codes that come back non-empty are applied. The note is appended to the CFOP
        ' description label.
        If Not sugestao.Sugeriu Then Return
        SelecionaCodigo(CboCst, sugestao.Cst)
        If sugestao.CstIpi <> "" Then SelecionaCodigo(CboCstIpi, sugestao.CstIpi)
        If sugestao.CstPisCofins <> "" Then SelecionaCodigo(CboCstPisCofins, sugestao.CstPisCofins)
        LblDescCfop.Text &= vbCrLf & "CST sugerido pela tabela oficial (o mais usado nos documentos) — confira com o contador."
    End Sub

    Private Sub CboCst_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCst.SelectedIndexChanged
        AtualizaSt()
    End Sub

    Private ReadOnly Property CstEhDeSt() As Boolean
        Get
            ' Reads the combo rather than the saved row, so the ST panel follows the user's
            ' current choice.
            Return CstComSt.Contains(CodigoSelecionado(CboCst))
        End Get
    End Property

    Private Sub AtualizaSt()
        Dim st As Boolean = CstEhDeSt
        PnlSt.Visible = st
        If st Then
            ' When the ST panel is hidden, the group box shrinks to the panel's top. When shown,
            ' it grows to the panel's bottom plus a 10-pixel margin.
            GrpIcms.Height = PnlSt.Top + PnlSt.Height + 10
        Else
            GrpIcms.Height = PnlSt.Top
        End If
    End Sub

    Private Sub ChkPisPadrao_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPisPadrao.CheckedChanged
        AtualizaPisPadrao()
    End Sub

    Private Sub AtualizaPisPadrao()
        ' When the default is used, the row's own PIS/COFINS controls are disabled and
        ' LinhaDosCampos leaves them blank.
        Dim podeEscrever As Boolean = Not ChkPisPadrao.Checked
        CboCstPisCofins.Enabled = podeEscrever
        TxtAliqPis.Enabled = podeEscrever
        TxtAliqCofins.Enabled = podeEscrever
        LblCstPisCofins.Enabled = podeEscrever
        LblAliqPis.Enabled = podeEscrever
        LblAliqCofins.Enabled = podeEscrever
    End Sub

    Private Function LinhaDosCampos() As ImpostoGeral
        ' Builds a new object rather than editing Atual, so a failed save leaves the loaded row
        ' untouched. ModalidadeBc has no control here and is carried over from Atual. LeDecimal
        ' turns bad text into 0, which is why CamposDaLinhaValidos runs first.
        Dim linha As New ImpostoGeral With {
            .Id = If(Atual Is Nothing, 0, Atual.Id),
            .CFOP = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(TxtCfop.Text),
            .Abrangencia = CodigoSelecionado(CboAbrangencia),
            .TipoCliente = CodigoSelecionado(CboTipoCliente),
            .CfopNaoContribuinte = ComunicaoSefaz.CompatibilidadeNatureza.Normaliza(TxtCfopNaoContrib.Text),
            .CST = CodigoSelecionado(CboCst),
            .OrigemProduto = CodigoSelecionado(CboOrigemProduto),
            .AliquotaIcms = LeDecimal(TxtAliqIcms.Text),
            .ReducaoBase = LeDecimal(TxtReducao.Text),
            .ModalidadeBc = If(Atual Is Nothing, "", If(Atual.ModalidadeBc, "")),
            .CstIpi = CodigoSelecionado(CboCstIpi),
            .AliquotaIpi = LeDecimal(TxtAliqIpi.Text),
            .InformacaoComplementar = If(TxtInfo.Text, "").Trim(),
            .Ativo = ChkAtivo.Checked
        }
        ' ST values are taken only while an ST code is chosen. Values left in the hidden panel are
        ' not saved.
        If CstEhDeSt Then
            linha.ModalidadeBcSt = If(CboModBcSt.SelectedIndex < 0, "", Convert.ToString(CboModBcSt.Items(CboModBcSt.SelectedIndex)))
            linha.Mva = LeDecimal(TxtMva.Text)
            linha.AliquotaIcmsSt = LeDecimal(TxtAliqSt.Text)
            linha.ReducaoBaseSt = LeDecimal(TxtReducaoSt.Text)
        End If
        If Not ChkPisPadrao.Checked Then
            linha.CstPisCofins = CodigoSelecionado(CboCstPisCofins)
            linha.AliquotaPis = LeDecimal(TxtAliqPis.Text)
            linha.AliquotaCofins = LeDecimal(TxtAliqCofins.Text)
        End If
        ' Empty combos fall back to the same defaults as Novo. For example, no scope chosen
        ' becomes "TODAS".
        If linha.Abrangencia = "" Then linha.Abrangencia = "TODAS"
        If linha.TipoCliente = "" Then linha.TipoCliente = "TODOS"
        If linha.OrigemProduto = "" Then linha.OrigemProduto = "0"
        Return linha
    End Function

    '----------------------------------------------------------------------
    ' Gravação
    '----------------------------------------------------------------------

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        ' The same button either saves the edited row or writes the ticked suggestions, depending
        ' on the mode.
        If ModoSugestao Then
            GravaSugestoesMarcadas()
        Else
            SalvaLinha()
        End If
    End Sub

    Private Sub SalvaLinha()
        ' The numbers are checked before the row is built; otherwise LinhaDosCampos would silently
        ' turn bad text into 0.
        If Not AbreDao() OrElse Not CamposDaLinhaValidos() Then Return
        Dim linha As ImpostoGeral = LinhaDosCampos()
        ' Normalize may return "" for the typed text, which is caught here before saving.
        If linha.CFOP = "" Then
            Avisa("Informe um CFOP de 4 dígitos. O CFOP em branco é reservado para o PIS/COFINS padrão, que se grava no bloco de cima.")
            TxtCfop.Focus()
            Return
        End If
        If linha.CST = "" Then
            Avisa("Escolha o " & If(Simples, "CSOSN", "CST") & " do ICMS.")
            CboCst.Focus()
            Return
        End If

        Dim achados = ComunicaoSefaz.ValidacaoCadastroImposto.Validar(DadosDaLinha(linha))
        ' Any finding opens the review dialog. A negative answer stops the save.
        If achados.Count > 0 AndAlso Not FrmValidacaoFiscal.Perguntar(
           Me, achados, "Conferência do imposto geral",
           "Salvar assim mesmo",
           "Corrija o imposto informado e salve de novo.",
           "Confira os avisos antes de salvar.", False) Then Return

        If Grava(linha) Then
            Alterou = True
            ' Atual is pointed at the saved object so CarregaGrid reselects by its Id.
            Atual = linha
            CarregaGrid()
            SelecionaPorId(linha.Id)
        End If
    End Sub

    Private Function CamposDaLinhaValidos() As Boolean
        ' Checks run in screen order and stop at the first bad field, which gets the focus. Rates
        ' are capped at 100, while MVA and IPI go up to MaximoIndice. ST and row-level PIS/COFINS
        ' fields are checked only when they are in use.
        Dim valor As Decimal
        If Not LeCampoNumerico(TxtAliqIcms, "Alíquota do ICMS", 100, valor) Then Return False
        If Not LeCampoNumerico(TxtReducao, "Redução da base", 100, valor) Then Return False
        If CstEhDeSt Then
            If Not LeCampoNumerico(TxtMva, "MVA", MaximoIndice, valor) Then Return False
            If Not LeCampoNumerico(TxtAliqSt, "Alíquota interna da ST", 100, valor) Then Return False
            If Not LeCampoNumerico(TxtReducaoSt, "Redução da base da ST", 100, valor) Then Return False
        End If
        If Not LeCampoNumerico(TxtAliqIpi, "Alíquota do IPI", MaximoIndice, valor) Then Return False
        If Not ChkPisPadrao.Checked Then
            If CodigoSelecionado(CboCstPisCofins) = "" Then
                Avisa("Escolha o CST do PIS/COFINS ou marque ""Usar o PIS/COFINS padrão"".")
                CboCstPisCofins.Focus()
                Return False
            End If
            If Not LeCampoNumerico(TxtAliqPis, "Alíquota do PIS", 100, valor) Then Return False
            If Not LeCampoNumerico(TxtAliqCofins, "Alíquota da COFINS", 100, valor) Then Return False
        End If
        Return True
    End Function

    Private Function Grava(ByVal linha As ImpostoGeral) As Boolean
        ' Needs an open Dao, so callers run AbreDao first. Messages from InvalidOperationException
        ' and ArgumentException are shown as they are, while other errors get a generic heading.
        ' Any failure returns False.
        Try
            Dao.Salvar(linha)
            Return True
        Catch Ex As InvalidOperationException
            MessageBox.Show(Me, Ex.Message, "Imposto geral", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch Ex As ArgumentException
            MessageBox.Show(Me, Ex.Message, "Imposto geral", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch Ex As Exception
            MostraFalha("Não foi possível gravar a linha do imposto geral.", Ex)
        End Try
        Return False
    End Function

    Private Sub CmdExcluir_Click(sender As Object, e As EventArgs) Handles CmdExcluir.Click
        If ModoSugestao Then
            Avisa("Cancele as sugestões antes de excluir uma linha.")
            Return
        End If
        ' Only a saved row (Id above 0) can be deleted.
        If Atual Is Nothing OrElse Atual.Id = 0 Then
            Avisa("Escolha na grade a linha que quer excluir.")
            Return
        End If
        If Not AbreDao() Then Return
        Dim resposta As DialogResult = MessageBox.Show(Me,
                                                       "Excluir a linha " & Atual.CFOP & " · " & TextoAbrangencia(Atual.Abrangencia) & " · " & TextoTipoCliente(Atual.TipoCliente) & "?",
                                                       "Imposto geral", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If resposta <> DialogResult.Yes Then Return
        Try
            Dao.Excluir(Atual.Id)
        Catch Ex As Exception
            MostraFalha("Não foi possível excluir a linha.", Ex)
            Return
        End Try
        Alterou = True
        ' Cleared before CarregaGrid so nothing is reselected, then a blank row is loaded.
        Atual = Nothing
        CarregaGrid()
        Novo()
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Close()
    End Sub

    '----------------------------------------------------------------------
    ' Validação e sugestões oficiais
    '----------------------------------------------------------------------

    Private Function DadosDaLinha(ByVal linha As ImpostoGeral) As ComunicaoSefaz.DadosCadastroImposto
        ' Origem is fixed to "Saida", and the ST values are passed along so the validator sees the
        ' whole row.
        Return New ComunicaoSefaz.DadosCadastroImposto With {
            .CrtEmitente = CrtDaValidacao(),
            .UfEmitente = UfEmitente(),
            .Abrangencia = linha.Abrangencia,
            .Origem = "Saida",
            .Cfop = linha.CFOP,
            .Cst = linha.CST,
            .AliquotaIcms = linha.AliquotaIcms,
            .ReducaoBase = linha.ReducaoBase,
            .Mva = linha.Mva,
            .AliquotaIcmsSt = linha.AliquotaIcmsSt,
            .CstPisCofins = linha.CstPisCofins,
            .AliquotaPis = linha.AliquotaPis,
            .AliquotaCofins = linha.AliquotaCofins,
            .CfopExisteNoBanco = DescricaoCfop.Existe(linha.CFOP)
        }
    End Function

    Private Function CrtDaValidacao() As Integer
        ' Any regime other than Simples is validated as 3. For example, a Crt of 2 is sent as 3.
        Return If(Simples, 1, 3)
    End Function

    Private Shared Function UfEmitente() As String
        Try
            ' The setting holds "31-Minas Gerais"; the checks compare initials ("MG").
            BeltaRex.Variaveis.CarregaEstados()
            ' Any failure returns "", including a setting that matches no state: Find then gives
            ' Nothing and reading Nome throws.
            Return BeltaRex.Variaveis.Estados.Find(Function(Uf) Uf.Codigo = If(Variaveis.ConfigSoma.FerderacaoEmitente, "").Split("-"c)(0).Trim).Nome
        Catch
            Return ""
        End Try
    End Function

    Private Sub CmdGerarSugestao_Click(sender As Object, e As EventArgs) Handles CmdGerarSugestao.Click
        ' Any earlier suggestions are dropped before new ones are generated.
        If ModoSugestao Then CancelaSugestoes()
        Dim escolhidas = FrmEscolheNaturezaOficial.EscolherVarios(Me, "S")
        If escolhidas Is Nothing OrElse escolhidas.Count = 0 Then Return
        Dim cfops As New List(Of String)
        ' Takes the inside, outside and exterior CFOPs of each chosen nature, skipping blanks.
        For Each n As NaturezaOficial In escolhidas
            If n.CfopDentro <> "" Then cfops.Add(n.CfopDentro)
            If n.CfopFora <> "" Then cfops.Add(n.CfopFora)
            If n.CfopExterior <> "" Then cfops.Add(n.CfopExterior)
        Next
        If cfops.Count = 0 Then
            Avisa("As naturezas escolhidas não têm CFOP de saída no catálogo oficial.")
            Return
        End If
        Dim lista As List(Of ImpostoGeral) =
            ComunicaoSefaz.SugestaoImpostoGeral.Gerar(cfops, Linhas, CrtDaValidacao())
        If lista.Count = 0 Then
            Avisa("Os CFOPs das naturezas escolhidas já têm linha ativa no imposto geral. Nada a sugerir." & vbCrLf & vbCrLf &
                  "CFOPs de substituição tributária com MVA não entram na sugestão: cadastre-os por Nova linha.")
            Return
        End If
        MostraSugestoes(lista)
    End Sub

    Friend Sub MostraSugestoes(ByVal lista As List(Of ImpostoGeral))
        ' Só mostra na grade; nada é gravado aqui.
        Sugestoes = If(lista, New List(Of ImpostoGeral))
        AplicaLinhasNaGrade(LinhasFiltradas())
        AcrescentaSugestoesNaGrade()
        AtualizaModoSugestao()
    End Sub

    Private Sub AtualizaModoSugestao()
        Dim sugestao As Boolean = ModoSugestao
        ' Leaving the mode drops any remembered ticks.
        If Not sugestao AndAlso MarcadasNaGrade.Count > 0 Then MarcadasNaGrade = New List(Of ImpostoGeral)

        LblSugestao.Visible = sugestao
        LblSugestao.Text = If(sugestao, Sugestoes.Count & If(Sugestoes.Count = 1, " sugestão: marque a que quer gravar e informe o ICMS % na grade; clique em Gravar sugestões marcadas.", " sugestões: marque as que quer gravar e informe o ICMS % na grade; clique em Gravar sugestões marcadas."), "")
        CmdCancelarSugestao.Visible = sugestao
        CmdGerarSugestao.Enabled = Not sugestao

        ' Also switches what CmdSalvar does. In suggestion mode only the grid's Ativo and ICMS
        ' columns stay editable, and the edit tabs, new, delete and filters are disabled.
        CmdSalvar.Text = If(sugestao, "Gravar sugestões marcadas", "Salvar linha")
        CmdNovo.Enabled = Not sugestao
        CmdExcluir.Enabled = Not sugestao
        TabsEdicao.Enabled = Not sugestao
        ChkAtivo.Enabled = Not sugestao
        TxtFiltroCfop.Enabled = Not sugestao
        CboFiltroAbr.Enabled = Not sugestao
        GrAtivo.ReadOnly = Not sugestao
        GrIcms.ReadOnly = Not sugestao
    End Sub

    Private Sub CmdCancelarSugestao_Click(sender As Object, e As EventArgs) Handles CmdCancelarSugestao.Click
        CancelaSugestoes()
    End Sub

    ''' <summary>
    ''' Drops suggestions and ticks without saving anything, then reselects the previous row or
    ''' loads a blank one.
    ''' </summary>
    Private Sub CancelaSugestoes()
        If Not ModoSugestao Then Return
        Dim lembraId As Integer = If(Atual Is Nothing, 0, Atual.Id)
        Sugestoes = New List(Of ImpostoGeral)
        MarcadasNaGrade = New List(Of ImpostoGeral)
        AplicaLinhasNaGrade(LinhasFiltradas())
        AtualizaModoSugestao()
        VoltaDoModoSugestao(lembraId)
    End Sub

    Private Sub VoltaDoModoSugestao(ByVal idAnterior As Integer)
        If idAnterior > 0 Then
            SelecionaPorId(idAnterior)
        Else
            Novo()
        End If
    End Sub

    Private Sub GravaSugestoesMarcadas()
        ' Todas passam pela conferência; as coerentes são gravadas. No fim, um único aviso.
        If Not AbreDao() Then Return
        ' Commits a pending ICMS cell edit so that CellEndEdit updates the object before it is
        ' validated.
        Try : Grid.EndEdit() : Catch : End Try
        Dim marcadas As New List(Of ImpostoGeral)
        For Each lin As DataGridViewRow In Grid.Rows
            Dim linha As ImpostoGeral = TryCast(lin.Tag, ImpostoGeral)
            If linha IsNot Nothing AndAlso Sugestoes.Contains(linha) Then
                Dim ativo As Object = lin.Cells(GrAtivo.Index).Value
                If ativo IsNot Nothing AndAlso TypeOf ativo Is Boolean AndAlso CBool(ativo) Then marcadas.Add(linha)
            End If
        Next
        If marcadas.Count = 0 Then
            Avisa("Marque na coluna Ativo as sugestões que quer gravar.")
            Return
        End If
        MarcadasNaGrade = marcadas
        Dim achados As New List(Of ComunicaoSefaz.AchadoFiscal)
        Dim comerro As New List(Of ImpostoGeral)
        ' Each ticked row is validated on its own, and its messages are prefixed with CFOP and
        ' scope. A row with any error finding goes to comerro and is never saved.
        For Each s As ImpostoGeral In marcadas
            Dim checks = ComunicaoSefaz.ValidacaoCadastroImposto.Validar(DadosDaLinha(s))
            For Each a In checks
                a.Mensagem = s.CFOP & " · " & TextoAbrangencia(s.Abrangencia) & ": " & a.Mensagem
                achados.Add(a)
            Next
            If checks.Any(Function(a) a.EhErro) Then comerro.Add(s)
        Next
        Dim aGravar As List(Of ImpostoGeral) = marcadas.Where(Function(s) Not comerro.Contains(s)).ToList()
        ' No findings means every ticked row is saved without asking. With findings but no errors,
        ' declining the review stops everything. When errors exist, the first dialog's answer is
        ' not used: nothing proceeds unless there are savable rows and the user answers Yes to
        ' saving them.
        If achados.Count > 0 Then
            Dim seguir As Boolean = FrmValidacaoFiscal.Perguntar(Me, achados, "Conferência das sugestões",
                "Gravar assim mesmo",
                "As linhas com erro não são gravadas. Informe o ICMS % na grade e grave de novo.",
                "Confira os avisos antes de gravar.", False)
            If comerro.Count = 0 Then
                If Not seguir Then Return
            ElseIf aGravar.Count = 0 OrElse
               MessageBox.Show(Me, "Gravar as " & aGravar.Count & " linha(s) que puderam ser gravadas (" & comerro.Count & " fica(m) com pendência)?",
                               "Imposto geral", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Return
            End If
        End If
        Dim gravadas As Integer = 0
        Dim falhas As New List(Of String)
        ' Rows are saved one by one, so a failing row does not stop the rest. Saved rows leave
        ' Sugestoes and the ticks, so the rebuild shows them as saved rows. Example: 5 ticked, 1
        ' with an error and 1 database failure give "3 linha(s) gravada(s), 2 com pendência."
        For Each linha As ImpostoGeral In aGravar
            Try
                Dao.Salvar(linha)
                gravadas += 1
                Sugestoes.Remove(linha)
                MarcadasNaGrade.Remove(linha)
            Catch Ex As Exception
                falhas.Add(linha.CFOP & " · " & TextoAbrangencia(linha.Abrangencia) & ": " & Ex.Message)
            End Try
        Next
        For Each linha As ImpostoGeral In comerro
            falhas.Add(linha.CFOP & " · " & TextoAbrangencia(linha.Abrangencia) & ": não passou na conferência.")
        Next
        If gravadas > 0 Then
            Alterou = True
            Atual = Nothing
        End If
        ' After a save Atual is Nothing, so lembraId is 0. If no suggestions remain after the
        ' rebuild, a blank row is loaded.
        Dim lembraId As Integer = If(Atual Is Nothing, 0, Atual.Id)
        CarregaGrid()
        If Not ModoSugestao Then VoltaDoModoSugestao(lembraId)
        Dim msg As String = gravadas & " linha(s) gravada(s), " & falhas.Count & " com pendência."
        ' Only the first 12 problems are listed in the message.
        If falhas.Count > 0 Then msg &= vbCrLf & vbCrLf & String.Join(vbCrLf, falhas.Take(12))
        Avisa(msg)
    End Sub

    '----------------------------------------------------------------------
    ' Números e teclas
    '----------------------------------------------------------------------

    Private Shared Function Formata(ByVal valor As Decimal) As String
        ' Always two decimals in the current culture. For example, 0.65 gives "0,65" in pt-BR.
        Return valor.ToString("N2", CultureInfo.CurrentCulture)
    End Function

    Private Shared Function FormataGrade(ByVal valor As Decimal) As String
        ' Zero shows as an empty cell, so unset rates are blank in the grid.
        Return If(valor = 0, "", valor.ToString("N2", CultureInfo.CurrentCulture))
    End Function

    Private Shared Function TentaLerDecimal(ByVal texto As String, ByRef valor As Decimal) As Boolean
        ' Empty text counts as a valid 0. Under pt-BR, " 12,5 " gives 12.5, while "abc" returns
        ' False.
        valor = 0
        Dim s As String = (If(texto, "")).Trim()
        If s = "" Then Return True
        Return Decimal.TryParse(s, EstiloNumero, CultureInfo.CurrentCulture, valor)
    End Function

    Private Shared Function MensagemDeNumero(ByVal maximo As Decimal) As String
        ' Example under pt-BR: a maximo of 999.99 gives "de 0 a 999,99", and 100 gives "100".
        Dim sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Return "informe um número de 0 a " & maximo.ToString("0.##", CultureInfo.CurrentCulture) & ", com " & sep & " na casa decimal (ex.: 12" & sep & "50)."
    End Function

    Private Function LeCampoNumerico(ByVal campo As TextBox, ByVal rotulo As String, ByVal maximo As Decimal, ByRef valor As Decimal) As Boolean
        ' On failure it warns, focuses the field and selects its text so the user can type over
        ' it.
        If Not TentaLerDecimal(campo.Text, valor) OrElse valor < 0 OrElse valor > maximo Then
            Avisa(rotulo & ": " & MensagemDeNumero(maximo))
            campo.Focus()
            campo.SelectAll()
            Return False
        End If
        Return True
    End Function

    Private Shared Function LeDecimal(ByVal texto As String) As Decimal
        Dim valor As Decimal
        ' The parse result is ignored, so bad text comes back as 0.
        TentaLerDecimal(texto, valor)
        Return valor
    End Function

    Private Sub Numerico_KeyPress(sender As Object, e As KeyPressEventArgs) _
    Handles TxtAliqIcms.KeyPress, TxtReducao.KeyPress, TxtMva.KeyPress, TxtAliqSt.KeyPress,
            TxtReducaoSt.KeyPress, TxtAliqIpi.KeyPress, TxtAliqPis.KeyPress, TxtAliqCofins.KeyPress,
            TxtAliqPisPadrao.KeyPress, TxtAliqCofinsPadrao.KeyPress
        ' Digits and control keys such as Backspace always pass.
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
        Dim campo As TextBox = TryCast(sender, TextBox)
        Dim sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' Either "." or "," is swapped for the culture's separator when that separator is one
        ' character and not already present. Typing "." under pt-BR inserts ",", and a second
        ' separator is blocked.
        If (e.KeyChar = "."c OrElse e.KeyChar = ","c) Then
            If sep.Length = 1 AndAlso campo IsNot Nothing AndAlso Not campo.Text.Contains(sep) Then
                e.KeyChar = sep(0)
                Return
            End If
        End If
        ' Any other key is swallowed.
        e.Handled = True
    End Sub

    Private Sub Digitos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtCfop.KeyPress, TxtCfopNaoContrib.KeyPress, TxtFiltroCfop.KeyPress
        ' CFOP fields accept only digits and control keys.
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
        e.Handled = True
    End Sub

    Private Sub Numerico_Leave(sender As Object, e As EventArgs) _
    Handles TxtAliqIcms.Leave, TxtReducao.Leave, TxtMva.Leave, TxtAliqSt.Leave, TxtReducaoSt.Leave,
            TxtAliqIpi.Leave, TxtAliqPis.Leave, TxtAliqCofins.Leave, TxtAliqPisPadrao.Leave, TxtAliqCofinsPadrao.Leave
        Dim campo As TextBox = TryCast(sender, TextBox)
        Dim valor As Decimal
        ' Parsable text is rewritten with two decimals: "7,6" becomes "7,60" and empty text
        ' becomes "0,00". Unparsable text is left as typed so the validation can point at it.
        If campo IsNot Nothing AndAlso TentaLerDecimal(campo.Text, valor) Then campo.Text = Formata(valor)
    End Sub

End Class
