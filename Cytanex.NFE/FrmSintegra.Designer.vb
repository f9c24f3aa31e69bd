<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSintegra
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSintegra))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataI = New System.Windows.Forms.DateTimePicker()
        Me.DataF = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Finalidade = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmdLocaliza = New System.Windows.Forms.Button()
        Me.BaseTerceiro = New System.Windows.Forms.TextBox()
        Me.SistemaTerceiro = New System.Windows.Forms.CheckBox()
        Me.RegistroR = New System.Windows.Forms.CheckBox()
        Me.RegistroI = New System.Windows.Forms.CheckBox()
        Me.RegistroA = New System.Windows.Forms.CheckBox()
        Me.RegitroD = New System.Windows.Forms.CheckBox()
        Me.Registro60M = New System.Windows.Forms.CheckBox()
        Me.OPTInventario = New System.Windows.Forms.CheckBox()
        Me.CmdGerar = New System.Windows.Forms.Button()
        Me.CmdSair = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Tipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorContabil = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorICMS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Registro60 = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Periodo de Escrituração"
        '
        'DataI
        '
        Me.DataI.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataI.Location = New System.Drawing.Point(16, 29)
        Me.DataI.Name = "DataI"
        Me.DataI.Size = New System.Drawing.Size(92, 20)
        Me.DataI.TabIndex = 1
        '
        'DataF
        '
        Me.DataF.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataF.Location = New System.Drawing.Point(114, 29)
        Me.DataF.Name = "DataF"
        Me.DataF.Size = New System.Drawing.Size(92, 20)
        Me.DataF.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(323, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "FINALIDADES DA APRESENTAÇÃO DO ARQUIVO MAGNÉTICO"
        '
        'Finalidade
        '
        Me.Finalidade.FormattingEnabled = True
        Me.Finalidade.Location = New System.Drawing.Point(16, 73)
        Me.Finalidade.Name = "Finalidade"
        Me.Finalidade.Size = New System.Drawing.Size(488, 21)
        Me.Finalidade.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CmdLocaliza)
        Me.GroupBox1.Controls.Add(Me.BaseTerceiro)
        Me.GroupBox1.Controls.Add(Me.SistemaTerceiro)
        Me.GroupBox1.Controls.Add(Me.RegistroR)
        Me.GroupBox1.Controls.Add(Me.RegistroI)
        Me.GroupBox1.Controls.Add(Me.RegistroA)
        Me.GroupBox1.Controls.Add(Me.RegitroD)
        Me.GroupBox1.Controls.Add(Me.Registro60M)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(16, 140)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 101)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Enabled = False
        Me.Label3.Location = New System.Drawing.Point(144, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Pasta Base Dados"
        '
        'CmdLocaliza
        '
        Me.CmdLocaliza.Enabled = False
        Me.CmdLocaliza.Location = New System.Drawing.Point(438, 30)
        Me.CmdLocaliza.Name = "CmdLocaliza"
        Me.CmdLocaliza.Size = New System.Drawing.Size(25, 18)
        Me.CmdLocaliza.TabIndex = 13
        Me.CmdLocaliza.Text = "..."
        Me.CmdLocaliza.UseVisualStyleBackColor = True
        '
        'BaseTerceiro
        '
        Me.BaseTerceiro.Enabled = False
        Me.BaseTerceiro.Location = New System.Drawing.Point(144, 31)
        Me.BaseTerceiro.Name = "BaseTerceiro"
        Me.BaseTerceiro.Size = New System.Drawing.Size(296, 20)
        Me.BaseTerceiro.TabIndex = 12
        '
        'SistemaTerceiro
        '
        Me.SistemaTerceiro.AutoSize = True
        Me.SistemaTerceiro.Location = New System.Drawing.Point(6, 32)
        Me.SistemaTerceiro.Name = "SistemaTerceiro"
        Me.SistemaTerceiro.Size = New System.Drawing.Size(139, 17)
        Me.SistemaTerceiro.TabIndex = 11
        Me.SistemaTerceiro.Text = "Utilizar Sistema Terceiro"
        Me.SistemaTerceiro.UseVisualStyleBackColor = True
        '
        'RegistroR
        '
        Me.RegistroR.AutoSize = True
        Me.RegistroR.Location = New System.Drawing.Point(385, 64)
        Me.RegistroR.Name = "RegistroR"
        Me.RegistroR.Size = New System.Drawing.Size(91, 17)
        Me.RegistroR.TabIndex = 4
        Me.RegistroR.Text = "Registro 60 R"
        Me.RegistroR.UseVisualStyleBackColor = True
        Me.RegistroR.Visible = False
        '
        'RegistroI
        '
        Me.RegistroI.AutoSize = True
        Me.RegistroI.Location = New System.Drawing.Point(290, 64)
        Me.RegistroI.Name = "RegistroI"
        Me.RegistroI.Size = New System.Drawing.Size(86, 17)
        Me.RegistroI.TabIndex = 3
        Me.RegistroI.Text = "Registro 60 I"
        Me.RegistroI.UseVisualStyleBackColor = True
        Me.RegistroI.Visible = False
        '
        'RegistroA
        '
        Me.RegistroA.AutoSize = True
        Me.RegistroA.Checked = True
        Me.RegistroA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RegistroA.Location = New System.Drawing.Point(100, 64)
        Me.RegistroA.Name = "RegistroA"
        Me.RegistroA.Size = New System.Drawing.Size(90, 17)
        Me.RegistroA.TabIndex = 2
        Me.RegistroA.Text = "Registro 60 A"
        Me.RegistroA.UseVisualStyleBackColor = True
        '
        'RegitroD
        '
        Me.RegitroD.AutoSize = True
        Me.RegitroD.Location = New System.Drawing.Point(195, 64)
        Me.RegitroD.Name = "RegitroD"
        Me.RegitroD.Size = New System.Drawing.Size(91, 17)
        Me.RegitroD.TabIndex = 1
        Me.RegitroD.Text = "Registro 60 D"
        Me.RegitroD.UseVisualStyleBackColor = True
        Me.RegitroD.Visible = False
        '
        'Registro60M
        '
        Me.Registro60M.AutoSize = True
        Me.Registro60M.Checked = True
        Me.Registro60M.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Registro60M.Location = New System.Drawing.Point(5, 64)
        Me.Registro60M.Name = "Registro60M"
        Me.Registro60M.Size = New System.Drawing.Size(92, 17)
        Me.Registro60M.TabIndex = 0
        Me.Registro60M.Text = "Registro 60 M"
        Me.Registro60M.UseVisualStyleBackColor = True
        '
        'OPTInventario
        '
        Me.OPTInventario.AutoSize = True
        Me.OPTInventario.Location = New System.Drawing.Point(20, 100)
        Me.OPTInventario.Name = "OPTInventario"
        Me.OPTInventario.Size = New System.Drawing.Size(161, 17)
        Me.OPTInventario.TabIndex = 6
        Me.OPTInventario.Text = "Incluir Inventario de Estoque"
        Me.OPTInventario.UseVisualStyleBackColor = True
        '
        'CmdGerar
        '
        Me.CmdGerar.Location = New System.Drawing.Point(12, 463)
        Me.CmdGerar.Name = "CmdGerar"
        Me.CmdGerar.Size = New System.Drawing.Size(131, 36)
        Me.CmdGerar.TabIndex = 7
        Me.CmdGerar.Text = "Gerar Sintegra"
        Me.CmdGerar.UseVisualStyleBackColor = True
        '
        'CmdSair
        '
        Me.CmdSair.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdSair.Location = New System.Drawing.Point(160, 463)
        Me.CmdSair.Name = "CmdSair"
        Me.CmdSair.Size = New System.Drawing.Size(149, 36)
        Me.CmdSair.TabIndex = 8
        Me.CmdSair.Text = "Sair"
        Me.CmdSair.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Tipo, Me.CFOP, Me.ValorContabil, Me.ValorICMS})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 247)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(488, 210)
        Me.DataGridView1.TabIndex = 9
        '
        'Tipo
        '
        Me.Tipo.DataPropertyName = "Tipo"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Tipo.DefaultCellStyle = DataGridViewCellStyle1
        Me.Tipo.HeaderText = "Tipo"
        Me.Tipo.Name = "Tipo"
        Me.Tipo.ReadOnly = True
        '
        'CFOP
        '
        Me.CFOP.DataPropertyName = "CFOP"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CFOP.DefaultCellStyle = DataGridViewCellStyle2
        Me.CFOP.HeaderText = "CFOP"
        Me.CFOP.Name = "CFOP"
        Me.CFOP.ReadOnly = True
        '
        'ValorContabil
        '
        Me.ValorContabil.DataPropertyName = "Valor"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "C2"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.ValorContabil.DefaultCellStyle = DataGridViewCellStyle3
        Me.ValorContabil.HeaderText = "Valor Contabil"
        Me.ValorContabil.Name = "ValorContabil"
        Me.ValorContabil.ReadOnly = True
        '
        'ValorICMS
        '
        Me.ValorICMS.DataPropertyName = "ICMS"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "C2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.ValorICMS.DefaultCellStyle = DataGridViewCellStyle4
        Me.ValorICMS.HeaderText = "Valor Icms"
        Me.ValorICMS.Name = "ValorICMS"
        Me.ValorICMS.ReadOnly = True
        '
        'Registro60
        '
        Me.Registro60.AutoSize = True
        Me.Registro60.Location = New System.Drawing.Point(19, 123)
        Me.Registro60.Name = "Registro60"
        Me.Registro60.Size = New System.Drawing.Size(109, 17)
        Me.Registro60.TabIndex = 10
        Me.Registro60.Text = "Gerar Registro 60"
        Me.Registro60.UseVisualStyleBackColor = True
        '
        'FrmSintegra
        '
        Me.AcceptButton = Me.CmdGerar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdSair
        Me.ClientSize = New System.Drawing.Size(513, 507)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.CmdSair)
        Me.Controls.Add(Me.CmdGerar)
        Me.Controls.Add(Me.OPTInventario)
        Me.Controls.Add(Me.Registro60)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Finalidade)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSintegra"
        Me.Text = "FrmSintegra"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents DataI As DateTimePicker
    Friend WithEvents DataF As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Finalidade As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents OPTInventario As CheckBox
    Friend WithEvents CmdGerar As Button
    Friend WithEvents CmdSair As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Tipo As DataGridViewTextBoxColumn
    Friend WithEvents CFOP As DataGridViewTextBoxColumn
    Friend WithEvents ValorContabil As DataGridViewTextBoxColumn
    Friend WithEvents ValorICMS As DataGridViewTextBoxColumn
    Friend WithEvents Registro60 As CheckBox
    Friend WithEvents RegistroR As CheckBox
    Friend WithEvents RegistroI As CheckBox
    Friend WithEvents RegistroA As CheckBox
    Friend WithEvents RegitroD As CheckBox
    Friend WithEvents Registro60M As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents CmdLocaliza As Button
    Friend WithEvents BaseTerceiro As TextBox
    Friend WithEvents SistemaTerceiro As CheckBox
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
End Class
