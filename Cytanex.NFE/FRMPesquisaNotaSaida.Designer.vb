<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMPesquisaNotaSaida
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMPesquisaNotaSaida))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdFiltrar = New System.Windows.Forms.Button()
        Me.Soeletronica = New System.Windows.Forms.CheckBox()
        Me.TxtNumeroNota = New System.Windows.Forms.TextBox()
        Me.txtDataF = New System.Windows.Forms.MaskedTextBox()
        Me.TxtDatai = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtCliente = New System.Windows.Forms.TextBox()
        Me.Itens = New System.Windows.Forms.DataGridView()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumeroNota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Emissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TipoOperacao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Natureza = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ChaveAcesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Eletronica = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.FrmDuplicar = New System.Windows.Forms.Button()
        Me.OptAutorizado = New System.Windows.Forms.RadioButton()
        Me.OptLancamento = New System.Windows.Forms.RadioButton()
        Me.OptCanceladas = New System.Windows.Forms.RadioButton()
        Me.OptInutilizadas = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptTodas = New System.Windows.Forms.RadioButton()
        Me.ItensP = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GUN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OptRecriar = New System.Windows.Forms.CheckBox()
        Me.CmdRecuperar = New System.Windows.Forms.Button()
        Me.LBtotalNotas = New System.Windows.Forms.Label()
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ItensP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(515, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Numero Nota"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(357, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Periodo Emissão"
        '
        'CmdFiltrar
        '
        Me.CmdFiltrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFiltrar.Location = New System.Drawing.Point(902, 10)
        Me.CmdFiltrar.Name = "CmdFiltrar"
        Me.CmdFiltrar.Size = New System.Drawing.Size(83, 37)
        Me.CmdFiltrar.TabIndex = 4
        Me.CmdFiltrar.Text = "Filtrar"
        Me.CmdFiltrar.UseVisualStyleBackColor = True
        '
        'Soeletronica
        '
        Me.Soeletronica.AutoSize = True
        Me.Soeletronica.Checked = True
        Me.Soeletronica.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Soeletronica.Location = New System.Drawing.Point(6, 47)
        Me.Soeletronica.Name = "Soeletronica"
        Me.Soeletronica.Size = New System.Drawing.Size(174, 17)
        Me.Soeletronica.TabIndex = 16
        Me.Soeletronica.Text = "Somente Nota Fiscal Eletrônica"
        Me.Soeletronica.UseVisualStyleBackColor = True
        '
        'TxtNumeroNota
        '
        Me.TxtNumeroNota.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtNumeroNota.Location = New System.Drawing.Point(517, 19)
        Me.TxtNumeroNota.Name = "TxtNumeroNota"
        Me.TxtNumeroNota.Size = New System.Drawing.Size(104, 20)
        Me.TxtNumeroNota.TabIndex = 3
        '
        'txtDataF
        '
        Me.txtDataF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDataF.Location = New System.Drawing.Point(434, 19)
        Me.txtDataF.Mask = "99/99/99"
        Me.txtDataF.Name = "txtDataF"
        Me.txtDataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDataF.Size = New System.Drawing.Size(73, 20)
        Me.txtDataF.TabIndex = 2
        '
        'TxtDatai
        '
        Me.TxtDatai.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDatai.Location = New System.Drawing.Point(360, 19)
        Me.TxtDatai.Mask = "99/99/99"
        Me.TxtDatai.Name = "TxtDatai"
        Me.TxtDatai.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtDatai.Size = New System.Drawing.Size(73, 20)
        Me.TxtDatai.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Cliente"
        '
        'TxtCliente
        '
        Me.TxtCliente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCliente.Location = New System.Drawing.Point(6, 19)
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.Size = New System.Drawing.Size(346, 20)
        Me.TxtCliente.TabIndex = 0
        '
        'Itens
        '
        Me.Itens.BackgroundColor = System.Drawing.Color.White
        Me.Itens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Itens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Codigo, Me.NumeroNota, Me.Emissao, Me.Cliente, Me.TipoOperacao, Me.Natureza, Me.TStatus, Me.Valor, Me.ChaveAcesso, Me.Eletronica})
        Me.Itens.Location = New System.Drawing.Point(4, 68)
        Me.Itens.Name = "Itens"
        Me.Itens.RowHeadersWidth = 5
        Me.Itens.Size = New System.Drawing.Size(981, 378)
        Me.Itens.TabIndex = 5
        '
        'Codigo
        '
        Me.Codigo.DataPropertyName = "Codigo"
        Me.Codigo.HeaderText = "Código"
        Me.Codigo.MinimumWidth = 6
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        Me.Codigo.Visible = False
        Me.Codigo.Width = 60
        '
        'NumeroNota
        '
        Me.NumeroNota.DataPropertyName = "NumeroNota"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroNota.DefaultCellStyle = DataGridViewCellStyle10
        Me.NumeroNota.HeaderText = "Nº NF"
        Me.NumeroNota.MinimumWidth = 6
        Me.NumeroNota.Name = "NumeroNota"
        Me.NumeroNota.ReadOnly = True
        Me.NumeroNota.Width = 90
        '
        'Emissao
        '
        Me.Emissao.DataPropertyName = "Emissao"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Emissao.DefaultCellStyle = DataGridViewCellStyle11
        Me.Emissao.HeaderText = "Emissão"
        Me.Emissao.MinimumWidth = 6
        Me.Emissao.Name = "Emissao"
        Me.Emissao.ReadOnly = True
        Me.Emissao.Width = 70
        '
        'Cliente
        '
        Me.Cliente.DataPropertyName = "NomeCliente"
        Me.Cliente.HeaderText = "Cliente"
        Me.Cliente.MinimumWidth = 6
        Me.Cliente.Name = "Cliente"
        Me.Cliente.ReadOnly = True
        Me.Cliente.Width = 310
        '
        'TipoOperacao
        '
        Me.TipoOperacao.DataPropertyName = "TipoOperacao"
        Me.TipoOperacao.HeaderText = "Operaçao"
        Me.TipoOperacao.MinimumWidth = 6
        Me.TipoOperacao.Name = "TipoOperacao"
        Me.TipoOperacao.ReadOnly = True
        Me.TipoOperacao.Width = 80
        '
        'Natureza
        '
        Me.Natureza.DataPropertyName = "Natureza"
        Me.Natureza.HeaderText = "Natureza"
        Me.Natureza.MinimumWidth = 6
        Me.Natureza.Name = "Natureza"
        Me.Natureza.ReadOnly = True
        Me.Natureza.Width = 120
        '
        'TStatus
        '
        Me.TStatus.DataPropertyName = "Status"
        Me.TStatus.HeaderText = "Status"
        Me.TStatus.MinimumWidth = 6
        Me.TStatus.Name = "TStatus"
        Me.TStatus.ReadOnly = True
        Me.TStatus.Width = 150
        '
        'Valor
        '
        Me.Valor.DataPropertyName = "ValorNota"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.Format = "N2"
        DataGridViewCellStyle12.NullValue = Nothing
        Me.Valor.DefaultCellStyle = DataGridViewCellStyle12
        Me.Valor.HeaderText = "Valor"
        Me.Valor.MinimumWidth = 6
        Me.Valor.Name = "Valor"
        Me.Valor.ReadOnly = True
        Me.Valor.Width = 125
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.DataPropertyName = "ChaveAcesso"
        Me.ChaveAcesso.HeaderText = "Chave de Acesso"
        Me.ChaveAcesso.MinimumWidth = 6
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.ReadOnly = True
        Me.ChaveAcesso.Width = 260
        '
        'Eletronica
        '
        Me.Eletronica.DataPropertyName = "Eletronica"
        Me.Eletronica.HeaderText = "S/N"
        Me.Eletronica.MinimumWidth = 6
        Me.Eletronica.Name = "Eletronica"
        Me.Eletronica.Width = 35
        '
        'FrmDuplicar
        '
        Me.FrmDuplicar.Location = New System.Drawing.Point(4, 605)
        Me.FrmDuplicar.Name = "FrmDuplicar"
        Me.FrmDuplicar.Size = New System.Drawing.Size(152, 34)
        Me.FrmDuplicar.TabIndex = 20
        Me.FrmDuplicar.Text = "Duplicar NFe"
        Me.FrmDuplicar.UseVisualStyleBackColor = True
        '
        'OptAutorizado
        '
        Me.OptAutorizado.AutoSize = True
        Me.OptAutorizado.Location = New System.Drawing.Point(11, 16)
        Me.OptAutorizado.Name = "OptAutorizado"
        Me.OptAutorizado.Size = New System.Drawing.Size(80, 17)
        Me.OptAutorizado.TabIndex = 21
        Me.OptAutorizado.Text = "Autorizadas"
        Me.OptAutorizado.UseVisualStyleBackColor = True
        '
        'OptLancamento
        '
        Me.OptLancamento.AutoSize = True
        Me.OptLancamento.Location = New System.Drawing.Point(106, 38)
        Me.OptLancamento.Name = "OptLancamento"
        Me.OptLancamento.Size = New System.Drawing.Size(103, 17)
        Me.OptLancamento.TabIndex = 22
        Me.OptLancamento.Text = "Não Autorizadas"
        Me.OptLancamento.UseVisualStyleBackColor = True
        '
        'OptCanceladas
        '
        Me.OptCanceladas.AutoSize = True
        Me.OptCanceladas.Location = New System.Drawing.Point(106, 16)
        Me.OptCanceladas.Name = "OptCanceladas"
        Me.OptCanceladas.Size = New System.Drawing.Size(81, 17)
        Me.OptCanceladas.TabIndex = 23
        Me.OptCanceladas.Text = "Canceladas"
        Me.OptCanceladas.UseVisualStyleBackColor = True
        '
        'OptInutilizadas
        '
        Me.OptInutilizadas.AutoSize = True
        Me.OptInutilizadas.Location = New System.Drawing.Point(11, 38)
        Me.OptInutilizadas.Name = "OptInutilizadas"
        Me.OptInutilizadas.Size = New System.Drawing.Size(77, 17)
        Me.OptInutilizadas.TabIndex = 24
        Me.OptInutilizadas.Text = "Inutilizadas"
        Me.OptInutilizadas.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptTodas)
        Me.GroupBox1.Controls.Add(Me.OptAutorizado)
        Me.GroupBox1.Controls.Add(Me.OptLancamento)
        Me.GroupBox1.Controls.Add(Me.OptInutilizadas)
        Me.GroupBox1.Controls.Add(Me.OptCanceladas)
        Me.GroupBox1.Location = New System.Drawing.Point(639, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 62)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Status"
        '
        'OptTodas
        '
        Me.OptTodas.AutoSize = True
        Me.OptTodas.Checked = True
        Me.OptTodas.Location = New System.Drawing.Point(202, 16)
        Me.OptTodas.Name = "OptTodas"
        Me.OptTodas.Size = New System.Drawing.Size(55, 17)
        Me.OptTodas.TabIndex = 25
        Me.OptTodas.TabStop = True
        Me.OptTodas.Text = "Todas"
        Me.OptTodas.UseVisualStyleBackColor = True
        '
        'ItensP
        '
        Me.ItensP.BackgroundColor = System.Drawing.Color.White
        Me.ItensP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ItensP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.GUN, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn8})
        Me.ItensP.Location = New System.Drawing.Point(4, 469)
        Me.ItensP.Name = "ItensP"
        Me.ItensP.RowHeadersWidth = 5
        Me.ItensP.Size = New System.Drawing.Size(981, 133)
        Me.ItensP.TabIndex = 26
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "CodProduto"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "NomeProduto"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Descrição"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 410
        '
        'GUN
        '
        Me.GUN.DataPropertyName = "Unidade"
        Me.GUN.HeaderText = "UN"
        Me.GUN.MinimumWidth = 6
        Me.GUN.Name = "GUN"
        Me.GUN.ReadOnly = True
        Me.GUN.Width = 50
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "ClassificacaoFiscal"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewTextBoxColumn6.HeaderText = "NCM"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 70
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "CFOP"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewTextBoxColumn5.HeaderText = "CFOP"
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 50
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "CST"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewTextBoxColumn7.HeaderText = "CST"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 40
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Quantidade"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle16.Format = "N3"
        DataGridViewCellStyle16.NullValue = "0"
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewTextBoxColumn3.HeaderText = "Quantidade"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 80
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "ValorUnitario"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Format = "N3"
        DataGridViewCellStyle17.NullValue = "0"
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridViewTextBoxColumn4.HeaderText = "Valor Unit."
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 80
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Format = "N2"
        DataGridViewCellStyle18.NullValue = "0"
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewTextBoxColumn8.HeaderText = "Valor Total"
        Me.DataGridViewTextBoxColumn8.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 125
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 450)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Itens da NF-e"
        '
        'OptRecriar
        '
        Me.OptRecriar.AutoSize = True
        Me.OptRecriar.Location = New System.Drawing.Point(940, 52)
        Me.OptRecriar.Name = "OptRecriar"
        Me.OptRecriar.Size = New System.Drawing.Size(46, 17)
        Me.OptRecriar.TabIndex = 28
        Me.OptRecriar.Text = "S/N"
        Me.OptRecriar.UseVisualStyleBackColor = True
        '
        'CmdRecuperar
        '
        Me.CmdRecuperar.Location = New System.Drawing.Point(801, 608)
        Me.CmdRecuperar.Name = "CmdRecuperar"
        Me.CmdRecuperar.Size = New System.Drawing.Size(184, 34)
        Me.CmdRecuperar.TabIndex = 29
        Me.CmdRecuperar.Text = "Recuperar XML"
        Me.CmdRecuperar.UseVisualStyleBackColor = True
        '
        'LBtotalNotas
        '
        Me.LBtotalNotas.AutoSize = True
        Me.LBtotalNotas.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBtotalNotas.Location = New System.Drawing.Point(182, 49)
        Me.LBtotalNotas.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBtotalNotas.Name = "LBtotalNotas"
        Me.LBtotalNotas.Size = New System.Drawing.Size(0, 17)
        Me.LBtotalNotas.TabIndex = 30
        '
        'FRMPesquisaNotaSaida
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(991, 642)
        Me.Controls.Add(Me.LBtotalNotas)
        Me.Controls.Add(Me.CmdRecuperar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ItensP)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FrmDuplicar)
        Me.Controls.Add(Me.CmdFiltrar)
        Me.Controls.Add(Me.TxtNumeroNota)
        Me.Controls.Add(Me.txtDataF)
        Me.Controls.Add(Me.TxtDatai)
        Me.Controls.Add(Me.TxtCliente)
        Me.Controls.Add(Me.Itens)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Soeletronica)
        Me.Controls.Add(Me.OptRecriar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMPesquisaNotaSaida"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pesquisa Nota Fiscal"
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ItensP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmdFiltrar As System.Windows.Forms.Button
    Friend WithEvents Soeletronica As System.Windows.Forms.CheckBox
    Friend WithEvents TxtNumeroNota As System.Windows.Forms.TextBox
    Friend WithEvents txtDataF As System.Windows.Forms.MaskedTextBox
    Friend WithEvents TxtDatai As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtCliente As System.Windows.Forms.TextBox
    Friend WithEvents Itens As System.Windows.Forms.DataGridView
    Friend WithEvents FrmDuplicar As System.Windows.Forms.Button
    Friend WithEvents OptAutorizado As System.Windows.Forms.RadioButton
    Friend WithEvents OptLancamento As System.Windows.Forms.RadioButton
    Friend WithEvents OptCanceladas As System.Windows.Forms.RadioButton
    Friend WithEvents OptInutilizadas As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptTodas As System.Windows.Forms.RadioButton
    Friend WithEvents ItensP As DataGridView
    Friend WithEvents Label4 As Label
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents GUN As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents OptRecriar As CheckBox
    Friend WithEvents Codigo As DataGridViewTextBoxColumn
    Friend WithEvents NumeroNota As DataGridViewTextBoxColumn
    Friend WithEvents Emissao As DataGridViewTextBoxColumn
    Friend WithEvents Cliente As DataGridViewTextBoxColumn
    Friend WithEvents TipoOperacao As DataGridViewTextBoxColumn
    Friend WithEvents Natureza As DataGridViewTextBoxColumn
    Friend WithEvents TStatus As DataGridViewTextBoxColumn
    Friend WithEvents Valor As DataGridViewTextBoxColumn
    Friend WithEvents ChaveAcesso As DataGridViewTextBoxColumn
    Friend WithEvents Eletronica As DataGridViewCheckBoxColumn
    Friend WithEvents CmdRecuperar As Button
    Friend WithEvents LBtotalNotas As Label
End Class
