<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMEnviarEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMEnviarEmail))
        Me.Para = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdBuscaArquivo = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Arquivo = New System.Windows.Forms.Label()
        Me.CmdEnviaEmail = New System.Windows.Forms.Button()
        Me.AbrirArquivo = New System.Windows.Forms.OpenFileDialog()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Assunto = New System.Windows.Forms.TextBox()
        Me.Corpo = New System.Windows.Forms.TextBox()
        Me.Porta = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.EmailContabilidade = New System.Windows.Forms.TextBox()
        Me.ArquivoPDF = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CmdBoleto = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.EmailFinanceiro = New System.Windows.Forms.TextBox()
        Me.Boletos = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.N_Nfe = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Para
        '
        Me.Para.Location = New System.Drawing.Point(12, 19)
        Me.Para.Name = "Para"
        Me.Para.Size = New System.Drawing.Size(507, 20)
        Me.Para.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Para"
        '
        'CmdBuscaArquivo
        '
        Me.CmdBuscaArquivo.Location = New System.Drawing.Point(528, 181)
        Me.CmdBuscaArquivo.Name = "CmdBuscaArquivo"
        Me.CmdBuscaArquivo.Size = New System.Drawing.Size(102, 22)
        Me.CmdBuscaArquivo.TabIndex = 7
        Me.CmdBuscaArquivo.Text = "Buscar XML"
        Me.CmdBuscaArquivo.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 172)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Arquivo XML a Enviar"
        '
        'Arquivo
        '
        Me.Arquivo.BackColor = System.Drawing.Color.White
        Me.Arquivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Arquivo.Location = New System.Drawing.Point(15, 185)
        Me.Arquivo.Name = "Arquivo"
        Me.Arquivo.Size = New System.Drawing.Size(507, 40)
        Me.Arquivo.TabIndex = 4
        '
        'CmdEnviaEmail
        '
        Me.CmdEnviaEmail.Location = New System.Drawing.Point(524, 392)
        Me.CmdEnviaEmail.Name = "CmdEnviaEmail"
        Me.CmdEnviaEmail.Size = New System.Drawing.Size(102, 45)
        Me.CmdEnviaEmail.TabIndex = 10
        Me.CmdEnviaEmail.Text = "Envia Arquivo"
        Me.CmdEnviaEmail.UseVisualStyleBackColor = True
        '
        'AbrirArquivo
        '
        Me.AbrirArquivo.FileName = "OpenFileDialog1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Assunto"
        '
        'Assunto
        '
        Me.Assunto.Location = New System.Drawing.Point(15, 143)
        Me.Assunto.Name = "Assunto"
        Me.Assunto.Size = New System.Drawing.Size(507, 20)
        Me.Assunto.TabIndex = 3
        '
        'Corpo
        '
        Me.Corpo.Location = New System.Drawing.Point(15, 391)
        Me.Corpo.Multiline = True
        Me.Corpo.Name = "Corpo"
        Me.Corpo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Corpo.Size = New System.Drawing.Size(502, 78)
        Me.Corpo.TabIndex = 3
        '
        'Porta
        '
        Me.Porta.Location = New System.Drawing.Point(593, 360)
        Me.Porta.Name = "Porta"
        Me.Porta.Size = New System.Drawing.Size(35, 20)
        Me.Porta.TabIndex = 8
        Me.Porta.Text = "587"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(524, 362)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Porta Padrão"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "E-mail Contabilidade"
        '
        'EmailContabilidade
        '
        Me.EmailContabilidade.Location = New System.Drawing.Point(12, 58)
        Me.EmailContabilidade.Name = "EmailContabilidade"
        Me.EmailContabilidade.Size = New System.Drawing.Size(507, 20)
        Me.EmailContabilidade.TabIndex = 1
        '
        'ArquivoPDF
        '
        Me.ArquivoPDF.BackColor = System.Drawing.Color.White
        Me.ArquivoPDF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ArquivoPDF.Location = New System.Drawing.Point(15, 238)
        Me.ArquivoPDF.Name = "ArquivoPDF"
        Me.ArquivoPDF.Size = New System.Drawing.Size(507, 38)
        Me.ArquivoPDF.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 225)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Arquivo PDF a Enviar"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(531, 234)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(102, 22)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Buscar PDF"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 283)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(142, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Arquivo PDF Boleto a Enviar"
        '
        'CmdBoleto
        '
        Me.CmdBoleto.Location = New System.Drawing.Point(524, 303)
        Me.CmdBoleto.Name = "CmdBoleto"
        Me.CmdBoleto.Size = New System.Drawing.Size(102, 22)
        Me.CmdBoleto.TabIndex = 9
        Me.CmdBoleto.Text = "Buscar BOLETO"
        Me.CmdBoleto.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "E-mail Financeiro"
        '
        'EmailFinanceiro
        '
        Me.EmailFinanceiro.Location = New System.Drawing.Point(15, 104)
        Me.EmailFinanceiro.Name = "EmailFinanceiro"
        Me.EmailFinanceiro.Size = New System.Drawing.Size(507, 20)
        Me.EmailFinanceiro.TabIndex = 2
        '
        'Boletos
        '
        Me.Boletos.FormattingEnabled = True
        Me.Boletos.Location = New System.Drawing.Point(15, 303)
        Me.Boletos.Name = "Boletos"
        Me.Boletos.Size = New System.Drawing.Size(502, 82)
        Me.Boletos.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(207, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(311, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Para mais de um Destinatário, coloque separado por ;"
        '
        'N_Nfe
        '
        Me.N_Nfe.Location = New System.Drawing.Point(562, 28)
        Me.N_Nfe.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.N_Nfe.Name = "N_Nfe"
        Me.N_Nfe.Size = New System.Drawing.Size(76, 20)
        Me.N_Nfe.TabIndex = 22
        '
        'FRMEnviarEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(646, 485)
        Me.Controls.Add(Me.N_Nfe)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Boletos)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.EmailFinanceiro)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CmdBoleto)
        Me.Controls.Add(Me.ArquivoPDF)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.EmailContabilidade)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Porta)
        Me.Controls.Add(Me.Corpo)
        Me.Controls.Add(Me.Assunto)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmdEnviaEmail)
        Me.Controls.Add(Me.Arquivo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmdBuscaArquivo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Para)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRMEnviarEmail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enviar Arquivo Email"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Para As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CmdBuscaArquivo As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Arquivo As Label
    Friend WithEvents CmdEnviaEmail As Button
    Friend WithEvents AbrirArquivo As OpenFileDialog
    Friend WithEvents Label4 As Label
    Friend WithEvents Assunto As TextBox
    Friend WithEvents Corpo As TextBox
    Friend WithEvents Porta As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents EmailContabilidade As TextBox
    Friend WithEvents ArquivoPDF As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents CmdBoleto As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents EmailFinanceiro As TextBox
    Friend WithEvents Boletos As ListBox
    Friend WithEvents Label6 As Label
    Friend WithEvents N_Nfe As TextBox
End Class
