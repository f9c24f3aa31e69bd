<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImposto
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Tab = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.VerConsumidor = New System.Windows.Forms.CheckBox()
        Me.Consumidor = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CSTSimples = New System.Windows.Forms.TextBox()
        Me.CodigoCFOP = New System.Windows.Forms.Label()
        Me.CmdLancar = New System.Windows.Forms.Button()
        Me.Padrao = New System.Windows.Forms.CheckBox()
        Me.Saida = New System.Windows.Forms.CheckBox()
        Me.Entrada = New System.Windows.Forms.CheckBox()
        Me.Devolucao = New System.Windows.Forms.CheckBox()
        Me.Transporte = New System.Windows.Forms.CheckBox()
        Me.Comunicacao = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CSTPossiveis = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Descricao = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CFOP = New System.Windows.Forms.TextBox()
        Me.VerSaidas = New System.Windows.Forms.CheckBox()
        Me.VerEntrada = New System.Windows.Forms.CheckBox()
        Me.GridCFOP = New System.Windows.Forms.DataGridView()
        Me.TxtIDCfop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtCFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtConsumidor = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtDescricaoCFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtListaCST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxTListaSimples = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtComunicacao = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtTransporte = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtDevolucao = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxrEntrada = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtSaida = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtPadraoCfop = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GridCST = New System.Windows.Forms.DataGridView()
        Me.TxtIDCST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtCSTCst = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtCstDescricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TXTCalculaST = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtCalculaDiferimento = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtAproveitaCredito = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtReduzBC = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtReduzBCST = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtConsFinal = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtModalidadeBaseCalculo = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TxtMotivoDesoneracao = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TxtModalidadeBaseCalculoST = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TxtPadraoCst = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GridPisCofins = New System.Windows.Forms.DataGridView()
        Me.TxtIDPisCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtCSTPisConfis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtDescricaoPisCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtAliquotaPis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtAliquotaCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtPadrao = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GridEstados = New System.Windows.Forms.DataGridView()
        Me.TxtIDEstado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtEstado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtAliquotaICMS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtAliquotaInterEstadual = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AliquotaFCP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CmNovo = New System.Windows.Forms.Button()
        Me.CmdBuscaNCM = New System.Windows.Forms.Button()
        Me.CmdSAlvarNCM = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Cad_CEST = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ImpostoTotal = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Cad_Descricao = New System.Windows.Forms.TextBox()
        Me.LBNCM = New System.Windows.Forms.Label()
        Me.Cad_NCM = New System.Windows.Forms.TextBox()
        Me.IDNCM = New System.Windows.Forms.Label()
        Me.GridNCM = New System.Windows.Forms.DataGridView()
        Me.txtIDNcm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtNCM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtDescricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtAliquota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtCest = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AliquotaCreditoICMS = New System.Windows.Forms.TextBox()
        Me.CRT = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Tab.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.GridCFOP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        CType(Me.GridCST, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.GridPisCofins, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.GridEstados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.GridNCM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Tab
        '
        Me.Tab.Controls.Add(Me.TabPage5)
        Me.Tab.Controls.Add(Me.TabPage1)
        Me.Tab.Controls.Add(Me.TabPage2)
        Me.Tab.Controls.Add(Me.TabPage3)
        Me.Tab.Controls.Add(Me.TabPage4)
        Me.Tab.Location = New System.Drawing.Point(3, 57)
        Me.Tab.Name = "Tab"
        Me.Tab.SelectedIndex = 0
        Me.Tab.Size = New System.Drawing.Size(1126, 590)
        Me.Tab.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.VerConsumidor)
        Me.TabPage5.Controls.Add(Me.Consumidor)
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Controls.Add(Me.CSTSimples)
        Me.TabPage5.Controls.Add(Me.CodigoCFOP)
        Me.TabPage5.Controls.Add(Me.CmdLancar)
        Me.TabPage5.Controls.Add(Me.Padrao)
        Me.TabPage5.Controls.Add(Me.Saida)
        Me.TabPage5.Controls.Add(Me.Entrada)
        Me.TabPage5.Controls.Add(Me.Devolucao)
        Me.TabPage5.Controls.Add(Me.Transporte)
        Me.TabPage5.Controls.Add(Me.Comunicacao)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.CSTPossiveis)
        Me.TabPage5.Controls.Add(Me.Label4)
        Me.TabPage5.Controls.Add(Me.Descricao)
        Me.TabPage5.Controls.Add(Me.Label3)
        Me.TabPage5.Controls.Add(Me.CFOP)
        Me.TabPage5.Controls.Add(Me.VerSaidas)
        Me.TabPage5.Controls.Add(Me.VerEntrada)
        Me.TabPage5.Controls.Add(Me.GridCFOP)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1118, 564)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "CFOP"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'VerConsumidor
        '
        Me.VerConsumidor.AutoSize = True
        Me.VerConsumidor.Location = New System.Drawing.Point(207, 5)
        Me.VerConsumidor.Name = "VerConsumidor"
        Me.VerConsumidor.Size = New System.Drawing.Size(116, 17)
        Me.VerConsumidor.TabIndex = 21
        Me.VerConsumidor.Text = "Ver Só Consumidor"
        Me.VerConsumidor.UseVisualStyleBackColor = True
        '
        'Consumidor
        '
        Me.Consumidor.AutoSize = True
        Me.Consumidor.Location = New System.Drawing.Point(541, 55)
        Me.Consumidor.Name = "Consumidor"
        Me.Consumidor.Size = New System.Drawing.Size(81, 17)
        Me.Consumidor.TabIndex = 20
        Me.Consumidor.Text = "Consumidor"
        Me.Consumidor.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(419, 36)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(116, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "CST Possíveis Simples"
        '
        'CSTSimples
        '
        Me.CSTSimples.Location = New System.Drawing.Point(422, 55)
        Me.CSTSimples.Name = "CSTSimples"
        Me.CSTSimples.Size = New System.Drawing.Size(113, 20)
        Me.CSTSimples.TabIndex = 18
        '
        'CodigoCFOP
        '
        Me.CodigoCFOP.AutoSize = True
        Me.CodigoCFOP.Location = New System.Drawing.Point(351, 9)
        Me.CodigoCFOP.Name = "CodigoCFOP"
        Me.CodigoCFOP.Size = New System.Drawing.Size(0, 13)
        Me.CodigoCFOP.TabIndex = 17
        Me.CodigoCFOP.Visible = False
        '
        'CmdLancar
        '
        Me.CmdLancar.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdLancar.Location = New System.Drawing.Point(1036, 42)
        Me.CmdLancar.Name = "CmdLancar"
        Me.CmdLancar.Size = New System.Drawing.Size(75, 30)
        Me.CmdLancar.TabIndex = 16
        Me.CmdLancar.Text = "Lançar"
        Me.CmdLancar.UseVisualStyleBackColor = False
        '
        'Padrao
        '
        Me.Padrao.AutoSize = True
        Me.Padrao.Location = New System.Drawing.Point(979, 55)
        Me.Padrao.Name = "Padrao"
        Me.Padrao.Size = New System.Drawing.Size(60, 17)
        Me.Padrao.TabIndex = 15
        Me.Padrao.Text = "Padrão"
        Me.Padrao.UseVisualStyleBackColor = True
        '
        'Saida
        '
        Me.Saida.AutoSize = True
        Me.Saida.Location = New System.Drawing.Point(929, 55)
        Me.Saida.Name = "Saida"
        Me.Saida.Size = New System.Drawing.Size(55, 17)
        Me.Saida.TabIndex = 14
        Me.Saida.Text = "Saída"
        Me.Saida.UseVisualStyleBackColor = True
        '
        'Entrada
        '
        Me.Entrada.AutoSize = True
        Me.Entrada.Location = New System.Drawing.Point(860, 55)
        Me.Entrada.Name = "Entrada"
        Me.Entrada.Size = New System.Drawing.Size(63, 17)
        Me.Entrada.TabIndex = 13
        Me.Entrada.Text = "Entrada"
        Me.Entrada.UseVisualStyleBackColor = True
        '
        'Devolucao
        '
        Me.Devolucao.AutoSize = True
        Me.Devolucao.Location = New System.Drawing.Point(787, 55)
        Me.Devolucao.Name = "Devolucao"
        Me.Devolucao.Size = New System.Drawing.Size(78, 17)
        Me.Devolucao.TabIndex = 12
        Me.Devolucao.Text = "Devolução"
        Me.Devolucao.UseVisualStyleBackColor = True
        '
        'Transporte
        '
        Me.Transporte.AutoSize = True
        Me.Transporte.Location = New System.Drawing.Point(713, 55)
        Me.Transporte.Name = "Transporte"
        Me.Transporte.Size = New System.Drawing.Size(77, 17)
        Me.Transporte.TabIndex = 11
        Me.Transporte.Text = "Transporte"
        Me.Transporte.UseVisualStyleBackColor = True
        '
        'Comunicacao
        '
        Me.Comunicacao.AutoSize = True
        Me.Comunicacao.Location = New System.Drawing.Point(626, 55)
        Me.Comunicacao.Name = "Comunicacao"
        Me.Comunicacao.Size = New System.Drawing.Size(91, 17)
        Me.Comunicacao.TabIndex = 10
        Me.Comunicacao.Text = "Comunicação"
        Me.Comunicacao.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(302, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "CST Possíveis"
        '
        'CSTPossiveis
        '
        Me.CSTPossiveis.Location = New System.Drawing.Point(305, 55)
        Me.CSTPossiveis.Name = "CSTPossiveis"
        Me.CSTPossiveis.Size = New System.Drawing.Size(111, 20)
        Me.CSTPossiveis.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(75, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Descrição"
        '
        'Descricao
        '
        Me.Descricao.Location = New System.Drawing.Point(75, 55)
        Me.Descricao.Name = "Descricao"
        Me.Descricao.Size = New System.Drawing.Size(224, 20)
        Me.Descricao.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "CFOP"
        '
        'CFOP
        '
        Me.CFOP.Location = New System.Drawing.Point(6, 55)
        Me.CFOP.Name = "CFOP"
        Me.CFOP.Size = New System.Drawing.Size(63, 20)
        Me.CFOP.TabIndex = 4
        '
        'VerSaidas
        '
        Me.VerSaidas.AutoSize = True
        Me.VerSaidas.Checked = True
        Me.VerSaidas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VerSaidas.Location = New System.Drawing.Point(122, 5)
        Me.VerSaidas.Name = "VerSaidas"
        Me.VerSaidas.Size = New System.Drawing.Size(79, 17)
        Me.VerSaidas.TabIndex = 3
        Me.VerSaidas.Text = "Ver Saídas"
        Me.VerSaidas.UseVisualStyleBackColor = True
        '
        'VerEntrada
        '
        Me.VerEntrada.AutoSize = True
        Me.VerEntrada.Location = New System.Drawing.Point(19, 5)
        Me.VerEntrada.Name = "VerEntrada"
        Me.VerEntrada.Size = New System.Drawing.Size(87, 17)
        Me.VerEntrada.TabIndex = 2
        Me.VerEntrada.Text = "Ver Entradas"
        Me.VerEntrada.UseVisualStyleBackColor = True
        '
        'GridCFOP
        '
        Me.GridCFOP.BackgroundColor = System.Drawing.Color.White
        Me.GridCFOP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridCFOP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TxtIDCfop, Me.TxtCFOP, Me.TxtConsumidor, Me.TxtDescricaoCFOP, Me.TxtListaCST, Me.TxTListaSimples, Me.TxtComunicacao, Me.TxtTransporte, Me.TxtDevolucao, Me.TxrEntrada, Me.TxtSaida, Me.TxtPadraoCfop})
        Me.GridCFOP.Location = New System.Drawing.Point(2, 81)
        Me.GridCFOP.Name = "GridCFOP"
        Me.GridCFOP.RowHeadersWidth = 12
        Me.GridCFOP.Size = New System.Drawing.Size(1109, 478)
        Me.GridCFOP.TabIndex = 1
        '
        'TxtIDCfop
        '
        Me.TxtIDCfop.DataPropertyName = "id"
        Me.TxtIDCfop.HeaderText = "ID"
        Me.TxtIDCfop.Name = "TxtIDCfop"
        Me.TxtIDCfop.Visible = False
        '
        'TxtCFOP
        '
        Me.TxtCFOP.DataPropertyName = "Cfop"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtCFOP.DefaultCellStyle = DataGridViewCellStyle1
        Me.TxtCFOP.HeaderText = "CFOP"
        Me.TxtCFOP.Name = "TxtCFOP"
        Me.TxtCFOP.Width = 70
        '
        'TxtConsumidor
        '
        Me.TxtConsumidor.DataPropertyName = "Consumidor"
        Me.TxtConsumidor.HeaderText = "Cons."
        Me.TxtConsumidor.Name = "TxtConsumidor"
        Me.TxtConsumidor.Width = 50
        '
        'TxtDescricaoCFOP
        '
        Me.TxtDescricaoCFOP.DataPropertyName = "Descricao"
        Me.TxtDescricaoCFOP.HeaderText = "Descrição"
        Me.TxtDescricaoCFOP.Name = "TxtDescricaoCFOP"
        Me.TxtDescricaoCFOP.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TxtDescricaoCFOP.Width = 290
        '
        'TxtListaCST
        '
        Me.TxtListaCST.DataPropertyName = "ListaCST"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtListaCST.DefaultCellStyle = DataGridViewCellStyle2
        Me.TxtListaCST.HeaderText = "CST Possiveis"
        Me.TxtListaCST.Name = "TxtListaCST"
        Me.TxtListaCST.Width = 140
        '
        'TxTListaSimples
        '
        Me.TxTListaSimples.DataPropertyName = "ListaCSTSimples"
        Me.TxTListaSimples.HeaderText = "CST Simples"
        Me.TxTListaSimples.Name = "TxTListaSimples"
        Me.TxTListaSimples.Width = 140
        '
        'TxtComunicacao
        '
        Me.TxtComunicacao.DataPropertyName = "Comunicacao"
        Me.TxtComunicacao.HeaderText = "Comunicação"
        Me.TxtComunicacao.Name = "TxtComunicacao"
        Me.TxtComunicacao.Width = 80
        '
        'TxtTransporte
        '
        Me.TxtTransporte.DataPropertyName = "Transporte"
        Me.TxtTransporte.HeaderText = "Transporte"
        Me.TxtTransporte.Name = "TxtTransporte"
        Me.TxtTransporte.Width = 70
        '
        'TxtDevolucao
        '
        Me.TxtDevolucao.DataPropertyName = "Devolucao"
        Me.TxtDevolucao.HeaderText = "Devolução"
        Me.TxtDevolucao.Name = "TxtDevolucao"
        Me.TxtDevolucao.Width = 70
        '
        'TxrEntrada
        '
        Me.TxrEntrada.DataPropertyName = "Entrada"
        Me.TxrEntrada.HeaderText = "Entrada"
        Me.TxrEntrada.Name = "TxrEntrada"
        Me.TxrEntrada.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TxrEntrada.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.TxrEntrada.Width = 50
        '
        'TxtSaida
        '
        Me.TxtSaida.DataPropertyName = "Saida"
        Me.TxtSaida.HeaderText = "Saida"
        Me.TxtSaida.Name = "TxtSaida"
        Me.TxtSaida.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TxtSaida.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.TxtSaida.Width = 50
        '
        'TxtPadraoCfop
        '
        Me.TxtPadraoCfop.DataPropertyName = "Padrao"
        Me.TxtPadraoCfop.HeaderText = "Padrao"
        Me.TxtPadraoCfop.Name = "TxtPadraoCfop"
        Me.TxtPadraoCfop.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TxtPadraoCfop.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.TxtPadraoCfop.Width = 50
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GridCST)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1118, 564)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "CST"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GridCST
        '
        Me.GridCST.BackgroundColor = System.Drawing.Color.White
        Me.GridCST.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridCST.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TxtIDCST, Me.TxtCSTCst, Me.TxtCstDescricao, Me.TXTCalculaST, Me.TxtCalculaDiferimento, Me.TxtAproveitaCredito, Me.TxtReduzBC, Me.TxtReduzBCST, Me.TxtConsFinal, Me.TxtModalidadeBaseCalculo, Me.TxtMotivoDesoneracao, Me.TxtModalidadeBaseCalculoST, Me.TxtPadraoCst})
        Me.GridCST.Location = New System.Drawing.Point(4, 6)
        Me.GridCST.Name = "GridCST"
        Me.GridCST.RowHeadersWidth = 12
        Me.GridCST.Size = New System.Drawing.Size(1108, 552)
        Me.GridCST.TabIndex = 0
        '
        'TxtIDCST
        '
        Me.TxtIDCST.DataPropertyName = "ID"
        Me.TxtIDCST.HeaderText = "ID"
        Me.TxtIDCST.Name = "TxtIDCST"
        Me.TxtIDCST.Visible = False
        '
        'TxtCSTCst
        '
        Me.TxtCSTCst.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TxtCSTCst.DataPropertyName = "CST"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtCSTCst.DefaultCellStyle = DataGridViewCellStyle3
        Me.TxtCSTCst.HeaderText = "CST"
        Me.TxtCSTCst.Name = "TxtCSTCst"
        Me.TxtCSTCst.Width = 53
        '
        'TxtCstDescricao
        '
        Me.TxtCstDescricao.DataPropertyName = "Descricao"
        Me.TxtCstDescricao.HeaderText = "Descrição"
        Me.TxtCstDescricao.Name = "TxtCstDescricao"
        Me.TxtCstDescricao.Width = 140
        '
        'TXTCalculaST
        '
        Me.TXTCalculaST.DataPropertyName = "CalculaST"
        Me.TXTCalculaST.HeaderText = "Calc. ST"
        Me.TXTCalculaST.Name = "TXTCalculaST"
        Me.TXTCalculaST.Width = 70
        '
        'TxtCalculaDiferimento
        '
        Me.TxtCalculaDiferimento.DataPropertyName = "CalculaDiferimento"
        Me.TxtCalculaDiferimento.HeaderText = "Calc.Dif"
        Me.TxtCalculaDiferimento.Name = "TxtCalculaDiferimento"
        Me.TxtCalculaDiferimento.Width = 70
        '
        'TxtAproveitaCredito
        '
        Me.TxtAproveitaCredito.DataPropertyName = "AproveitaCredito"
        Me.TxtAproveitaCredito.HeaderText = "Aproveita Crédito Simples"
        Me.TxtAproveitaCredito.Name = "TxtAproveitaCredito"
        '
        'TxtReduzBC
        '
        Me.TxtReduzBC.DataPropertyName = "ReduzBC"
        Me.TxtReduzBC.HeaderText = "Reduz BC"
        Me.TxtReduzBC.Name = "TxtReduzBC"
        Me.TxtReduzBC.Width = 60
        '
        'TxtReduzBCST
        '
        Me.TxtReduzBCST.DataPropertyName = "ReduzBCST"
        Me.TxtReduzBCST.HeaderText = "Reduz BC ST"
        Me.TxtReduzBCST.Name = "TxtReduzBCST"
        Me.TxtReduzBCST.Width = 60
        '
        'TxtConsFinal
        '
        Me.TxtConsFinal.DataPropertyName = "ConsFinal"
        Me.TxtConsFinal.HeaderText = "Cons. Final"
        Me.TxtConsFinal.Name = "TxtConsFinal"
        Me.TxtConsFinal.Width = 70
        '
        'TxtModalidadeBaseCalculo
        '
        Me.TxtModalidadeBaseCalculo.DataPropertyName = "NomeModBC"
        Me.TxtModalidadeBaseCalculo.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.TxtModalidadeBaseCalculo.HeaderText = "Mod. Base Calculo"
        Me.TxtModalidadeBaseCalculo.Name = "TxtModalidadeBaseCalculo"
        Me.TxtModalidadeBaseCalculo.Width = 130
        '
        'TxtMotivoDesoneracao
        '
        Me.TxtMotivoDesoneracao.DataPropertyName = "NomeDesoneracao"
        Me.TxtMotivoDesoneracao.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.TxtMotivoDesoneracao.HeaderText = "Motivo Desoneração"
        Me.TxtMotivoDesoneracao.Name = "TxtMotivoDesoneracao"
        Me.TxtMotivoDesoneracao.Width = 130
        '
        'TxtModalidadeBaseCalculoST
        '
        Me.TxtModalidadeBaseCalculoST.DataPropertyName = "NomeModBCST"
        Me.TxtModalidadeBaseCalculoST.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.TxtModalidadeBaseCalculoST.HeaderText = "Mod.Base Calculo ST"
        Me.TxtModalidadeBaseCalculoST.Name = "TxtModalidadeBaseCalculoST"
        Me.TxtModalidadeBaseCalculoST.Width = 130
        '
        'TxtPadraoCst
        '
        Me.TxtPadraoCst.DataPropertyName = "Padrao"
        Me.TxtPadraoCst.HeaderText = "Padrão"
        Me.TxtPadraoCst.Name = "TxtPadraoCst"
        Me.TxtPadraoCst.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TxtPadraoCst.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.TxtPadraoCst.Width = 50
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GridPisCofins)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1118, 564)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Pis/Cofins"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GridPisCofins
        '
        Me.GridPisCofins.BackgroundColor = System.Drawing.Color.White
        Me.GridPisCofins.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridPisCofins.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TxtIDPisCofins, Me.TxtCSTPisConfis, Me.TxtDescricaoPisCofins, Me.TxtAliquotaPis, Me.TxtAliquotaCofins, Me.TxtPadrao})
        Me.GridPisCofins.Location = New System.Drawing.Point(5, 7)
        Me.GridPisCofins.Name = "GridPisCofins"
        Me.GridPisCofins.RowHeadersWidth = 12
        Me.GridPisCofins.Size = New System.Drawing.Size(1106, 551)
        Me.GridPisCofins.TabIndex = 0
        '
        'TxtIDPisCofins
        '
        Me.TxtIDPisCofins.DataPropertyName = "ID"
        Me.TxtIDPisCofins.HeaderText = "ID"
        Me.TxtIDPisCofins.Name = "TxtIDPisCofins"
        Me.TxtIDPisCofins.Visible = False
        '
        'TxtCSTPisConfis
        '
        Me.TxtCSTPisConfis.DataPropertyName = "CST"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtCSTPisConfis.DefaultCellStyle = DataGridViewCellStyle4
        Me.TxtCSTPisConfis.HeaderText = "CST"
        Me.TxtCSTPisConfis.Name = "TxtCSTPisConfis"
        Me.TxtCSTPisConfis.Width = 80
        '
        'TxtDescricaoPisCofins
        '
        Me.TxtDescricaoPisCofins.DataPropertyName = "Descricao"
        Me.TxtDescricaoPisCofins.HeaderText = "Descrição"
        Me.TxtDescricaoPisCofins.Name = "TxtDescricaoPisCofins"
        Me.TxtDescricaoPisCofins.Width = 680
        '
        'TxtAliquotaPis
        '
        Me.TxtAliquotaPis.DataPropertyName = "AliquotaPis"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtAliquotaPis.DefaultCellStyle = DataGridViewCellStyle5
        Me.TxtAliquotaPis.HeaderText = "Aliquota Pis"
        Me.TxtAliquotaPis.Name = "TxtAliquotaPis"
        '
        'TxtAliquotaCofins
        '
        Me.TxtAliquotaCofins.DataPropertyName = "AliquotaCofins"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtAliquotaCofins.DefaultCellStyle = DataGridViewCellStyle6
        Me.TxtAliquotaCofins.HeaderText = "Aliquota Cofins"
        Me.TxtAliquotaCofins.Name = "TxtAliquotaCofins"
        '
        'TxtPadrao
        '
        Me.TxtPadrao.DataPropertyName = "Padrao"
        Me.TxtPadrao.HeaderText = "Padrão"
        Me.TxtPadrao.Name = "TxtPadrao"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GridEstados)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1118, 564)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Estados"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GridEstados
        '
        Me.GridEstados.BackgroundColor = System.Drawing.Color.White
        Me.GridEstados.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridEstados.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TxtIDEstado, Me.TxtEstado, Me.TxtAliquotaICMS, Me.txtAliquotaInterEstadual, Me.AliquotaFCP})
        Me.GridEstados.Location = New System.Drawing.Point(6, 6)
        Me.GridEstados.Name = "GridEstados"
        Me.GridEstados.RowHeadersWidth = 12
        Me.GridEstados.Size = New System.Drawing.Size(1105, 553)
        Me.GridEstados.TabIndex = 1
        '
        'TxtIDEstado
        '
        Me.TxtIDEstado.DataPropertyName = "id"
        Me.TxtIDEstado.HeaderText = "ID"
        Me.TxtIDEstado.Name = "TxtIDEstado"
        Me.TxtIDEstado.Visible = False
        '
        'TxtEstado
        '
        Me.TxtEstado.DataPropertyName = "Estado"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtEstado.DefaultCellStyle = DataGridViewCellStyle7
        Me.TxtEstado.HeaderText = "Estado"
        Me.TxtEstado.Name = "TxtEstado"
        '
        'TxtAliquotaICMS
        '
        Me.TxtAliquotaICMS.DataPropertyName = "AliquotaICMS"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Format = "N2"
        DataGridViewCellStyle8.NullValue = "0"
        Me.TxtAliquotaICMS.DefaultCellStyle = DataGridViewCellStyle8
        Me.TxtAliquotaICMS.HeaderText = "Aliquota ICMS"
        Me.TxtAliquotaICMS.Name = "TxtAliquotaICMS"
        Me.TxtAliquotaICMS.Width = 150
        '
        'txtAliquotaInterEstadual
        '
        Me.txtAliquotaInterEstadual.DataPropertyName = "AliquotaInterEstadual"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = "0"
        Me.txtAliquotaInterEstadual.DefaultCellStyle = DataGridViewCellStyle9
        Me.txtAliquotaInterEstadual.HeaderText = "Aliquota Inter Estadual"
        Me.txtAliquotaInterEstadual.Name = "txtAliquotaInterEstadual"
        Me.txtAliquotaInterEstadual.Width = 150
        '
        'AliquotaFCP
        '
        Me.AliquotaFCP.DataPropertyName = "AliquotaFCP"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.Format = "N2"
        DataGridViewCellStyle10.NullValue = "0"
        Me.AliquotaFCP.DefaultCellStyle = DataGridViewCellStyle10
        Me.AliquotaFCP.HeaderText = "Aliquota FCP"
        Me.AliquotaFCP.Name = "AliquotaFCP"
        Me.AliquotaFCP.Width = 150
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CmNovo)
        Me.TabPage4.Controls.Add(Me.CmdBuscaNCM)
        Me.TabPage4.Controls.Add(Me.CmdSAlvarNCM)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.Cad_CEST)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.ImpostoTotal)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.Cad_Descricao)
        Me.TabPage4.Controls.Add(Me.LBNCM)
        Me.TabPage4.Controls.Add(Me.Cad_NCM)
        Me.TabPage4.Controls.Add(Me.IDNCM)
        Me.TabPage4.Controls.Add(Me.GridNCM)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(1118, 564)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "NCM"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'CmNovo
        '
        Me.CmNovo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmNovo.Location = New System.Drawing.Point(794, 18)
        Me.CmNovo.Name = "CmNovo"
        Me.CmNovo.Size = New System.Drawing.Size(113, 30)
        Me.CmNovo.TabIndex = 14
        Me.CmNovo.Text = "Novo"
        Me.CmNovo.UseVisualStyleBackColor = False
        '
        'CmdBuscaNCM
        '
        Me.CmdBuscaNCM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdBuscaNCM.Location = New System.Drawing.Point(109, 28)
        Me.CmdBuscaNCM.Name = "CmdBuscaNCM"
        Me.CmdBuscaNCM.Size = New System.Drawing.Size(29, 20)
        Me.CmdBuscaNCM.TabIndex = 13
        Me.CmdBuscaNCM.Text = "..."
        Me.CmdBuscaNCM.UseVisualStyleBackColor = False
        '
        'CmdSAlvarNCM
        '
        Me.CmdSAlvarNCM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSAlvarNCM.Location = New System.Drawing.Point(666, 19)
        Me.CmdSAlvarNCM.Name = "CmdSAlvarNCM"
        Me.CmdSAlvarNCM.Size = New System.Drawing.Size(113, 30)
        Me.CmdSAlvarNCM.TabIndex = 12
        Me.CmdSAlvarNCM.Text = "Salvar"
        Me.CmdSAlvarNCM.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(549, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "CEST"
        '
        'Cad_CEST
        '
        Me.Cad_CEST.Location = New System.Drawing.Point(549, 29)
        Me.Cad_CEST.Name = "Cad_CEST"
        Me.Cad_CEST.Size = New System.Drawing.Size(100, 20)
        Me.Cad_CEST.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(452, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Imposto Total"
        '
        'ImpostoTotal
        '
        Me.ImpostoTotal.Location = New System.Drawing.Point(452, 29)
        Me.ImpostoTotal.Name = "ImpostoTotal"
        Me.ImpostoTotal.Size = New System.Drawing.Size(91, 20)
        Me.ImpostoTotal.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(141, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Descrição"
        '
        'Cad_Descricao
        '
        Me.Cad_Descricao.Location = New System.Drawing.Point(144, 29)
        Me.Cad_Descricao.Name = "Cad_Descricao"
        Me.Cad_Descricao.Size = New System.Drawing.Size(302, 20)
        Me.Cad_Descricao.TabIndex = 6
        '
        'LBNCM
        '
        Me.LBNCM.AutoSize = True
        Me.LBNCM.Location = New System.Drawing.Point(6, 13)
        Me.LBNCM.Name = "LBNCM"
        Me.LBNCM.Size = New System.Drawing.Size(31, 13)
        Me.LBNCM.TabIndex = 5
        Me.LBNCM.Text = "NCM"
        '
        'Cad_NCM
        '
        Me.Cad_NCM.Location = New System.Drawing.Point(6, 29)
        Me.Cad_NCM.Name = "Cad_NCM"
        Me.Cad_NCM.Size = New System.Drawing.Size(100, 20)
        Me.Cad_NCM.TabIndex = 4
        '
        'IDNCM
        '
        Me.IDNCM.AutoSize = True
        Me.IDNCM.Location = New System.Drawing.Point(730, 3)
        Me.IDNCM.Name = "IDNCM"
        Me.IDNCM.Size = New System.Drawing.Size(0, 13)
        Me.IDNCM.TabIndex = 3
        Me.IDNCM.Visible = False
        '
        'GridNCM
        '
        Me.GridNCM.BackgroundColor = System.Drawing.Color.White
        Me.GridNCM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridNCM.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.txtIDNcm, Me.txtNCM, Me.TxtDescricao, Me.txtAliquota, Me.TxtCest})
        Me.GridNCM.Location = New System.Drawing.Point(2, 55)
        Me.GridNCM.Name = "GridNCM"
        Me.GridNCM.RowHeadersWidth = 12
        Me.GridNCM.Size = New System.Drawing.Size(1109, 503)
        Me.GridNCM.TabIndex = 2
        '
        'txtIDNcm
        '
        Me.txtIDNcm.DataPropertyName = "ID"
        Me.txtIDNcm.HeaderText = "ID"
        Me.txtIDNcm.Name = "txtIDNcm"
        Me.txtIDNcm.ReadOnly = True
        Me.txtIDNcm.Visible = False
        '
        'txtNCM
        '
        Me.txtNCM.DataPropertyName = "NCM"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtNCM.DefaultCellStyle = DataGridViewCellStyle11
        Me.txtNCM.HeaderText = "NCM"
        Me.txtNCM.Name = "txtNCM"
        '
        'TxtDescricao
        '
        Me.TxtDescricao.DataPropertyName = "Nome"
        Me.TxtDescricao.HeaderText = "Descrição"
        Me.TxtDescricao.Name = "TxtDescricao"
        Me.TxtDescricao.Width = 760
        '
        'txtAliquota
        '
        Me.txtAliquota.DataPropertyName = "Aliquota"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.Format = "N2"
        DataGridViewCellStyle12.NullValue = "0"
        Me.txtAliquota.DefaultCellStyle = DataGridViewCellStyle12
        Me.txtAliquota.HeaderText = "Imposto Total"
        Me.txtAliquota.Name = "txtAliquota"
        '
        'TxtCest
        '
        Me.TxtCest.DataPropertyName = "CEST"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtCest.DefaultCellStyle = DataGridViewCellStyle13
        Me.TxtCest.HeaderText = "CEST"
        Me.TxtCest.Name = "TxtCest"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(390, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Aliquota Crédito de ICMS"
        '
        'AliquotaCreditoICMS
        '
        Me.AliquotaCreditoICMS.Location = New System.Drawing.Point(390, 30)
        Me.AliquotaCreditoICMS.Name = "AliquotaCreditoICMS"
        Me.AliquotaCreditoICMS.Size = New System.Drawing.Size(125, 20)
        Me.AliquotaCreditoICMS.TabIndex = 3
        Me.AliquotaCreditoICMS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CRT
        '
        Me.CRT.FormattingEnabled = True
        Me.CRT.Items.AddRange(New Object() {"1 – Simples Nacional", "2 – Simples Nacional – excesso de sublimite de receita bruta", "3 – Regime Normal. (v2.0)"})
        Me.CRT.Location = New System.Drawing.Point(12, 30)
        Me.CRT.Name = "CRT"
        Me.CRT.Size = New System.Drawing.Size(321, 21)
        Me.CRT.TabIndex = 4
        Me.CRT.Text = "3 – Regime Normal. (v2.0)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Código Regime Tributário (CRT)"
        '
        'FrmImposto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1134, 654)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CRT)
        Me.Controls.Add(Me.AliquotaCreditoICMS)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Tab)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmImposto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro de Impostos"
        Me.Tab.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.GridCFOP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        CType(Me.GridCST, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.GridPisCofins, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.GridEstados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.GridNCM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Tab As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Label1 As Label
    Friend WithEvents GridCST As DataGridView
    Friend WithEvents GridPisCofins As DataGridView
    Friend WithEvents GridEstados As DataGridView
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents GridNCM As DataGridView
    Friend WithEvents AliquotaCreditoICMS As TextBox
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents GridCFOP As DataGridView
    Friend WithEvents TxtIDEstado As DataGridViewTextBoxColumn
    Friend WithEvents TxtEstado As DataGridViewTextBoxColumn
    Friend WithEvents TxtAliquotaICMS As DataGridViewTextBoxColumn
    Friend WithEvents txtAliquotaInterEstadual As DataGridViewTextBoxColumn
    Friend WithEvents AliquotaFCP As DataGridViewTextBoxColumn
    Friend WithEvents CRT As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents VerSaidas As CheckBox
    Friend WithEvents VerEntrada As CheckBox
    Friend WithEvents CmdLancar As Button
    Friend WithEvents Padrao As CheckBox
    Friend WithEvents Saida As CheckBox
    Friend WithEvents Entrada As CheckBox
    Friend WithEvents Devolucao As CheckBox
    Friend WithEvents Transporte As CheckBox
    Friend WithEvents Comunicacao As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents CSTPossiveis As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Descricao As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents CFOP As TextBox
    Friend WithEvents CodigoCFOP As Label
    Friend WithEvents CmdBuscaNCM As Button
    Friend WithEvents CmdSAlvarNCM As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents Cad_CEST As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents ImpostoTotal As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Cad_Descricao As TextBox
    Friend WithEvents LBNCM As Label
    Friend WithEvents Cad_NCM As TextBox
    Friend WithEvents IDNCM As Label
    Friend WithEvents CmNovo As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents CSTSimples As TextBox
    Friend WithEvents Consumidor As CheckBox
    Friend WithEvents VerConsumidor As CheckBox
    Friend WithEvents TxtIDCfop As DataGridViewTextBoxColumn
    Friend WithEvents TxtCFOP As DataGridViewTextBoxColumn
    Friend WithEvents TxtConsumidor As DataGridViewCheckBoxColumn
    Friend WithEvents TxtDescricaoCFOP As DataGridViewTextBoxColumn
    Friend WithEvents TxtListaCST As DataGridViewTextBoxColumn
    Friend WithEvents TxTListaSimples As DataGridViewTextBoxColumn
    Friend WithEvents TxtComunicacao As DataGridViewCheckBoxColumn
    Friend WithEvents TxtTransporte As DataGridViewCheckBoxColumn
    Friend WithEvents TxtDevolucao As DataGridViewCheckBoxColumn
    Friend WithEvents TxrEntrada As DataGridViewCheckBoxColumn
    Friend WithEvents TxtSaida As DataGridViewCheckBoxColumn
    Friend WithEvents TxtPadraoCfop As DataGridViewCheckBoxColumn
    Friend WithEvents TxtIDCST As DataGridViewTextBoxColumn
    Friend WithEvents TxtCSTCst As DataGridViewTextBoxColumn
    Friend WithEvents TxtCstDescricao As DataGridViewTextBoxColumn
    Friend WithEvents TXTCalculaST As DataGridViewCheckBoxColumn
    Friend WithEvents TxtCalculaDiferimento As DataGridViewCheckBoxColumn
    Friend WithEvents TxtAproveitaCredito As DataGridViewCheckBoxColumn
    Friend WithEvents TxtReduzBC As DataGridViewCheckBoxColumn
    Friend WithEvents TxtReduzBCST As DataGridViewCheckBoxColumn
    Friend WithEvents TxtConsFinal As DataGridViewCheckBoxColumn
    Friend WithEvents TxtModalidadeBaseCalculo As DataGridViewComboBoxColumn
    Friend WithEvents TxtMotivoDesoneracao As DataGridViewComboBoxColumn
    Friend WithEvents TxtModalidadeBaseCalculoST As DataGridViewComboBoxColumn
    Friend WithEvents TxtPadraoCst As DataGridViewCheckBoxColumn
    Friend WithEvents TxtIDPisCofins As DataGridViewTextBoxColumn
    Friend WithEvents TxtCSTPisConfis As DataGridViewTextBoxColumn
    Friend WithEvents TxtDescricaoPisCofins As DataGridViewTextBoxColumn
    Friend WithEvents TxtAliquotaPis As DataGridViewTextBoxColumn
    Friend WithEvents TxtAliquotaCofins As DataGridViewTextBoxColumn
    Friend WithEvents TxtPadrao As DataGridViewCheckBoxColumn
    Friend WithEvents txtIDNcm As DataGridViewTextBoxColumn
    Friend WithEvents txtNCM As DataGridViewTextBoxColumn
    Friend WithEvents TxtDescricao As DataGridViewTextBoxColumn
    Friend WithEvents txtAliquota As DataGridViewTextBoxColumn
    Friend WithEvents TxtCest As DataGridViewTextBoxColumn
End Class
