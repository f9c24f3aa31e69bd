<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSubGrupo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSubGrupo))
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CboGrupo = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SubGrupo = New System.Windows.Forms.TextBox()
        Me.GridSubGrupo = New System.Windows.Forms.DataGridView()
        Me.Contagem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Descricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.CmdIncluir = New System.Windows.Forms.Button()
        Me.CodSubGrupo = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1.SuspendLayout()
        CType(Me.GridSubGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.CboGrupo)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.SubGrupo)
        Me.TabPage1.Controls.Add(Me.GridSubGrupo)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.CmdExcluir)
        Me.TabPage1.Controls.Add(Me.CmdIncluir)
        Me.TabPage1.Controls.Add(Me.CodSubGrupo)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(456, 321)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Cadastro"
        '
        'CboGrupo
        '
        Me.CboGrupo.FormattingEnabled = True
        Me.CboGrupo.Location = New System.Drawing.Point(85, 19)
        Me.CboGrupo.Name = "CboGrupo"
        Me.CboGrupo.Size = New System.Drawing.Size(354, 21)
        Me.CboGrupo.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Grupo"
        '
        'SubGrupo
        '
        Me.SubGrupo.Location = New System.Drawing.Point(85, 53)
        Me.SubGrupo.MaxLength = 50
        Me.SubGrupo.Name = "SubGrupo"
        Me.SubGrupo.Size = New System.Drawing.Size(232, 20)
        Me.SubGrupo.TabIndex = 1
        '
        'GridSubGrupo
        '
        Me.GridSubGrupo.AllowUserToAddRows = False
        Me.GridSubGrupo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSubGrupo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Contagem, Me.Descricao})
        Me.GridSubGrupo.Location = New System.Drawing.Point(17, 81)
        Me.GridSubGrupo.Name = "GridSubGrupo"
        Me.GridSubGrupo.RowHeadersWidth = 12
        Me.GridSubGrupo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridSubGrupo.Size = New System.Drawing.Size(422, 234)
        Me.GridSubGrupo.TabIndex = 43
        Me.GridSubGrupo.TabStop = False
        '
        'Contagem
        '
        Me.Contagem.DataPropertyName = "Contagem"
        Me.Contagem.HeaderText = "Código"
        Me.Contagem.MaxInputLength = 10
        Me.Contagem.Name = "Contagem"
        Me.Contagem.ReadOnly = True
        Me.Contagem.Visible = False
        Me.Contagem.Width = 45
        '
        'Descricao
        '
        Me.Descricao.DataPropertyName = "Descricao"
        Me.Descricao.HeaderText = "Nome"
        Me.Descricao.MaxInputLength = 300
        Me.Descricao.Name = "Descricao"
        Me.Descricao.ReadOnly = True
        Me.Descricao.Width = 300
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "SubGrupo"
        '
        'CmdExcluir
        '
        Me.CmdExcluir.Location = New System.Drawing.Point(384, 50)
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.Size = New System.Drawing.Size(55, 25)
        Me.CmdExcluir.TabIndex = 3
        Me.CmdExcluir.TabStop = False
        Me.CmdExcluir.Text = "Excluir"
        Me.CmdExcluir.UseVisualStyleBackColor = True
        '
        'CmdIncluir
        '
        Me.CmdIncluir.Location = New System.Drawing.Point(323, 50)
        Me.CmdIncluir.Name = "CmdIncluir"
        Me.CmdIncluir.Size = New System.Drawing.Size(55, 25)
        Me.CmdIncluir.TabIndex = 2
        Me.CmdIncluir.TabStop = False
        Me.CmdIncluir.Text = "&Lançar"
        Me.CmdIncluir.UseVisualStyleBackColor = True
        '
        'CodSubGrupo
        '
        Me.CodSubGrupo.BackColor = System.Drawing.Color.Lime
        Me.CodSubGrupo.Location = New System.Drawing.Point(75, 46)
        Me.CodSubGrupo.MaxLength = 50
        Me.CodSubGrupo.Name = "CodSubGrupo"
        Me.CodSubGrupo.Size = New System.Drawing.Size(41, 20)
        Me.CodSubGrupo.TabIndex = 47
        Me.CodSubGrupo.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(464, 347)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabStop = False
        '
        'FrmSubGrupo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(481, 375)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmSubGrupo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro de SubGrupos"
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.GridSubGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents CmdExcluir As System.Windows.Forms.Button
    Friend WithEvents CmdIncluir As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CboGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SubGrupo As System.Windows.Forms.TextBox
    Friend WithEvents GridSubGrupo As System.Windows.Forms.DataGridView
    Friend WithEvents CodSubGrupo As System.Windows.Forms.TextBox
    Friend WithEvents Contagem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Descricao As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
