<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelecionaGravaNota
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Finalizar = New System.Windows.Forms.RadioButton()
        Me.SoGravar = New System.Windows.Forms.RadioButton()
        Me.CmdGravar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Finalizar)
        Me.GroupBox1.Controls.Add(Me.SoGravar)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(513, 116)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "O que deseja Fazer?"
        '
        'Finalizar
        '
        Me.Finalizar.AutoSize = True
        Me.Finalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Finalizar.Location = New System.Drawing.Point(17, 67)
        Me.Finalizar.Name = "Finalizar"
        Me.Finalizar.Size = New System.Drawing.Size(468, 17)
        Me.Finalizar.TabIndex = 1
        Me.Finalizar.TabStop = True
        Me.Finalizar.Text = "Gravar e Finalizar a Nota (Considerar como Transmitida, lançar Financeiro e baixa" &
    "r o Estoque) "
        Me.Finalizar.UseVisualStyleBackColor = True
        '
        'SoGravar
        '
        Me.SoGravar.AutoSize = True
        Me.SoGravar.Checked = True
        Me.SoGravar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoGravar.Location = New System.Drawing.Point(17, 33)
        Me.SoGravar.Name = "SoGravar"
        Me.SoGravar.Size = New System.Drawing.Size(218, 17)
        Me.SoGravar.TabIndex = 0
        Me.SoGravar.TabStop = True
        Me.SoGravar.Text = "Só gravar a NFe para transmissão futura."
        Me.SoGravar.UseVisualStyleBackColor = True
        '
        'CmdGravar
        '
        Me.CmdGravar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdGravar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdGravar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGravar.ForeColor = System.Drawing.Color.White
        Me.CmdGravar.Location = New System.Drawing.Point(14, 142)
        Me.CmdGravar.Name = "CmdGravar"
        Me.CmdGravar.Size = New System.Drawing.Size(165, 44)
        Me.CmdGravar.TabIndex = 1
        Me.CmdGravar.Text = "Gravar"
        Me.CmdGravar.UseVisualStyleBackColor = False
        '
        'FrmSelecionaGravaNota
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(540, 202)
        Me.Controls.Add(Me.CmdGravar)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSelecionaGravaNota"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gravar Nota Fiscal"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Finalizar As System.Windows.Forms.RadioButton
    Friend WithEvents SoGravar As System.Windows.Forms.RadioButton
    Friend WithEvents CmdGravar As System.Windows.Forms.Button
End Class
