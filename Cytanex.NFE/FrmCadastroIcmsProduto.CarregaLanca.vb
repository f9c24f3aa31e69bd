' Windows form for registering a product's tax rules, one row per CFOP and state. The rules cover
' ICMS, ICMS-ST, PIS/COFINS and IPI. Load fills the grid and the CST and ST-modality combos, and
' the product is chosen either through the public properties or by typing a manual code. CmdLancar
' validates the inputs, builds an IcmsProduto, runs the fiscal check in
' ComunicaoSefaz.ValidacaoCadastroImposto and saves through Dao_Produto, then reloads the grid.
' TxtCodProduto holds the current product code that every grid reload and save reads. The
' emitter's CRT in BeltaRex.Variaveis.ConfigSoma decides which CST list is offered and which
' checks apply.
Imports BeltaRex
Imports System.xml.serialization
Imports ComunicaoSefaz
Imports AcessoDados
Imports System.Data.SqlClient

Partial Public Class FrmCadastroIcmsProduto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The single DAO instance shared by every handler for listing, searching, replicating and
    ''' saving the product tax rows.
    ''' </summary>
    Private WithEvents Dao_Produto As DAOProduto = New DAOProduto

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property CodigoManual() As String
        Get
            Return Manual.Text
        End Get
        Set(ByVal value As String)
            Manual.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The setter writes the same value into both the internal-code box and the manual-code box, so
    ''' a caller passing a code fills both at once.
    ''' </summary>
    Public Property CodigoProduto() As String
        Get
            Return TxtCodProduto.Text
        End Get
        Set(ByVal value As String)
            TxtCodProduto.Text = value
            Manual.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Values are stored uppercased, so the getter may not return exactly what was assigned.
    ''' </summary>
    Public Property Nome_do_Produto() As String
        Get
            Return TxtNomeProduto.Text
        End Get
        Set(ByVal value As String)
            TxtNomeProduto.Text = value.ToUpper()
        End Set
    End Property

    ''' <summary>
    ''' A null or blank value leaves the global project name unchanged, and the local copy is always
    ''' reloaded from the global, so both stay in sync.
    ''' </summary>
    Public Property Nome_do_Projeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Nome_do_Projeto, except that a non-blank value is uppercased before it is
    ''' stored globally.
    ''' </summary>
    Public Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_SistemaImplementado = value.ToUpper()
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado

        End Set
    End Property

    ''' <summary>
    ''' The form-level key handler serves two purposes: Enter moves through the fields, and F10 runs
    ''' a bulk maintenance pass over the produtoimposto table.
    ''' </summary>
    Private Sub FrmCadastroIcmsProduto_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Tab moves to the next control, then End followed by Shift+Home selects its whole text,
        ' so typing replaces the old value.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{tab}")
            SendKeys.Send("{End}+{Home}")
        End If

        ' For each group of rows sharing product, state and origin, one row is flagged in the
        ' padrao column. Nothing is reset first, so other rows keep their current flag.
        If e.KeyCode = Keys.F10 Then
            Cursor = Cursors.WaitCursor
            ' The First aggregate picks a single Codigo per product/state/origin group, and that
            ' row is the one updated below.
            Dim SQl As String = "SELECT First(produtoimposto.Codigo) AS PrimeiroDeCodigo, produtoimposto.CodigoProduto, produtoimposto.Estado, produtoimposto.Origem"
            SQl += " FROM produtoimposto"
            SQl += " GROUP BY produtoimposto.CodigoProduto, produtoimposto.Estado, produtoimposto.Origem;"
            iniciaBase()
            Dim titulo As String = Me.Text
            Dim Dts As DataSet = ClAcesso.ObtemDataset(SQl)
            For i As Integer = 0 To Dts.Tables(0).Rows.Count - 1
                Me.Text = "Acertando produto " & Dts.Tables(0).Rows(i).Item("PrimeiroDeCodigo").ToString
                ' Lets the title bar repaint with the current row code while the loop issues one
                ' UPDATE per group.
                Application.DoEvents()
                SQl = "update produtoimposto set padrao=-1 where codigo=" & Dts.Tables(0).Rows(i).Item("PrimeiroDeCodigo").ToString
                ClAcesso.ExecutaSql(SQl)
            Next
            Cursor = Cursors.Arrow
            Me.Text = titulo
            MsgBox("terminado...")
        End If
    End Sub

    ''' <summary>
    ''' Clears before adding, so repeated calls do not duplicate entries. The leading digit of each
    ''' item is the ST base modality code.
    ''' </summary>
    Public Sub CarregaModBC()
        ModalidadeBcST.Items.Clear()
        ModalidadeBcST.Items.Add("0 - Preco Tabelado ou Maximo Sugerido")
        ModalidadeBcST.Items.Add("1 - Lista(Negativa(Valor)")
        ModalidadeBcST.Items.Add("2 - Lista(Positiva(Valor)")
        ModalidadeBcST.Items.Add("3 - Lista(Neutra(Valor)")
        ModalidadeBcST.Items.Add("4 - Margem Valor Agregado %")
        ModalidadeBcST.Items.Add("5 - Pauta(Valor)")
    End Sub

    ''' <summary>
    ''' The list depends on the emitter configuration, which is read fresh here. Items are appended
    ''' without clearing, and Load calls this once.
    ''' </summary>
    Public Sub CarregaComboICMS()
        Try
            UtilNFe.LeConfiguracaoSomaNFE()
            ' The Simples Nacional list needs both a listed XML version and a CRT string that
            ' matches exactly, en dash included. Any other combination gets the normal-regime CST
            ' list. CmdLancar compares TxtCST.Text against these exact item strings, so rewording
            ' an item changes which checks run.
            If (BeltaRex.Variaveis.ConfigSoma.VersaoXML = "2.00" Or BeltaRex.Variaveis.ConfigSoma.VersaoXML = "2.01" Or BeltaRex.Variaveis.ConfigSoma.VersaoXML = "3.10" Or BeltaRex.Variaveis.ConfigSoma.VersaoXML = "4.00") And (BeltaRex.Variaveis.ConfigSoma.CRT = "1 – Simples Nacional") Then
                TxtCST.Items.Add("ICMS 101 - Tributada COM permissao de credito")
                TxtCST.Items.Add("ICMS 102 - Tributada SEM permissao de credito")
                TxtCST.Items.Add("ICMS 103 - Isencao do ICMS para faixa de receita Bruta")
                TxtCST.Items.Add("ICMS 201 - Tributada COM permissão de credito e com cobranca do ICMS por ST")
                TxtCST.Items.Add("ICMS 202 - Tributada SEM permissão de credito e com cobranca do ICMS por ST")
                TxtCST.Items.Add("ICMS 203 - Isencao do ICMS para faixa ded receita bruta  e com cobranca do ICMS por ST")
                TxtCST.Items.Add("ICMS 300 - Imune")
                TxtCST.Items.Add("ICMS 400 - Nao Triburada")
                TxtCST.Items.Add("ICMS 500 - ICMS cobrado anterirmente por ST ou por antecipacao")
                TxtCST.Items.Add("ICMS 900 - outros")
            Else
                TxtCST.Items.Add("ICMS 00 - Tributada integralmente")
                TxtCST.Items.Add("ICMS 10 - Tributada com cobrança do ICMS por substituição Tributária")
                TxtCST.Items.Add("ICMS 20 - Com Redução da Base de Calculo")
                TxtCST.Items.Add("ICMS 30 - Isenta ou não Tributada e com Cobrança do ICMS por Substituição Tributária")
                TxtCST.Items.Add("ICMS 40 - Isenta")
                TxtCST.Items.Add("ICMS 41 - Não Tributada")
                TxtCST.Items.Add("ICMS 50 - Suspensão")
                TxtCST.Items.Add("ICMS 51 - Diferimento")
                TxtCST.Items.Add("ICMS 60 - Cobrado anteriormente por substituição Tributária")
                TxtCST.Items.Add("ICMS 70 - Com Redução da Base de Calculo e cobrança por substituição Tributaria")
                TxtCST.Items.Add("ICMS 90 - Outras")
            End If
        Catch ex As Exception
            ' If reading the configuration fails, the CST combo stays empty and the form still
            ' opens.
            MsgBox("Não foi possível ler a configuração do emitente: " & ex.Message, MsgBoxStyle.Exclamation, "Aviso")
        End Try


    End Sub

    Private Sub FrmCadastroIcmsProduto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        iniciaSistema()
        Item.AutoGenerateColumns = False
        ' Val returns 0 for an empty code box, so a form opened without a product lists the
        ' product 0 rows.
        Item.DataSource = Dao_Produto.Lista_IcmsProduto(Val(TxtCodProduto.Text), "", 0, "", "", "")
        Item.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        CarregaComboICMS()
        CarregaModBC()

        ' Connects the CFOP box to the label that shows the CFOP description.
        Global.Cytanex.NFE.DescricaoCfop.Ligar(TxtCFOP, LblDescricaoCfop, "")


    End Sub

    ''' <summary>
    ''' Opened from the menu (Cadastro > Impostos por produto) no caller sets CodigoProduto: the
    ''' product is chosen by typing its manual code in the Produto box. With none typed, the rule is
    ''' saved for product 0, the generic rule an invoice falls back on (ResolvedorImposto).
    ''' </summary>
    Private Sub Manual_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Manual.Leave
        Dim Produtos As List(Of Produto) = Dao_Produto.PesquisaProduto_CodigoManual(Manual.Text)
        ' The search runs before the empty check. When several products share the manual code, the
        ' first one returned is used.
        If Manual.Text.Length = 0 OrElse Produtos Is Nothing OrElse Produtos.Count = 0 Then Exit Sub
        TxtCodProduto.Text = Produtos(0).Codigo
        Nome_do_Produto = Produtos(0).Nome
        ' The grid is reloaded for the chosen product, so CmdLancar's duplicate check compares
        ' against that product's rows.
        Item.DataSource = Dao_Produto.Lista_IcmsProduto(Produtos(0).Codigo, "", 0, "", "", "")
    End Sub

    ''' <summary>
    ''' Fills the CFOP description only when the description box is empty, so text the user typed is
    ''' never overwritten.
    ''' </summary>
    Private Sub TxtCFOP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCFOP.LostFocus
        Dim Desc As String

        If DescricaoCFOP.Text.Trim.Length <= 0 Then
            Desc = Global.Cytanex.NFE.DescricaoCfop.Obter(TxtCFOP.Text, False)

            ' Truncated to the box's MaxLength: with MaxLength 60 and an 80-character description,
            ' only the first 60 characters are kept.
            If Desc.Length > DescricaoCFOP.MaxLength Then Desc = Desc.Substring(0, DescricaoCFOP.MaxLength)

            DescricaoCFOP.Text = Desc

        End If

    End Sub

    ''' <summary>
    ''' Clearing TxtCodigo and disabling delete always happens, so the next CmdLancar treats the
    ''' entry as a new row. The remaining fields are reset only when Mantem is unchecked, which lets
    ''' similar rules be entered in sequence. The desoneração fields and the two ST modality combos
    ''' are not reset here.
    ''' </summary>
    Public Sub Limpa()
        CmdExcluir.Enabled = False
        TxtCodigo.Text = ""
        If Mantem.Checked = False Then
            TxtAliquotaICMS.Text = 0
            TxtAliquotaIcmsST.Text = 0
            TxtCFOP.Text = ""
            TxtCST.Text = ""
            TxtEstado.Text = ""
            TxtMargemValorAgregadoST.Text = 0
            TxtOrigem.Text = ""
            TxtReducaoBaseCalculo.Text = 0
            TxtReducaoBaseCalculoST.Text = 0
            TxtInformacoes.Text = ""
            TxtAliquotaConsumidor.Text = 0
            AliquotaConfins.Text = 0
            AliquotaConfinsST.Text = 0
            AliquotaPIS.Text = 0
            AliquotaPISST.Text = 0
            CbConfins.Text = ""
            CbPIS.Text = ""
            Padrao.Checked = False
            AliquotaIPI.Text = ""
            SituacaoTributariaIPI.Text = ""
            ClasseEnquadramentoIPI.Text = ""
            CodigoEnquadramentoIPI.Text = ""
            CnpjPRodutorIPI.Text = ""
            CodigoSeloControle.Text = ""
            QuantidadeSeloControle.Text = ""
            CboTipoCalculo.Text = ""
            ValorPorUnidade.Text = ""
            CboOrigem.Text = "0 - Nacional"
            DescricaoCFOP.Text = ""
            pFCPUFDest.Text = ""
            pICMSInter.Text = ""
            AliquotaInternaDestino.Text = ""

        End If
    End Sub
    ''' <summary>
    ''' Calls Replica_Icms once per grid row whose Selecao cell is checked, passing the current
    ''' product code and that row's codigo. Rows left unchecked are skipped.
    ''' </summary>
    Private Sub CmdReplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReplica.Click
        Dim titulo As String
        Dim ValorCod As Long

        ' Without a current product there is no source for the replication, so it stops before the
        ' confirmation prompt.
        If TxtCodProduto.Text.Length = 0 Then
            MsgBox("Escolha um produto para a Replicação", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If


        If MsgBox("Esta operação Incluirá os impostos deste produto em todos os outros produtos cadastrados. Os impostos cadastrados para os produtos não seram afetados." & Chr(13) & "Confirma a operação?", MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.No Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        titulo = Me.Text

        Me.Text = "Aguarde, Processando a lista"
        For i = 0 To Item.RowCount - 1


            ' The checkbox cell value is used directly as the condition.
            If Item.Rows(i).Cells("Selecao").Value Then

                ValorCod = Item.Rows(i).Cells("codigo").Value
                Dao_Produto.Replica_Icms(TxtCodProduto.Text, ValorCod)

            End If

        Next
        Cursor.Current = Cursors.Default
        Me.Text = titulo

        MsgBox("Operação Terminada.", MsgBoxStyle.Information, "Aviso")

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and the first failure focuses the offending field and stops, so
    ''' nothing is saved until every check passes. After the checks, the IcmsProduto is built, the
    ''' fiscal validation runs and the row is saved.
    ''' </summary>
    Private Sub CmdLancar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdLancar.Click
        Dim retorno As Boolean 'caso traga true ok da certo, grava.
        Dim Icms As New IcmsProduto
        Dim IcmsNovo As Boolean = False



        ' CRT comes from the configuration loaded by CarregaComboICMS. Outside Simples Nacional,
        ' CST 00 needs a numeric, non-zero ICMS rate: "18" passes, while "0", "" or "abc" stop
        ' here.
        If BeltaRex.Variaveis.ConfigSoma.CRT <> "1 – Simples Nacional" Then
            If TxtCST.Text = "ICMS 00 - Tributada integralmente" Then
                If IsNumeric(TxtAliquotaICMS.Text) Then
                    If CDec(TxtAliquotaICMS.Text) = 0 Then
                        MsgBox("Para o CST 00 deve ser informado a aliquota de ICMS deve ser informada", MsgBoxStyle.Information, "Aviso")
                        TxtAliquotaICMS.Focus()
                        Exit Sub
                    End If
                Else
                    MsgBox("Para o CST 00 deve ser informado a aliquota de ICMS deve ser informada", MsgBoxStyle.Information, "Aviso")
                    TxtAliquotaICMS.Focus()
                    Exit Sub
                End If
            End If
        End If


        ' CST 202 needs a numeric, non-zero MVA. The base reduction only has to be numeric, so "0"
        ' is accepted.
        If TxtCST.Text = "ICMS 202 - Tributada SEM permissão de credito e com cobranca do ICMS por ST" Then

            If Not IsNumeric(TxtMargemValorAgregadoST.Text) Then
                MsgBox("A aliquota do Valor agregado de ICMS deve ser informada", MsgBoxStyle.Information, "Aviso")
                TxtMargemValorAgregadoST.Focus()
                Exit Sub
            ElseIf CSng(TxtMargemValorAgregadoST.Text) = 0 Then
                MsgBox("A aliquota do Valor agregado de ICMS deve ser informada", MsgBoxStyle.Information, "Aviso")
                TxtMargemValorAgregadoST.Focus()
                Exit Sub
            End If

            If Not IsNumeric(TxtReducaoBaseCalculo.Text) Then
                MsgBox("A aliquota de Redução da Base de Calculo do ICMS deve ser informada", MsgBoxStyle.Information, "Aviso")
                TxtReducaoBaseCalculo.Focus()
                Exit Sub
            End If

        End If

        ' Same requirements as CST 202, with the item text matched exactly, including its double
        ' space.
        If TxtCST.Text = "ICMS 203 - Isencao do ICMS para faixa ded receita bruta  e com cobranca do ICMS por ST" Then

            If Not IsNumeric(TxtMargemValorAgregadoST.Text) Then
                MsgBox("A aliquota do Valor agregado de ICMS deve ser informada", MsgBoxStyle.Information, "Aviso")
                TxtMargemValorAgregadoST.Focus()
                Exit Sub
            ElseIf CSng(TxtMargemValorAgregadoST.Text) = 0 Then
                MsgBox("A aliquota do Valor agregado de ICMS deve ser informada", MsgBoxStyle.Information, "Aviso")
                TxtMargemValorAgregadoST.Focus()
                Exit Sub
            End If

            If Not IsNumeric(TxtReducaoBaseCalculo.Text) Then
                MsgBox("A aliquota de Redução da Base de Calculo do ICMS deve ser informada", MsgBoxStyle.Information, "Aviso")
                TxtReducaoBaseCalculo.Focus()
                Exit Sub
            End If

        End If

        ' PIS CST is mandatory and is copied into the COFINS CST, so both are always saved with
        ' the same code.
        If CbPIS.Text.Length = 0 Then
            MsgBox("Informe o CST do PIS", MsgBoxStyle.Information, "Aviso")
            CbPIS.Focus()
            Exit Sub
        Else
            CbConfins.Text = CbPIS.Text
        End If

        If CbConfins.Text.Length = 0 Then
            MsgBox("Informe o CST do COFINS", MsgBoxStyle.Information, "Aviso")
            CbConfins.Focus()
            Exit Sub
        End If

        'valida cfop e estado unicos
        If Not IsNumeric(TxtCodigo.Text) Then
            IcmsNovo = True
        Else
            If CInt(TxtCodigo.Text) = 0 Then
                IcmsNovo = True
            End If
        End If
        ' A row counts as new when TxtCodigo is non-numeric or 0. Only new rows are checked
        ' against the grid for an existing CFOP plus state pair, so editing a row keeps its own
        ' pair without matching itself.
        If IcmsNovo Then
            For i As Integer = 0 To Item.Rows.Count - 1
                If TxtCFOP.Text = Item.Rows(i).Cells("CFOP").Value.ToString And TxtEstado.Text = Item.Rows(i).Cells("Estado").Value.ToString Then
                    MsgBox(" O CFOP " & TxtCFOP.Text & " para o estado " & TxtEstado.Text & " já foi lançado para este Produto", MsgBoxStyle.Information, "Aviso")
                    Exit Sub
                End If
            Next i
        End If

        ' Each numeric field follows the same pattern: empty text becomes 0, otherwise CDec parses
        ' it using the current culture. Non-empty text that CDec cannot parse throws out of this
        ' handler.
        If AliquotaPIS.Text.Length = 0 Then
            Icms.AliquotaPis = 0
        Else
            Icms.AliquotaPis = Convert.ToSingle(CDec(AliquotaPIS.Text))
        End If

        If AliquotaPISST.Text.Length = 0 Then
            Icms.AliquotaPisST = 0
        Else
            Icms.AliquotaPisST = Convert.ToSingle(CDec(AliquotaPISST.Text))
        End If

        If AliquotaConfins.Text.Length = 0 Then
            Icms.AliquotaConfins = 0
        Else
            Icms.AliquotaConfins = Convert.ToSingle(CDec(AliquotaConfins.Text))
        End If

        ' An empty TxtCodigo gives Codigo 0, which is the same marker the new-row check uses.
        If TxtCodigo.Text.Length = 0 Then
            Icms.Codigo = 0
        Else
            Icms.Codigo = Convert.ToInt64(CDec(TxtCodigo.Text))
        End If

        If TxtAliquotaICMS.Text.Length = 0 Then
            Icms.AliquotaICMS = 0
        Else
            Icms.AliquotaICMS = Convert.ToSingle(CDec(TxtAliquotaICMS.Text))
        End If

        If TxtAliquotaIcmsST.Text.Length = 0 Then
            Icms.AliquotaIcmsSubstituicao = 0
        Else
            Icms.AliquotaIcmsSubstituicao = Convert.ToSingle(CDec(TxtAliquotaIcmsST.Text))
        End If

        If TxtMargemValorAgregadoST.Text.Length = 0 Then
            Icms.PercentualMargemvalorAgregadoIcmsSubstituicao = 0
        Else
            Icms.PercentualMargemvalorAgregadoIcmsSubstituicao = TxtMargemValorAgregadoST.Text
        End If

        If TxtReducaoBaseCalculo.Text.Length = 0 Then
            Icms.PercentualReducaoBaseCalculo = 0
        Else
            Icms.PercentualReducaoBaseCalculo = Convert.ToSingle(CDec(TxtReducaoBaseCalculo.Text))
        End If

        If TxtReducaoBaseCalculoST.Text.Length = 0 Then
            Icms.PercentualReducaoBaseCalculoSubstituicao = 0
        Else
            Icms.PercentualReducaoBaseCalculoSubstituicao = Convert.ToSingle(CDec(TxtReducaoBaseCalculoST.Text))
        End If

        If TxtAliquotaConsumidor.Text.Length = 0 Then
            Icms.AliquotaIcmsConsumidor = 0
        Else
            Icms.AliquotaIcmsConsumidor = Convert.ToSingle(CDec(TxtAliquotaConsumidor.Text))
        End If

        If IcmsDesoneracao.Text.Length = 0 Then
            Icms.ValorIcmsDesoneracao = 0
        Else
            Icms.ValorIcmsDesoneracao = IcmsDesoneracao.Text
        End If
        Icms.MotivoDesoneracao = MotivoDesoneracao.Text



        If AliquotaConfinsST.Text.Length = 0 Then
            Icms.AliquotaConfinsSt = 0
        Else
            Icms.AliquotaConfinsSt = Convert.ToSingle(CDec(AliquotaConfinsST.Text))
        End If

        If Not IsNumeric(pFCPUFDest.Text) Then
            Icms.pFCPUFDest = 0
        Else
            Icms.pFCPUFDest = pFCPUFDest.Text
        End If
        ' The box itself is reset to 0 (and the origin to "0 - Nacional"), so the form shows the
        ' value that is saved.
        If Not IsNumeric(AliquotaInternaDestino.Text) Then AliquotaInternaDestino.Text = 0
        If CboOrigem.Text.Length = 0 Then CboOrigem.Text = "0 - Nacional"
        Icms.AliquotaInternaDestino = AliquotaInternaDestino.Text
        ' Only the part before "%" is kept. "12%" splits into "12" and "", giving "12". "12" has
        ' no "%", splits into one part, and leaves AliquotaInternaOrigem unset.
        Dim Temp() As String = pICMSInter.Text.Split("%"c)
        If Temp.Length > 1 Then
            Icms.AliquotaInternaOrigem = Temp(0)
        End If

        Icms.ModalidadeBcST = ModalidadeBcST.Text
        Icms.SituacaoTributariaConfins = CbConfins.Text
        Icms.SituacaoTributariaPIS = CbPIS.Text
        Icms.CFOP = TxtCFOP.Text
        Icms.CodigoProduto = Val(TxtCodProduto.Text)
        Icms.CST = TxtCST.Text


        Icms.Estado = TxtEstado.Text
        Icms.Origem = TxtOrigem.Text
        Icms.InformacaoComplementar = TxtInformacoes.Text
        Icms.OrigemProduto = CboOrigem.Text
        Icms.ModalidadeST = ModalidadeST.Text
        Icms.Padrao = Padrao.Checked
        If IsNumeric(pFCPUFDest.Text) Then
            Icms.pFCPUFDest = pFCPUFDest.Text
        End If
        Icms.pICMSInter = pICMSInter.Text
        Icms.DescricaoCFOP = DescricaoCFOP.Text

        ' Blank IPI classification and seal fields are written back as 0 before being copied into
        ' the record.
        If ClasseEnquadramentoIPI.Text.Length = 0 Then ClasseEnquadramentoIPI.Text = 0
        If CodigoEnquadramentoIPI.Text.Length = 0 Then CodigoEnquadramentoIPI.Text = 0
        If CodigoSeloControle.Text.Length = 0 Then CodigoSeloControle.Text = 0
        If QuantidadeSeloControle.Text.Length = 0 Then QuantidadeSeloControle.Text = 0

        If AliquotaIPI.Text.Length = 0 Then
            Icms.AliquotaIPI = 0
        Else
            Icms.AliquotaIPI = AliquotaIPI.Text
        End If
        Icms.SituacaoTributariaIPI = SituacaoTributariaIPI.Text
        Icms.ClasseEnquadramentoIPI = ClasseEnquadramentoIPI.Text
        Icms.CodigoEnquadramentoIPI = CodigoEnquadramentoIPI.Text
        Icms.CNPJProdutorIPI = CnpjPRodutorIPI.Text
        Icms.CodigoSeloControloIPI = CodigoSeloControle.Text
        Icms.QuantidadeSeloControle = QuantidadeSeloControle.Text
        Icms.TipoCalculoIPI = CboTipoCalculo.Text

        If ValorPorUnidade.Text.Length = 0 Then
            Icms.ValorPorUnidade = 0
        Else
            Icms.ValorPorUnidade = ValorPorUnidade.Text
        End If

        'validação fiscal
        Dim dados As New DadosCadastroImposto()
        ' Reloads the configuration so the checks use the current emitter CRT and state.
        UtilNFe.LeConfiguracaoSomaNFE()
        ' Any CRT starting with "1" maps to 1. Anything else, including a missing CRT, maps to 3.
        dados.CrtEmitente = If(BeltaRex.Variaveis.ConfigSoma.CRT IsNot Nothing AndAlso BeltaRex.Variaveis.ConfigSoma.CRT.StartsWith("1"), 1, 3)
        ' The setting holds the state as FRMConfiguracaoNFE writes it ("31-Minas Gerais"); the check
        ' compares initials ("MG"). Falls back to an empty UF when the emitter state is not configured.
        BeltaRex.Variaveis.CarregaEstados()
        dados.UfEmitente = BeltaRex.Variaveis.Estados.Find(Function(Uf) Uf.Codigo = If(BeltaRex.Variaveis.ConfigSoma.FerderacaoEmitente, "").Split("-"c)(0).Trim).Nome
        dados.Abrangencia = Me.TxtEstado.Text
        dados.Origem = Me.TxtOrigem.Text
        dados.Cfop = Me.TxtCFOP.Text
        ' The numeric CST code is extracted from the combo text: "ICMS 101 - Tributada..." loses
        ' "ICMS", is trimmed, and is split at the first "-", giving "101".
        dados.Cst = Icms.CST.Replace("ICMS", "").Trim.Split("-"c)(0).Trim
        dados.AliquotaIcms = Icms.AliquotaICMS
        dados.ReducaoBase = Icms.PercentualReducaoBaseCalculo
        dados.Mva = Icms.PercentualMargemvalorAgregadoIcmsSubstituicao
        dados.AliquotaIcmsSt = Icms.AliquotaIcmsSubstituicao
        ' The first two characters of the trimmed PIS combo are used as the shared PIS/COFINS CST,
        ' for example "01 - ..." gives "01".
        dados.CstPisCofins = Strings.Left(Me.CbPIS.Text.Trim, 2)
        dados.AliquotaPis = Icms.AliquotaPis
        dados.AliquotaCofins = Icms.AliquotaConfins
        dados.CfopExisteNoBanco = Global.Cytanex.NFE.DescricaoCfop.Existe(Me.TxtCFOP.Text)
        ' An empty findings list goes straight to saving. Otherwise FrmValidacaoFiscal.Perguntar
        ' shows the findings, and a False answer returns without saving.
        Dim achados = ComunicaoSefaz.ValidacaoCadastroImposto.Validar(dados)

        If achados.Count > 0 Then
            If Not FrmValidacaoFiscal.Perguntar(Me, achados, "Conferência do cadastro de imposto", "Lançar assim mesmo", "Corrija o cadastro de imposto e lance de novo.", "Nenhum impedimento. Confira os avisos abaixo antes de lançar.", False) Then Return
        End If

        'Gravacao dos dados
        retorno = Dao_Produto.Grava_Icms_Produto(Icms)
        ' The grid and form change only on a successful save. A failed save leaves every field as
        ' entered so the user can retry.
        If retorno = True Then
            Item.DataSource = Dao_Produto.Lista_IcmsProduto(Val(TxtCodProduto.Text), "", 0, "", "", "")
            Limpa()
        End If
    End Sub
End Class
