<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmCartaCorrecaoEletronica
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCartaCorrecaoEletronica))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Data = New System.Windows.Forms.MaskedTextBox()
        Me.Hora = New System.Windows.Forms.MaskedTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Sequencia = New System.Windows.Forms.TextBox()
        Me.Ocorrencia = New System.Windows.Forms.RichTextBox()
        Me.CmdEnviar = New System.Windows.Forms.Button()
        Me.CmdSair = New System.Windows.Forms.Button()
        Me.Chave = New System.Windows.Forms.TextBox()
        Me.Protocolo = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumeroNota = New System.Windows.Forms.Label()
        Me.Nprotocolo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Nfe = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdEmail = New System.Windows.Forms.Button()
        Me.CodCliente = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.DataNota = New System.Windows.Forms.TextBox()
        Me.CmdImprimir = New System.Windows.Forms.Button()
        Me.GridCarta = New System.Windows.Forms.DataGridView()
        Me.txtSequencia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtDescAutorizacao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Emissao = New System.Windows.Forms.Label()
        Me.caminho = New System.Windows.Forms.Label()
        CType(Me.GridCarta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(54, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(810, 40)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "I - as variáveis que determinam o valor do imposto tais como: base de cálculo, al" &
    "íquota, diferença de preço, quantidade, valor da operação ou da prestação;"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(54, 133)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(579, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "II - a correção de dados cadastrais que implique mudança do remetente ou do desti" &
    "natário"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(54, 150)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(228, 17)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "III - a data de emissão ou de saída."
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(51, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(679, 52)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'Data
        '
        Me.Data.Location = New System.Drawing.Point(54, 231)
        Me.Data.Mask = "99/99/99"
        Me.Data.Name = "Data"
        Me.Data.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Data.Size = New System.Drawing.Size(100, 20)
        Me.Data.TabIndex = 5
        Me.Data.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(160, 231)
        Me.Hora.Mask = "99:99:99"
        Me.Hora.Name = "Hora"
        Me.Hora.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Hora.Size = New System.Drawing.Size(100, 20)
        Me.Hora.TabIndex = 6
        Me.Hora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(54, 212)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Data e Hora do Evento"
        '
        'Sequencia
        '
        Me.Sequencia.Location = New System.Drawing.Point(266, 231)
        Me.Sequencia.Name = "Sequencia"
        Me.Sequencia.Size = New System.Drawing.Size(107, 20)
        Me.Sequencia.TabIndex = 8
        Me.Sequencia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Ocorrencia
        '
        Me.Ocorrencia.Location = New System.Drawing.Point(52, 257)
        Me.Ocorrencia.Name = "Ocorrencia"
        Me.Ocorrencia.Size = New System.Drawing.Size(849, 143)
        Me.Ocorrencia.TabIndex = 9
        Me.Ocorrencia.Text = ""
        '
        'CmdEnviar
        '
        Me.CmdEnviar.Location = New System.Drawing.Point(50, 405)
        Me.CmdEnviar.Name = "CmdEnviar"
        Me.CmdEnviar.Size = New System.Drawing.Size(78, 29)
        Me.CmdEnviar.TabIndex = 10
        Me.CmdEnviar.Text = "Enviar"
        Me.CmdEnviar.UseVisualStyleBackColor = True
        '
        'CmdSair
        '
        Me.CmdSair.Location = New System.Drawing.Point(793, 405)
        Me.CmdSair.Name = "CmdSair"
        Me.CmdSair.Size = New System.Drawing.Size(109, 30)
        Me.CmdSair.TabIndex = 11
        Me.CmdSair.Text = "Sair"
        Me.CmdSair.UseVisualStyleBackColor = True
        '
        'Chave
        '
        Me.Chave.Location = New System.Drawing.Point(57, 189)
        Me.Chave.Name = "Chave"
        Me.Chave.Size = New System.Drawing.Size(361, 20)
        Me.Chave.TabIndex = 12
        '
        'Protocolo
        '
        Me.Protocolo.Location = New System.Drawing.Point(423, 189)
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.Size = New System.Drawing.Size(208, 20)
        Me.Protocolo.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(426, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Protocolo"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(54, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(91, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Chave de Acesso"
        '
        'NumeroNota
        '
        Me.NumeroNota.AutoSize = True
        Me.NumeroNota.Location = New System.Drawing.Point(750, 165)
        Me.NumeroNota.Name = "NumeroNota"
        Me.NumeroNota.Size = New System.Drawing.Size(0, 13)
        Me.NumeroNota.TabIndex = 16
        Me.NumeroNota.Visible = False
        '
        'Nprotocolo
        '
        Me.Nprotocolo.Location = New System.Drawing.Point(393, 231)
        Me.Nprotocolo.Name = "Nprotocolo"
        Me.Nprotocolo.Size = New System.Drawing.Size(58, 20)
        Me.Nprotocolo.TabIndex = 17
        Me.Nprotocolo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Nprotocolo.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(263, 215)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Sequencia do Evento"
        '
        'Nfe
        '
        Me.Nfe.AutoSize = True
        Me.Nfe.Location = New System.Drawing.Point(636, 189)
        Me.Nfe.Name = "Nfe"
        Me.Nfe.Size = New System.Drawing.Size(24, 13)
        Me.Nfe.TabIndex = 19
        Me.Nfe.Text = "Nfe"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(632, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Nº Nota"
        '
        'CmdEmail
        '
        Me.CmdEmail.Location = New System.Drawing.Point(248, 405)
        Me.CmdEmail.Name = "CmdEmail"
        Me.CmdEmail.Size = New System.Drawing.Size(109, 30)
        Me.CmdEmail.TabIndex = 21
        Me.CmdEmail.Text = "Enviar Email"
        Me.CmdEmail.UseVisualStyleBackColor = True
        '
        'CodCliente
        '
        Me.CodCliente.AutoSize = True
        Me.CodCliente.Location = New System.Drawing.Point(559, 237)
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(0, 13)
        Me.CodCliente.TabIndex = 22
        Me.CodCliente.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(515, 229)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 24
        Me.TextBox1.Visible = False
        '
        'DataNota
        '
        Me.DataNota.Location = New System.Drawing.Point(621, 231)
        Me.DataNota.Name = "DataNota"
        Me.DataNota.Size = New System.Drawing.Size(100, 20)
        Me.DataNota.TabIndex = 23
        Me.DataNota.Visible = False
        '
        'CmdImprimir
        '
        Me.CmdImprimir.Location = New System.Drawing.Point(134, 405)
        Me.CmdImprimir.Name = "CmdImprimir"
        Me.CmdImprimir.Size = New System.Drawing.Size(109, 30)
        Me.CmdImprimir.TabIndex = 25
        Me.CmdImprimir.Text = "Imprimir"
        Me.CmdImprimir.UseVisualStyleBackColor = True
        '
        'GridCarta
        '
        Me.GridCarta.AllowUserToAddRows = False
        Me.GridCarta.AllowUserToDeleteRows = False
        Me.GridCarta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridCarta.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.txtSequencia, Me.txtData, Me.txtDescAutorizacao, Me.txt})
        Me.GridCarta.Location = New System.Drawing.Point(50, 441)
        Me.GridCarta.Margin = New System.Windows.Forms.Padding(2)
        Me.GridCarta.MultiSelect = False
        Me.GridCarta.Name = "GridCarta"
        Me.GridCarta.RowTemplate.Height = 24
        Me.GridCarta.Size = New System.Drawing.Size(851, 122)
        Me.GridCarta.TabIndex = 26
        '
        'txtSequencia
        '
        Me.txtSequencia.DataPropertyName = "Sequencia"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtSequencia.DefaultCellStyle = DataGridViewCellStyle3
        Me.txtSequencia.HeaderText = "Sequencia"
        Me.txtSequencia.Name = "txtSequencia"
        Me.txtSequencia.ReadOnly = True
        '
        'txtData
        '
        Me.txtData.DataPropertyName = "Data"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtData.DefaultCellStyle = DataGridViewCellStyle4
        Me.txtData.HeaderText = "Data"
        Me.txtData.Name = "txtData"
        Me.txtData.ReadOnly = True
        '
        'txtDescAutorizacao
        '
        Me.txtDescAutorizacao.DataPropertyName = "DescAutorizacao"
        Me.txtDescAutorizacao.HeaderText = "Resposta"
        Me.txtDescAutorizacao.Name = "txtDescAutorizacao"
        Me.txtDescAutorizacao.ReadOnly = True
        Me.txtDescAutorizacao.Width = 200
        '
        'txt
        '
        Me.txt.DataPropertyName = "Ocorrencia"
        Me.txt.HeaderText = "Ocorrencia"
        Me.txt.Name = "txt"
        Me.txt.ReadOnly = True
        Me.txt.Width = 650
        '
        'CmdNovo
        '
        Me.CmdNovo.Location = New System.Drawing.Point(378, 405)
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.Size = New System.Drawing.Size(109, 30)
        Me.CmdNovo.TabIndex = 27
        Me.CmdNovo.Text = "Novo"
        Me.CmdNovo.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(709, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Emitida em"
        '
        'Emissao
        '
        Me.Emissao.AutoSize = True
        Me.Emissao.Location = New System.Drawing.Point(712, 189)
        Me.Emissao.Name = "Emissao"
        Me.Emissao.Size = New System.Drawing.Size(0, 13)
        Me.Emissao.TabIndex = 28
        '
        'caminho
        '
        Me.caminho.AutoSize = True
        Me.caminho.Location = New System.Drawing.Point(51, 574)
        Me.caminho.Name = "caminho"
        Me.caminho.Size = New System.Drawing.Size(0, 13)
        Me.caminho.TabIndex = 30
        '
        'FrmCartaCorrecaoEletronica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(914, 603)
        Me.Controls.Add(Me.caminho)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Emissao)
        Me.Controls.Add(Me.CmdNovo)
        Me.Controls.Add(Me.GridCarta)
        Me.Controls.Add(Me.CmdImprimir)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.DataNota)
        Me.Controls.Add(Me.CodCliente)
        Me.Controls.Add(Me.CmdEmail)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Nfe)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Nprotocolo)
        Me.Controls.Add(Me.NumeroNota)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Protocolo)
        Me.Controls.Add(Me.Chave)
        Me.Controls.Add(Me.CmdSair)
        Me.Controls.Add(Me.CmdEnviar)
        Me.Controls.Add(Me.Ocorrencia)
        Me.Controls.Add(Me.Sequencia)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Hora)
        Me.Controls.Add(Me.Data)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmCartaCorrecaoEletronica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Carta de Correção Eletrônica - CC-e"
        CType(Me.GridCarta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Data As MaskedTextBox
    Friend WithEvents Hora As MaskedTextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Sequencia As TextBox
    Friend WithEvents Ocorrencia As RichTextBox
    Friend WithEvents CmdEnviar As Button
    Friend WithEvents CmdSair As Button
    Friend WithEvents Chave As TextBox
    Friend WithEvents Protocolo As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents NumeroNota As Label
    Friend WithEvents Nprotocolo As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Nfe As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents CmdEmail As Button
    Friend WithEvents CodCliente As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents DataNota As TextBox
    Friend WithEvents CmdImprimir As Button
    Friend WithEvents GridCarta As DataGridView
    Friend WithEvents txtSequencia As DataGridViewTextBoxColumn
    Friend WithEvents txtData As DataGridViewTextBoxColumn
    Friend WithEvents txtProtocolo As DataGridViewTextBoxColumn
    Friend WithEvents txt As DataGridViewTextBoxColumn
    Friend WithEvents txtDescAutorizacao As DataGridViewTextBoxColumn
    Friend WithEvents CmdNovo As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents Emissao As Label
    Friend WithEvents caminho As Label
End Class
