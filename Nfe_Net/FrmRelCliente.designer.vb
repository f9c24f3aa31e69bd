<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRelCliente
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRelCliente))
        Me.CmdVisualisar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Todos = New System.Windows.Forms.RadioButton()
        Me.Juridico = New System.Windows.Forms.RadioButton()
        Me.Fisico = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Cidade = New System.Windows.Forms.RadioButton()
        Me.Bairro = New System.Windows.Forms.RadioButton()
        Me.Nome = New System.Windows.Forms.RadioButton()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(160, 48)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(230, 20)
        Me.TextBox1.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Todos)
        Me.GroupBox1.Controls.Add(Me.Juridico)
        Me.GroupBox1.Controls.Add(Me.Fisico)
        Me.GroupBox1.Location = New System.Drawing.Point(160, 89)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(230, 40)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tipo Cliente"
        '
        'Todos
        '
        Me.Todos.AutoSize = True
        Me.Todos.Checked = True
        Me.Todos.Location = New System.Drawing.Point(147, 19)
        Me.Todos.Name = "Todos"
        Me.Todos.Size = New System.Drawing.Size(55, 17)
        Me.Todos.TabIndex = 6
        Me.Todos.TabStop = True
        Me.Todos.Text = "Todos"
        Me.Todos.UseVisualStyleBackColor = True
        '
        'Juridico
        '
        Me.Juridico.AutoSize = True
        Me.Juridico.Location = New System.Drawing.Point(78, 19)
        Me.Juridico.Name = "Juridico"
        Me.Juridico.Size = New System.Drawing.Size(63, 17)
        Me.Juridico.TabIndex = 5
        Me.Juridico.Text = "Jurídico"
        Me.Juridico.UseVisualStyleBackColor = True
        '
        'Fisico
        '
        Me.Fisico.AutoSize = True
        Me.Fisico.Location = New System.Drawing.Point(18, 19)
        Me.Fisico.Name = "Fisico"
        Me.Fisico.Size = New System.Drawing.Size(54, 17)
        Me.Fisico.TabIndex = 4
        Me.Fisico.Text = "Físico"
        Me.Fisico.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Cidade)
        Me.GroupBox2.Controls.Add(Me.Bairro)
        Me.GroupBox2.Controls.Add(Me.Nome)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 29)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(121, 100)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tipo Cliente"
        '
        'Cidade
        '
        Me.Cidade.AutoSize = True
        Me.Cidade.Location = New System.Drawing.Point(18, 65)
        Me.Cidade.Name = "Cidade"
        Me.Cidade.Size = New System.Drawing.Size(58, 17)
        Me.Cidade.TabIndex = 6
        Me.Cidade.TabStop = True
        Me.Cidade.Text = "Cidade"
        Me.Cidade.UseVisualStyleBackColor = True
        '
        'Bairro
        '
        Me.Bairro.AutoSize = True
        Me.Bairro.Location = New System.Drawing.Point(18, 42)
        Me.Bairro.Name = "Bairro"
        Me.Bairro.Size = New System.Drawing.Size(52, 17)
        Me.Bairro.TabIndex = 5
        Me.Bairro.TabStop = True
        Me.Bairro.Text = "Bairro"
        Me.Bairro.UseVisualStyleBackColor = True
        '
        'Nome
        '
        Me.Nome.AutoSize = True
        Me.Nome.Location = New System.Drawing.Point(18, 19)
        Me.Nome.Name = "Nome"
        Me.Nome.Size = New System.Drawing.Size(53, 17)
        Me.Nome.TabIndex = 4
        Me.Nome.TabStop = True
        Me.Nome.Text = "Nome"
        Me.Nome.UseVisualStyleBackColor = True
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
        'FrmRelCliente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(394, 186)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdVisualisar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRelCliente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relatório Clientes"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdVisualisar As Windows.Forms.Button
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents TextBox1 As Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents Todos As Windows.Forms.RadioButton
    Friend WithEvents Juridico As Windows.Forms.RadioButton
    Friend WithEvents Fisico As Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As Windows.Forms.GroupBox
    Friend WithEvents Cidade As Windows.Forms.RadioButton
    Friend WithEvents Bairro As Windows.Forms.RadioButton
    Friend WithEvents Nome As Windows.Forms.RadioButton
    Friend WithEvents CmdFechar As Windows.Forms.Button
End Class
