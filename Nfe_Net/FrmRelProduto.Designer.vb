<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRelProduto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRelProduto))
        Me.CmdVisualisar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtNome = New System.Windows.Forms.TextBox()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.CboGrupo = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CmdVisualisar
        '
        Me.CmdVisualisar.Location = New System.Drawing.Point(17, 97)
        Me.CmdVisualisar.Name = "CmdVisualisar"
        Me.CmdVisualisar.Size = New System.Drawing.Size(121, 39)
        Me.CmdVisualisar.TabIndex = 0
        Me.CmdVisualisar.Text = "&Gerar Relatório"
        Me.CmdVisualisar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Descrição"
        '
        'TxtNome
        '
        Me.TxtNome.Location = New System.Drawing.Point(14, 26)
        Me.TxtNome.Name = "TxtNome"
        Me.TxtNome.Size = New System.Drawing.Size(293, 20)
        Me.TxtNome.TabIndex = 5
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(189, 97)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(121, 39)
        Me.CmdFechar.TabIndex = 8
        Me.CmdFechar.Text = "&Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'CboGrupo
        '
        Me.CboGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboGrupo.FormattingEnabled = True
        Me.CboGrupo.Location = New System.Drawing.Point(17, 70)
        Me.CboGrupo.Name = "CboGrupo"
        Me.CboGrupo.Size = New System.Drawing.Size(293, 21)
        Me.CboGrupo.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Grupo"
        '
        'FrmRelProduto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(315, 151)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CboGrupo)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.TxtNome)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdVisualisar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRelProduto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relatório Produtos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdVisualisar As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents TxtNome As TextBox
    Friend WithEvents CmdFechar As Button
    Friend WithEvents CboGrupo As ComboBox
    Friend WithEvents Label2 As Label
End Class
