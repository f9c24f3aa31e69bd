<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmGeraBoleto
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.NFe1 = New System.Windows.Forms.TextBox()
        Me.Nfe2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdFiltrar = New System.Windows.Forms.Button()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.Gerar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtNfe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtEmissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtNatureza = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtCodCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vencimento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtTipoMonetario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me._Data_Pagamento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtValor_Pago = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtResposta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtEmail = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CmdProcessar = New System.Windows.Forms.Button()
        Me.Chk_Nao_Imprimir = New System.Windows.Forms.CheckBox()
        Me.Chk_Envia_Email = New System.Windows.Forms.CheckBox()
        Me.Assunto = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Corpo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LbTotal = New System.Windows.Forms.Label()
        Me.LbGerados = New System.Windows.Forms.Label()
        Me.NFe = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Sodepois22 = New System.Windows.Forms.CheckBox()
        Me.Pasta = New System.Windows.Forms.FolderBrowserDialog()
        Me.LocalSalvar = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmdLocal = New System.Windows.Forms.Button()
        Me.NaoIncluirPago = New System.Windows.Forms.CheckBox()
        Me.SoBoleto = New System.Windows.Forms.CheckBox()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NFe1
        '
        Me.NFe1.Location = New System.Drawing.Point(27, 53)
        Me.NFe1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.NFe1.Name = "NFe1"
        Me.NFe1.Size = New System.Drawing.Size(81, 22)
        Me.NFe1.TabIndex = 0
        Me.NFe1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Nfe2
        '
        Me.Nfe2.Location = New System.Drawing.Point(114, 54)
        Me.Nfe2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Nfe2.Name = "Nfe2"
        Me.Nfe2.Size = New System.Drawing.Size(92, 22)
        Me.Nfe2.TabIndex = 1
        Me.Nfe2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Faixa da numeração da NFe"
        '
        'cmdFiltrar
        '
        Me.cmdFiltrar.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdFiltrar.Location = New System.Drawing.Point(957, 50)
        Me.cmdFiltrar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdFiltrar.Name = "cmdFiltrar"
        Me.cmdFiltrar.Size = New System.Drawing.Size(123, 38)
        Me.cmdFiltrar.TabIndex = 3
        Me.cmdFiltrar.Text = "Filtrar"
        Me.cmdFiltrar.UseVisualStyleBackColor = False
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Gerar, Me.TxtNfe, Me.txtEmissao, Me.TxtNatureza, Me.txtCodCliente, Me.TxtCliente, Me.Vencimento, Me.TxtValor, Me.TxtTipoMonetario, Me._Data_Pagamento, Me.TxtValor_Pago, Me.TxtResposta, Me.txtEmail})
        Me.Grid.Location = New System.Drawing.Point(27, 181)
        Me.Grid.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Grid.Name = "Grid"
        Me.Grid.RowHeadersWidth = 51
        Me.Grid.RowTemplate.Height = 24
        Me.Grid.Size = New System.Drawing.Size(1695, 494)
        Me.Grid.TabIndex = 4
        '
        'Gerar
        '
        Me.Gerar.HeaderText = "Gerar"
        Me.Gerar.MinimumWidth = 60
        Me.Gerar.Name = "Gerar"
        Me.Gerar.Width = 60
        '
        'TxtNfe
        '
        Me.TxtNfe.DataPropertyName = "NF"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtNfe.DefaultCellStyle = DataGridViewCellStyle1
        Me.TxtNfe.HeaderText = "Fatura"
        Me.TxtNfe.MinimumWidth = 80
        Me.TxtNfe.Name = "TxtNfe"
        Me.TxtNfe.ReadOnly = True
        Me.TxtNfe.Width = 80
        '
        'txtEmissao
        '
        Me.txtEmissao.DataPropertyName = "DataLançamento"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtEmissao.DefaultCellStyle = DataGridViewCellStyle2
        Me.txtEmissao.HeaderText = "Emissão"
        Me.txtEmissao.MinimumWidth = 80
        Me.txtEmissao.Name = "txtEmissao"
        Me.txtEmissao.ReadOnly = True
        Me.txtEmissao.Width = 80
        '
        'TxtNatureza
        '
        Me.TxtNatureza.DataPropertyName = "NossoNumero"
        Me.TxtNatureza.HeaderText = "Nosso Numero"
        Me.TxtNatureza.MinimumWidth = 150
        Me.TxtNatureza.Name = "TxtNatureza"
        Me.TxtNatureza.ReadOnly = True
        Me.TxtNatureza.Width = 150
        '
        'txtCodCliente
        '
        Me.txtCodCliente.DataPropertyName = "Cliente"
        Me.txtCodCliente.HeaderText = "Cod Cliente"
        Me.txtCodCliente.MinimumWidth = 80
        Me.txtCodCliente.Name = "txtCodCliente"
        Me.txtCodCliente.ReadOnly = True
        Me.txtCodCliente.Width = 80
        '
        'TxtCliente
        '
        Me.TxtCliente.DataPropertyName = "Nome_CLiente"
        Me.TxtCliente.HeaderText = "Nome"
        Me.TxtCliente.MinimumWidth = 6
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.ReadOnly = True
        Me.TxtCliente.Width = 225
        '
        'Vencimento
        '
        Me.Vencimento.DataPropertyName = "Vencimento"
        Me.Vencimento.HeaderText = "TxtVencimento"
        Me.Vencimento.MinimumWidth = 6
        Me.Vencimento.Name = "Vencimento"
        Me.Vencimento.ReadOnly = True
        Me.Vencimento.Width = 125
        '
        'TxtValor
        '
        Me.TxtValor.DataPropertyName = "ValorNota"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.NullValue = "0"
        Me.TxtValor.DefaultCellStyle = DataGridViewCellStyle3
        Me.TxtValor.HeaderText = "Valor"
        Me.TxtValor.MinimumWidth = 80
        Me.TxtValor.Name = "TxtValor"
        Me.TxtValor.ReadOnly = True
        Me.TxtValor.Width = 80
        '
        'TxtTipoMonetario
        '
        Me.TxtTipoMonetario.DataPropertyName = "TipoMonetario"
        Me.TxtTipoMonetario.HeaderText = "Tipo Monetário"
        Me.TxtTipoMonetario.MinimumWidth = 100
        Me.TxtTipoMonetario.Name = "TxtTipoMonetario"
        Me.TxtTipoMonetario.ReadOnly = True
        Me.TxtTipoMonetario.Width = 125
        '
        '_Data_Pagamento
        '
        Me._Data_Pagamento.DataPropertyName = "DataPagamento"
        Me._Data_Pagamento.HeaderText = "Pagamento"
        Me._Data_Pagamento.MinimumWidth = 6
        Me._Data_Pagamento.Name = "_Data_Pagamento"
        Me._Data_Pagamento.ReadOnly = True
        Me._Data_Pagamento.Width = 125
        '
        'TxtValor_Pago
        '
        Me.TxtValor_Pago.DataPropertyName = "ValorPago"
        Me.TxtValor_Pago.HeaderText = "Valor Pago"
        Me.TxtValor_Pago.MinimumWidth = 6
        Me.TxtValor_Pago.Name = "TxtValor_Pago"
        Me.TxtValor_Pago.ReadOnly = True
        Me.TxtValor_Pago.Width = 125
        '
        'TxtResposta
        '
        Me.TxtResposta.HeaderText = "Resposta"
        Me.TxtResposta.MinimumWidth = 250
        Me.TxtResposta.Name = "TxtResposta"
        Me.TxtResposta.ReadOnly = True
        Me.TxtResposta.Width = 250
        '
        'txtEmail
        '
        Me.txtEmail.HeaderText = "E-mail enviado"
        Me.txtEmail.MinimumWidth = 250
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.ReadOnly = True
        Me.txtEmail.Width = 250
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(27, 87)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(137, 20)
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Text = "Selecionar Todas"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CmdProcessar
        '
        Me.CmdProcessar.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.CmdProcessar.Enabled = False
        Me.CmdProcessar.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdProcessar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdProcessar.Location = New System.Drawing.Point(1488, 12)
        Me.CmdProcessar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CmdProcessar.Name = "CmdProcessar"
        Me.CmdProcessar.Size = New System.Drawing.Size(177, 91)
        Me.CmdProcessar.TabIndex = 6
        Me.CmdProcessar.Text = "Processar"
        Me.CmdProcessar.UseVisualStyleBackColor = False
        '
        'Chk_Nao_Imprimir
        '
        Me.Chk_Nao_Imprimir.AutoSize = True
        Me.Chk_Nao_Imprimir.Checked = True
        Me.Chk_Nao_Imprimir.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Nao_Imprimir.Location = New System.Drawing.Point(349, 40)
        Me.Chk_Nao_Imprimir.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Chk_Nao_Imprimir.Name = "Chk_Nao_Imprimir"
        Me.Chk_Nao_Imprimir.Size = New System.Drawing.Size(105, 20)
        Me.Chk_Nao_Imprimir.TabIndex = 7
        Me.Chk_Nao_Imprimir.Text = "Não Imprimir"
        Me.Chk_Nao_Imprimir.UseVisualStyleBackColor = True
        '
        'Chk_Envia_Email
        '
        Me.Chk_Envia_Email.AutoSize = True
        Me.Chk_Envia_Email.Location = New System.Drawing.Point(349, 117)
        Me.Chk_Envia_Email.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Chk_Envia_Email.Name = "Chk_Envia_Email"
        Me.Chk_Envia_Email.Size = New System.Drawing.Size(108, 20)
        Me.Chk_Envia_Email.TabIndex = 8
        Me.Chk_Envia_Email.Text = "Enviar E-mail"
        Me.Chk_Envia_Email.UseVisualStyleBackColor = True
        '
        'Assunto
        '
        Me.Assunto.Location = New System.Drawing.Point(836, 24)
        Me.Assunto.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Assunto.Name = "Assunto"
        Me.Assunto.Size = New System.Drawing.Size(244, 22)
        Me.Assunto.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(833, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Assunto"
        '
        'Corpo
        '
        Me.Corpo.Location = New System.Drawing.Point(1086, 22)
        Me.Corpo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Corpo.Multiline = True
        Me.Corpo.Name = "Corpo"
        Me.Corpo.Size = New System.Drawing.Size(396, 66)
        Me.Corpo.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1094, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Mesagem"
        '
        'LbTotal
        '
        Me.LbTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbTotal.Location = New System.Drawing.Point(24, 147)
        Me.LbTotal.Name = "LbTotal"
        Me.LbTotal.Size = New System.Drawing.Size(406, 23)
        Me.LbTotal.TabIndex = 13
        Me.LbTotal.Text = "Label4"
        Me.LbTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbGerados
        '
        Me.LbGerados.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbGerados.Location = New System.Drawing.Point(484, 147)
        Me.LbGerados.Name = "LbGerados"
        Me.LbGerados.Size = New System.Drawing.Size(255, 23)
        Me.LbGerados.TabIndex = 14
        Me.LbGerados.Text = "Label4"
        Me.LbGerados.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NFe
        '
        Me.NFe.Location = New System.Drawing.Point(235, 54)
        Me.NFe.Name = "NFe"
        Me.NFe.Size = New System.Drawing.Size(87, 22)
        Me.NFe.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(232, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 16)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "NFe"
        '
        'Sodepois22
        '
        Me.Sodepois22.AutoSize = True
        Me.Sodepois22.Checked = True
        Me.Sodepois22.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Sodepois22.Location = New System.Drawing.Point(349, 12)
        Me.Sodepois22.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Sodepois22.Name = "Sodepois22"
        Me.Sodepois22.Size = New System.Drawing.Size(415, 20)
        Me.Sodepois22.TabIndex = 17
        Me.Sodepois22.Text = "Trazer somente notas com Vencimento depois do dia 22/02/2025"
        Me.Sodepois22.UseVisualStyleBackColor = True
        '
        'LocalSalvar
        '
        Me.LocalSalvar.Location = New System.Drawing.Point(823, 145)
        Me.LocalSalvar.Name = "LocalSalvar"
        Me.LocalSalvar.Size = New System.Drawing.Size(517, 22)
        Me.LocalSalvar.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(823, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(176, 16)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Salvar Boletos Gerados em:"
        '
        'CmdLocal
        '
        Me.CmdLocal.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLocal.Location = New System.Drawing.Point(1354, 107)
        Me.CmdLocal.Name = "CmdLocal"
        Me.CmdLocal.Size = New System.Drawing.Size(56, 30)
        Me.CmdLocal.TabIndex = 20
        Me.CmdLocal.Text = "..."
        Me.CmdLocal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CmdLocal.UseVisualStyleBackColor = False
        '
        'NaoIncluirPago
        '
        Me.NaoIncluirPago.AutoSize = True
        Me.NaoIncluirPago.Checked = True
        Me.NaoIncluirPago.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NaoIncluirPago.Location = New System.Drawing.Point(349, 64)
        Me.NaoIncluirPago.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.NaoIncluirPago.Name = "NaoIncluirPago"
        Me.NaoIncluirPago.Size = New System.Drawing.Size(181, 20)
        Me.NaoIncluirPago.TabIndex = 21
        Me.NaoIncluirPago.Text = "Não incluir os já recebido"
        Me.NaoIncluirPago.UseVisualStyleBackColor = True
        '
        'SoBoleto
        '
        Me.SoBoleto.AutoSize = True
        Me.SoBoleto.Checked = True
        Me.SoBoleto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SoBoleto.Location = New System.Drawing.Point(349, 88)
        Me.SoBoleto.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SoBoleto.Name = "SoBoleto"
        Me.SoBoleto.Size = New System.Drawing.Size(206, 20)
        Me.SoBoleto.TabIndex = 22
        Me.SoBoleto.Text = "Trazer só os boletos emitidos"
        Me.SoBoleto.UseVisualStyleBackColor = True
        '
        'FrmGeraBoleto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1758, 724)
        Me.Controls.Add(Me.SoBoleto)
        Me.Controls.Add(Me.NaoIncluirPago)
        Me.Controls.Add(Me.CmdLocal)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LocalSalvar)
        Me.Controls.Add(Me.Sodepois22)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.NFe)
        Me.Controls.Add(Me.LbGerados)
        Me.Controls.Add(Me.LbTotal)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Corpo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Assunto)
        Me.Controls.Add(Me.Chk_Envia_Email)
        Me.Controls.Add(Me.Chk_Nao_Imprimir)
        Me.Controls.Add(Me.CmdProcessar)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.cmdFiltrar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Nfe2)
        Me.Controls.Add(Me.NFe1)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "FrmGeraBoleto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gerar boleto Automatico"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NFe1 As TextBox
    Friend WithEvents Nfe2 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdFiltrar As Button
    Friend WithEvents Grid As DataGridView
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents CmdProcessar As Button
    Friend WithEvents Chk_Nao_Imprimir As CheckBox
    Friend WithEvents Chk_Envia_Email As CheckBox
    Friend WithEvents Assunto As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Corpo As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents LbTotal As Label
    Friend WithEvents LbGerados As Label
    Friend WithEvents NFe As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Sodepois22 As CheckBox
    Friend WithEvents Pasta As FolderBrowserDialog
    Friend WithEvents LocalSalvar As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents CmdLocal As Button
    Friend WithEvents Gerar As DataGridViewCheckBoxColumn
    Friend WithEvents TxtNfe As DataGridViewTextBoxColumn
    Friend WithEvents txtEmissao As DataGridViewTextBoxColumn
    Friend WithEvents TxtNatureza As DataGridViewTextBoxColumn
    Friend WithEvents txtCodCliente As DataGridViewTextBoxColumn
    Friend WithEvents TxtCliente As DataGridViewTextBoxColumn
    Friend WithEvents Vencimento As DataGridViewTextBoxColumn
    Friend WithEvents TxtValor As DataGridViewTextBoxColumn
    Friend WithEvents TxtTipoMonetario As DataGridViewTextBoxColumn
    Friend WithEvents _Data_Pagamento As DataGridViewTextBoxColumn
    Friend WithEvents TxtValor_Pago As DataGridViewTextBoxColumn
    Friend WithEvents TxtResposta As DataGridViewTextBoxColumn
    Friend WithEvents txtEmail As DataGridViewTextBoxColumn
    Friend WithEvents NaoIncluirPago As CheckBox
    Friend WithEvents SoBoleto As CheckBox
End Class
