<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRelNumerosInutilizados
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRelNumerosInutilizados))
        Me.Datai = New System.Windows.Forms.MaskedTextBox()
        Me.DataF = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdVisualizar = New System.Windows.Forms.Button()
        Me.CmdSsair = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Datai
        '
        Me.Datai.Location = New System.Drawing.Point(37, 31)
        Me.Datai.Mask = "99/99/99"
        Me.Datai.Name = "Datai"
        Me.Datai.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Datai.Size = New System.Drawing.Size(85, 20)
        Me.Datai.TabIndex = 0
        '
        'DataF
        '
        Me.DataF.Location = New System.Drawing.Point(128, 31)
        Me.DataF.Mask = "99/99/99"
        Me.DataF.Name = "DataF"
        Me.DataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataF.Size = New System.Drawing.Size(85, 20)
        Me.DataF.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Periodo"
        '
        'CmdVisualizar
        '
        Me.CmdVisualizar.Location = New System.Drawing.Point(31, 66)
        Me.CmdVisualizar.Name = "CmdVisualizar"
        Me.CmdVisualizar.Size = New System.Drawing.Size(91, 40)
        Me.CmdVisualizar.TabIndex = 3
        Me.CmdVisualizar.Text = "Visualizar"
        Me.CmdVisualizar.UseVisualStyleBackColor = True
        '
        'CmdSsair
        '
        Me.CmdSsair.Location = New System.Drawing.Point(128, 66)
        Me.CmdSsair.Name = "CmdSsair"
        Me.CmdSsair.Size = New System.Drawing.Size(91, 40)
        Me.CmdSsair.TabIndex = 4
        Me.CmdSsair.Text = "Sair"
        Me.CmdSsair.UseVisualStyleBackColor = True
        '
        'FrmRelNumerosInutilizados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(261, 125)
        Me.Controls.Add(Me.CmdSsair)
        Me.Controls.Add(Me.CmdVisualizar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.Datai)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmRelNumerosInutilizados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relatorio Nº Não Utilizados"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Datai As System.Windows.Forms.MaskedTextBox
    Friend WithEvents DataF As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdVisualizar As System.Windows.Forms.Button
    Friend WithEvents CmdSsair As System.Windows.Forms.Button
End Class
