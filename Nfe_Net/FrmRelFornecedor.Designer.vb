<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRelFornecedor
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRelFornecedor))
        Me.CmdVisualisar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPesquisa = New System.Windows.Forms.TextBox()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptAtividade = New System.Windows.Forms.RadioButton()
        Me.OptNome = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdVisualisar
        '
        Me.CmdVisualisar.Location = New System.Drawing.Point(12, 135)
        Me.CmdVisualisar.Name = "CmdVisualisar"
        Me.CmdVisualisar.Size = New System.Drawing.Size(121, 39)
        Me.CmdVisualisar.TabIndex = 0
        Me.CmdVisualisar.Text = "&Gerar Relatório"
        Me.CmdVisualisar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(157, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        '
        'txtPesquisa
        '
        Me.txtPesquisa.Location = New System.Drawing.Point(160, 48)
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(230, 20)
        Me.txtPesquisa.TabIndex = 5
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(269, 135)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(121, 39)
        Me.CmdFechar.TabIndex = 8
        Me.CmdFechar.Text = "&Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptAtividade)
        Me.GroupBox1.Controls.Add(Me.OptNome)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(121, 117)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pesquisar Por"
        '
        'OptAtividade
        '
        Me.OptAtividade.AutoSize = True
        Me.OptAtividade.Location = New System.Drawing.Point(21, 65)
        Me.OptAtividade.Name = "OptAtividade"
        Me.OptAtividade.Size = New System.Drawing.Size(69, 17)
        Me.OptAtividade.TabIndex = 12
        Me.OptAtividade.TabStop = True
        Me.OptAtividade.Text = "Atividade"
        Me.OptAtividade.UseVisualStyleBackColor = True
        '
        'OptNome
        '
        Me.OptNome.AutoSize = True
        Me.OptNome.Location = New System.Drawing.Point(22, 30)
        Me.OptNome.Name = "OptNome"
        Me.OptNome.Size = New System.Drawing.Size(53, 17)
        Me.OptNome.TabIndex = 11
        Me.OptNome.TabStop = True
        Me.OptNome.Text = "Nome"
        Me.OptNome.UseVisualStyleBackColor = True
        '
        'FrmRelFornecedor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 186)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.txtPesquisa)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdVisualisar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRelFornecedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relatório Fornecedor"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdVisualisar As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtPesquisa As TextBox
    Friend WithEvents CmdFechar As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents OptAtividade As RadioButton
    Friend WithEvents OptNome As RadioButton
End Class
