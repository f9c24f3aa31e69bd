<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmResponsavelTecnico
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.hash_CSRT = New System.Windows.Forms.TextBox()
        Me.CSRT = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Responsavel = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.telefone = New System.Windows.Forms.MaskedTextBox()
        Me.Empresa = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LbCodigo = New System.Windows.Forms.Label()
        Me.CNPJ = New BeltaRex.CytanexPersistencia.TextBoxCNPJ()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(16, 26)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(795, 359)
        Me.TabControl1.TabIndex = 1
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.CNPJ)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.hash_CSRT)
        Me.TabPage1.Controls.Add(Me.CSRT)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Responsavel)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Email)
        Me.TabPage1.Controls.Add(Me.CmdExcluir)
        Me.TabPage1.Controls.Add(Me.CmdSalvar)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.telefone)
        Me.TabPage1.Controls.Add(Me.Empresa)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.LbCodigo)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(787, 330)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Cadastro"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(288, 260)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 16)
        Me.Label4.TabIndex = 80
        Me.Label4.Text = "hash do CSRT"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 260)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 16)
        Me.Label2.TabIndex = 79
        Me.Label2.Text = "CSRT"
        '
        'hash_CSRT
        '
        Me.hash_CSRT.Enabled = False
        Me.hash_CSRT.Location = New System.Drawing.Point(399, 256)
        Me.hash_CSRT.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.hash_CSRT.MaxLength = 30
        Me.hash_CSRT.Name = "hash_CSRT"
        Me.hash_CSRT.Size = New System.Drawing.Size(367, 22)
        Me.hash_CSRT.TabIndex = 6
        '
        'CSRT
        '
        Me.CSRT.Enabled = False
        Me.CSRT.Location = New System.Drawing.Point(147, 256)
        Me.CSRT.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CSRT.Name = "CSRT"
        Me.CSRT.Size = New System.Drawing.Size(132, 22)
        Me.CSRT.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 172)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 16)
        Me.Label10.TabIndex = 76
        Me.Label10.Text = "Responsável"
        '
        'Responsavel
        '
        Me.Responsavel.Location = New System.Drawing.Point(147, 167)
        Me.Responsavel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Responsavel.MaxLength = 60
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(620, 22)
        Me.Responsavel.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 209)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 16)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "Email Responsável"
        '
        'Email
        '
        Me.Email.Location = New System.Drawing.Point(147, 206)
        Me.Email.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Email.MaxLength = 60
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(619, 22)
        Me.Email.TabIndex = 4
        '
        'CmdExcluir
        '
        Me.CmdExcluir.Location = New System.Drawing.Point(667, 25)
        Me.CmdExcluir.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.Size = New System.Drawing.Size(100, 31)
        Me.CmdExcluir.TabIndex = 8
        Me.CmdExcluir.TabStop = False
        Me.CmdExcluir.Text = "Excluir"
        Me.CmdExcluir.UseVisualStyleBackColor = True
        Me.CmdExcluir.Visible = False
        '
        'CmdSalvar
        '
        Me.CmdSalvar.Location = New System.Drawing.Point(568, 25)
        Me.CmdSalvar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(100, 31)
        Me.CmdSalvar.TabIndex = 7
        Me.CmdSalvar.TabStop = False
        Me.CmdSalvar.Text = "Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(304, 134)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(61, 16)
        Me.Label18.TabIndex = 64
        Me.Label18.Text = "Telefone"
        '
        'telefone
        '
        Me.telefone.Location = New System.Drawing.Point(377, 129)
        Me.telefone.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.telefone.Name = "telefone"
        Me.telefone.Size = New System.Drawing.Size(129, 22)
        Me.telefone.TabIndex = 2
        '
        'Empresa
        '
        Me.Empresa.Location = New System.Drawing.Point(147, 91)
        Me.Empresa.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Empresa.MaxLength = 60
        Me.Empresa.Name = "Empresa"
        Me.Empresa.Size = New System.Drawing.Size(619, 22)
        Me.Empresa.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 134)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(42, 16)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "CNPJ"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 95)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 16)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Empresa"
        '
        'LbCodigo
        '
        Me.LbCodigo.AutoSize = True
        Me.LbCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbCodigo.Location = New System.Drawing.Point(32, 22)
        Me.LbCodigo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LbCodigo.Name = "LbCodigo"
        Me.LbCodigo.Size = New System.Drawing.Size(92, 29)
        Me.LbCodigo.TabIndex = 44
        Me.LbCodigo.Text = "Código"
        Me.LbCodigo.Visible = False
        '
        'CNPJ
        '
        Me.CNPJ.BackColor = System.Drawing.SystemColors.Window
        Me.CNPJ.ForeColor = System.Drawing.Color.Gray
        Me.CNPJ.Location = New System.Drawing.Point(147, 127)
        Me.CNPJ.Name = "CNPJ"
        Me.CNPJ.PlaceholderText = ""
        Me.CNPJ.Size = New System.Drawing.Size(150, 22)
        Me.CNPJ.TabIndex = 1
        Me.CNPJ.ValidationEnabled = True
        '
        'FrmResponsavelTecnico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(820, 406)
        Me.Controls.Add(Me.TabControl1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FrmResponsavelTecnico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Resposnsável Técnico"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents Label10 As Label
    Friend WithEvents Responsavel As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Email As TextBox
    Friend WithEvents CmdExcluir As Button
    Friend WithEvents CmdSalvar As Button
    Friend WithEvents Label18 As Label
    Friend WithEvents telefone As MaskedTextBox
    Friend WithEvents Empresa As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents LbCodigo As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents hash_CSRT As TextBox
    Friend WithEvents CSRT As TextBox
    Friend WithEvents CNPJ As BeltaRex.CytanexPersistencia.TextBoxCNPJ
End Class
