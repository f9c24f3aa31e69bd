<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOrdenar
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
        Me.Ordem = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdOrdenar = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Ordem
        '
        Me.Ordem.FormattingEnabled = True
        Me.Ordem.Location = New System.Drawing.Point(5, 25)
        Me.Ordem.Name = "Ordem"
        Me.Ordem.Size = New System.Drawing.Size(280, 21)
        Me.Ordem.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ordenar por"
        '
        'CmdOrdenar
        '
        Me.CmdOrdenar.Location = New System.Drawing.Point(5, 58)
        Me.CmdOrdenar.Name = "CmdOrdenar"
        Me.CmdOrdenar.Size = New System.Drawing.Size(136, 38)
        Me.CmdOrdenar.TabIndex = 1
        Me.CmdOrdenar.Text = "Ordenar"
        Me.CmdOrdenar.UseVisualStyleBackColor = True
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(149, 58)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(136, 38)
        Me.CmdFechar.TabIndex = 2
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'FrmOrdenar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(154, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(291, 99)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.CmdOrdenar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Ordem)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmOrdenar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ordenar"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Ordem As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdOrdenar As System.Windows.Forms.Button
    Friend WithEvents CmdFechar As System.Windows.Forms.Button
End Class
