<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMListaPedidosCliente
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
        Dim DefaultCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DefaultCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DefaultCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMListaPedidosCliente))
        Me.Itens = New System.Windows.Forms.DataGridView()
        Me.Selecao = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumeroOrcamento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Emissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vendedor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Previsão = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataI = New System.Windows.Forms.MaskedTextBox()
        Me.DataF = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdFiltro = New System.Windows.Forms.Button()
        Me.NumeroPedido = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptOrcamento = New System.Windows.Forms.CheckBox()
        Me.OPtTodos = New System.Windows.Forms.RadioButton()
        Me.OptNaoFaturado = New System.Windows.Forms.RadioButton()
        Me.OptFaturado = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CupomNaoEmitido = New System.Windows.Forms.RadioButton()
        Me.CupomTodos = New System.Windows.Forms.RadioButton()
        Me.CupomEmitido = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtCliente = New System.Windows.Forms.TextBox()
        Me.CmdConfirma = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TSelecionado = New System.Windows.Forms.Label()
        Me.GridItem = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValorUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GVTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.GridItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Itens
        '
        Me.Itens.AllowUserToOrderColumns = True
        Me.Itens.BackgroundColor = System.Drawing.Color.White
        Me.Itens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Selecao, Me.Codigo, Me.NumeroOrcamento, Me.Emissao, Me.Vendedor, Me.Cliente, Me.Previsão, Me.ValorTotal})
        Me.Itens.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.Itens.Location = New System.Drawing.Point(9, 68)
        Me.Itens.Name = "Itens"
        Me.Itens.RowHeadersWidth = 8
        Me.Itens.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Itens.Size = New System.Drawing.Size(924, 331)
        Me.Itens.TabIndex = 1
        '
        'Selecao
        '
        Me.Selecao.HeaderText = "S/N"
        Me.Selecao.Name = "Selecao"
        Me.Selecao.Width = 40
        '
        'Codigo
        '
        Me.Codigo.DataPropertyName = "Codigo"
        Me.Codigo.HeaderText = "Codigo"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        Me.Codigo.Visible = False
        Me.Codigo.Width = 5
        '
        'NumeroOrcamento
        '
        Me.NumeroOrcamento.DataPropertyName = "numeroorcamento"
        DefaultCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NumeroOrcamento.DefaultCellStyle = DefaultCellStyle1
        Me.NumeroOrcamento.HeaderText = "Nº Orçamento"
        Me.NumeroOrcamento.Name = "NumeroOrcamento"
        Me.NumeroOrcamento.ReadOnly = True
        Me.NumeroOrcamento.Width = 90
        '
        'Emissao
        '
        Me.Emissao.DataPropertyName = "Emissao"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.Format = "d"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.Emissao.DefaultCellStyle = DataGridViewCellStyle1
        Me.Emissao.HeaderText = "Emissao"
        Me.Emissao.Name = "Emissao"
        Me.Emissao.ReadOnly = True
        Me.Emissao.Width = 90
        '
        'Vendedor
        '
        Me.Vendedor.DataPropertyName = "NomeVendedor"
        Me.Vendedor.HeaderText = "Vendedor"
        Me.Vendedor.Name = "Vendedor"
        Me.Vendedor.ReadOnly = True
        Me.Vendedor.Width = 250
        '
        'Cliente
        '
        Me.Cliente.DataPropertyName = "NomeCliente"
        Me.Cliente.HeaderText = "Cliente"
        Me.Cliente.Name = "Cliente"
        Me.Cliente.ReadOnly = True
        Me.Cliente.Width = 300
        '
        'Previsão
        '
        Me.Previsão.DataPropertyName = "DataPrevisao"
        DefaultCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DefaultCellStyle2.Format = "d"
        DefaultCellStyle2.NullValue = Nothing
        Me.Previsão.DefaultCellStyle = DefaultCellStyle2
        Me.Previsão.HeaderText = "Previsão"
        Me.Previsão.Name = "Previsão"
        Me.Previsão.ReadOnly = True
        Me.Previsão.Width = 90
        '
        'ValorTotal
        '
        Me.ValorTotal.DataPropertyName = "valornota"
        DefaultCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DefaultCellStyle3.Format = "N2"
        DefaultCellStyle3.NullValue = Nothing
        Me.ValorTotal.DefaultCellStyle = DefaultCellStyle3
        Me.ValorTotal.HeaderText = "Valor Total"
        Me.ValorTotal.Name = "ValorTotal"
        Me.ValorTotal.ReadOnly = True
        '
        'DataI
        '
        Me.DataI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataI.Location = New System.Drawing.Point(105, 21)
        Me.DataI.Mask = "99/99/99"
        Me.DataI.Name = "DataI"
        Me.DataI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataI.Size = New System.Drawing.Size(64, 20)
        Me.DataI.TabIndex = 2
        '
        'DataF
        '
        Me.DataF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataF.Location = New System.Drawing.Point(170, 21)
        Me.DataF.Mask = "99/99/99"
        Me.DataF.Name = "DataF"
        Me.DataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataF.Size = New System.Drawing.Size(65, 20)
        Me.DataF.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(102, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Periodo de Emissão"
        '
        'CmdFiltro
        '
        Me.CmdFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFiltro.Location = New System.Drawing.Point(837, 35)
        Me.CmdFiltro.Name = "CmdFiltro"
        Me.CmdFiltro.Size = New System.Drawing.Size(82, 26)
        Me.CmdFiltro.TabIndex = 5
        Me.CmdFiltro.Text = "Filtro"
        Me.CmdFiltro.UseVisualStyleBackColor = True
        AddHandler Me.CmdFiltro.Click, AddressOf Me.CmdFiltro_Click_1
        '
        'NumeroPedido
        '
        Me.NumeroPedido.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroPedido.Location = New System.Drawing.Point(9, 21)
        Me.NumeroPedido.Name = "NumeroPedido"
        Me.NumeroPedido.Size = New System.Drawing.Size(90, 20)
        Me.NumeroPedido.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Nº Pedido"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(837, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(82, 27)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Limpa Data"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptOrcamento)
        Me.GroupBox1.Controls.Add(Me.OPtTodos)
        Me.GroupBox1.Controls.Add(Me.OptNaoFaturado)
        Me.GroupBox1.Controls.Add(Me.OptFaturado)
        Me.GroupBox1.Location = New System.Drawing.Point(438, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(222, 56)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tipo"
        '
        'OptOrcamento
        '
        Me.OptOrcamento.AutoSize = True
        Me.OptOrcamento.Location = New System.Drawing.Point(106, 34)
        Me.OptOrcamento.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.OptOrcamento.Name = "OptOrcamento"
        Me.OptOrcamento.Size = New System.Drawing.Size(114, 17)
        Me.OptOrcamento.TabIndex = 3
        Me.OptOrcamento.Text = "Incluir Orçamentos"
        Me.OptOrcamento.UseVisualStyleBackColor = True
        '
        'OPtTodos
        '
        Me.OPtTodos.AutoSize = True
        Me.OPtTodos.Location = New System.Drawing.Point(131, 15)
        Me.OPtTodos.Name = "OPtTodos"
        Me.OPtTodos.Size = New System.Drawing.Size(55, 17)
        Me.OPtTodos.TabIndex = 2
        Me.OPtTodos.TabStop = True
        Me.OPtTodos.Text = "Todos"
        Me.OPtTodos.UseVisualStyleBackColor = True
        '
        'OptNaoFaturado
        '
        Me.OptNaoFaturado.AutoSize = True
        Me.OptNaoFaturado.Checked = True
        Me.OptNaoFaturado.Location = New System.Drawing.Point(6, 15)
        Me.OptNaoFaturado.Name = "OptNaoFaturado"
        Me.OptNaoFaturado.Size = New System.Drawing.Size(108, 17)
        Me.OptNaoFaturado.TabIndex = 1
        Me.OptNaoFaturado.TabStop = True
        Me.OptNaoFaturado.Text = "NF-e Não Emitida"
        Me.OptNaoFaturado.UseVisualStyleBackColor = True
        '
        'OptFaturado
        '
        Me.OptFaturado.AutoSize = True
        Me.OptFaturado.Location = New System.Drawing.Point(6, 34)
        Me.OptFaturado.Name = "OptFaturado"
        Me.OptFaturado.Size = New System.Drawing.Size(85, 17)
        Me.OptFaturado.TabIndex = 0
        Me.OptFaturado.Text = "NF-e Emitida"
        Me.OptFaturado.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CupomNaoEmitido)
        Me.GroupBox2.Controls.Add(Me.CupomTodos)
        Me.GroupBox2.Controls.Add(Me.CupomEmitido)
        Me.GroupBox2.Location = New System.Drawing.Point(666, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(157, 56)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cupom Fiscal"
        '
        'CupomNaoEmitido
        '
        Me.CupomNaoEmitido.AutoSize = True
        Me.CupomNaoEmitido.Checked = True
        Me.CupomNaoEmitido.Location = New System.Drawing.Point(6, 16)
        Me.CupomNaoEmitido.Name = "CupomNaoEmitido"
        Me.CupomNaoEmitido.Size = New System.Drawing.Size(85, 17)
        Me.CupomNaoEmitido.TabIndex = 1
        Me.CupomNaoEmitido.TabStop = True
        Me.CupomNaoEmitido.Text = " Não Emitido"
        Me.CupomNaoEmitido.UseVisualStyleBackColor = True
        '
        'CupomTodos
        '
        Me.CupomTodos.AutoSize = True
        Me.CupomTodos.Location = New System.Drawing.Point(100, 16)
        Me.CupomTodos.Name = "CupomTodos"
        Me.CupomTodos.Size = New System.Drawing.Size(55, 17)
        Me.CupomTodos.TabIndex = 2
        Me.CupomTodos.TabStop = True
        Me.CupomTodos.Text = "Todos"
        Me.CupomTodos.UseVisualStyleBackColor = True
        '
        'CupomEmitido
        '
        Me.CupomEmitido.AutoSize = True
        Me.CupomEmitido.Location = New System.Drawing.Point(6, 34)
        Me.CupomEmitido.Name = "CupomEmitido"
        Me.CupomEmitido.Size = New System.Drawing.Size(59, 17)
        Me.CupomEmitido.TabIndex = 0
        Me.CupomEmitido.Text = "Emitida"
        Me.CupomEmitido.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(238, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Cliente"
        '
        'TxtCliente
        '
        Me.TxtCliente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCliente.Location = New System.Drawing.Point(241, 21)
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.Size = New System.Drawing.Size(192, 20)
        Me.TxtCliente.TabIndex = 11
        '
        'CmdConfirma
        '
        Me.CmdConfirma.BackColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdConfirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConfirma.Location = New System.Drawing.Point(4, 537)
        Me.CmdConfirma.Name = "CmdConfirma"
        Me.CmdConfirma.Size = New System.Drawing.Size(209, 37)
        Me.CmdConfirma.TabIndex = 13
        Me.CmdConfirma.Text = "Confirma Pedidos Selecionados"
        Me.CmdConfirma.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(628, 404)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(142, 20)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Total Selecionado"
        '
        'TSelecionado
        '
        Me.TSelecionado.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TSelecionado.Location = New System.Drawing.Point(791, 399)
        Me.TSelecionado.Name = "TSelecionado"
        Me.TSelecionado.Size = New System.Drawing.Size(142, 29)
        Me.TSelecionado.TabIndex = 16
        Me.TSelecionado.Text = "0,00"
        Me.TSelecionado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GridItem
        '
        Me.GridItem.AllowUserToAddRows = False
        Me.GridItem.AllowUserToDeleteRows = False
        Me.GridItem.AllowUserToOrderColumns = True
        Me.GridItem.BackgroundColor = System.Drawing.Color.White
        Me.GridItem.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.GValorUnit, Me.GVTotal})
        Me.GridItem.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.GridItem.Location = New System.Drawing.Point(4, 428)
        Me.GridItem.Name = "GridItem"
        Me.GridItem.RowHeadersWidth = 8
        Me.GridItem.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GridItem.Size = New System.Drawing.Size(929, 100)
        Me.GridItem.TabIndex = 17
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "CodigoPesquisa"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Codigo"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 150
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "NomeProduto"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTextBoxColumn2.HeaderText = "Descricao"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 430
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Unidade"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.NullValue = Nothing
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn3.HeaderText = "UN"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 40
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Quantidade"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = "0"
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn4.HeaderText = "Quantidade"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'GValorUnit
        '
        Me.GValorUnit.DataPropertyName = "ValorUnitario"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = "0"
        Me.GValorUnit.DefaultCellStyle = DataGridViewCellStyle5
        Me.GValorUnit.HeaderText = "Valor Unit"
        Me.GValorUnit.Name = "GValorUnit"
        '
        'GVTotal
        '
        Me.GVTotal.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.NullValue = "0"
        Me.GVTotal.DefaultCellStyle = DataGridViewCellStyle6
        Me.GVTotal.HeaderText = "Sub Total"
        Me.GVTotal.Name = "GVTotal"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 407)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(124, 20)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Itens do Pedido"
        '
        'FRMListaPedidosCliente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(193, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(952, 574)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GridItem)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CmdConfirma)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TxtCliente)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.NumeroPedido)
        Me.Controls.Add(Me.CmdFiltro)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.Itens)
        Me.Controls.Add(Me.TSelecionado)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRMListaPedidosCliente"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lista de Pedidos a Faturar"
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.GridItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Itens As System.Windows.Forms.DataGridView
    Friend WithEvents DataI As System.Windows.Forms.MaskedTextBox
    Friend WithEvents DataF As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdFiltro As System.Windows.Forms.Button
    Friend WithEvents NumeroPedido As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OPtTodos As System.Windows.Forms.RadioButton
    Friend WithEvents OptNaoFaturado As System.Windows.Forms.RadioButton
    Friend WithEvents OptFaturado As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CupomTodos As System.Windows.Forms.RadioButton
    Friend WithEvents CupomNaoEmitido As System.Windows.Forms.RadioButton
    Friend WithEvents CupomEmitido As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtCliente As System.Windows.Forms.TextBox
    Friend WithEvents CmdConfirma As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TSelecionado As System.Windows.Forms.Label
    Friend WithEvents GridItem As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GValorUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GVTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Selecao As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Codigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NumeroOrcamento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Emissao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vendedor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cliente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Previsão As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValorTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OptOrcamento As System.Windows.Forms.CheckBox
End Class
