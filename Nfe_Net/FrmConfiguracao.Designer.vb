<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmConfiguracao
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SSL = New System.Windows.Forms.CheckBox()
        Me.LbCodigo = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PortaSMTP = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SenhaSMTP = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UsuarioEmail = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ServidorSMTP = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EmailEnvio = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LocalArquivoErro = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdSalvar
        '
        Me.CmdSalvar.Location = New System.Drawing.Point(13, 288)
        Me.CmdSalvar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(135, 49)
        Me.CmdSalvar.TabIndex = 1
        Me.CmdSalvar.TabStop = False
        Me.CmdSalvar.Text = "&Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = True
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(347, 288)
        Me.CmdFechar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(135, 49)
        Me.CmdFechar.TabIndex = 4
        Me.CmdFechar.TabStop = False
        Me.CmdFechar.Text = "&Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SSL)
        Me.GroupBox1.Controls.Add(Me.LbCodigo)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.PortaSMTP)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.SenhaSMTP)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.UsuarioEmail)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ServidorSMTP)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.EmailEnvio)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.LocalArquivoErro)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(468, 266)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'SSL
        '
        Me.SSL.AutoSize = True
        Me.SSL.Location = New System.Drawing.Point(153, 209)
        Me.SSL.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SSL.Name = "SSL"
        Me.SSL.Size = New System.Drawing.Size(90, 21)
        Me.SSL.TabIndex = 17
        Me.SSL.Text = "Usar SSL"
        Me.SSL.UseVisualStyleBackColor = True
        '
        'LbCodigo
        '
        Me.LbCodigo.AutoSize = True
        Me.LbCodigo.Location = New System.Drawing.Point(164, -4)
        Me.LbCodigo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LbCodigo.Name = "LbCodigo"
        Me.LbCodigo.Size = New System.Drawing.Size(68, 17)
        Me.LbCodigo.TabIndex = 16
        Me.LbCodigo.Text = "LbCodigo"
        Me.LbCodigo.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 180)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 17)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Porta SMTP"
        '
        'PortaSMTP
        '
        Me.PortaSMTP.Location = New System.Drawing.Point(153, 176)
        Me.PortaSMTP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PortaSMTP.Name = "PortaSMTP"
        Me.PortaSMTP.Size = New System.Drawing.Size(281, 22)
        Me.PortaSMTP.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 148)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 17)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Senha SMTP"
        '
        'SenhaSMTP
        '
        Me.SenhaSMTP.Location = New System.Drawing.Point(153, 144)
        Me.SenhaSMTP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SenhaSMTP.Name = "SenhaSMTP"
        Me.SenhaSMTP.Size = New System.Drawing.Size(281, 22)
        Me.SenhaSMTP.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 116)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 17)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Usuário Email"
        '
        'UsuarioEmail
        '
        Me.UsuarioEmail.Location = New System.Drawing.Point(153, 112)
        Me.UsuarioEmail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.UsuarioEmail.Name = "UsuarioEmail"
        Me.UsuarioEmail.Size = New System.Drawing.Size(281, 22)
        Me.UsuarioEmail.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 84)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 17)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Servidor SMTP"
        '
        'ServidorSMTP
        '
        Me.ServidorSMTP.Location = New System.Drawing.Point(153, 80)
        Me.ServidorSMTP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ServidorSMTP.Name = "ServidorSMTP"
        Me.ServidorSMTP.Size = New System.Drawing.Size(281, 22)
        Me.ServidorSMTP.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 52)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 17)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Email Envio"
        '
        'EmailEnvio
        '
        Me.EmailEnvio.Location = New System.Drawing.Point(153, 48)
        Me.EmailEnvio.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.EmailEnvio.Name = "EmailEnvio"
        Me.EmailEnvio.Size = New System.Drawing.Size(281, 22)
        Me.EmailEnvio.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Local Arquivo Erro"
        '
        'LocalArquivoErro
        '
        Me.LocalArquivoErro.Location = New System.Drawing.Point(153, 16)
        Me.LocalArquivoErro.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.LocalArquivoErro.Name = "LocalArquivoErro"
        Me.LocalArquivoErro.Size = New System.Drawing.Size(281, 22)
        Me.LocalArquivoErro.TabIndex = 0
        '
        'FrmConfiguracao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(509, 352)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.CmdSalvar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConfiguracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuracao Servidor E-mail"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CmdSalvar As Button
    Friend WithEvents CmdFechar As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents PortaSMTP As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents SenhaSMTP As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents UsuarioEmail As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ServidorSMTP As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents EmailEnvio As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LocalArquivoErro As TextBox
    Friend WithEvents LbCodigo As Label
    Friend WithEvents SSL As CheckBox
End Class
