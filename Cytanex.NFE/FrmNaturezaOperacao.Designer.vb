<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNaturezaOperacao
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNaturezaOperacao))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.LblAjudaCfop = New System.Windows.Forms.Label()
        Me.CmdCatalogo = New System.Windows.Forms.Button()
        Me.PnlFamilia = New System.Windows.Forms.Panel()
        Me.PnlFamiliaAccent = New System.Windows.Forms.Panel()
        Me.LblFamilia = New System.Windows.Forms.Label()
        Me.LblDentro = New System.Windows.Forms.Label()
        Me.CfopDentro = New System.Windows.Forms.TextBox()
        Me.LblFora = New System.Windows.Forms.Label()
        Me.CfopFora = New System.Windows.Forms.TextBox()
        Me.LblExterior = New System.Windows.Forms.Label()
        Me.CfopExterior = New System.Windows.Forms.TextBox()
        Me.LblNomeNfe = New System.Windows.Forms.Label()
        Me.NomeNfe = New System.Windows.Forms.TextBox()
        Me.LblTamNomeNfe = New System.Windows.Forms.Label()
        Me.ChkNãoCalcularDifal = New System.Windows.Forms.CheckBox()
        Me.Fornecedor = New System.Windows.Forms.CheckBox()
        Me.LancaReceita = New System.Windows.Forms.CheckBox()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.CmdUltimo = New System.Windows.Forms.Button()
        Me.CmdProximo = New System.Windows.Forms.Button()
        Me.CmdAnterior = New System.Windows.Forms.Button()
        Me.CmdPrimeiro = New System.Windows.Forms.Button()
        Me.Operacao = New System.Windows.Forms.ComboBox()
        Me.Nome = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Codigo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.GrCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrNome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrOperacao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCfopDentro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCfopFora = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCfopExterior = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UsaFor = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkNaoCalcularDifal = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.PnlFamilia.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ItemSize = New System.Drawing.Size(110, 30)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(14, 4)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(896, 638)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.LblAjudaCfop)
        Me.TabPage1.Controls.Add(Me.CmdCatalogo)
        Me.TabPage1.Controls.Add(Me.PnlFamilia)
        Me.TabPage1.Controls.Add(Me.LblNomeNfe)
        Me.TabPage1.Controls.Add(Me.NomeNfe)
        Me.TabPage1.Controls.Add(Me.LblTamNomeNfe)
        Me.TabPage1.Controls.Add(Me.ChkNãoCalcularDifal)
        Me.TabPage1.Controls.Add(Me.Fornecedor)
        Me.TabPage1.Controls.Add(Me.LancaReceita)
        Me.TabPage1.Controls.Add(Me.CmdNovo)
        Me.TabPage1.Controls.Add(Me.CmdExcluir)
        Me.TabPage1.Controls.Add(Me.CmdSalvar)
        Me.TabPage1.Controls.Add(Me.CmdUltimo)
        Me.TabPage1.Controls.Add(Me.CmdProximo)
        Me.TabPage1.Controls.Add(Me.CmdAnterior)
        Me.TabPage1.Controls.Add(Me.CmdPrimeiro)
        Me.TabPage1.Controls.Add(Me.Operacao)
        Me.TabPage1.Controls.Add(Me.Nome)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Codigo)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(888, 600)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Cadastro"
        '
        'LblAjudaCfop
        '
        Me.LblAjudaCfop.AutoEllipsis = True
        Me.LblAjudaCfop.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAjudaCfop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblAjudaCfop.Location = New System.Drawing.Point(32, 230)
        Me.LblAjudaCfop.Name = "LblAjudaCfop"
        Me.LblAjudaCfop.Size = New System.Drawing.Size(560, 54)
        Me.LblAjudaCfop.TabIndex = 20
        '
        'CmdCatalogo
        '
        Me.CmdCatalogo.BackColor = System.Drawing.Color.White
        Me.CmdCatalogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdCatalogo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdCatalogo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.CmdCatalogo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCatalogo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCatalogo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdCatalogo.Location = New System.Drawing.Point(620, 268)
        Me.CmdCatalogo.Name = "CmdCatalogo"
        Me.CmdCatalogo.Size = New System.Drawing.Size(240, 44)
        Me.CmdCatalogo.TabIndex = 31
        Me.CmdCatalogo.Text = "Escolher da tabela oficial"
        Me.CmdCatalogo.UseVisualStyleBackColor = False
        '
        'PnlFamilia
        '
        Me.PnlFamilia.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.PnlFamilia.Controls.Add(Me.PnlFamiliaAccent)
        Me.PnlFamilia.Controls.Add(Me.LblFamilia)
        Me.PnlFamilia.Controls.Add(Me.LblDentro)
        Me.PnlFamilia.Controls.Add(Me.CfopDentro)
        Me.PnlFamilia.Controls.Add(Me.LblFora)
        Me.PnlFamilia.Controls.Add(Me.CfopFora)
        Me.PnlFamilia.Controls.Add(Me.LblExterior)
        Me.PnlFamilia.Controls.Add(Me.CfopExterior)
        Me.PnlFamilia.Location = New System.Drawing.Point(24, 374)
        Me.PnlFamilia.Name = "PnlFamilia"
        Me.PnlFamilia.Size = New System.Drawing.Size(432, 90)
        Me.PnlFamilia.TabIndex = 21
        '
        'PnlFamiliaAccent
        '
        Me.PnlFamiliaAccent.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.PnlFamiliaAccent.Dock = System.Windows.Forms.DockStyle.Left
        Me.PnlFamiliaAccent.Location = New System.Drawing.Point(0, 0)
        Me.PnlFamiliaAccent.Name = "PnlFamiliaAccent"
        Me.PnlFamiliaAccent.Size = New System.Drawing.Size(4, 90)
        Me.PnlFamiliaAccent.TabIndex = 0
        '
        'LblFamilia
        '
        Me.LblFamilia.AutoSize = True
        Me.LblFamilia.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFamilia.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.LblFamilia.Location = New System.Drawing.Point(16, 8)
        Me.LblFamilia.Name = "LblFamilia"
        Me.LblFamilia.Size = New System.Drawing.Size(300, 20)
        Me.LblFamilia.TabIndex = 1
        Me.LblFamilia.Text = "Família de CFOP (o sistema escolhe pelo destino da nota)"
        '
        'LblDentro
        '
        Me.LblDentro.AutoSize = True
        Me.LblDentro.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDentro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblDentro.Location = New System.Drawing.Point(16, 30)
        Me.LblDentro.Name = "LblDentro"
        Me.LblDentro.Size = New System.Drawing.Size(100, 20)
        Me.LblDentro.TabIndex = 2
        Me.LblDentro.Text = "Dentro do estado"
        '
        'CfopDentro
        '
        Me.CfopDentro.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CfopDentro.Location = New System.Drawing.Point(16, 56)
        Me.CfopDentro.Name = "CfopDentro"
        Me.CfopDentro.Size = New System.Drawing.Size(120, 27)
        Me.CfopDentro.TabIndex = 3
        Me.CfopDentro.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblFora
        '
        Me.LblFora.AutoSize = True
        Me.LblFora.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFora.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblFora.Location = New System.Drawing.Point(156, 30)
        Me.LblFora.Name = "LblFora"
        Me.LblFora.Size = New System.Drawing.Size(100, 20)
        Me.LblFora.TabIndex = 4
        Me.LblFora.Text = "Outro estado"
        '
        'CfopFora
        '
        Me.CfopFora.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CfopFora.Location = New System.Drawing.Point(156, 56)
        Me.CfopFora.Name = "CfopFora"
        Me.CfopFora.Size = New System.Drawing.Size(120, 27)
        Me.CfopFora.TabIndex = 5
        Me.CfopFora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblExterior
        '
        Me.LblExterior.AutoSize = True
        Me.LblExterior.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExterior.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblExterior.Location = New System.Drawing.Point(296, 30)
        Me.LblExterior.Name = "LblExterior"
        Me.LblExterior.Size = New System.Drawing.Size(100, 20)
        Me.LblExterior.TabIndex = 6
        Me.LblExterior.Text = "Exterior"
        '
        'CfopExterior
        '
        Me.CfopExterior.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CfopExterior.Location = New System.Drawing.Point(296, 56)
        Me.CfopExterior.Name = "CfopExterior"
        Me.CfopExterior.Size = New System.Drawing.Size(120, 27)
        Me.CfopExterior.TabIndex = 7
        Me.CfopExterior.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblNomeNfe
        '
        Me.LblNomeNfe.AutoSize = True
        Me.LblNomeNfe.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNomeNfe.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblNomeNfe.Location = New System.Drawing.Point(32, 476)
        Me.LblNomeNfe.Name = "LblNomeNfe"
        Me.LblNomeNfe.Size = New System.Drawing.Size(400, 20)
        Me.LblNomeNfe.TabIndex = 28
        Me.LblNomeNfe.Text = "Nome na NF-e (natOp, até 60 caracteres, sem acento)"
        '
        'NomeNfe
        '
        Me.NomeNfe.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NomeNfe.Location = New System.Drawing.Point(32, 502)
        Me.NomeNfe.MaxLength = 60
        Me.NomeNfe.Name = "NomeNfe"
        Me.NomeNfe.Size = New System.Drawing.Size(540, 27)
        Me.NomeNfe.TabIndex = 29
        '
        'LblTamNomeNfe
        '
        Me.LblTamNomeNfe.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTamNomeNfe.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblTamNomeNfe.Location = New System.Drawing.Point(580, 506)
        Me.LblTamNomeNfe.Name = "LblTamNomeNfe"
        Me.LblTamNomeNfe.Size = New System.Drawing.Size(60, 20)
        Me.LblTamNomeNfe.TabIndex = 30
        Me.LblTamNomeNfe.Text = "0/60"
        '
        'ChkNãoCalcularDifal
        '
        Me.ChkNãoCalcularDifal.AutoSize = True
        Me.ChkNãoCalcularDifal.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkNãoCalcularDifal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ChkNãoCalcularDifal.Location = New System.Drawing.Point(32, 346)
        Me.ChkNãoCalcularDifal.Name = "ChkNãoCalcularDifal"
        Me.ChkNãoCalcularDifal.Size = New System.Drawing.Size(220, 24)
        Me.ChkNãoCalcularDifal.TabIndex = 5
        Me.ChkNãoCalcularDifal.Text = "Não calcular DIFAL"
        Me.ChkNãoCalcularDifal.UseVisualStyleBackColor = True
        '
        'Fornecedor
        '
        Me.Fornecedor.AutoSize = True
        Me.Fornecedor.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Fornecedor.Location = New System.Drawing.Point(32, 316)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(280, 24)
        Me.Fornecedor.TabIndex = 4
        Me.Fornecedor.Text = "Usar cadastro de fornecedores"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'LancaReceita
        '
        Me.LancaReceita.AutoSize = True
        Me.LancaReceita.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LancaReceita.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.LancaReceita.Location = New System.Drawing.Point(32, 286)
        Me.LancaReceita.Name = "LancaReceita"
        Me.LancaReceita.Size = New System.Drawing.Size(140, 24)
        Me.LancaReceita.TabIndex = 3
        Me.LancaReceita.Text = "Lança receita"
        Me.LancaReceita.UseVisualStyleBackColor = True
        '
        'CmdNovo
        '
        Me.CmdNovo.BackColor = System.Drawing.Color.White
        Me.CmdNovo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNovo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdNovo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.CmdNovo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNovo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNovo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdNovo.Location = New System.Drawing.Point(620, 168)
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.Size = New System.Drawing.Size(240, 38)
        Me.CmdNovo.TabIndex = 7
        Me.CmdNovo.Text = "Novo registro"
        Me.CmdNovo.UseVisualStyleBackColor = False
        '
        'CmdExcluir
        '
        Me.CmdExcluir.BackColor = System.Drawing.Color.White
        Me.CmdExcluir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExcluir.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.CmdExcluir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.CmdExcluir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdExcluir.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExcluir.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.CmdExcluir.Location = New System.Drawing.Point(620, 214)
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.Size = New System.Drawing.Size(240, 38)
        Me.CmdExcluir.TabIndex = 8
        Me.CmdExcluir.Text = "Excluir registro"
        Me.CmdExcluir.UseVisualStyleBackColor = False
        '
        'CmdSalvar
        '
        Me.CmdSalvar.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.CmdSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdSalvar.FlatAppearance.BorderSize = 0
        Me.CmdSalvar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.CmdSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSalvar.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvar.ForeColor = System.Drawing.Color.White
        Me.CmdSalvar.Location = New System.Drawing.Point(620, 116)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(240, 44)
        Me.CmdSalvar.TabIndex = 6
        Me.CmdSalvar.Text = "Salvar registro"
        Me.CmdSalvar.UseVisualStyleBackColor = False
        '
        'CmdUltimo
        '
        Me.CmdUltimo.BackColor = System.Drawing.Color.White
        Me.CmdUltimo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdUltimo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdUltimo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdUltimo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdUltimo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.CmdUltimo.Location = New System.Drawing.Point(356, 554)
        Me.CmdUltimo.Name = "CmdUltimo"
        Me.CmdUltimo.Size = New System.Drawing.Size(100, 34)
        Me.CmdUltimo.TabIndex = 12
        Me.CmdUltimo.Text = "Último"
        Me.CmdUltimo.UseVisualStyleBackColor = False
        '
        'CmdProximo
        '
        Me.CmdProximo.BackColor = System.Drawing.Color.White
        Me.CmdProximo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdProximo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdProximo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdProximo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdProximo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.CmdProximo.Location = New System.Drawing.Point(248, 554)
        Me.CmdProximo.Name = "CmdProximo"
        Me.CmdProximo.Size = New System.Drawing.Size(100, 34)
        Me.CmdProximo.TabIndex = 11
        Me.CmdProximo.Text = "Seguinte"
        Me.CmdProximo.UseVisualStyleBackColor = False
        '
        'CmdAnterior
        '
        Me.CmdAnterior.BackColor = System.Drawing.Color.White
        Me.CmdAnterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdAnterior.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdAnterior.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAnterior.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAnterior.ForeColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.CmdAnterior.Location = New System.Drawing.Point(140, 554)
        Me.CmdAnterior.Name = "CmdAnterior"
        Me.CmdAnterior.Size = New System.Drawing.Size(100, 34)
        Me.CmdAnterior.TabIndex = 10
        Me.CmdAnterior.Text = "Anterior"
        Me.CmdAnterior.UseVisualStyleBackColor = False
        '
        'CmdPrimeiro
        '
        Me.CmdPrimeiro.BackColor = System.Drawing.Color.White
        Me.CmdPrimeiro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdPrimeiro.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdPrimeiro.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPrimeiro.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPrimeiro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(104, Byte), Integer))
        Me.CmdPrimeiro.Location = New System.Drawing.Point(32, 554)
        Me.CmdPrimeiro.Name = "CmdPrimeiro"
        Me.CmdPrimeiro.Size = New System.Drawing.Size(100, 34)
        Me.CmdPrimeiro.TabIndex = 9
        Me.CmdPrimeiro.Text = "Primeiro"
        Me.CmdPrimeiro.UseVisualStyleBackColor = False
        '
        'Operacao
        '
        Me.Operacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Operacao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Operacao.FormattingEnabled = True
        Me.Operacao.Items.AddRange(New Object() {"Entrada", "Saida"})
        Me.Operacao.Location = New System.Drawing.Point(32, 198)
        Me.Operacao.Name = "Operacao"
        Me.Operacao.Size = New System.Drawing.Size(180, 28)
        Me.Operacao.TabIndex = 2
        '
        'Nome
        '
        Me.Nome.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Nome.Location = New System.Drawing.Point(32, 122)
        Me.Nome.MaxLength = 50
        Me.Nome.Name = "Nome"
        Me.Nome.Size = New System.Drawing.Size(540, 27)
        Me.Nome.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(32, 172)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(146, 20)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Operação de estoque"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(32, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 20)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Natureza da operação"
        '
        'Codigo
        '
        Me.Codigo.BackColor = System.Drawing.Color.White
        Me.Codigo.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Codigo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Codigo.Location = New System.Drawing.Point(32, 48)
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(140, 26)
        Me.Codigo.TabIndex = 14
        Me.Codigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(32, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 20)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Código"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.Grid)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(888, 438)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Lista"
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.AllowUserToResizeRows = False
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
        Me.Grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GrCodigo, Me.GrNome, Me.GrOperacao, Me.GrCfopDentro, Me.GrCfopFora, Me.GrCfopExterior, Me.UsaFor, Me.chkNaoCalcularDifal})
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
        Me.Grid.Location = New System.Drawing.Point(16, 16)
        Me.Grid.Name = "Grid"
        Me.Grid.ReadOnly = True
        Me.Grid.RowHeadersVisible = False
        Me.Grid.RowHeadersWidth = 5
        Me.Grid.RowTemplate.Height = 28
        Me.Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid.Size = New System.Drawing.Size(856, 406)
        Me.Grid.TabIndex = 0
        '
        'GrCodigo
        '
        Me.GrCodigo.DataPropertyName = "Codigo"
        Me.GrCodigo.HeaderText = "Código"
        Me.GrCodigo.Name = "GrCodigo"
        Me.GrCodigo.ReadOnly = True
        Me.GrCodigo.Width = 70
        '
        'GrNome
        '
        Me.GrNome.DataPropertyName = "Nome"
        Me.GrNome.HeaderText = "Natureza da operação"
        Me.GrNome.Name = "GrNome"
        Me.GrNome.ReadOnly = True
        Me.GrNome.Width = 235
        '
        'GrOperacao
        '
        Me.GrOperacao.DataPropertyName = "Origem"
        Me.GrOperacao.HeaderText = "Operação"
        Me.GrOperacao.Name = "GrOperacao"
        Me.GrOperacao.ReadOnly = True
        Me.GrOperacao.Width = 90
        '
        'GrCfopDentro
        '
        Me.GrCfopDentro.DataPropertyName = "CfopDentro"
        Me.GrCfopDentro.HeaderText = "Dentro"
        Me.GrCfopDentro.Name = "GrCfopDentro"
        Me.GrCfopDentro.ReadOnly = True
        Me.GrCfopDentro.Width = 90
        '
        'GrCfopFora
        '
        Me.GrCfopFora.DataPropertyName = "CfopFora"
        Me.GrCfopFora.HeaderText = "Fora"
        Me.GrCfopFora.Name = "GrCfopFora"
        Me.GrCfopFora.ReadOnly = True
        Me.GrCfopFora.Width = 80
        '
        'GrCfopExterior
        '
        Me.GrCfopExterior.DataPropertyName = "CfopExterior"
        Me.GrCfopExterior.HeaderText = "Exterior"
        Me.GrCfopExterior.Name = "GrCfopExterior"
        Me.GrCfopExterior.ReadOnly = True
        Me.GrCfopExterior.Width = 80
        '
        'UsaFor
        '
        Me.UsaFor.DataPropertyName = "UsarFornecedor"
        Me.UsaFor.HeaderText = "Fornecedor"
        Me.UsaFor.Name = "UsaFor"
        Me.UsaFor.ReadOnly = True
        Me.UsaFor.Width = 102
        '
        'chkNaoCalcularDifal
        '
        Me.chkNaoCalcularDifal.DataPropertyName = "NaoCalcularDifal"
        Me.chkNaoCalcularDifal.HeaderText = "Não calcular DIFAL"
        Me.chkNaoCalcularDifal.Name = "chkNaoCalcularDifal"
        Me.chkNaoCalcularDifal.ReadOnly = True
        Me.chkNaoCalcularDifal.Width = 103
        '
        'FrmNaturezaOperacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(920, 662)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmNaturezaOperacao"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro da Natureza de Operação"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.PnlFamilia.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CmdNovo As System.Windows.Forms.Button
    Friend WithEvents CmdExcluir As System.Windows.Forms.Button
    Friend WithEvents CmdSalvar As System.Windows.Forms.Button
    Friend WithEvents CmdUltimo As System.Windows.Forms.Button
    Friend WithEvents CmdProximo As System.Windows.Forms.Button
    Friend WithEvents CmdAnterior As System.Windows.Forms.Button
    Friend WithEvents CmdPrimeiro As System.Windows.Forms.Button
    Friend WithEvents Operacao As System.Windows.Forms.ComboBox
    Friend WithEvents Nome As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Codigo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Grid As System.Windows.Forms.DataGridView
    Friend WithEvents LancaReceita As System.Windows.Forms.CheckBox
    Friend WithEvents Fornecedor As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNãoCalcularDifal As System.Windows.Forms.CheckBox
    Friend WithEvents GrCodigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GrNome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GrOperacao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GrCfopDentro As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GrCfopFora As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GrCfopExterior As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UsaFor As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents chkNaoCalcularDifal As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents LblAjudaCfop As System.Windows.Forms.Label
    Friend WithEvents CmdCatalogo As System.Windows.Forms.Button
    Friend WithEvents PnlFamilia As System.Windows.Forms.Panel
    Friend WithEvents PnlFamiliaAccent As System.Windows.Forms.Panel
    Friend WithEvents LblFamilia As System.Windows.Forms.Label
    Friend WithEvents LblDentro As System.Windows.Forms.Label
    Friend WithEvents CfopDentro As System.Windows.Forms.TextBox
    Friend WithEvents LblFora As System.Windows.Forms.Label
    Friend WithEvents CfopFora As System.Windows.Forms.TextBox
    Friend WithEvents LblExterior As System.Windows.Forms.Label
    Friend WithEvents CfopExterior As System.Windows.Forms.TextBox
    Friend WithEvents LblNomeNfe As System.Windows.Forms.Label
    Friend WithEvents NomeNfe As System.Windows.Forms.TextBox
    Friend WithEvents LblTamNomeNfe As System.Windows.Forms.Label

End Class
