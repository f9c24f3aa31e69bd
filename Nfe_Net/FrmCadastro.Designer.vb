<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCadastro(Of T As New)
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.PnlBotoes = New System.Windows.Forms.FlowLayoutPanel()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.CmdIncluir = New System.Windows.Forms.Button()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.PnlCampos = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBotoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Grid)
        Me.TabPage1.Controls.Add(Me.PnlBotoes)
        Me.TabPage1.Controls.Add(Me.PnlCampos)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Text = "Cadastro"
        '
        'PnlCampos
        '
        Me.PnlCampos.AutoSize = True
        Me.PnlCampos.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlCampos.Name = "PnlCampos"
        '
        'PnlBotoes
        '
        Me.PnlBotoes.Controls.Add(Me.CmdExcluir)
        Me.PnlBotoes.Controls.Add(Me.CmdIncluir)
        Me.PnlBotoes.Controls.Add(Me.CmdNovo)
        Me.PnlBotoes.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlBotoes.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.PnlBotoes.Name = "PnlBotoes"
        Me.PnlBotoes.Size = New System.Drawing.Size(600, 32)
        '
        'CmdExcluir
        '
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.Size = New System.Drawing.Size(65, 25)
        Me.CmdExcluir.TabStop = False
        Me.CmdExcluir.Text = "Excluir"
        Me.CmdExcluir.UseVisualStyleBackColor = True
        '
        'CmdIncluir
        '
        Me.CmdIncluir.Name = "CmdIncluir"
        Me.CmdIncluir.Size = New System.Drawing.Size(65, 25)
        Me.CmdIncluir.TabStop = False
        Me.CmdIncluir.Text = "&Lançar"
        Me.CmdIncluir.UseVisualStyleBackColor = True
        '
        'CmdNovo
        '
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.Size = New System.Drawing.Size(65, 25)
        Me.CmdNovo.TabStop = False
        Me.CmdNovo.Text = "&Novo"
        Me.CmdNovo.UseVisualStyleBackColor = True
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.AutoGenerateColumns = False
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid.Name = "Grid"
        Me.Grid.ReadOnly = True
        Me.Grid.RowHeadersWidth = 12
        Me.Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid.TabStop = False
        '
        'FrmCadastro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 520)
        Me.Controls.Add(Me.TabControl1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmCadastro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBotoes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents PnlCampos As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PnlBotoes As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CmdNovo As System.Windows.Forms.Button
    Friend WithEvents CmdIncluir As System.Windows.Forms.Button
    Friend WithEvents CmdExcluir As System.Windows.Forms.Button
    Friend WithEvents Grid As System.Windows.Forms.DataGridView
End Class
