<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmImpostoGeral
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Me.PnlPadrao = New System.Windows.Forms.Panel()
        Me.LblPadraoTitulo = New System.Windows.Forms.Label()
        Me.LblPadraoAjuda = New System.Windows.Forms.Label()
        Me.LblCstPadrao = New System.Windows.Forms.Label()
        Me.CboCstPadrao = New System.Windows.Forms.ComboBox()
        Me.LblPisPadrao = New System.Windows.Forms.Label()
        Me.TxtAliqPisPadrao = New System.Windows.Forms.TextBox()
        Me.LblCofinsPadrao = New System.Windows.Forms.Label()
        Me.TxtAliqCofinsPadrao = New System.Windows.Forms.TextBox()
        Me.CmdSalvarPadrao = New System.Windows.Forms.Button()
        Me.PnlFiltro = New System.Windows.Forms.Panel()
        Me.LblFiltro = New System.Windows.Forms.Label()
        Me.TxtFiltroCfop = New System.Windows.Forms.TextBox()
        Me.CboFiltroAbr = New System.Windows.Forms.ComboBox()
        Me.LblSugestao = New System.Windows.Forms.Label()
        Me.CmdCancelarSugestao = New System.Windows.Forms.Button()
        Me.CmdGerarSugestao = New System.Windows.Forms.Button()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.GrCfop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrDescricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrAbr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrTipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCst = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrIcms = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrSt = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GrIpi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrPisCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrAtivo = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PnlEdicao = New System.Windows.Forms.Panel()
        Me.TabsEdicao = New System.Windows.Forms.TabControl()
        Me.TabChave = New System.Windows.Forms.TabPage()
        Me.GrpChave = New System.Windows.Forms.GroupBox()
        Me.LblCfop = New System.Windows.Forms.Label()
        Me.TxtCfop = New System.Windows.Forms.TextBox()
        Me.LblAbrangencia = New System.Windows.Forms.Label()
        Me.CboAbrangencia = New System.Windows.Forms.ComboBox()
        Me.LblDescCfop = New System.Windows.Forms.Label()
        Me.LblTipoCliente = New System.Windows.Forms.Label()
        Me.CboTipoCliente = New System.Windows.Forms.ComboBox()
        Me.LblCfopNaoContrib = New System.Windows.Forms.Label()
        Me.TxtCfopNaoContrib = New System.Windows.Forms.TextBox()
        Me.LblDescCfopNaoContrib = New System.Windows.Forms.Label()
        Me.TabIcms = New System.Windows.Forms.TabPage()
        Me.GrpIcms = New System.Windows.Forms.GroupBox()
        Me.LblCst = New System.Windows.Forms.Label()
        Me.CboCst = New System.Windows.Forms.ComboBox()
        Me.LblOrigemProduto = New System.Windows.Forms.Label()
        Me.CboOrigemProduto = New System.Windows.Forms.ComboBox()
        Me.LblAliqIcms = New System.Windows.Forms.Label()
        Me.TxtAliqIcms = New System.Windows.Forms.TextBox()
        Me.LblReducao = New System.Windows.Forms.Label()
        Me.TxtReducao = New System.Windows.Forms.TextBox()
        Me.PnlSt = New System.Windows.Forms.Panel()
        Me.LblSt = New System.Windows.Forms.Label()
        Me.LblModBcSt = New System.Windows.Forms.Label()
        Me.CboModBcSt = New System.Windows.Forms.ComboBox()
        Me.LblMva = New System.Windows.Forms.Label()
        Me.TxtMva = New System.Windows.Forms.TextBox()
        Me.LblAliqSt = New System.Windows.Forms.Label()
        Me.TxtAliqSt = New System.Windows.Forms.TextBox()
        Me.LblReducaoSt = New System.Windows.Forms.Label()
        Me.TxtReducaoSt = New System.Windows.Forms.TextBox()
        Me.TabOutros = New System.Windows.Forms.TabPage()
        Me.GrpOutros = New System.Windows.Forms.GroupBox()
        Me.LblCstIpi = New System.Windows.Forms.Label()
        Me.CboCstIpi = New System.Windows.Forms.ComboBox()
        Me.LblAliqIpi = New System.Windows.Forms.Label()
        Me.TxtAliqIpi = New System.Windows.Forms.TextBox()
        Me.ChkPisPadrao = New System.Windows.Forms.CheckBox()
        Me.LblCstPisCofins = New System.Windows.Forms.Label()
        Me.CboCstPisCofins = New System.Windows.Forms.ComboBox()
        Me.LblAliqPis = New System.Windows.Forms.Label()
        Me.TxtAliqPis = New System.Windows.Forms.TextBox()
        Me.LblAliqCofins = New System.Windows.Forms.Label()
        Me.TxtAliqCofins = New System.Windows.Forms.TextBox()
        Me.LblInfo = New System.Windows.Forms.Label()
        Me.TxtInfo = New System.Windows.Forms.TextBox()
        Me.ChkAtivo = New System.Windows.Forms.CheckBox()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.PnlPadrao.SuspendLayout()
        Me.PnlFiltro.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlEdicao.SuspendLayout()
        Me.TabsEdicao.SuspendLayout()
        Me.TabChave.SuspendLayout()
        Me.GrpChave.SuspendLayout()
        Me.TabIcms.SuspendLayout()
        Me.GrpIcms.SuspendLayout()
        Me.PnlSt.SuspendLayout()
        Me.TabOutros.SuspendLayout()
        Me.GrpOutros.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlPadrao
        '
        Me.PnlPadrao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlPadrao.BackColor = System.Drawing.Color.White
        Me.PnlPadrao.Controls.Add(Me.LblPadraoTitulo)
        Me.PnlPadrao.Controls.Add(Me.LblPadraoAjuda)
        Me.PnlPadrao.Controls.Add(Me.LblCstPadrao)
        Me.PnlPadrao.Controls.Add(Me.CboCstPadrao)
        Me.PnlPadrao.Controls.Add(Me.LblPisPadrao)
        Me.PnlPadrao.Controls.Add(Me.TxtAliqPisPadrao)
        Me.PnlPadrao.Controls.Add(Me.LblCofinsPadrao)
        Me.PnlPadrao.Controls.Add(Me.TxtAliqCofinsPadrao)
        Me.PnlPadrao.Controls.Add(Me.CmdSalvarPadrao)
        Me.PnlPadrao.Location = New System.Drawing.Point(12, 12)
        Me.PnlPadrao.Name = "PnlPadrao"
        Me.PnlPadrao.Size = New System.Drawing.Size(1096, 92)
        Me.PnlPadrao.TabIndex = 0
        '
        'LblPadraoTitulo
        '
        Me.LblPadraoTitulo.AutoSize = True
        Me.LblPadraoTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPadraoTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.LblPadraoTitulo.Location = New System.Drawing.Point(16, 10)
        Me.LblPadraoTitulo.Name = "LblPadraoTitulo"
        Me.LblPadraoTitulo.Size = New System.Drawing.Size(253, 21)
        Me.LblPadraoTitulo.TabIndex = 0
        Me.LblPadraoTitulo.Text = "PIS/COFINS padrão da empresa"
        '
        'LblPadraoAjuda
        '
        Me.LblPadraoAjuda.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPadraoAjuda.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblPadraoAjuda.Location = New System.Drawing.Point(16, 38)
        Me.LblPadraoAjuda.Name = "LblPadraoAjuda"
        Me.LblPadraoAjuda.Size = New System.Drawing.Size(490, 46)
        Me.LblPadraoAjuda.TabIndex = 1
        Me.LblPadraoAjuda.Text = "Vale para toda linha de imposto que deixar o PIS/COFINS em branco."
        '
        'LblCstPadrao
        '
        Me.LblCstPadrao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblCstPadrao.AutoSize = True
        Me.LblCstPadrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCstPadrao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCstPadrao.Location = New System.Drawing.Point(520, 14)
        Me.LblCstPadrao.Name = "LblCstPadrao"
        Me.LblCstPadrao.Size = New System.Drawing.Size(115, 20)
        Me.LblCstPadrao.TabIndex = 2
        Me.LblCstPadrao.Text = "CST PIS/COFINS"
        '
        'CboCstPadrao
        '
        Me.CboCstPadrao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboCstPadrao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCstPadrao.DropDownWidth = 360
        Me.CboCstPadrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCstPadrao.FormattingEnabled = True
        Me.CboCstPadrao.Location = New System.Drawing.Point(520, 38)
        Me.CboCstPadrao.Name = "CboCstPadrao"
        Me.CboCstPadrao.Size = New System.Drawing.Size(190, 28)
        Me.CboCstPadrao.TabIndex = 3
        '
        'LblPisPadrao
        '
        Me.LblPisPadrao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblPisPadrao.AutoSize = True
        Me.LblPisPadrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPisPadrao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblPisPadrao.Location = New System.Drawing.Point(722, 14)
        Me.LblPisPadrao.Name = "LblPisPadrao"
        Me.LblPisPadrao.Size = New System.Drawing.Size(45, 20)
        Me.LblPisPadrao.TabIndex = 4
        Me.LblPisPadrao.Text = "PIS %"
        '
        'TxtAliqPisPadrao
        '
        Me.TxtAliqPisPadrao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtAliqPisPadrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliqPisPadrao.Location = New System.Drawing.Point(722, 38)
        Me.TxtAliqPisPadrao.MaxLength = 8
        Me.TxtAliqPisPadrao.Name = "TxtAliqPisPadrao"
        Me.TxtAliqPisPadrao.Size = New System.Drawing.Size(80, 27)
        Me.TxtAliqPisPadrao.TabIndex = 5
        Me.TxtAliqPisPadrao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblCofinsPadrao
        '
        Me.LblCofinsPadrao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblCofinsPadrao.AutoSize = True
        Me.LblCofinsPadrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCofinsPadrao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCofinsPadrao.Location = New System.Drawing.Point(814, 14)
        Me.LblCofinsPadrao.Name = "LblCofinsPadrao"
        Me.LblCofinsPadrao.Size = New System.Drawing.Size(73, 20)
        Me.LblCofinsPadrao.TabIndex = 6
        Me.LblCofinsPadrao.Text = "COFINS %"
        '
        'TxtAliqCofinsPadrao
        '
        Me.TxtAliqCofinsPadrao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtAliqCofinsPadrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliqCofinsPadrao.Location = New System.Drawing.Point(814, 38)
        Me.TxtAliqCofinsPadrao.MaxLength = 8
        Me.TxtAliqCofinsPadrao.Name = "TxtAliqCofinsPadrao"
        Me.TxtAliqCofinsPadrao.Size = New System.Drawing.Size(80, 27)
        Me.TxtAliqCofinsPadrao.TabIndex = 7
        Me.TxtAliqCofinsPadrao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdSalvarPadrao
        '
        Me.CmdSalvarPadrao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSalvarPadrao.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.CmdSalvarPadrao.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSalvarPadrao.FlatAppearance.BorderSize = 0
        Me.CmdSalvarPadrao.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.CmdSalvarPadrao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSalvarPadrao.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvarPadrao.ForeColor = System.Drawing.Color.White
        Me.CmdSalvarPadrao.Location = New System.Drawing.Point(908, 36)
        Me.CmdSalvarPadrao.Name = "CmdSalvarPadrao"
        Me.CmdSalvarPadrao.Size = New System.Drawing.Size(176, 34)
        Me.CmdSalvarPadrao.TabIndex = 8
        Me.CmdSalvarPadrao.Text = "Salvar padrão"
        Me.CmdSalvarPadrao.UseVisualStyleBackColor = False
        '
        'PnlFiltro
        '
        Me.PnlFiltro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlFiltro.BackColor = System.Drawing.Color.White
        Me.PnlFiltro.Controls.Add(Me.LblFiltro)
        Me.PnlFiltro.Controls.Add(Me.TxtFiltroCfop)
        Me.PnlFiltro.Controls.Add(Me.CboFiltroAbr)
        Me.PnlFiltro.Controls.Add(Me.LblSugestao)
        Me.PnlFiltro.Controls.Add(Me.CmdCancelarSugestao)
        Me.PnlFiltro.Controls.Add(Me.CmdGerarSugestao)
        Me.PnlFiltro.Location = New System.Drawing.Point(12, 112)
        Me.PnlFiltro.Name = "PnlFiltro"
        Me.PnlFiltro.Size = New System.Drawing.Size(1096, 46)
        Me.PnlFiltro.TabIndex = 1
        '
        'LblFiltro
        '
        Me.LblFiltro.AutoSize = True
        Me.LblFiltro.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFiltro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblFiltro.Location = New System.Drawing.Point(12, 13)
        Me.LblFiltro.Name = "LblFiltro"
        Me.LblFiltro.Size = New System.Drawing.Size(50, 20)
        Me.LblFiltro.TabIndex = 0
        Me.LblFiltro.Text = "Filtrar"
        '
        'TxtFiltroCfop
        '
        Me.TxtFiltroCfop.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFiltroCfop.Location = New System.Drawing.Point(68, 10)
        Me.TxtFiltroCfop.MaxLength = 4
        Me.TxtFiltroCfop.Name = "TxtFiltroCfop"
        Me.TxtFiltroCfop.Size = New System.Drawing.Size(80, 27)
        Me.TxtFiltroCfop.TabIndex = 1
        Me.TxtFiltroCfop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CboFiltroAbr
        '
        Me.CboFiltroAbr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboFiltroAbr.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboFiltroAbr.FormattingEnabled = True
        Me.CboFiltroAbr.Location = New System.Drawing.Point(156, 9)
        Me.CboFiltroAbr.Name = "CboFiltroAbr"
        Me.CboFiltroAbr.Size = New System.Drawing.Size(170, 28)
        Me.CboFiltroAbr.TabIndex = 2
        '
        'LblSugestao
        '
        Me.LblSugestao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblSugestao.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSugestao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.LblSugestao.Location = New System.Drawing.Point(338, 4)
        Me.LblSugestao.Name = "LblSugestao"
        Me.LblSugestao.Size = New System.Drawing.Size(366, 38)
        Me.LblSugestao.TabIndex = 3
        Me.LblSugestao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblSugestao.Visible = False
        '
        'CmdCancelarSugestao
        '
        Me.CmdCancelarSugestao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancelarSugestao.BackColor = System.Drawing.Color.White
        Me.CmdCancelarSugestao.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCancelarSugestao.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdCancelarSugestao.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CmdCancelarSugestao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelarSugestao.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancelarSugestao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.CmdCancelarSugestao.Location = New System.Drawing.Point(712, 7)
        Me.CmdCancelarSugestao.Name = "CmdCancelarSugestao"
        Me.CmdCancelarSugestao.Size = New System.Drawing.Size(132, 32)
        Me.CmdCancelarSugestao.TabIndex = 4
        Me.CmdCancelarSugestao.Text = "Cancelar sugestões"
        Me.CmdCancelarSugestao.UseVisualStyleBackColor = False
        Me.CmdCancelarSugestao.Visible = False
        '
        'CmdGerarSugestao
        '
        Me.CmdGerarSugestao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdGerarSugestao.BackColor = System.Drawing.Color.White
        Me.CmdGerarSugestao.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdGerarSugestao.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdGerarSugestao.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.CmdGerarSugestao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdGerarSugestao.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGerarSugestao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdGerarSugestao.Location = New System.Drawing.Point(852, 7)
        Me.CmdGerarSugestao.Name = "CmdGerarSugestao"
        Me.CmdGerarSugestao.Size = New System.Drawing.Size(232, 32)
        Me.CmdGerarSugestao.TabIndex = 5
        Me.CmdGerarSugestao.Text = "Gerar sugestão do catálogo oficial"
        Me.CmdGerarSugestao.UseVisualStyleBackColor = False
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.AllowUserToResizeRows = False
        Me.Grid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.Grid.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.Grid.BackgroundColor = System.Drawing.Color.White
        Me.Grid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Grid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.Grid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.Grid.ColumnHeadersHeight = 44
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GrCfop, Me.GrDescricao, Me.GrAbr, Me.GrTipo, Me.GrCst, Me.GrIcms, Me.GrSt, Me.GrIpi, Me.GrPisCofins, Me.GrAtivo})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(250, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(44, Byte), Integer))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Grid.DefaultCellStyle = DataGridViewCellStyle3
        Me.Grid.EnableHeadersVisualStyles = False
        Me.Grid.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Grid.Location = New System.Drawing.Point(12, 166)
        Me.Grid.MultiSelect = False
        Me.Grid.Name = "Grid"
        Me.Grid.RowHeadersVisible = False
        Me.Grid.RowHeadersWidth = 5
        Me.Grid.RowTemplate.Height = 28
        Me.Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid.Size = New System.Drawing.Size(716, 542)
        Me.Grid.TabIndex = 2
        '
        'GrCfop
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GrCfop.DefaultCellStyle = DataGridViewCellStyle4
        Me.GrCfop.HeaderText = "CFOP"
        Me.GrCfop.Name = "GrCfop"
        Me.GrCfop.ReadOnly = True
        Me.GrCfop.Width = 54
        '
        'GrDescricao
        '
        Me.GrDescricao.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.GrDescricao.HeaderText = "Descrição do CFOP"
        Me.GrDescricao.MinimumWidth = 100
        Me.GrDescricao.Name = "GrDescricao"
        Me.GrDescricao.ReadOnly = True
        '
        'GrAbr
        '
        Me.GrAbr.HeaderText = "Abrangência"
        Me.GrAbr.Name = "GrAbr"
        Me.GrAbr.ReadOnly = True
        Me.GrAbr.Width = 94
        '
        'GrTipo
        '
        Me.GrTipo.HeaderText = "Cliente"
        Me.GrTipo.Name = "GrTipo"
        Me.GrTipo.ReadOnly = True
        Me.GrTipo.Width = 78
        '
        'GrCst
        '
        Me.GrCst.HeaderText = "CST"
        Me.GrCst.Name = "GrCst"
        Me.GrCst.ReadOnly = True
        Me.GrCst.Width = 44
        '
        'GrIcms
        '
        Me.GrIcms.HeaderText = "ICMS %"
        Me.GrIcms.Name = "GrIcms"
        Me.GrIcms.ReadOnly = True
        Me.GrIcms.Width = 58
        '
        'GrSt
        '
        Me.GrSt.HeaderText = "ST"
        Me.GrSt.Name = "GrSt"
        Me.GrSt.ReadOnly = True
        Me.GrSt.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrSt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.GrSt.Width = 36
        '
        'GrIpi
        '
        Me.GrIpi.HeaderText = "IPI %"
        Me.GrIpi.Name = "GrIpi"
        Me.GrIpi.ReadOnly = True
        Me.GrIpi.Width = 50
        '
        'GrPisCofins
        '
        Me.GrPisCofins.HeaderText = "PIS/COFINS"
        Me.GrPisCofins.Name = "GrPisCofins"
        Me.GrPisCofins.ReadOnly = True
        Me.GrPisCofins.Width = 96
        '
        'GrAtivo
        '
        Me.GrAtivo.HeaderText = "Ativo"
        Me.GrAtivo.Name = "GrAtivo"
        Me.GrAtivo.ReadOnly = True
        Me.GrAtivo.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrAtivo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.GrAtivo.Width = 44
        '
        'PnlEdicao
        '
        Me.PnlEdicao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlEdicao.BackColor = System.Drawing.Color.White
        Me.PnlEdicao.Controls.Add(Me.TabsEdicao)
        Me.PnlEdicao.Controls.Add(Me.ChkAtivo)
        Me.PnlEdicao.Controls.Add(Me.CmdSalvar)
        Me.PnlEdicao.Controls.Add(Me.CmdNovo)
        Me.PnlEdicao.Controls.Add(Me.CmdExcluir)
        Me.PnlEdicao.Controls.Add(Me.CmdFechar)
        Me.PnlEdicao.Location = New System.Drawing.Point(740, 166)
        Me.PnlEdicao.Name = "PnlEdicao"
        Me.PnlEdicao.Size = New System.Drawing.Size(368, 542)
        Me.PnlEdicao.TabIndex = 3
        '
        'TabsEdicao
        '
        Me.TabsEdicao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabsEdicao.Controls.Add(Me.TabChave)
        Me.TabsEdicao.Controls.Add(Me.TabIcms)
        Me.TabsEdicao.Controls.Add(Me.TabOutros)
        Me.TabsEdicao.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabsEdicao.Location = New System.Drawing.Point(0, 0)
        Me.TabsEdicao.Name = "TabsEdicao"
        Me.TabsEdicao.SelectedIndex = 0
        Me.TabsEdicao.Size = New System.Drawing.Size(368, 414)
        Me.TabsEdicao.TabIndex = 0
        '
        'TabChave
        '
        Me.TabChave.BackColor = System.Drawing.Color.White
        Me.TabChave.Controls.Add(Me.GrpChave)
        Me.TabChave.Location = New System.Drawing.Point(4, 29)
        Me.TabChave.Name = "TabChave"
        Me.TabChave.Padding = New System.Windows.Forms.Padding(6)
        Me.TabChave.Size = New System.Drawing.Size(360, 381)
        Me.TabChave.TabIndex = 0
        Me.TabChave.Text = "Chave"
        '
        'GrpChave
        '
        Me.GrpChave.Controls.Add(Me.LblCfop)
        Me.GrpChave.Controls.Add(Me.TxtCfop)
        Me.GrpChave.Controls.Add(Me.LblAbrangencia)
        Me.GrpChave.Controls.Add(Me.CboAbrangencia)
        Me.GrpChave.Controls.Add(Me.LblDescCfop)
        Me.GrpChave.Controls.Add(Me.LblTipoCliente)
        Me.GrpChave.Controls.Add(Me.CboTipoCliente)
        Me.GrpChave.Controls.Add(Me.LblCfopNaoContrib)
        Me.GrpChave.Controls.Add(Me.TxtCfopNaoContrib)
        Me.GrpChave.Controls.Add(Me.LblDescCfopNaoContrib)
        Me.GrpChave.Location = New System.Drawing.Point(0, 0)
        Me.GrpChave.Name = "GrpChave"
        Me.GrpChave.Size = New System.Drawing.Size(350, 206)
        Me.GrpChave.TabIndex = 0
        Me.GrpChave.TabStop = False
        '
        'LblCfop
        '
        Me.LblCfop.AutoSize = True
        Me.LblCfop.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCfop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCfop.Location = New System.Drawing.Point(12, 16)
        Me.LblCfop.Name = "LblCfop"
        Me.LblCfop.Size = New System.Drawing.Size(39, 20)
        Me.LblCfop.TabIndex = 0
        Me.LblCfop.Text = "CFOP"
        '
        'TxtCfop
        '
        Me.TxtCfop.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCfop.Location = New System.Drawing.Point(12, 40)
        Me.TxtCfop.MaxLength = 4
        Me.TxtCfop.Name = "TxtCfop"
        Me.TxtCfop.Size = New System.Drawing.Size(80, 27)
        Me.TxtCfop.TabIndex = 1
        Me.TxtCfop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblAbrangencia
        '
        Me.LblAbrangencia.AutoSize = True
        Me.LblAbrangencia.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAbrangencia.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblAbrangencia.Location = New System.Drawing.Point(104, 16)
        Me.LblAbrangencia.Name = "LblAbrangencia"
        Me.LblAbrangencia.Size = New System.Drawing.Size(88, 20)
        Me.LblAbrangencia.TabIndex = 2
        Me.LblAbrangencia.Text = "Abrangência"
        '
        'CboAbrangencia
        '
        Me.CboAbrangencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboAbrangencia.DropDownWidth = 260
        Me.CboAbrangencia.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboAbrangencia.FormattingEnabled = True
        Me.CboAbrangencia.Location = New System.Drawing.Point(104, 40)
        Me.CboAbrangencia.Name = "CboAbrangencia"
        Me.CboAbrangencia.Size = New System.Drawing.Size(218, 28)
        Me.CboAbrangencia.TabIndex = 3
        '
        'LblDescCfop
        '
        Me.LblDescCfop.AutoEllipsis = True
        Me.LblDescCfop.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDescCfop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblDescCfop.Location = New System.Drawing.Point(12, 72)
        Me.LblDescCfop.Name = "LblDescCfop"
        Me.LblDescCfop.Size = New System.Drawing.Size(326, 18)
        Me.LblDescCfop.TabIndex = 4
        '
        'LblTipoCliente
        '
        Me.LblTipoCliente.AutoSize = True
        Me.LblTipoCliente.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTipoCliente.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblTipoCliente.Location = New System.Drawing.Point(12, 90)
        Me.LblTipoCliente.Name = "LblTipoCliente"
        Me.LblTipoCliente.Size = New System.Drawing.Size(103, 20)
        Me.LblTipoCliente.TabIndex = 5
        Me.LblTipoCliente.Text = "Tipo de cliente"
        '
        'CboTipoCliente
        '
        Me.CboTipoCliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTipoCliente.DropDownWidth = 330
        Me.CboTipoCliente.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTipoCliente.FormattingEnabled = True
        Me.CboTipoCliente.Location = New System.Drawing.Point(12, 114)
        Me.CboTipoCliente.Name = "CboTipoCliente"
        Me.CboTipoCliente.Size = New System.Drawing.Size(326, 28)
        Me.CboTipoCliente.TabIndex = 6
        '
        'LblCfopNaoContrib
        '
        Me.LblCfopNaoContrib.AutoSize = True
        Me.LblCfopNaoContrib.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCfopNaoContrib.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCfopNaoContrib.Location = New System.Drawing.Point(12, 144)
        Me.LblCfopNaoContrib.Name = "LblCfopNaoContrib"
        Me.LblCfopNaoContrib.Size = New System.Drawing.Size(196, 20)
        Me.LblCfopNaoContrib.TabIndex = 7
        Me.LblCfopNaoContrib.Text = "CFOP para não contribuinte"
        '
        'TxtCfopNaoContrib
        '
        Me.TxtCfopNaoContrib.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCfopNaoContrib.Location = New System.Drawing.Point(12, 168)
        Me.TxtCfopNaoContrib.MaxLength = 4
        Me.TxtCfopNaoContrib.Name = "TxtCfopNaoContrib"
        Me.TxtCfopNaoContrib.Size = New System.Drawing.Size(80, 27)
        Me.TxtCfopNaoContrib.TabIndex = 8
        Me.TxtCfopNaoContrib.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDescCfopNaoContrib
        '
        Me.LblDescCfopNaoContrib.AutoEllipsis = True
        Me.LblDescCfopNaoContrib.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDescCfopNaoContrib.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblDescCfopNaoContrib.Location = New System.Drawing.Point(100, 172)
        Me.LblDescCfopNaoContrib.Name = "LblDescCfopNaoContrib"
        Me.LblDescCfopNaoContrib.Size = New System.Drawing.Size(222, 18)
        Me.LblDescCfopNaoContrib.TabIndex = 9
        '
        'TabIcms
        '
        Me.TabIcms.BackColor = System.Drawing.Color.White
        Me.TabIcms.Controls.Add(Me.GrpIcms)
        Me.TabIcms.Location = New System.Drawing.Point(4, 29)
        Me.TabIcms.Name = "TabIcms"
        Me.TabIcms.Padding = New System.Windows.Forms.Padding(6)
        Me.TabIcms.Size = New System.Drawing.Size(360, 381)
        Me.TabIcms.TabIndex = 1
        Me.TabIcms.Text = "ICMS"
        '
        'GrpIcms
        '
        Me.GrpIcms.Controls.Add(Me.LblCst)
        Me.GrpIcms.Controls.Add(Me.CboCst)
        Me.GrpIcms.Controls.Add(Me.LblOrigemProduto)
        Me.GrpIcms.Controls.Add(Me.CboOrigemProduto)
        Me.GrpIcms.Controls.Add(Me.LblAliqIcms)
        Me.GrpIcms.Controls.Add(Me.TxtAliqIcms)
        Me.GrpIcms.Controls.Add(Me.LblReducao)
        Me.GrpIcms.Controls.Add(Me.TxtReducao)
        Me.GrpIcms.Controls.Add(Me.PnlSt)
        Me.GrpIcms.Location = New System.Drawing.Point(0, 0)
        Me.GrpIcms.Name = "GrpIcms"
        Me.GrpIcms.Size = New System.Drawing.Size(350, 332)
        Me.GrpIcms.TabIndex = 0
        Me.GrpIcms.TabStop = False
        '
        'LblCst
        '
        Me.LblCst.AutoSize = True
        Me.LblCst.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCst.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCst.Location = New System.Drawing.Point(12, 16)
        Me.LblCst.Name = "LblCst"
        Me.LblCst.Size = New System.Drawing.Size(97, 20)
        Me.LblCst.TabIndex = 0
        Me.LblCst.Text = "CST do ICMS"
        '
        'CboCst
        '
        Me.CboCst.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCst.DropDownWidth = 420
        Me.CboCst.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCst.FormattingEnabled = True
        Me.CboCst.Location = New System.Drawing.Point(12, 40)
        Me.CboCst.Name = "CboCst"
        Me.CboCst.Size = New System.Drawing.Size(326, 28)
        Me.CboCst.TabIndex = 1
        '
        'LblOrigemProduto
        '
        Me.LblOrigemProduto.AutoSize = True
        Me.LblOrigemProduto.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOrigemProduto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblOrigemProduto.Location = New System.Drawing.Point(12, 70)
        Me.LblOrigemProduto.Name = "LblOrigemProduto"
        Me.LblOrigemProduto.Size = New System.Drawing.Size(128, 20)
        Me.LblOrigemProduto.TabIndex = 2
        Me.LblOrigemProduto.Text = "Origem do produto"
        '
        'CboOrigemProduto
        '
        Me.CboOrigemProduto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboOrigemProduto.DropDownWidth = 480
        Me.CboOrigemProduto.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboOrigemProduto.FormattingEnabled = True
        Me.CboOrigemProduto.Location = New System.Drawing.Point(12, 94)
        Me.CboOrigemProduto.Name = "CboOrigemProduto"
        Me.CboOrigemProduto.Size = New System.Drawing.Size(326, 28)
        Me.CboOrigemProduto.TabIndex = 3
        '
        'LblAliqIcms
        '
        Me.LblAliqIcms.AutoSize = True
        Me.LblAliqIcms.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAliqIcms.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblAliqIcms.Location = New System.Drawing.Point(12, 124)
        Me.LblAliqIcms.Name = "LblAliqIcms"
        Me.LblAliqIcms.Size = New System.Drawing.Size(66, 20)
        Me.LblAliqIcms.TabIndex = 4
        Me.LblAliqIcms.Text = "ICMS %"
        '
        'TxtAliqIcms
        '
        Me.TxtAliqIcms.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliqIcms.Location = New System.Drawing.Point(12, 148)
        Me.TxtAliqIcms.MaxLength = 8
        Me.TxtAliqIcms.Name = "TxtAliqIcms"
        Me.TxtAliqIcms.Size = New System.Drawing.Size(90, 27)
        Me.TxtAliqIcms.TabIndex = 5
        Me.TxtAliqIcms.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblReducao
        '
        Me.LblReducao.AutoSize = True
        Me.LblReducao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReducao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblReducao.Location = New System.Drawing.Point(114, 124)
        Me.LblReducao.Name = "LblReducao"
        Me.LblReducao.Size = New System.Drawing.Size(134, 20)
        Me.LblReducao.TabIndex = 6
        Me.LblReducao.Text = "Redução da base %"
        '
        'TxtReducao
        '
        Me.TxtReducao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtReducao.Location = New System.Drawing.Point(114, 148)
        Me.TxtReducao.MaxLength = 8
        Me.TxtReducao.Name = "TxtReducao"
        Me.TxtReducao.Size = New System.Drawing.Size(90, 27)
        Me.TxtReducao.TabIndex = 7
        Me.TxtReducao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PnlSt
        '
        Me.PnlSt.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.PnlSt.Controls.Add(Me.LblSt)
        Me.PnlSt.Controls.Add(Me.LblModBcSt)
        Me.PnlSt.Controls.Add(Me.CboModBcSt)
        Me.PnlSt.Controls.Add(Me.LblMva)
        Me.PnlSt.Controls.Add(Me.TxtMva)
        Me.PnlSt.Controls.Add(Me.LblAliqSt)
        Me.PnlSt.Controls.Add(Me.TxtAliqSt)
        Me.PnlSt.Controls.Add(Me.LblReducaoSt)
        Me.PnlSt.Controls.Add(Me.TxtReducaoSt)
        Me.PnlSt.Location = New System.Drawing.Point(8, 186)
        Me.PnlSt.Name = "PnlSt"
        Me.PnlSt.Size = New System.Drawing.Size(334, 136)
        Me.PnlSt.TabIndex = 8
        '
        'LblSt
        '
        Me.LblSt.AutoSize = True
        Me.LblSt.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.LblSt.Location = New System.Drawing.Point(6, 4)
        Me.LblSt.Name = "LblSt"
        Me.LblSt.Size = New System.Drawing.Size(158, 19)
        Me.LblSt.TabIndex = 0
        Me.LblSt.Text = "Substituição tributária"
        '
        'LblModBcSt
        '
        Me.LblModBcSt.AutoSize = True
        Me.LblModBcSt.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModBcSt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblModBcSt.Location = New System.Drawing.Point(6, 22)
        Me.LblModBcSt.Name = "LblModBcSt"
        Me.LblModBcSt.Size = New System.Drawing.Size(155, 20)
        Me.LblModBcSt.TabIndex = 1
        Me.LblModBcSt.Text = "Modalidade da BC ST"
        '
        'CboModBcSt
        '
        Me.CboModBcSt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboModBcSt.DropDownWidth = 360
        Me.CboModBcSt.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboModBcSt.FormattingEnabled = True
        Me.CboModBcSt.Location = New System.Drawing.Point(6, 46)
        Me.CboModBcSt.Name = "CboModBcSt"
        Me.CboModBcSt.Size = New System.Drawing.Size(304, 28)
        Me.CboModBcSt.TabIndex = 2
        '
        'LblMva
        '
        Me.LblMva.AutoSize = True
        Me.LblMva.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMva.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblMva.Location = New System.Drawing.Point(6, 76)
        Me.LblMva.Name = "LblMva"
        Me.LblMva.Size = New System.Drawing.Size(55, 20)
        Me.LblMva.TabIndex = 3
        Me.LblMva.Text = "MVA %"
        '
        'TxtMva
        '
        Me.TxtMva.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMva.Location = New System.Drawing.Point(6, 100)
        Me.TxtMva.MaxLength = 8
        Me.TxtMva.Name = "TxtMva"
        Me.TxtMva.Size = New System.Drawing.Size(96, 27)
        Me.TxtMva.TabIndex = 4
        Me.TxtMva.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblAliqSt
        '
        Me.LblAliqSt.AutoSize = True
        Me.LblAliqSt.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAliqSt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblAliqSt.Location = New System.Drawing.Point(108, 76)
        Me.LblAliqSt.Name = "LblAliqSt"
        Me.LblAliqSt.Size = New System.Drawing.Size(97, 20)
        Me.LblAliqSt.TabIndex = 5
        Me.LblAliqSt.Text = "Alíq. interna %"
        '
        'TxtAliqSt
        '
        Me.TxtAliqSt.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliqSt.Location = New System.Drawing.Point(108, 100)
        Me.TxtAliqSt.MaxLength = 8
        Me.TxtAliqSt.Name = "TxtAliqSt"
        Me.TxtAliqSt.Size = New System.Drawing.Size(96, 27)
        Me.TxtAliqSt.TabIndex = 6
        Me.TxtAliqSt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblReducaoSt
        '
        Me.LblReducaoSt.AutoSize = True
        Me.LblReducaoSt.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReducaoSt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblReducaoSt.Location = New System.Drawing.Point(210, 76)
        Me.LblReducaoSt.Name = "LblReducaoSt"
        Me.LblReducaoSt.Size = New System.Drawing.Size(79, 20)
        Me.LblReducaoSt.TabIndex = 7
        Me.LblReducaoSt.Text = "Red. ST %"
        '
        'TxtReducaoSt
        '
        Me.TxtReducaoSt.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtReducaoSt.Location = New System.Drawing.Point(210, 100)
        Me.TxtReducaoSt.MaxLength = 8
        Me.TxtReducaoSt.Name = "TxtReducaoSt"
        Me.TxtReducaoSt.Size = New System.Drawing.Size(96, 27)
        Me.TxtReducaoSt.TabIndex = 8
        Me.TxtReducaoSt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabOutros
        '
        Me.TabOutros.BackColor = System.Drawing.Color.White
        Me.TabOutros.Controls.Add(Me.GrpOutros)
        Me.TabOutros.Location = New System.Drawing.Point(4, 29)
        Me.TabOutros.Name = "TabOutros"
        Me.TabOutros.Padding = New System.Windows.Forms.Padding(6)
        Me.TabOutros.Size = New System.Drawing.Size(360, 381)
        Me.TabOutros.TabIndex = 2
        Me.TabOutros.Text = "Outros"
        '
        'GrpOutros
        '
        Me.GrpOutros.Controls.Add(Me.LblCstIpi)
        Me.GrpOutros.Controls.Add(Me.CboCstIpi)
        Me.GrpOutros.Controls.Add(Me.LblAliqIpi)
        Me.GrpOutros.Controls.Add(Me.TxtAliqIpi)
        Me.GrpOutros.Controls.Add(Me.ChkPisPadrao)
        Me.GrpOutros.Controls.Add(Me.LblCstPisCofins)
        Me.GrpOutros.Controls.Add(Me.CboCstPisCofins)
        Me.GrpOutros.Controls.Add(Me.LblAliqPis)
        Me.GrpOutros.Controls.Add(Me.TxtAliqPis)
        Me.GrpOutros.Controls.Add(Me.LblAliqCofins)
        Me.GrpOutros.Controls.Add(Me.TxtAliqCofins)
        Me.GrpOutros.Controls.Add(Me.LblInfo)
        Me.GrpOutros.Controls.Add(Me.TxtInfo)
        Me.GrpOutros.Location = New System.Drawing.Point(0, 0)
        Me.GrpOutros.Name = "GrpOutros"
        Me.GrpOutros.Size = New System.Drawing.Size(350, 288)
        Me.GrpOutros.TabIndex = 0
        Me.GrpOutros.TabStop = False
        '
        'LblCstIpi
        '
        Me.LblCstIpi.AutoSize = True
        Me.LblCstIpi.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCstIpi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCstIpi.Location = New System.Drawing.Point(12, 16)
        Me.LblCstIpi.Name = "LblCstIpi"
        Me.LblCstIpi.Size = New System.Drawing.Size(78, 20)
        Me.LblCstIpi.TabIndex = 0
        Me.LblCstIpi.Text = "CST do IPI"
        '
        'CboCstIpi
        '
        Me.CboCstIpi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCstIpi.DropDownWidth = 360
        Me.CboCstIpi.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCstIpi.FormattingEnabled = True
        Me.CboCstIpi.Location = New System.Drawing.Point(12, 40)
        Me.CboCstIpi.Name = "CboCstIpi"
        Me.CboCstIpi.Size = New System.Drawing.Size(202, 28)
        Me.CboCstIpi.TabIndex = 1
        '
        'LblAliqIpi
        '
        Me.LblAliqIpi.AutoSize = True
        Me.LblAliqIpi.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAliqIpi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblAliqIpi.Location = New System.Drawing.Point(226, 16)
        Me.LblAliqIpi.Name = "LblAliqIpi"
        Me.LblAliqIpi.Size = New System.Drawing.Size(49, 20)
        Me.LblAliqIpi.TabIndex = 2
        Me.LblAliqIpi.Text = "IPI %"
        '
        'TxtAliqIpi
        '
        Me.TxtAliqIpi.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliqIpi.Location = New System.Drawing.Point(226, 40)
        Me.TxtAliqIpi.MaxLength = 8
        Me.TxtAliqIpi.Name = "TxtAliqIpi"
        Me.TxtAliqIpi.Size = New System.Drawing.Size(96, 27)
        Me.TxtAliqIpi.TabIndex = 3
        Me.TxtAliqIpi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChkPisPadrao
        '
        Me.ChkPisPadrao.AutoSize = True
        Me.ChkPisPadrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPisPadrao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ChkPisPadrao.Location = New System.Drawing.Point(12, 78)
        Me.ChkPisPadrao.Name = "ChkPisPadrao"
        Me.ChkPisPadrao.Size = New System.Drawing.Size(210, 24)
        Me.ChkPisPadrao.TabIndex = 4
        Me.ChkPisPadrao.Text = "Usar o PIS/COFINS padrão"
        Me.ChkPisPadrao.UseVisualStyleBackColor = True
        '
        'LblCstPisCofins
        '
        Me.LblCstPisCofins.AutoSize = True
        Me.LblCstPisCofins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCstPisCofins.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCstPisCofins.Location = New System.Drawing.Point(12, 104)
        Me.LblCstPisCofins.Name = "LblCstPisCofins"
        Me.LblCstPisCofins.Size = New System.Drawing.Size(115, 20)
        Me.LblCstPisCofins.TabIndex = 5
        Me.LblCstPisCofins.Text = "CST PIS/COFINS"
        '
        'CboCstPisCofins
        '
        Me.CboCstPisCofins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCstPisCofins.DropDownWidth = 360
        Me.CboCstPisCofins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCstPisCofins.FormattingEnabled = True
        Me.CboCstPisCofins.Location = New System.Drawing.Point(12, 128)
        Me.CboCstPisCofins.Name = "CboCstPisCofins"
        Me.CboCstPisCofins.Size = New System.Drawing.Size(326, 28)
        Me.CboCstPisCofins.TabIndex = 6
        '
        'LblAliqPis
        '
        Me.LblAliqPis.AutoSize = True
        Me.LblAliqPis.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAliqPis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblAliqPis.Location = New System.Drawing.Point(12, 158)
        Me.LblAliqPis.Name = "LblAliqPis"
        Me.LblAliqPis.Size = New System.Drawing.Size(45, 20)
        Me.LblAliqPis.TabIndex = 7
        Me.LblAliqPis.Text = "PIS %"
        '
        'TxtAliqPis
        '
        Me.TxtAliqPis.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliqPis.Location = New System.Drawing.Point(12, 182)
        Me.TxtAliqPis.MaxLength = 8
        Me.TxtAliqPis.Name = "TxtAliqPis"
        Me.TxtAliqPis.Size = New System.Drawing.Size(96, 27)
        Me.TxtAliqPis.TabIndex = 8
        Me.TxtAliqPis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblAliqCofins
        '
        Me.LblAliqCofins.AutoSize = True
        Me.LblAliqCofins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAliqCofins.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblAliqCofins.Location = New System.Drawing.Point(114, 158)
        Me.LblAliqCofins.Name = "LblAliqCofins"
        Me.LblAliqCofins.Size = New System.Drawing.Size(73, 20)
        Me.LblAliqCofins.TabIndex = 9
        Me.LblAliqCofins.Text = "COFINS %"
        '
        'TxtAliqCofins
        '
        Me.TxtAliqCofins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliqCofins.Location = New System.Drawing.Point(114, 182)
        Me.TxtAliqCofins.MaxLength = 8
        Me.TxtAliqCofins.Name = "TxtAliqCofins"
        Me.TxtAliqCofins.Size = New System.Drawing.Size(96, 27)
        Me.TxtAliqCofins.TabIndex = 10
        Me.TxtAliqCofins.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblInfo
        '
        Me.LblInfo.AutoSize = True
        Me.LblInfo.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblInfo.Location = New System.Drawing.Point(12, 212)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(169, 20)
        Me.LblInfo.TabIndex = 11
        Me.LblInfo.Text = "Informação complementar"
        '
        'TxtInfo
        '
        Me.TxtInfo.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtInfo.Location = New System.Drawing.Point(12, 236)
        Me.TxtInfo.MaxLength = 250
        Me.TxtInfo.Multiline = True
        Me.TxtInfo.Name = "TxtInfo"
        Me.TxtInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtInfo.Size = New System.Drawing.Size(326, 44)
        Me.TxtInfo.TabIndex = 12
        '
        'ChkAtivo
        '
        Me.ChkAtivo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkAtivo.AutoSize = True
        Me.ChkAtivo.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAtivo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ChkAtivo.Location = New System.Drawing.Point(20, 422)
        Me.ChkAtivo.Name = "ChkAtivo"
        Me.ChkAtivo.Size = New System.Drawing.Size(180, 24)
        Me.ChkAtivo.TabIndex = 1
        Me.ChkAtivo.Text = "Linha ativa (vale na nota)"
        Me.ChkAtivo.UseVisualStyleBackColor = True
        '
        'CmdSalvar
        '
        Me.CmdSalvar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSalvar.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.CmdSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSalvar.FlatAppearance.BorderSize = 0
        Me.CmdSalvar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.CmdSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSalvar.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvar.ForeColor = System.Drawing.Color.White
        Me.CmdSalvar.Location = New System.Drawing.Point(16, 452)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(336, 38)
        Me.CmdSalvar.TabIndex = 2
        Me.CmdSalvar.Text = "Salvar linha"
        Me.CmdSalvar.UseVisualStyleBackColor = False
        '
        'CmdNovo
        '
        Me.CmdNovo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNovo.BackColor = System.Drawing.Color.White
        Me.CmdNovo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNovo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdNovo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.CmdNovo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNovo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNovo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdNovo.Location = New System.Drawing.Point(16, 498)
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.Size = New System.Drawing.Size(106, 32)
        Me.CmdNovo.TabIndex = 3
        Me.CmdNovo.Text = "Nova linha"
        Me.CmdNovo.UseVisualStyleBackColor = False
        '
        'CmdExcluir
        '
        Me.CmdExcluir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdExcluir.BackColor = System.Drawing.Color.White
        Me.CmdExcluir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExcluir.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.CmdExcluir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.CmdExcluir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdExcluir.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExcluir.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.CmdExcluir.Location = New System.Drawing.Point(131, 498)
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.Size = New System.Drawing.Size(106, 32)
        Me.CmdExcluir.TabIndex = 4
        Me.CmdExcluir.Text = "Excluir"
        Me.CmdExcluir.UseVisualStyleBackColor = False
        '
        'CmdFechar
        '
        Me.CmdFechar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdFechar.BackColor = System.Drawing.Color.White
        Me.CmdFechar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdFechar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdFechar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CmdFechar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdFechar.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFechar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.CmdFechar.Location = New System.Drawing.Point(246, 498)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(106, 32)
        Me.CmdFechar.TabIndex = 5
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = False
        '
        'FrmImpostoGeral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1120, 720)
        Me.Controls.Add(Me.PnlPadrao)
        Me.Controls.Add(Me.PnlFiltro)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.PnlEdicao)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1060, 680)
        Me.Name = "FrmImpostoGeral"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Imposto geral por CFOP e estado"
        Me.PnlPadrao.ResumeLayout(False)
        Me.PnlPadrao.PerformLayout()
        Me.PnlFiltro.ResumeLayout(False)
        Me.PnlFiltro.PerformLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlEdicao.ResumeLayout(False)
        Me.PnlEdicao.PerformLayout()
        Me.TabsEdicao.ResumeLayout(False)
        Me.TabChave.ResumeLayout(False)
        Me.GrpChave.ResumeLayout(False)
        Me.GrpChave.PerformLayout()
        Me.TabIcms.ResumeLayout(False)
        Me.GrpIcms.ResumeLayout(False)
        Me.GrpIcms.PerformLayout()
        Me.PnlSt.ResumeLayout(False)
        Me.PnlSt.PerformLayout()
        Me.TabOutros.ResumeLayout(False)
        Me.GrpOutros.ResumeLayout(False)
        Me.GrpOutros.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PnlPadrao As Panel
    Friend WithEvents LblPadraoTitulo As Label
    Friend WithEvents LblPadraoAjuda As Label
    Friend WithEvents LblCstPadrao As Label
    Friend WithEvents CboCstPadrao As ComboBox
    Friend WithEvents LblPisPadrao As Label
    Friend WithEvents TxtAliqPisPadrao As TextBox
    Friend WithEvents LblCofinsPadrao As Label
    Friend WithEvents TxtAliqCofinsPadrao As TextBox
    Friend WithEvents CmdSalvarPadrao As Button
    Friend WithEvents PnlFiltro As Panel
    Friend WithEvents LblFiltro As Label
    Friend WithEvents TxtFiltroCfop As TextBox
    Friend WithEvents CboFiltroAbr As ComboBox
    Friend WithEvents LblSugestao As Label
    Friend WithEvents CmdCancelarSugestao As Button
    Friend WithEvents CmdGerarSugestao As Button
    Friend WithEvents Grid As DataGridView
    Friend WithEvents GrCfop As DataGridViewTextBoxColumn
    Friend WithEvents GrDescricao As DataGridViewTextBoxColumn
    Friend WithEvents GrAbr As DataGridViewTextBoxColumn
    Friend WithEvents GrTipo As DataGridViewTextBoxColumn
    Friend WithEvents GrCst As DataGridViewTextBoxColumn
    Friend WithEvents GrIcms As DataGridViewTextBoxColumn
    Friend WithEvents GrSt As DataGridViewCheckBoxColumn
    Friend WithEvents GrIpi As DataGridViewTextBoxColumn
    Friend WithEvents GrPisCofins As DataGridViewTextBoxColumn
    Friend WithEvents GrAtivo As DataGridViewCheckBoxColumn
    Friend WithEvents PnlEdicao As Panel
    Friend WithEvents TabsEdicao As TabControl
    Friend WithEvents TabChave As TabPage
    Friend WithEvents GrpChave As GroupBox
    Friend WithEvents LblCfop As Label
    Friend WithEvents TxtCfop As TextBox
    Friend WithEvents LblAbrangencia As Label
    Friend WithEvents CboAbrangencia As ComboBox
    Friend WithEvents LblDescCfop As Label
    Friend WithEvents LblTipoCliente As Label
    Friend WithEvents CboTipoCliente As ComboBox
    Friend WithEvents LblCfopNaoContrib As Label
    Friend WithEvents TxtCfopNaoContrib As TextBox
    Friend WithEvents LblDescCfopNaoContrib As Label
    Friend WithEvents TabIcms As TabPage
    Friend WithEvents GrpIcms As GroupBox
    Friend WithEvents LblCst As Label
    Friend WithEvents CboCst As ComboBox
    Friend WithEvents LblOrigemProduto As Label
    Friend WithEvents CboOrigemProduto As ComboBox
    Friend WithEvents LblAliqIcms As Label
    Friend WithEvents TxtAliqIcms As TextBox
    Friend WithEvents LblReducao As Label
    Friend WithEvents TxtReducao As TextBox
    Friend WithEvents PnlSt As Panel
    Friend WithEvents LblSt As Label
    Friend WithEvents LblModBcSt As Label
    Friend WithEvents CboModBcSt As ComboBox
    Friend WithEvents LblMva As Label
    Friend WithEvents TxtMva As TextBox
    Friend WithEvents LblAliqSt As Label
    Friend WithEvents TxtAliqSt As TextBox
    Friend WithEvents LblReducaoSt As Label
    Friend WithEvents TxtReducaoSt As TextBox
    Friend WithEvents TabOutros As TabPage
    Friend WithEvents GrpOutros As GroupBox
    Friend WithEvents LblCstIpi As Label
    Friend WithEvents CboCstIpi As ComboBox
    Friend WithEvents LblAliqIpi As Label
    Friend WithEvents TxtAliqIpi As TextBox
    Friend WithEvents ChkPisPadrao As CheckBox
    Friend WithEvents LblCstPisCofins As Label
    Friend WithEvents CboCstPisCofins As ComboBox
    Friend WithEvents LblAliqPis As Label
    Friend WithEvents TxtAliqPis As TextBox
    Friend WithEvents LblAliqCofins As Label
    Friend WithEvents TxtAliqCofins As TextBox
    Friend WithEvents LblInfo As Label
    Friend WithEvents TxtInfo As TextBox
    Friend WithEvents ChkAtivo As CheckBox
    Friend WithEvents CmdSalvar As Button
    Friend WithEvents CmdNovo As Button
    Friend WithEvents CmdExcluir As Button
    Friend WithEvents CmdFechar As Button
End Class
