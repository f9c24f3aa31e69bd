<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComissaoVendedor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComissaoVendedor))
        Me.CmdImprimir = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataF = New System.Windows.Forms.MaskedTextBox()
        Me.DataI = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Vendedor = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'CmdImprimir
        '
        Me.CmdImprimir.Location = New System.Drawing.Point(250, 73)
        Me.CmdImprimir.Name = "CmdImprimir"
        Me.CmdImprimir.Size = New System.Drawing.Size(97, 26)
        Me.CmdImprimir.TabIndex = 11
        Me.CmdImprimir.Text = "Imprimir"
        Me.CmdImprimir.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Periodo"
        '
        'DataF
        '
        Me.DataF.Location = New System.Drawing.Point(100, 79)
        Me.DataF.Mask = "99/99/99"
        Me.DataF.Name = "DataF"
        Me.DataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataF.Size = New System.Drawing.Size(82, 20)
        Me.DataF.TabIndex = 9
        '
        'DataI
        '
        Me.DataI.Location = New System.Drawing.Point(12, 79)
        Me.DataI.Mask = "99/99/99"
        Me.DataI.Name = "DataI"
        Me.DataI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataI.Size = New System.Drawing.Size(82, 20)
        Me.DataI.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Vendedor"
        '
        'Vendedor
        '
        Me.Vendedor.FormattingEnabled = True
        Me.Vendedor.Location = New System.Drawing.Point(12, 32)
        Me.Vendedor.Name = "Vendedor"
        Me.Vendedor.Size = New System.Drawing.Size(335, 21)
        Me.Vendedor.TabIndex = 6
        '
        'ComissaoVendedor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 126)
        Me.Controls.Add(Me.CmdImprimir)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Vendedor)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ComissaoVendedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ComissaoVendedor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdImprimir As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataF As System.Windows.Forms.MaskedTextBox
    Friend WithEvents DataI As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Vendedor As System.Windows.Forms.ComboBox
End Class
