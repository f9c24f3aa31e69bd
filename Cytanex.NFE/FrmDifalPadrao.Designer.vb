<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDifalPadrao
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PnlPisCofins = New System.Windows.Forms.Panel()
        Me.LblTitulo = New System.Windows.Forms.Label()
        Me.LblAjuda = New System.Windows.Forms.Label()
        Me.LblCstTodas = New System.Windows.Forms.Label()
        Me.CboCstTodas = New System.Windows.Forms.ComboBox()
        Me.LblPisTodas = New System.Windows.Forms.Label()
        Me.TxtPisTodas = New System.Windows.Forms.TextBox()
        Me.LblCofinsTodas = New System.Windows.Forms.Label()
        Me.TxtCofinsTodas = New System.Windows.Forms.TextBox()
        Me.CmdAplicarTodas = New System.Windows.Forms.Button()
        Me.BannerAviso = New System.Windows.Forms.Panel()
        Me.LblAviso = New System.Windows.Forms.Label()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.GrUf = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCfop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCst = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrInter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrInterna = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrFcp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrPorDentro = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GrPisCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PnlEdicao = New System.Windows.Forms.Panel()
        Me.PnlCampos = New System.Windows.Forms.Panel()
        Me.LblEdicaoTitulo = New System.Windows.Forms.Label()
        Me.LblSituacao = New System.Windows.Forms.Label()
        Me.LblUf = New System.Windows.Forms.Label()
        Me.TxtUf = New System.Windows.Forms.TextBox()
        Me.LblCfop = New System.Windows.Forms.Label()
        Me.TxtCfop = New System.Windows.Forms.TextBox()
        Me.LblCst = New System.Windows.Forms.Label()
        Me.TxtCst = New System.Windows.Forms.TextBox()
        Me.LblDescCfop = New System.Windows.Forms.Label()
        Me.LblInter = New System.Windows.Forms.Label()
        Me.TxtInter = New System.Windows.Forms.TextBox()
        Me.LblInterna = New System.Windows.Forms.Label()
        Me.TxtInterna = New System.Windows.Forms.TextBox()
        Me.LblFcp = New System.Windows.Forms.Label()
        Me.TxtFcp = New System.Windows.Forms.TextBox()
        Me.ChkPorDentro = New System.Windows.Forms.CheckBox()
        Me.GrpPisCofins = New System.Windows.Forms.GroupBox()
        Me.ChkPisPadrao = New System.Windows.Forms.CheckBox()
        Me.LblCstPisCofins = New System.Windows.Forms.Label()
        Me.CboCstPisCofins = New System.Windows.Forms.ComboBox()
        Me.LblPis = New System.Windows.Forms.Label()
        Me.TxtPis = New System.Windows.Forms.TextBox()
        Me.LblCofins = New System.Windows.Forms.Label()
        Me.TxtCofins = New System.Windows.Forms.TextBox()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.PnlPisCofins.SuspendLayout()
        Me.BannerAviso.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlEdicao.SuspendLayout()
        Me.PnlCampos.SuspendLayout()
        Me.GrpPisCofins.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlPisCofins
        '
        Me.PnlPisCofins.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlPisCofins.BackColor = System.Drawing.Color.White
        Me.PnlPisCofins.Controls.Add(Me.LblTitulo)
        Me.PnlPisCofins.Controls.Add(Me.LblAjuda)
        Me.PnlPisCofins.Controls.Add(Me.LblCstTodas)
        Me.PnlPisCofins.Controls.Add(Me.CboCstTodas)
        Me.PnlPisCofins.Controls.Add(Me.LblPisTodas)
        Me.PnlPisCofins.Controls.Add(Me.TxtPisTodas)
        Me.PnlPisCofins.Controls.Add(Me.LblCofinsTodas)
        Me.PnlPisCofins.Controls.Add(Me.TxtCofinsTodas)
        Me.PnlPisCofins.Controls.Add(Me.CmdAplicarTodas)
        Me.PnlPisCofins.Location = New System.Drawing.Point(12, 12)
        Me.PnlPisCofins.Name = "PnlPisCofins"
        Me.PnlPisCofins.Size = New System.Drawing.Size(1016, 92)
        Me.PnlPisCofins.TabIndex = 0
        '
        'LblTitulo
        '
        Me.LblTitulo.AutoSize = True
        Me.LblTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.LblTitulo.Location = New System.Drawing.Point(16, 10)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Size = New System.Drawing.Size(232, 21)
        Me.LblTitulo.TabIndex = 0
        Me.LblTitulo.Text = "PIS/COFINS de todas as UFs"
        '
        'LblAjuda
        '
        Me.LblAjuda.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAjuda.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblAjuda.Location = New System.Drawing.Point(16, 38)
        Me.LblAjuda.Name = "LblAjuda"
        Me.LblAjuda.Size = New System.Drawing.Size(386, 46)
        Me.LblAjuda.TabIndex = 1
        Me.LblAjuda.Text = "Em branco vale o padrão da empresa."
        '
        'LblCstTodas
        '
        Me.LblCstTodas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblCstTodas.AutoSize = True
        Me.LblCstTodas.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCstTodas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCstTodas.Location = New System.Drawing.Point(414, 14)
        Me.LblCstTodas.Name = "LblCstTodas"
        Me.LblCstTodas.Size = New System.Drawing.Size(115, 20)
        Me.LblCstTodas.TabIndex = 2
        Me.LblCstTodas.Text = "CST PIS/COFINS"
        '
        'CboCstTodas
        '
        Me.CboCstTodas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboCstTodas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCstTodas.DropDownWidth = 360
        Me.CboCstTodas.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCstTodas.FormattingEnabled = True
        Me.CboCstTodas.Location = New System.Drawing.Point(414, 38)
        Me.CboCstTodas.Name = "CboCstTodas"
        Me.CboCstTodas.Size = New System.Drawing.Size(190, 28)
        Me.CboCstTodas.TabIndex = 3
        '
        'LblPisTodas
        '
        Me.LblPisTodas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblPisTodas.AutoSize = True
        Me.LblPisTodas.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPisTodas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblPisTodas.Location = New System.Drawing.Point(616, 14)
        Me.LblPisTodas.Name = "LblPisTodas"
        Me.LblPisTodas.Size = New System.Drawing.Size(45, 20)
        Me.LblPisTodas.TabIndex = 4
        Me.LblPisTodas.Text = "PIS %"
        '
        'TxtPisTodas
        '
        Me.TxtPisTodas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPisTodas.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPisTodas.Location = New System.Drawing.Point(616, 38)
        Me.TxtPisTodas.MaxLength = 8
        Me.TxtPisTodas.Name = "TxtPisTodas"
        Me.TxtPisTodas.Size = New System.Drawing.Size(80, 27)
        Me.TxtPisTodas.TabIndex = 5
        Me.TxtPisTodas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblCofinsTodas
        '
        Me.LblCofinsTodas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblCofinsTodas.AutoSize = True
        Me.LblCofinsTodas.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCofinsTodas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCofinsTodas.Location = New System.Drawing.Point(708, 14)
        Me.LblCofinsTodas.Name = "LblCofinsTodas"
        Me.LblCofinsTodas.Size = New System.Drawing.Size(73, 20)
        Me.LblCofinsTodas.TabIndex = 6
        Me.LblCofinsTodas.Text = "COFINS %"
        '
        'TxtCofinsTodas
        '
        Me.TxtCofinsTodas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCofinsTodas.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCofinsTodas.Location = New System.Drawing.Point(708, 38)
        Me.TxtCofinsTodas.MaxLength = 8
        Me.TxtCofinsTodas.Name = "TxtCofinsTodas"
        Me.TxtCofinsTodas.Size = New System.Drawing.Size(80, 27)
        Me.TxtCofinsTodas.TabIndex = 7
        Me.TxtCofinsTodas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdAplicarTodas
        '
        Me.CmdAplicarTodas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdAplicarTodas.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.CmdAplicarTodas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdAplicarTodas.FlatAppearance.BorderSize = 0
        Me.CmdAplicarTodas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.CmdAplicarTodas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAplicarTodas.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAplicarTodas.ForeColor = System.Drawing.Color.White
        Me.CmdAplicarTodas.Location = New System.Drawing.Point(800, 36)
        Me.CmdAplicarTodas.Name = "CmdAplicarTodas"
        Me.CmdAplicarTodas.Size = New System.Drawing.Size(200, 34)
        Me.CmdAplicarTodas.TabIndex = 8
        Me.CmdAplicarTodas.Text = "Aplicar a todas as UFs"
        Me.CmdAplicarTodas.UseVisualStyleBackColor = False
        '
        'BannerAviso
        '
        Me.BannerAviso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BannerAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.BannerAviso.Controls.Add(Me.LblAviso)
        Me.BannerAviso.Location = New System.Drawing.Point(12, 112)
        Me.BannerAviso.Name = "BannerAviso"
        Me.BannerAviso.Size = New System.Drawing.Size(1016, 38)
        Me.BannerAviso.TabIndex = 1
        Me.BannerAviso.Visible = False
        '
        'LblAviso
        '
        Me.LblAviso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblAviso.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAviso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(11, Byte), Integer))
        Me.LblAviso.Location = New System.Drawing.Point(0, 0)
        Me.LblAviso.Name = "LblAviso"
        Me.LblAviso.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.LblAviso.Size = New System.Drawing.Size(1016, 38)
        Me.LblAviso.TabIndex = 0
        Me.LblAviso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.Grid.ColumnHeadersHeight = 44
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GrUf, Me.GrCfop, Me.GrCst, Me.GrInter, Me.GrInterna, Me.GrFcp, Me.GrPorDentro, Me.GrPisCofins})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(250, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(44, Byte), Integer))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Grid.DefaultCellStyle = DataGridViewCellStyle3
        Me.Grid.EnableHeadersVisualStyles = False
        Me.Grid.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Grid.Location = New System.Drawing.Point(12, 112)
        Me.Grid.MultiSelect = False
        Me.Grid.Name = "Grid"
        Me.Grid.ReadOnly = True
        Me.Grid.RowHeadersVisible = False
        Me.Grid.RowHeadersWidth = 5
        Me.Grid.RowTemplate.Height = 28
        Me.Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid.Size = New System.Drawing.Size(616, 516)
        Me.Grid.TabIndex = 2
        '
        'GrUf
        '
        Me.GrUf.HeaderText = "UF"
        Me.GrUf.Name = "GrUf"
        Me.GrUf.ReadOnly = True
        Me.GrUf.Width = 46
        '
        'GrCfop
        '
        Me.GrCfop.HeaderText = "CFOP"
        Me.GrCfop.Name = "GrCfop"
        Me.GrCfop.ReadOnly = True
        Me.GrCfop.Width = 112
        '
        'GrCst
        '
        Me.GrCst.HeaderText = "CST"
        Me.GrCst.Name = "GrCst"
        Me.GrCst.ReadOnly = True
        Me.GrCst.Width = 44
        '
        'GrInter
        '
        Me.GrInter.HeaderText = "Interest. %"
        Me.GrInter.Name = "GrInter"
        Me.GrInter.ReadOnly = True
        Me.GrInter.Width = 84
        '
        'GrInterna
        '
        Me.GrInterna.HeaderText = "Interna %"
        Me.GrInterna.Name = "GrInterna"
        Me.GrInterna.ReadOnly = True
        Me.GrInterna.Width = 74
        '
        'GrFcp
        '
        Me.GrFcp.HeaderText = "FCP %"
        Me.GrFcp.Name = "GrFcp"
        Me.GrFcp.ReadOnly = True
        Me.GrFcp.Width = 56
        '
        'GrPorDentro
        '
        Me.GrPorDentro.HeaderText = "Por dentro"
        Me.GrPorDentro.Name = "GrPorDentro"
        Me.GrPorDentro.ReadOnly = True
        Me.GrPorDentro.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrPorDentro.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.GrPorDentro.Width = 66
        '
        'GrPisCofins
        '
        Me.GrPisCofins.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.GrPisCofins.HeaderText = "PIS/COFINS"
        Me.GrPisCofins.MinimumWidth = 110
        Me.GrPisCofins.Name = "GrPisCofins"
        Me.GrPisCofins.ReadOnly = True
        '
        'PnlEdicao
        '
        Me.PnlEdicao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlEdicao.BackColor = System.Drawing.Color.White
        Me.PnlEdicao.Controls.Add(Me.PnlCampos)
        Me.PnlEdicao.Controls.Add(Me.CmdSalvar)
        Me.PnlEdicao.Controls.Add(Me.CmdExcluir)
        Me.PnlEdicao.Controls.Add(Me.CmdFechar)
        Me.PnlEdicao.Location = New System.Drawing.Point(640, 112)
        Me.PnlEdicao.Name = "PnlEdicao"
        Me.PnlEdicao.Size = New System.Drawing.Size(388, 516)
        Me.PnlEdicao.TabIndex = 3
        '
        'PnlCampos
        '
        Me.PnlCampos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlCampos.AutoScroll = True
        Me.PnlCampos.BackColor = System.Drawing.Color.White
        Me.PnlCampos.Controls.Add(Me.LblEdicaoTitulo)
        Me.PnlCampos.Controls.Add(Me.LblSituacao)
        Me.PnlCampos.Controls.Add(Me.LblUf)
        Me.PnlCampos.Controls.Add(Me.TxtUf)
        Me.PnlCampos.Controls.Add(Me.LblCfop)
        Me.PnlCampos.Controls.Add(Me.TxtCfop)
        Me.PnlCampos.Controls.Add(Me.LblCst)
        Me.PnlCampos.Controls.Add(Me.TxtCst)
        Me.PnlCampos.Controls.Add(Me.LblDescCfop)
        Me.PnlCampos.Controls.Add(Me.LblInter)
        Me.PnlCampos.Controls.Add(Me.TxtInter)
        Me.PnlCampos.Controls.Add(Me.LblInterna)
        Me.PnlCampos.Controls.Add(Me.TxtInterna)
        Me.PnlCampos.Controls.Add(Me.LblFcp)
        Me.PnlCampos.Controls.Add(Me.TxtFcp)
        Me.PnlCampos.Controls.Add(Me.ChkPorDentro)
        Me.PnlCampos.Controls.Add(Me.GrpPisCofins)
        Me.PnlCampos.Location = New System.Drawing.Point(0, 0)
        Me.PnlCampos.Name = "PnlCampos"
        Me.PnlCampos.Size = New System.Drawing.Size(388, 404)
        Me.PnlCampos.TabIndex = 0
        '
        'LblEdicaoTitulo
        '
        Me.LblEdicaoTitulo.AutoSize = True
        Me.LblEdicaoTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEdicaoTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.LblEdicaoTitulo.Location = New System.Drawing.Point(16, 8)
        Me.LblEdicaoTitulo.Name = "LblEdicaoTitulo"
        Me.LblEdicaoTitulo.Size = New System.Drawing.Size(129, 21)
        Me.LblEdicaoTitulo.TabIndex = 0
        Me.LblEdicaoTitulo.Text = "DIFAL desta UF"
        '
        'LblSituacao
        '
        Me.LblSituacao.AutoEllipsis = True
        Me.LblSituacao.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSituacao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblSituacao.Location = New System.Drawing.Point(16, 32)
        Me.LblSituacao.Name = "LblSituacao"
        Me.LblSituacao.Size = New System.Drawing.Size(344, 20)
        Me.LblSituacao.TabIndex = 1
        '
        'LblUf
        '
        Me.LblUf.AutoSize = True
        Me.LblUf.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUf.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblUf.Location = New System.Drawing.Point(16, 56)
        Me.LblUf.Name = "LblUf"
        Me.LblUf.Size = New System.Drawing.Size(26, 20)
        Me.LblUf.TabIndex = 2
        Me.LblUf.Text = "UF"
        '
        'TxtUf
        '
        Me.TxtUf.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TxtUf.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtUf.Location = New System.Drawing.Point(16, 78)
        Me.TxtUf.MaxLength = 2
        Me.TxtUf.Name = "TxtUf"
        Me.TxtUf.ReadOnly = True
        Me.TxtUf.Size = New System.Drawing.Size(70, 27)
        Me.TxtUf.TabIndex = 3
        Me.TxtUf.TabStop = False
        Me.TxtUf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblCfop
        '
        Me.LblCfop.AutoSize = True
        Me.LblCfop.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCfop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCfop.Location = New System.Drawing.Point(100, 56)
        Me.LblCfop.Name = "LblCfop"
        Me.LblCfop.Size = New System.Drawing.Size(39, 20)
        Me.LblCfop.TabIndex = 4
        Me.LblCfop.Text = "CFOP"
        '
        'TxtCfop
        '
        Me.TxtCfop.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCfop.Location = New System.Drawing.Point(100, 78)
        Me.TxtCfop.MaxLength = 4
        Me.TxtCfop.Name = "TxtCfop"
        Me.TxtCfop.Size = New System.Drawing.Size(80, 27)
        Me.TxtCfop.TabIndex = 5
        Me.TxtCfop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblCst
        '
        Me.LblCst.AutoSize = True
        Me.LblCst.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCst.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCst.Location = New System.Drawing.Point(196, 56)
        Me.LblCst.Name = "LblCst"
        Me.LblCst.Size = New System.Drawing.Size(97, 20)
        Me.LblCst.TabIndex = 6
        Me.LblCst.Text = "CST do ICMS"
        '
        'TxtCst
        '
        Me.TxtCst.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCst.Location = New System.Drawing.Point(196, 78)
        Me.TxtCst.MaxLength = 3
        Me.TxtCst.Name = "TxtCst"
        Me.TxtCst.Size = New System.Drawing.Size(80, 27)
        Me.TxtCst.TabIndex = 7
        Me.TxtCst.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDescCfop
        '
        Me.LblDescCfop.AutoEllipsis = True
        Me.LblDescCfop.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDescCfop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblDescCfop.Location = New System.Drawing.Point(16, 110)
        Me.LblDescCfop.Name = "LblDescCfop"
        Me.LblDescCfop.Size = New System.Drawing.Size(344, 18)
        Me.LblDescCfop.TabIndex = 8
        '
        'LblInter
        '
        Me.LblInter.AutoSize = True
        Me.LblInter.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblInter.Location = New System.Drawing.Point(16, 134)
        Me.LblInter.Name = "LblInter"
        Me.LblInter.Size = New System.Drawing.Size(113, 20)
        Me.LblInter.TabIndex = 9
        Me.LblInter.Text = "Interestadual %"
        '
        'TxtInter
        '
        Me.TxtInter.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtInter.Location = New System.Drawing.Point(16, 156)
        Me.TxtInter.MaxLength = 8
        Me.TxtInter.Name = "TxtInter"
        Me.TxtInter.Size = New System.Drawing.Size(96, 27)
        Me.TxtInter.TabIndex = 10
        Me.TxtInter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblInterna
        '
        Me.LblInterna.AutoSize = True
        Me.LblInterna.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInterna.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblInterna.Location = New System.Drawing.Point(140, 134)
        Me.LblInterna.Name = "LblInterna"
        Me.LblInterna.Size = New System.Drawing.Size(70, 20)
        Me.LblInterna.TabIndex = 11
        Me.LblInterna.Text = "Interna %"
        '
        'TxtInterna
        '
        Me.TxtInterna.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtInterna.Location = New System.Drawing.Point(140, 156)
        Me.TxtInterna.MaxLength = 8
        Me.TxtInterna.Name = "TxtInterna"
        Me.TxtInterna.Size = New System.Drawing.Size(96, 27)
        Me.TxtInterna.TabIndex = 12
        Me.TxtInterna.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblFcp
        '
        Me.LblFcp.AutoSize = True
        Me.LblFcp.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFcp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblFcp.Location = New System.Drawing.Point(264, 134)
        Me.LblFcp.Name = "LblFcp"
        Me.LblFcp.Size = New System.Drawing.Size(51, 20)
        Me.LblFcp.TabIndex = 13
        Me.LblFcp.Text = "FCP %"
        '
        'TxtFcp
        '
        Me.TxtFcp.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFcp.Location = New System.Drawing.Point(264, 156)
        Me.TxtFcp.MaxLength = 8
        Me.TxtFcp.Name = "TxtFcp"
        Me.TxtFcp.Size = New System.Drawing.Size(96, 27)
        Me.TxtFcp.TabIndex = 14
        Me.TxtFcp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChkPorDentro
        '
        Me.ChkPorDentro.AutoSize = True
        Me.ChkPorDentro.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPorDentro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ChkPorDentro.Location = New System.Drawing.Point(16, 192)
        Me.ChkPorDentro.Name = "ChkPorDentro"
        Me.ChkPorDentro.Size = New System.Drawing.Size(268, 24)
        Me.ChkPorDentro.TabIndex = 15
        Me.ChkPorDentro.Text = "Calcular por dentro (base única)"
        Me.ChkPorDentro.UseVisualStyleBackColor = True
        '
        'GrpPisCofins
        '
        Me.GrpPisCofins.Controls.Add(Me.ChkPisPadrao)
        Me.GrpPisCofins.Controls.Add(Me.LblCstPisCofins)
        Me.GrpPisCofins.Controls.Add(Me.CboCstPisCofins)
        Me.GrpPisCofins.Controls.Add(Me.LblPis)
        Me.GrpPisCofins.Controls.Add(Me.TxtPis)
        Me.GrpPisCofins.Controls.Add(Me.LblCofins)
        Me.GrpPisCofins.Controls.Add(Me.TxtCofins)
        Me.GrpPisCofins.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpPisCofins.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.GrpPisCofins.Location = New System.Drawing.Point(10, 222)
        Me.GrpPisCofins.Name = "GrpPisCofins"
        Me.GrpPisCofins.Size = New System.Drawing.Size(356, 164)
        Me.GrpPisCofins.TabIndex = 16
        Me.GrpPisCofins.TabStop = False
        Me.GrpPisCofins.Text = "PIS/COFINS desta UF"
        '
        'ChkPisPadrao
        '
        Me.ChkPisPadrao.AutoSize = True
        Me.ChkPisPadrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPisPadrao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ChkPisPadrao.Location = New System.Drawing.Point(12, 24)
        Me.ChkPisPadrao.Name = "ChkPisPadrao"
        Me.ChkPisPadrao.Size = New System.Drawing.Size(219, 24)
        Me.ChkPisPadrao.TabIndex = 0
        Me.ChkPisPadrao.Text = "Usar o PIS/COFINS padrão"
        Me.ChkPisPadrao.UseVisualStyleBackColor = True
        '
        'LblCstPisCofins
        '
        Me.LblCstPisCofins.AutoSize = True
        Me.LblCstPisCofins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCstPisCofins.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCstPisCofins.Location = New System.Drawing.Point(12, 54)
        Me.LblCstPisCofins.Name = "LblCstPisCofins"
        Me.LblCstPisCofins.Size = New System.Drawing.Size(115, 20)
        Me.LblCstPisCofins.TabIndex = 1
        Me.LblCstPisCofins.Text = "CST PIS/COFINS"
        '
        'CboCstPisCofins
        '
        Me.CboCstPisCofins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCstPisCofins.DropDownWidth = 360
        Me.CboCstPisCofins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCstPisCofins.FormattingEnabled = True
        Me.CboCstPisCofins.Location = New System.Drawing.Point(12, 76)
        Me.CboCstPisCofins.Name = "CboCstPisCofins"
        Me.CboCstPisCofins.Size = New System.Drawing.Size(328, 28)
        Me.CboCstPisCofins.TabIndex = 2
        '
        'LblPis
        '
        Me.LblPis.AutoSize = True
        Me.LblPis.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblPis.Location = New System.Drawing.Point(12, 106)
        Me.LblPis.Name = "LblPis"
        Me.LblPis.Size = New System.Drawing.Size(45, 20)
        Me.LblPis.TabIndex = 3
        Me.LblPis.Text = "PIS %"
        '
        'TxtPis
        '
        Me.TxtPis.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPis.Location = New System.Drawing.Point(12, 128)
        Me.TxtPis.MaxLength = 8
        Me.TxtPis.Name = "TxtPis"
        Me.TxtPis.Size = New System.Drawing.Size(104, 27)
        Me.TxtPis.TabIndex = 4
        Me.TxtPis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblCofins
        '
        Me.LblCofins.AutoSize = True
        Me.LblCofins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCofins.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblCofins.Location = New System.Drawing.Point(136, 106)
        Me.LblCofins.Name = "LblCofins"
        Me.LblCofins.Size = New System.Drawing.Size(73, 20)
        Me.LblCofins.TabIndex = 5
        Me.LblCofins.Text = "COFINS %"
        '
        'TxtCofins
        '
        Me.TxtCofins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCofins.Location = New System.Drawing.Point(136, 128)
        Me.TxtCofins.MaxLength = 8
        Me.TxtCofins.Name = "TxtCofins"
        Me.TxtCofins.Size = New System.Drawing.Size(104, 27)
        Me.TxtCofins.TabIndex = 6
        Me.TxtCofins.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        Me.CmdSalvar.Location = New System.Drawing.Point(16, 412)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(356, 38)
        Me.CmdSalvar.TabIndex = 1
        Me.CmdSalvar.Text = "Salvar UF"
        Me.CmdSalvar.UseVisualStyleBackColor = False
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
        Me.CmdExcluir.Location = New System.Drawing.Point(16, 458)
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.Size = New System.Drawing.Size(172, 32)
        Me.CmdExcluir.TabIndex = 2
        Me.CmdExcluir.Text = "Excluir UF"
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
        Me.CmdFechar.Location = New System.Drawing.Point(200, 458)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(172, 32)
        Me.CmdFechar.TabIndex = 3
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = False
        '
        'FrmDifalPadrao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1040, 640)
        Me.Controls.Add(Me.PnlPisCofins)
        Me.Controls.Add(Me.BannerAviso)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.PnlEdicao)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1000, 600)
        Me.Name = "FrmDifalPadrao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DIFAL padrão por UF"
        Me.PnlPisCofins.ResumeLayout(False)
        Me.PnlPisCofins.PerformLayout()
        Me.BannerAviso.ResumeLayout(False)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlEdicao.ResumeLayout(False)
        Me.PnlCampos.ResumeLayout(False)
        Me.PnlCampos.PerformLayout()
        Me.GrpPisCofins.ResumeLayout(False)
        Me.GrpPisCofins.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PnlPisCofins As Panel
    Friend WithEvents LblTitulo As Label
    Friend WithEvents LblAjuda As Label
    Friend WithEvents LblCstTodas As Label
    Friend WithEvents CboCstTodas As ComboBox
    Friend WithEvents LblPisTodas As Label
    Friend WithEvents TxtPisTodas As TextBox
    Friend WithEvents LblCofinsTodas As Label
    Friend WithEvents TxtCofinsTodas As TextBox
    Friend WithEvents CmdAplicarTodas As Button
    Friend WithEvents BannerAviso As Panel
    Friend WithEvents LblAviso As Label
    Friend WithEvents Grid As DataGridView
    Friend WithEvents GrUf As DataGridViewTextBoxColumn
    Friend WithEvents GrCfop As DataGridViewTextBoxColumn
    Friend WithEvents GrCst As DataGridViewTextBoxColumn
    Friend WithEvents GrInter As DataGridViewTextBoxColumn
    Friend WithEvents GrInterna As DataGridViewTextBoxColumn
    Friend WithEvents GrFcp As DataGridViewTextBoxColumn
    Friend WithEvents GrPorDentro As DataGridViewCheckBoxColumn
    Friend WithEvents GrPisCofins As DataGridViewTextBoxColumn
    Friend WithEvents PnlEdicao As Panel
    Friend WithEvents PnlCampos As Panel
    Friend WithEvents LblEdicaoTitulo As Label
    Friend WithEvents LblSituacao As Label
    Friend WithEvents LblUf As Label
    Friend WithEvents TxtUf As TextBox
    Friend WithEvents LblCfop As Label
    Friend WithEvents TxtCfop As TextBox
    Friend WithEvents LblCst As Label
    Friend WithEvents TxtCst As TextBox
    Friend WithEvents LblDescCfop As Label
    Friend WithEvents LblInter As Label
    Friend WithEvents TxtInter As TextBox
    Friend WithEvents LblInterna As Label
    Friend WithEvents TxtInterna As TextBox
    Friend WithEvents LblFcp As Label
    Friend WithEvents TxtFcp As TextBox
    Friend WithEvents ChkPorDentro As CheckBox
    Friend WithEvents GrpPisCofins As GroupBox
    Friend WithEvents ChkPisPadrao As CheckBox
    Friend WithEvents LblCstPisCofins As Label
    Friend WithEvents CboCstPisCofins As ComboBox
    Friend WithEvents LblPis As Label
    Friend WithEvents TxtPis As TextBox
    Friend WithEvents LblCofins As Label
    Friend WithEvents TxtCofins As TextBox
    Friend WithEvents CmdSalvar As Button
    Friend WithEvents CmdExcluir As Button
    Friend WithEvents CmdFechar As Button
End Class
