<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBaixa_NFe_Sefaz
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.CmdBaixar = New System.Windows.Forms.Button()
        Me.GridC = New System.Windows.Forms.DataGridView()
        Me.GId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OptBaixar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GGerarNF = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.GNumeroNF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GDataAutorizacao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GDescricaoSituacao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCNPJ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GRazaoSocial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValorTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GChaveAcesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdFiltrar = New System.Windows.Forms.Button()
        Me.DataI = New System.Windows.Forms.MaskedTextBox()
        Me.DataF = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptTodos = New System.Windows.Forms.RadioButton()
        Me.OptNLancado = New System.Windows.Forms.RadioButton()
        Me.OptLancado = New System.Windows.Forms.RadioButton()
        Me.OptEventos = New System.Windows.Forms.CheckBox()
        Me.QuantTotal = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ValorNF = New System.Windows.Forms.TextBox()
        Me.OptSelecionarTodos = New System.Windows.Forms.CheckBox()
        Me.CmdSalvarXML = New System.Windows.Forms.Button()
        Me.NF = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboFornecedor = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Chave = New System.Windows.Forms.TextBox()
        Me.LBUltimaNSR = New System.Windows.Forms.Label()
        CType(Me.GridC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdBaixar
        '
        Me.CmdBaixar.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.CmdBaixar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBaixar.Location = New System.Drawing.Point(6, 6)
        Me.CmdBaixar.Name = "CmdBaixar"
        Me.CmdBaixar.Size = New System.Drawing.Size(244, 36)
        Me.CmdBaixar.TabIndex = 0
        Me.CmdBaixar.Text = "&Buscar NF Recebidas (Sefaz)"
        Me.CmdBaixar.UseVisualStyleBackColor = False
        '
        'GridC
        '
        Me.GridC.AllowUserToAddRows = False
        Me.GridC.AllowUserToDeleteRows = False
        Me.GridC.BackgroundColor = System.Drawing.Color.White
        Me.GridC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GId, Me.OptBaixar, Me.GGerarNF, Me.GNumeroNF, Me.GDataAutorizacao, Me.GDescricaoSituacao, Me.GCNPJ, Me.GRazaoSocial, Me.GValorTotal, Me.GChaveAcesso})
        Me.GridC.Location = New System.Drawing.Point(7, 89)
        Me.GridC.Name = "GridC"
        Me.GridC.RowHeadersWidth = 8
        Me.GridC.Size = New System.Drawing.Size(1031, 511)
        Me.GridC.TabIndex = 9
        '
        'GId
        '
        Me.GId.DataPropertyName = "Id"
        Me.GId.HeaderText = "Código"
        Me.GId.MinimumWidth = 6
        Me.GId.Name = "GId"
        Me.GId.ReadOnly = True
        Me.GId.Visible = False
        Me.GId.Width = 50
        '
        'OptBaixar
        '
        Me.OptBaixar.HeaderText = "S/N"
        Me.OptBaixar.Name = "OptBaixar"
        Me.OptBaixar.Width = 30
        '
        'GGerarNF
        '
        Me.GGerarNF.ActiveLinkColor = System.Drawing.Color.Blue
        Me.GGerarNF.DataPropertyName = "Status"
        Me.GGerarNF.HeaderText = "Status"
        Me.GGerarNF.MinimumWidth = 6
        Me.GGerarNF.Name = "GGerarNF"
        Me.GGerarNF.ReadOnly = True
        Me.GGerarNF.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GGerarNF.VisitedLinkColor = System.Drawing.Color.Blue
        Me.GGerarNF.Width = 60
        '
        'GNumeroNF
        '
        Me.GNumeroNF.DataPropertyName = "NumeroNF"
        Me.GNumeroNF.HeaderText = "Nº NF"
        Me.GNumeroNF.MinimumWidth = 6
        Me.GNumeroNF.Name = "GNumeroNF"
        Me.GNumeroNF.ReadOnly = True
        '
        'GDataAutorizacao
        '
        Me.GDataAutorizacao.DataPropertyName = "DataAutorizacao"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.Format = "d"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.GDataAutorizacao.DefaultCellStyle = DataGridViewCellStyle1
        Me.GDataAutorizacao.HeaderText = "D.Autorizado"
        Me.GDataAutorizacao.MinimumWidth = 6
        Me.GDataAutorizacao.Name = "GDataAutorizacao"
        Me.GDataAutorizacao.ReadOnly = True
        Me.GDataAutorizacao.Width = 80
        '
        'GDescricaoSituacao
        '
        Me.GDescricaoSituacao.DataPropertyName = "DescricaoSituacao"
        Me.GDescricaoSituacao.HeaderText = "Situação"
        Me.GDescricaoSituacao.Name = "GDescricaoSituacao"
        '
        'GCNPJ
        '
        Me.GCNPJ.DataPropertyName = "CNPJ"
        Me.GCNPJ.HeaderText = "CNPJ"
        Me.GCNPJ.MinimumWidth = 6
        Me.GCNPJ.Name = "GCNPJ"
        Me.GCNPJ.ReadOnly = True
        Me.GCNPJ.Width = 120
        '
        'GRazaoSocial
        '
        Me.GRazaoSocial.DataPropertyName = "RazaoSocial"
        Me.GRazaoSocial.HeaderText = "RazaoSocial"
        Me.GRazaoSocial.MinimumWidth = 6
        Me.GRazaoSocial.Name = "GRazaoSocial"
        Me.GRazaoSocial.ReadOnly = True
        Me.GRazaoSocial.Width = 280
        '
        'GValorTotal
        '
        Me.GValorTotal.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N2"
        DataGridViewCellStyle2.NullValue = "0"
        Me.GValorTotal.DefaultCellStyle = DataGridViewCellStyle2
        Me.GValorTotal.HeaderText = "ValorTotal"
        Me.GValorTotal.MinimumWidth = 6
        Me.GValorTotal.Name = "GValorTotal"
        Me.GValorTotal.ReadOnly = True
        Me.GValorTotal.Width = 80
        '
        'GChaveAcesso
        '
        Me.GChaveAcesso.DataPropertyName = "ChaveAcesso"
        Me.GChaveAcesso.HeaderText = "ChaveAcesso"
        Me.GChaveAcesso.MinimumWidth = 6
        Me.GChaveAcesso.Name = "GChaveAcesso"
        Me.GChaveAcesso.ReadOnly = True
        Me.GChaveAcesso.Width = 280
        '
        'CmdFiltrar
        '
        Me.CmdFiltrar.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.CmdFiltrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFiltrar.Location = New System.Drawing.Point(944, 47)
        Me.CmdFiltrar.Name = "CmdFiltrar"
        Me.CmdFiltrar.Size = New System.Drawing.Size(93, 37)
        Me.CmdFiltrar.TabIndex = 8
        Me.CmdFiltrar.Text = "&Filtrar"
        Me.CmdFiltrar.UseVisualStyleBackColor = False
        '
        'DataI
        '
        Me.DataI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataI.Location = New System.Drawing.Point(282, 22)
        Me.DataI.Mask = "99/99/99"
        Me.DataI.Name = "DataI"
        Me.DataI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataI.Size = New System.Drawing.Size(70, 20)
        Me.DataI.TabIndex = 1
        '
        'DataF
        '
        Me.DataF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataF.Location = New System.Drawing.Point(354, 22)
        Me.DataF.Mask = "99/99/99"
        Me.DataF.Name = "DataF"
        Me.DataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataF.Size = New System.Drawing.Size(70, 20)
        Me.DataF.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(279, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Período"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptTodos)
        Me.GroupBox1.Controls.Add(Me.OptNLancado)
        Me.GroupBox1.Controls.Add(Me.OptLancado)
        Me.GroupBox1.Location = New System.Drawing.Point(595, 47)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(267, 37)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'OptTodos
        '
        Me.OptTodos.AutoSize = True
        Me.OptTodos.Location = New System.Drawing.Point(205, 14)
        Me.OptTodos.Name = "OptTodos"
        Me.OptTodos.Size = New System.Drawing.Size(55, 17)
        Me.OptTodos.TabIndex = 2
        Me.OptTodos.Text = "Todos"
        Me.OptTodos.UseVisualStyleBackColor = True
        '
        'OptNLancado
        '
        Me.OptNLancado.AutoSize = True
        Me.OptNLancado.Checked = True
        Me.OptNLancado.Location = New System.Drawing.Point(94, 14)
        Me.OptNLancado.Name = "OptNLancado"
        Me.OptNLancado.Size = New System.Drawing.Size(95, 17)
        Me.OptNLancado.TabIndex = 1
        Me.OptNLancado.TabStop = True
        Me.OptNLancado.Text = "Não Lançados"
        Me.OptNLancado.UseVisualStyleBackColor = True
        '
        'OptLancado
        '
        Me.OptLancado.AutoSize = True
        Me.OptLancado.Location = New System.Drawing.Point(6, 14)
        Me.OptLancado.Name = "OptLancado"
        Me.OptLancado.Size = New System.Drawing.Size(72, 17)
        Me.OptLancado.TabIndex = 0
        Me.OptLancado.Text = "Lançados"
        Me.OptLancado.UseVisualStyleBackColor = True
        '
        'OptEventos
        '
        Me.OptEventos.AutoSize = True
        Me.OptEventos.Location = New System.Drawing.Point(873, 61)
        Me.OptEventos.Name = "OptEventos"
        Me.OptEventos.Size = New System.Drawing.Size(65, 17)
        Me.OptEventos.TabIndex = 7
        Me.OptEventos.Text = "Eventos"
        Me.OptEventos.UseVisualStyleBackColor = True
        '
        'QuantTotal
        '
        Me.QuantTotal.BackColor = System.Drawing.Color.White
        Me.QuantTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.QuantTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantTotal.Location = New System.Drawing.Point(103, 605)
        Me.QuantTotal.Name = "QuantTotal"
        Me.QuantTotal.ReadOnly = True
        Me.QuantTotal.Size = New System.Drawing.Size(133, 26)
        Me.QuantTotal.TabIndex = 10
        Me.QuantTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 610)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Quant. NF"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(290, 610)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Valor. NF"
        '
        'ValorNF
        '
        Me.ValorNF.BackColor = System.Drawing.Color.White
        Me.ValorNF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ValorNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValorNF.Location = New System.Drawing.Point(388, 605)
        Me.ValorNF.Name = "ValorNF"
        Me.ValorNF.ReadOnly = True
        Me.ValorNF.Size = New System.Drawing.Size(201, 26)
        Me.ValorNF.TabIndex = 11
        Me.ValorNF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OptSelecionarTodos
        '
        Me.OptSelecionarTodos.AutoSize = True
        Me.OptSelecionarTodos.Location = New System.Drawing.Point(27, 68)
        Me.OptSelecionarTodos.Name = "OptSelecionarTodos"
        Me.OptSelecionarTodos.Size = New System.Drawing.Size(109, 17)
        Me.OptSelecionarTodos.TabIndex = 12
        Me.OptSelecionarTodos.Text = "Selecionar Todos"
        Me.OptSelecionarTodos.UseVisualStyleBackColor = True
        '
        'CmdSalvarXML
        '
        Me.CmdSalvarXML.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.CmdSalvarXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvarXML.Location = New System.Drawing.Point(142, 58)
        Me.CmdSalvarXML.Name = "CmdSalvarXML"
        Me.CmdSalvarXML.Size = New System.Drawing.Size(108, 30)
        Me.CmdSalvarXML.TabIndex = 13
        Me.CmdSalvarXML.Text = "SALVAR XML"
        Me.CmdSalvarXML.UseVisualStyleBackColor = False
        '
        'NF
        '
        Me.NF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NF.Location = New System.Drawing.Point(436, 22)
        Me.NF.Name = "NF"
        Me.NF.Size = New System.Drawing.Size(107, 20)
        Me.NF.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(433, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Nº NF"
        '
        'CboFornecedor
        '
        Me.CboFornecedor.FormattingEnabled = True
        Me.CboFornecedor.Location = New System.Drawing.Point(559, 21)
        Me.CboFornecedor.Name = "CboFornecedor"
        Me.CboFornecedor.Size = New System.Drawing.Size(478, 21)
        Me.CboFornecedor.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(556, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Fornecedor"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(256, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Chave de Acesso"
        '
        'Chave
        '
        Me.Chave.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Chave.Location = New System.Drawing.Point(349, 61)
        Me.Chave.MaxLength = 44
        Me.Chave.Name = "Chave"
        Me.Chave.Size = New System.Drawing.Size(241, 20)
        Me.Chave.TabIndex = 5
        '
        'LBUltimaNSR
        '
        Me.LBUltimaNSR.AutoSize = True
        Me.LBUltimaNSR.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUltimaNSR.ForeColor = System.Drawing.Color.Red
        Me.LBUltimaNSR.Location = New System.Drawing.Point(4, 42)
        Me.LBUltimaNSR.Name = "LBUltimaNSR"
        Me.LBUltimaNSR.Size = New System.Drawing.Size(0, 15)
        Me.LBUltimaNSR.TabIndex = 21
        '
        'FrmBaixa_NFe_Sefaz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1042, 643)
        Me.Controls.Add(Me.LBUltimaNSR)
        Me.Controls.Add(Me.Chave)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CboFornecedor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.NF)
        Me.Controls.Add(Me.CmdSalvarXML)
        Me.Controls.Add(Me.OptSelecionarTodos)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ValorNF)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.QuantTotal)
        Me.Controls.Add(Me.OptEventos)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.CmdFiltrar)
        Me.Controls.Add(Me.GridC)
        Me.Controls.Add(Me.CmdBaixar)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.Name = "FrmBaixa_NFe_Sefaz"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Notas Fiscais Recebidas"
        CType(Me.GridC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdBaixar As System.Windows.Forms.Button
    Friend WithEvents GridC As System.Windows.Forms.DataGridView
    Friend WithEvents CmdFiltrar As System.Windows.Forms.Button
    Friend WithEvents DataI As System.Windows.Forms.MaskedTextBox
    Friend WithEvents DataF As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptTodos As System.Windows.Forms.RadioButton
    Friend WithEvents OptNLancado As System.Windows.Forms.RadioButton
    Friend WithEvents OptLancado As System.Windows.Forms.RadioButton
    Friend WithEvents OptEventos As System.Windows.Forms.CheckBox
    Friend WithEvents QuantTotal As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ValorNF As System.Windows.Forms.TextBox
    Friend WithEvents GId As DataGridViewTextBoxColumn
    Friend WithEvents OptBaixar As DataGridViewCheckBoxColumn
    Friend WithEvents GGerarNF As DataGridViewLinkColumn
    Friend WithEvents GNumeroNF As DataGridViewTextBoxColumn
    Friend WithEvents GDataAutorizacao As DataGridViewTextBoxColumn
    Friend WithEvents GDescricaoSituacao As DataGridViewTextBoxColumn
    Friend WithEvents GCNPJ As DataGridViewTextBoxColumn
    Friend WithEvents GRazaoSocial As DataGridViewTextBoxColumn
    Friend WithEvents GValorTotal As DataGridViewTextBoxColumn
    Friend WithEvents GChaveAcesso As DataGridViewTextBoxColumn
    Friend WithEvents OptSelecionarTodos As CheckBox
    Friend WithEvents CmdSalvarXML As Button
    Friend WithEvents NF As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents CboFornecedor As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Chave As TextBox
    Friend WithEvents LBUltimaNSR As Label
End Class
