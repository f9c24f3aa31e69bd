<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmObsCliente
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Financeiro = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Comercial = New System.Windows.Forms.TextBox()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.Codigo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Financeiro
        '
        Me.Financeiro.Location = New System.Drawing.Point(13, 24)
        Me.Financeiro.Multiline = True
        Me.Financeiro.Name = "Financeiro"
        Me.Financeiro.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Financeiro.Size = New System.Drawing.Size(410, 137)
        Me.Financeiro.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Financeiro"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Comercial"
        '
        'Comercial
        '
        Me.Comercial.BackColor = System.Drawing.Color.White
        Me.Comercial.Enabled = False
        Me.Comercial.Location = New System.Drawing.Point(12, 187)
        Me.Comercial.Multiline = True
        Me.Comercial.Name = "Comercial"
        Me.Comercial.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Comercial.Size = New System.Drawing.Size(410, 137)
        Me.Comercial.TabIndex = 2
        '
        'CmdSalvar
        '
        Me.CmdSalvar.Location = New System.Drawing.Point(12, 330)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(76, 42)
        Me.CmdSalvar.TabIndex = 4
        Me.CmdSalvar.Text = "Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = True
        '
        'Codigo
        '
        Me.Codigo.AutoSize = True
        Me.Codigo.Location = New System.Drawing.Point(110, 331)
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(0, 13)
        Me.Codigo.TabIndex = 5
        Me.Codigo.Visible = False
        '
        'FrmObsCliente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(435, 380)
        Me.Controls.Add(Me.Codigo)
        Me.Controls.Add(Me.CmdSalvar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Comercial)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Financeiro)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmObsCliente"
        Me.Text = "Observação do Cliente"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Financeiro As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Comercial As System.Windows.Forms.TextBox
    Friend WithEvents CmdSalvar As System.Windows.Forms.Button
    Friend WithEvents Codigo As System.Windows.Forms.Label
End Class
