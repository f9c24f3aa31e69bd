<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCadastroTransportadora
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCadastroTransportadora))
        Me.Label24 = New System.Windows.Forms.Label()
        Me.RNTC = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.UFVeiculo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.endereco = New System.Windows.Forms.TextBox()
        Me.inscricao = New System.Windows.Forms.TextBox()
        Me.cnpj = New System.Windows.Forms.TextBox()
        Me.uf = New System.Windows.Forms.TextBox()
        Me.Placa = New System.Windows.Forms.MaskedTextBox()
        Me.transportadora = New System.Windows.Forms.TextBox()
        Me.Municipio = New System.Windows.Forms.ComboBox()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.CmdPrimeiro = New System.Windows.Forms.Button()
        Me.CmdAnterior = New System.Windows.Forms.Button()
        Me.Ultimo = New System.Windows.Forms.Button()
        Me.CmdSeguinte = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(365, 112)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(37, 13)
        Me.Label24.TabIndex = 138
        Me.Label24.Text = "RNTC"
        '
        'RNTC
        '
        Me.RNTC.Location = New System.Drawing.Point(425, 109)
        Me.RNTC.Name = "RNTC"
        Me.RNTC.Size = New System.Drawing.Size(55, 20)
        Me.RNTC.TabIndex = 129
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(178, 112)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(59, 13)
        Me.Label23.TabIndex = 137
        Me.Label23.Text = "UF Veiculo"
        '
        'UFVeiculo
        '
        Me.UFVeiculo.Location = New System.Drawing.Point(243, 109)
        Me.UFVeiculo.Name = "UFVeiculo"
        Me.UFVeiculo.Size = New System.Drawing.Size(55, 20)
        Me.UFVeiculo.TabIndex = 128
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 87)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 136
        Me.Label9.Text = "Municipio"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 135
        Me.Label8.Text = "Endereço"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(242, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(94, 13)
        Me.Label6.TabIndex = 134
        Me.Label6.Text = "Inscricao Estadual"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 133
        Me.Label5.Text = "CNPJ/CPF"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(365, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 132
        Me.Label4.Text = "UF"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(2, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 131
        Me.Label3.Text = "Placa"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 130
        Me.Label1.Text = "Transportadora"
        '
        'endereco
        '
        Me.endereco.Location = New System.Drawing.Point(89, 63)
        Me.endereco.Name = "endereco"
        Me.endereco.Size = New System.Drawing.Size(391, 20)
        Me.endereco.TabIndex = 124
        '
        'inscricao
        '
        Me.inscricao.Location = New System.Drawing.Point(342, 43)
        Me.inscricao.Name = "inscricao"
        Me.inscricao.Size = New System.Drawing.Size(138, 20)
        Me.inscricao.TabIndex = 123
        '
        'cnpj
        '
        Me.cnpj.Location = New System.Drawing.Point(89, 43)
        Me.cnpj.Name = "cnpj"
        Me.cnpj.Size = New System.Drawing.Size(149, 20)
        Me.cnpj.TabIndex = 122
        '
        'uf
        '
        Me.uf.Location = New System.Drawing.Point(425, 83)
        Me.uf.Name = "uf"
        Me.uf.Size = New System.Drawing.Size(55, 20)
        Me.uf.TabIndex = 126
        '
        'Placa
        '
        Me.Placa.Location = New System.Drawing.Point(89, 109)
        Me.Placa.Mask = "AAA-9999"
        Me.Placa.Name = "Placa"
        Me.Placa.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Placa.Size = New System.Drawing.Size(81, 20)
        Me.Placa.TabIndex = 127
        '
        'transportadora
        '
        Me.transportadora.Location = New System.Drawing.Point(89, 23)
        Me.transportadora.Name = "transportadora"
        Me.transportadora.Size = New System.Drawing.Size(391, 20)
        Me.transportadora.TabIndex = 121
        '
        'Municipio
        '
        Me.Municipio.FormattingEnabled = True
        Me.Municipio.Location = New System.Drawing.Point(89, 84)
        Me.Municipio.Name = "Municipio"
        Me.Municipio.Size = New System.Drawing.Size(270, 21)
        Me.Municipio.TabIndex = 139
        '
        'CmdSalvar
        '
        Me.CmdSalvar.Location = New System.Drawing.Point(12, 172)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(71, 29)
        Me.CmdSalvar.TabIndex = 140
        Me.CmdSalvar.Text = "Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = True
        '
        'CmdNovo
        '
        Me.CmdNovo.Location = New System.Drawing.Point(89, 172)
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.Size = New System.Drawing.Size(71, 29)
        Me.CmdNovo.TabIndex = 141
        Me.CmdNovo.Text = "Novo"
        Me.CmdNovo.UseVisualStyleBackColor = True
        '
        'CmdPrimeiro
        '
        Me.CmdPrimeiro.Location = New System.Drawing.Point(166, 172)
        Me.CmdPrimeiro.Name = "CmdPrimeiro"
        Me.CmdPrimeiro.Size = New System.Drawing.Size(71, 29)
        Me.CmdPrimeiro.TabIndex = 142
        Me.CmdPrimeiro.Text = "Primeiro"
        Me.CmdPrimeiro.UseVisualStyleBackColor = True
        '
        'CmdAnterior
        '
        Me.CmdAnterior.Location = New System.Drawing.Point(243, 172)
        Me.CmdAnterior.Name = "CmdAnterior"
        Me.CmdAnterior.Size = New System.Drawing.Size(71, 29)
        Me.CmdAnterior.TabIndex = 143
        Me.CmdAnterior.Text = "Anterior"
        Me.CmdAnterior.UseVisualStyleBackColor = True
        '
        'Ultimo
        '
        Me.Ultimo.Location = New System.Drawing.Point(409, 171)
        Me.Ultimo.Name = "Ultimo"
        Me.Ultimo.Size = New System.Drawing.Size(71, 29)
        Me.Ultimo.TabIndex = 145
        Me.Ultimo.Text = "Ultimo"
        Me.Ultimo.UseVisualStyleBackColor = True
        '
        'CmdSeguinte
        '
        Me.CmdSeguinte.Location = New System.Drawing.Point(318, 172)
        Me.CmdSeguinte.Name = "CmdSeguinte"
        Me.CmdSeguinte.Size = New System.Drawing.Size(71, 29)
        Me.CmdSeguinte.TabIndex = 144
        Me.CmdSeguinte.Text = "Seguinte"
        Me.CmdSeguinte.UseVisualStyleBackColor = True
        '
        'FrmCadastroTransportadora
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(494, 212)
        Me.Controls.Add(Me.Ultimo)
        Me.Controls.Add(Me.CmdSeguinte)
        Me.Controls.Add(Me.CmdAnterior)
        Me.Controls.Add(Me.CmdPrimeiro)
        Me.Controls.Add(Me.CmdNovo)
        Me.Controls.Add(Me.CmdSalvar)
        Me.Controls.Add(Me.Municipio)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.RNTC)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.UFVeiculo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.endereco)
        Me.Controls.Add(Me.inscricao)
        Me.Controls.Add(Me.cnpj)
        Me.Controls.Add(Me.uf)
        Me.Controls.Add(Me.Placa)
        Me.Controls.Add(Me.transportadora)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmCadastroTransportadora"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro de Transportadora"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label24 As Label
    Friend WithEvents RNTC As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents UFVeiculo As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents endereco As TextBox
    Friend WithEvents inscricao As TextBox
    Friend WithEvents cnpj As TextBox
    Friend WithEvents uf As TextBox
    Friend WithEvents Placa As MaskedTextBox
    Friend WithEvents transportadora As TextBox
    Friend WithEvents Municipio As ComboBox
    Friend WithEvents CmdSalvar As Button
    Friend WithEvents CmdNovo As Button
    Friend WithEvents CmdPrimeiro As Button
    Friend WithEvents CmdAnterior As Button
    Friend WithEvents Ultimo As Button
    Friend WithEvents CmdSeguinte As Button
End Class
