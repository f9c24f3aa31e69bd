<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEmpresa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEmpresa))
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CEP = New System.Windows.Forms.MaskedTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Estado = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CboCidade = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Bairro = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Complemento = New System.Windows.Forms.TextBox()
        Me.Numero = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Endereco = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Responsavel = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.telefone1 = New System.Windows.Forms.MaskedTextBox()
        Me.Fax = New System.Windows.Forms.MaskedTextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.InscricaoEstadual = New System.Windows.Forms.TextBox()
        Me.Razao = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LbCodigo = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.CNPJ = New BeltaRex.CytanexPersistencia.TextBoxCNPJ()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.CNPJ)
        Me.TabPage1.Controls.Add(Me.CEP)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Estado)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.CboCidade)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Bairro)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Complemento)
        Me.TabPage1.Controls.Add(Me.Numero)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Endereco)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Responsavel)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Email)
        Me.TabPage1.Controls.Add(Me.CmdExcluir)
        Me.TabPage1.Controls.Add(Me.CmdSalvar)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.telefone1)
        Me.TabPage1.Controls.Add(Me.Fax)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.InscricaoEstadual)
        Me.TabPage1.Controls.Add(Me.Razao)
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
        'CEP
        '
        Me.CEP.Location = New System.Drawing.Point(684, 219)
        Me.CEP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CEP.Mask = "##,###-###"
        Me.CEP.Name = "CEP"
        Me.CEP.Size = New System.Drawing.Size(81, 22)
        Me.CEP.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(633, 225)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 16)
        Me.Label9.TabIndex = 90
        Me.Label9.Text = "CEP"
        '
        'Estado
        '
        Me.Estado.Location = New System.Drawing.Point(545, 220)
        Me.Estado.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Estado.MaxLength = 2
        Me.Estado.Name = "Estado"
        Me.Estado.Size = New System.Drawing.Size(44, 22)
        Me.Estado.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(507, 224)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 16)
        Me.Label8.TabIndex = 89
        Me.Label8.Text = "UF"
        '
        'CboCidade
        '
        Me.CboCidade.FormattingEnabled = True
        Me.CboCidade.Location = New System.Drawing.Point(109, 219)
        Me.CboCidade.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CboCidade.Name = "CboCidade"
        Me.CboCidade.Size = New System.Drawing.Size(388, 24)
        Me.CboCidade.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 223)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 16)
        Me.Label7.TabIndex = 88
        Me.Label7.Text = "Cidade"
        '
        'Bairro
        '
        Me.Bairro.Location = New System.Drawing.Point(109, 187)
        Me.Bairro.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Bairro.MaxLength = 50
        Me.Bairro.Name = "Bairro"
        Me.Bairro.Size = New System.Drawing.Size(391, 22)
        Me.Bairro.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 191)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 16)
        Me.Label6.TabIndex = 87
        Me.Label6.Text = "Bairro"
        '
        'Complemento
        '
        Me.Complemento.Location = New System.Drawing.Point(659, 155)
        Me.Complemento.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Complemento.MaxLength = 25
        Me.Complemento.Name = "Complemento"
        Me.Complemento.Size = New System.Drawing.Size(107, 22)
        Me.Complemento.TabIndex = 5
        '
        'Numero
        '
        Me.Numero.Location = New System.Drawing.Point(544, 155)
        Me.Numero.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Numero.MaxLength = 10
        Me.Numero.Name = "Numero"
        Me.Numero.Size = New System.Drawing.Size(45, 22)
        Me.Numero.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(599, 159)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 16)
        Me.Label5.TabIndex = 79
        Me.Label5.Text = "Compl."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(507, 159)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 16)
        Me.Label4.TabIndex = 85
        Me.Label4.Text = "Nº"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 159)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 16)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "Rua/Av"
        '
        'Endereco
        '
        Me.Endereco.Location = New System.Drawing.Point(109, 155)
        Me.Endereco.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Endereco.MaxLength = 250
        Me.Endereco.Name = "Endereco"
        Me.Endereco.Size = New System.Drawing.Size(391, 22)
        Me.Endereco.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(441, 282)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 16)
        Me.Label10.TabIndex = 76
        Me.Label10.Text = "Responsável"
        '
        'Responsavel
        '
        Me.Responsavel.Location = New System.Drawing.Point(544, 278)
        Me.Responsavel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Responsavel.MaxLength = 250
        Me.Responsavel.Name = "Responsavel"
        Me.Responsavel.Size = New System.Drawing.Size(221, 22)
        Me.Responsavel.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 287)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 16)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "Email"
        '
        'Email
        '
        Me.Email.Location = New System.Drawing.Point(109, 283)
        Me.Email.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Email.MaxLength = 250
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(221, 22)
        Me.Email.TabIndex = 12
        '
        'CmdExcluir
        '
        Me.CmdExcluir.Location = New System.Drawing.Point(667, 25)
        Me.CmdExcluir.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.Size = New System.Drawing.Size(100, 31)
        Me.CmdExcluir.TabIndex = 72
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
        Me.CmdSalvar.TabIndex = 71
        Me.CmdSalvar.TabStop = False
        Me.CmdSalvar.Text = "Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(291, 255)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(29, 16)
        Me.Label19.TabIndex = 65
        Me.Label19.Text = "Fax"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(8, 255)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(61, 16)
        Me.Label18.TabIndex = 64
        Me.Label18.Text = "Telefone"
        '
        'telefone1
        '
        Me.telefone1.Location = New System.Drawing.Point(109, 251)
        Me.telefone1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.telefone1.Mask = "(##)####-####"
        Me.telefone1.Name = "telefone1"
        Me.telefone1.Size = New System.Drawing.Size(99, 22)
        Me.telefone1.TabIndex = 10
        '
        'Fax
        '
        Me.Fax.Location = New System.Drawing.Point(325, 251)
        Me.Fax.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Fax.Mask = "(##)####-####"
        Me.Fax.Name = "Fax"
        Me.Fax.Size = New System.Drawing.Size(99, 22)
        Me.Fax.TabIndex = 11
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(279, 127)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(59, 16)
        Me.Label16.TabIndex = 61
        Me.Label16.Text = "Insc. Est."
        '
        'InscricaoEstadual
        '
        Me.InscricaoEstadual.Location = New System.Drawing.Point(355, 123)
        Me.InscricaoEstadual.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.InscricaoEstadual.MaxLength = 50
        Me.InscricaoEstadual.Name = "InscricaoEstadual"
        Me.InscricaoEstadual.Size = New System.Drawing.Size(145, 22)
        Me.InscricaoEstadual.TabIndex = 2
        '
        'Razao
        '
        Me.Razao.Location = New System.Drawing.Point(109, 91)
        Me.Razao.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Razao.MaxLength = 250
        Me.Razao.Name = "Razao"
        Me.Razao.Size = New System.Drawing.Size(656, 22)
        Me.Razao.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 127)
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
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Razão Social"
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(16, 15)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(795, 359)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabStop = False
        '
        'CNPJ
        '
        Me.CNPJ.BackColor = System.Drawing.SystemColors.Window
        Me.CNPJ.ForeColor = System.Drawing.Color.Gray
        Me.CNPJ.Location = New System.Drawing.Point(109, 127)
        Me.CNPJ.Name = "CNPJ"
        Me.CNPJ.PlaceholderText = ""
        Me.CNPJ.Size = New System.Drawing.Size(170, 22)
        Me.CNPJ.TabIndex = 1
        Me.CNPJ.ValidationEnabled = True
        '
        'FrmEmpresa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(817, 394)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.Name = "FrmEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro de Empresa"
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents CmdExcluir As System.Windows.Forms.Button
    Friend WithEvents CmdSalvar As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents telefone1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Fax As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents InscricaoEstadual As System.Windows.Forms.TextBox
    Friend WithEvents Razao As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LbCodigo As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Responsavel As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Email As System.Windows.Forms.TextBox
    Friend WithEvents CEP As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Estado As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CboCidade As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Bairro As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Complemento As System.Windows.Forms.TextBox
    Friend WithEvents Numero As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Endereco As System.Windows.Forms.TextBox
    Friend WithEvents CNPJ As BeltaRex.CytanexPersistencia.TextBoxCNPJ
End Class
