Partial Class FrmCadastroIcmsProduto
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCadastroIcmsProduto))
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.AliquotaPISST = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CbPIS = New System.Windows.Forms.ComboBox()
        Me.Item = New System.Windows.Forms.DataGridView()
        Me.Selecao = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CHPadrao = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.LcAliquotaCreditoICMS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModadidadeIcmsSUBS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OrigemdoProduto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Estado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TDescricaoCFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Origem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TipoTrib = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aliquota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PercRed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AliquotaST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PercReducaoSt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PercentualMargemvalorAgregadoIcmsSubstituicao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AliquotaConsumidorFinal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InformacaoComplementar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Situacao_confins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aliquota_Confins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aliquota_ConfinsSt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Situacao_Pis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aliquota_pis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aliquota_PisSt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StIPI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClEnq = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodEnq = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CNPJ_Produtor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtModalidadeST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodSelo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QTDSelo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TCalculo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PerIPI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.vun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TpICMSInter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TpFCPUFDest = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TAliquotaInternaDestino = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtIcmsDesoneracao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtMotivoDesoneracao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.AliquotaPIS = New System.Windows.Forms.TextBox()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.CmdLancar = New System.Windows.Forms.Button()
        Me.AliquotaConfinsST = New System.Windows.Forms.TextBox()
        Me.TabImpostos = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.MotivoDesoneracao = New System.Windows.Forms.ComboBox()
        Me.IcmsDesoneracao = New System.Windows.Forms.TextBox()
        Me.ModalidadeST = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ModalidadeBcST = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxtCST = New System.Windows.Forms.ComboBox()
        Me.TxtInformacoes = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtAliquotaICMS = New System.Windows.Forms.TextBox()
        Me.TxtAliquotaConsumidor = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtReducaoBaseCalculo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtAliquotaIcmsST = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtReducaoBaseCalculoST = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtMargemValorAgregadoST = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CbConfins = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.AliquotaConfins = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ValorPorUnidade = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CboTipoCalculo = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.AliquotaIPI = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.QuantidadeSeloControle = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CodigoSeloControle = New System.Windows.Forms.TextBox()
        Me.CnpjPRodutorIPI = New System.Windows.Forms.MaskedTextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CodigoEnquadramentoIPI = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ClasseEnquadramentoIPI = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.SituacaoTributariaIPI = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.AliquotaInternaDestino = New System.Windows.Forms.TextBox()
        Me.pICMSInter = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.pFCPUFDest = New System.Windows.Forms.TextBox()
        Me.CmdReplica = New System.Windows.Forms.Button()
        Me.Mantem = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtOrigem = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtCodigo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtCFOP = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtNomeProduto = New System.Windows.Forms.TextBox()
        Me.TxtCodProduto = New System.Windows.Forms.TextBox()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.CboOrigem = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TxtEstado = New System.Windows.Forms.ComboBox()
        Me.Padrao = New System.Windows.Forms.CheckBox()
        Me.Manual = New System.Windows.Forms.TextBox()
        Me.DescricaoCFOP = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.LblDescricaoCfop = New System.Windows.Forms.Label()
        CType(Me.Item, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TabImpostos.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'AliquotaPISST
        '
        Me.AliquotaPISST.Name = "AliquotaPISST"
        Me.AliquotaPISST.Location = New System.Drawing.Point(450, 66)
        Me.AliquotaPISST.Size = New System.Drawing.Size(110, 27)
        Me.AliquotaPISST.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AliquotaPISST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AliquotaPISST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AliquotaPISST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AliquotaPISST.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(62, 13)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(330, 70)
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label17.Text = "Alíquota ST"
        Me.Label17.TabIndex = 23
        '
        'Label16
        '
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 13)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(20, 70)
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Label16.Text = "PIS"
        Me.Label16.TabIndex = 21
        '
        'CbPIS
        '
        Me.CbPIS.FormattingEnabled = True
        Me.CbPIS.Items.AddRange(New Object() {"01 - Operação tributavel (Base de calculo=valor da operação Normal Cumulativo/não cumulativo)", "02 - Operação tributavel Base de calculo=valor da operação (Aliquota diferenciada)", "03 - Operação tributavel Base de calculo =Quantidade vendida X Aliquota por unidade de produto", "04 - Operação tributavel - Tributação Monofasica aliquota Zero", "05 - Operação Tributável (Substituição Tributária);", "06 - Operação tributavel - Aliquota Zero", "07 - Operação isenta de contribuição", "08 - Operação sem incidencia de contribuição", "09 - Operação com suspenção de Contribuição", "49 - Outras operações de saida", "50 - Operação com direito a credito Vinculada Exclusivamente a Receita tributada no mercado interno", "51 - Operação com direito a credito Vinculada Exclusivamente a Receita não tributada no mercado interno", "52 - Operação com direito a credito Vinculada Exclusivamente a Receita de exportação", "53 - Operação com direito a credito Vinculada Receita tributadas e não tributadas no mercado interno", "54 - Operação com direito a credito Vinculada Receita tributadas no mercado interno e de exportação", "55 - Operação com direito a credito Vinculada Receitanão tributadas no mercado interno e de exportação", "56 - Operação com direito a credito Vinculada Receita tributadas e não tributadas no mercado interno e de exportação", "60 - Credito Presumido operação de aquisição vinculada exclusivamente a receita tributada no mercado interno", "61 - Credito Presumido operação de aquisição vinculada exclusivamente a receita não tributada no mercado interno", "62 - Credito Presumido operação de aquisição vinculada exclusivamente a receita de exportação", "63 - Credito Presumido operação de aquisição vinculada a receita tributada e não tributada no mercado interno", "64 - Credito Presumido operação de aquisição vinculada a receita tributada no mercado interno e de exportação", "65 - Credito Presumido operação de aquisição vinculada a receita não tributada no mercado interno e de exportação", "66 - Credito Presumido operação de aquisição vinculada a receita tributadas e não tributada no mercado interno e de exportação", "67 - Credito Presumido- Outras operações", "70 - Operação de aquisição sem direito a credito", "71 - Operação de aquisição com isenção", "72 - Operação de aquisição com suspenção", "73 - Operação de aquisição a aliquota zero", "74 - Operação de aquisição sem incidencia da contribuição", "75 - Operação de aquisição por substituição tributaria", "98 - Outras operações de entrada", "99 - outras Operações", "", ""})
        Me.CbPIS.Name = "CbPIS"
        Me.CbPIS.Location = New System.Drawing.Point(20, 32)
        Me.CbPIS.Size = New System.Drawing.Size(940, 28)
        Me.CbPIS.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbPIS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.CbPIS.TabIndex = 0
        Me.CbPIS.DropDownWidth = 940
        '
        'Item
        '
        Me.Item.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Selecao, Me.CHPadrao, Me.LcAliquotaCreditoICMS, Me.ModadidadeIcmsSUBS, Me.OrigemdoProduto, Me.Estado, Me.CFOP, Me.TDescricaoCFOP, Me.Origem, Me.TipoTrib, Me.Aliquota, Me.PercRed, Me.AliquotaST, Me.PercReducaoSt, Me.PercentualMargemvalorAgregadoIcmsSubstituicao, Me.Codigo, Me.AliquotaConsumidorFinal, Me.InformacaoComplementar, Me.Situacao_confins, Me.Aliquota_Confins, Me.Aliquota_ConfinsSt, Me.Situacao_Pis, Me.Aliquota_pis, Me.Aliquota_PisSt, Me.StIPI, Me.ClEnq, Me.CodEnq, Me.CNPJ_Produtor, Me.TxtModalidadeST, Me.CodSelo, Me.QTDSelo, Me.TCalculo, Me.PerIPI, Me.vun, Me.TpICMSInter, Me.TpFCPUFDest, Me.TAliquotaInternaDestino, Me.TxtIcmsDesoneracao, Me.TxtMotivoDesoneracao})
        Me.Item.Name = "Item"
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(250, Byte), Integer))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(44, Byte), Integer))
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Item.AllowUserToAddRows = False
        Me.Item.AllowUserToDeleteRows = False
        Me.Item.AllowUserToResizeRows = False
        Me.Item.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle17
        Me.Item.BackgroundColor = System.Drawing.Color.White
        Me.Item.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Item.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.Item.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.Item.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.Item.ColumnHeadersHeight = 34
        Me.Item.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.Item.DefaultCellStyle = DataGridViewCellStyle19
        Me.Item.EnableHeadersVisualStyles = False
        Me.Item.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Item.Location = New System.Drawing.Point(16, 538)
        Me.Item.Size = New System.Drawing.Size(1008, 146)
        Me.Item.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Item.RowHeadersVisible = False
        Me.Item.RowHeadersWidth = 5
        Me.Item.RowTemplate.Height = 28
        Me.Item.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Item.MultiSelect = False
        Me.Item.TabIndex = 13
        '
        'Selecao
        '
        Me.Selecao.HeaderText = "S/N"
        Me.Selecao.Name = "Selecao"
        Me.Selecao.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Selecao.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Selecao.Width = 30
        '
        'CHPadrao
        '
        Me.CHPadrao.DataPropertyName = "Padrao"
        Me.CHPadrao.HeaderText = "Padrão"
        Me.CHPadrao.Name = "CHPadrao"
        Me.CHPadrao.ReadOnly = True
        '
        'LcAliquotaCreditoICMS
        '
        Me.LcAliquotaCreditoICMS.DataPropertyName = "AliquotaCreditoICMS"
        Me.LcAliquotaCreditoICMS.HeaderText = "Aliquota Credito ICMS"
        Me.LcAliquotaCreditoICMS.Name = "LcAliquotaCreditoICMS"
        Me.LcAliquotaCreditoICMS.Width = 70
        '
        'ModadidadeIcmsSUBS
        '
        Me.ModadidadeIcmsSUBS.DataPropertyName = "ModalidadeBcST"
        Me.ModadidadeIcmsSUBS.FillWeight = 70.0!
        Me.ModadidadeIcmsSUBS.HeaderText = "Modalidade calculo Subst."
        Me.ModadidadeIcmsSUBS.Name = "ModadidadeIcmsSUBS"
        '
        'OrigemdoProduto
        '
        Me.OrigemdoProduto.DataPropertyName = "OrigemProduto"
        Me.OrigemdoProduto.HeaderText = "Origem"
        Me.OrigemdoProduto.Name = "OrigemdoProduto"
        '
        'Estado
        '
        Me.Estado.DataPropertyName = "Estado"
        Me.Estado.HeaderText = "Estado"
        Me.Estado.Name = "Estado"
        Me.Estado.ReadOnly = True
        Me.Estado.Width = 50
        '
        'CFOP
        '
        Me.CFOP.DataPropertyName = "CFOP"
        Me.CFOP.HeaderText = "CFOP"
        Me.CFOP.Name = "CFOP"
        Me.CFOP.ReadOnly = True
        Me.CFOP.Width = 70
        '
        'TDescricaoCFOP
        '
        Me.TDescricaoCFOP.DataPropertyName = "DescricaoCFOP"
        Me.TDescricaoCFOP.HeaderText = "Desc.CFOP"
        Me.TDescricaoCFOP.Name = "TDescricaoCFOP"
        '
        'Origem
        '
        Me.Origem.DataPropertyName = "origem"
        Me.Origem.HeaderText = "Utilizar na"
        Me.Origem.Name = "Origem"
        Me.Origem.ReadOnly = True
        Me.Origem.Width = 70
        '
        'TipoTrib
        '
        Me.TipoTrib.DataPropertyName = "CST"
        Me.TipoTrib.HeaderText = "CST"
        Me.TipoTrib.Name = "TipoTrib"
        Me.TipoTrib.ReadOnly = True
        Me.TipoTrib.Width = 70
        '
        'Aliquota
        '
        Me.Aliquota.DataPropertyName = "AliquotaIcms"
        Me.Aliquota.HeaderText = "Aliquota"
        Me.Aliquota.Name = "Aliquota"
        Me.Aliquota.ReadOnly = True
        Me.Aliquota.Width = 70
        '
        'PercRed
        '
        Me.PercRed.DataPropertyName = "PercentualReducaoBaseCalculo"
        Me.PercRed.HeaderText = "Perc Reduz"
        Me.PercRed.Name = "PercRed"
        Me.PercRed.ReadOnly = True
        Me.PercRed.Width = 70
        '
        'AliquotaST
        '
        Me.AliquotaST.DataPropertyName = "AliquotaIcmsSubstituicao"
        Me.AliquotaST.HeaderText = "Aliquota ST"
        Me.AliquotaST.Name = "AliquotaST"
        Me.AliquotaST.ReadOnly = True
        Me.AliquotaST.Width = 70
        '
        'PercReducaoSt
        '
        Me.PercReducaoSt.DataPropertyName = "PercentualReducaoBaseCalculoSubstituicao"
        Me.PercReducaoSt.HeaderText = "Perc Red St"
        Me.PercReducaoSt.Name = "PercReducaoSt"
        Me.PercReducaoSt.ReadOnly = True
        Me.PercReducaoSt.Width = 70
        '
        'PercentualMargemvalorAgregadoIcmsSubstituicao
        '
        Me.PercentualMargemvalorAgregadoIcmsSubstituicao.DataPropertyName = "PercentualMargemvalorAgregadoIcmsSubstituicao"
        Me.PercentualMargemvalorAgregadoIcmsSubstituicao.HeaderText = "Per margem Adicionada ST"
        Me.PercentualMargemvalorAgregadoIcmsSubstituicao.Name = "PercentualMargemvalorAgregadoIcmsSubstituicao"
        Me.PercentualMargemvalorAgregadoIcmsSubstituicao.ReadOnly = True
        Me.PercentualMargemvalorAgregadoIcmsSubstituicao.Width = 70
        '
        'Codigo
        '
        Me.Codigo.DataPropertyName = "codigo"
        Me.Codigo.HeaderText = "Codigo"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        Me.Codigo.Visible = False
        '
        'AliquotaConsumidorFinal
        '
        Me.AliquotaConsumidorFinal.DataPropertyName = "AliquotaIcmsConsumidor"
        Me.AliquotaConsumidorFinal.HeaderText = "Aliquota Cons Final"
        Me.AliquotaConsumidorFinal.Name = "AliquotaConsumidorFinal"
        Me.AliquotaConsumidorFinal.ReadOnly = True
        '
        'InformacaoComplementar
        '
        Me.InformacaoComplementar.DataPropertyName = "InformacaoComplementar"
        Me.InformacaoComplementar.HeaderText = "Inf. Compl."
        Me.InformacaoComplementar.Name = "InformacaoComplementar"
        Me.InformacaoComplementar.ReadOnly = True
        '
        'Situacao_confins
        '
        Me.Situacao_confins.DataPropertyName = "SituacaoTributariaConfins"
        Me.Situacao_confins.HeaderText = "ST Confins"
        Me.Situacao_confins.Name = "Situacao_confins"
        Me.Situacao_confins.ReadOnly = True
        '
        'Aliquota_Confins
        '
        Me.Aliquota_Confins.DataPropertyName = "AliquotaConfins"
        Me.Aliquota_Confins.HeaderText = "Confins"
        Me.Aliquota_Confins.Name = "Aliquota_Confins"
        Me.Aliquota_Confins.ReadOnly = True
        '
        'Aliquota_ConfinsSt
        '
        Me.Aliquota_ConfinsSt.DataPropertyName = "AliquotaConfinsSt"
        Me.Aliquota_ConfinsSt.HeaderText = "Confins ST"
        Me.Aliquota_ConfinsSt.Name = "Aliquota_ConfinsSt"
        Me.Aliquota_ConfinsSt.ReadOnly = True
        '
        'Situacao_Pis
        '
        Me.Situacao_Pis.DataPropertyName = "SituacaoTributariaPIS"
        Me.Situacao_Pis.HeaderText = "St_Pis"
        Me.Situacao_Pis.Name = "Situacao_Pis"
        Me.Situacao_Pis.ReadOnly = True
        '
        'Aliquota_pis
        '
        Me.Aliquota_pis.DataPropertyName = "AliquotaPis"
        Me.Aliquota_pis.HeaderText = "PIS"
        Me.Aliquota_pis.Name = "Aliquota_pis"
        Me.Aliquota_pis.ReadOnly = True
        '
        'Aliquota_PisSt
        '
        Me.Aliquota_PisSt.DataPropertyName = "AliquotaPisST"
        Me.Aliquota_PisSt.HeaderText = "PIS St"
        Me.Aliquota_PisSt.Name = "Aliquota_PisSt"
        Me.Aliquota_PisSt.ReadOnly = True
        '
        'StIPI
        '
        Me.StIPI.DataPropertyName = "SituacaoTributariaIPI"
        Me.StIPI.HeaderText = "Situação Trib. IPI"
        Me.StIPI.Name = "StIPI"
        '
        'ClEnq
        '
        Me.ClEnq.DataPropertyName = "ClasseEnquadramentoIPI"
        Me.ClEnq.HeaderText = "Classe Enq"
        Me.ClEnq.Name = "ClEnq"
        '
        'CodEnq
        '
        Me.CodEnq.DataPropertyName = "CodigoEnquadramentoIPI"
        Me.CodEnq.HeaderText = "Codigo Enquadramento"
        Me.CodEnq.Name = "CodEnq"
        '
        'CNPJ_Produtor
        '
        Me.CNPJ_Produtor.DataPropertyName = "CNPJProdutorIPI"
        Me.CNPJ_Produtor.HeaderText = "CnpjProdutor"
        Me.CNPJ_Produtor.Name = "CNPJ_Produtor"
        '
        'TxtModalidadeST
        '
        Me.TxtModalidadeST.DataPropertyName = "ModalidadeST"
        Me.TxtModalidadeST.HeaderText = "ModalidadeST"
        Me.TxtModalidadeST.Name = "TxtModalidadeST"
        '
        'CodSelo
        '
        Me.CodSelo.DataPropertyName = "CodigoSeloControloIPI"
        Me.CodSelo.HeaderText = "Codigo Selo"
        Me.CodSelo.Name = "CodSelo"
        '
        'QTDSelo
        '
        Me.QTDSelo.DataPropertyName = "QuantidadeSeloControle"
        Me.QTDSelo.HeaderText = "QTD Selo"
        Me.QTDSelo.Name = "QTDSelo"
        '
        'TCalculo
        '
        Me.TCalculo.DataPropertyName = "TipoCalculoIPI"
        Me.TCalculo.HeaderText = "Tipo Calculo"
        Me.TCalculo.Name = "TCalculo"
        '
        'PerIPI
        '
        Me.PerIPI.DataPropertyName = "AliquotaIPI"
        Me.PerIPI.HeaderText = "% IPI"
        Me.PerIPI.Name = "PerIPI"
        '
        'vun
        '
        Me.vun.DataPropertyName = "ValorPorUnidade"
        Me.vun.HeaderText = "V. Un"
        Me.vun.Name = "vun"
        '
        'TpICMSInter
        '
        Me.TpICMSInter.DataPropertyName = "pICMSInter"
        Me.TpICMSInter.HeaderText = "%Rateio"
        Me.TpICMSInter.Name = "TpICMSInter"
        '
        'TpFCPUFDest
        '
        Me.TpFCPUFDest.DataPropertyName = "pFCPUFDest"
        Me.TpFCPUFDest.HeaderText = "FCP"
        Me.TpFCPUFDest.Name = "TpFCPUFDest"
        '
        'TAliquotaInternaDestino
        '
        Me.TAliquotaInternaDestino.DataPropertyName = "AliquotaInternaDestino"
        Me.TAliquotaInternaDestino.HeaderText = "Aiquota Int. Destino"
        Me.TAliquotaInternaDestino.Name = "TAliquotaInternaDestino"
        '
        'TxtIcmsDesoneracao
        '
        Me.TxtIcmsDesoneracao.DataPropertyName = "ValorIcmsDesoneracao"
        Me.TxtIcmsDesoneracao.HeaderText = "ICMS Des"
        Me.TxtIcmsDesoneracao.Name = "TxtIcmsDesoneracao"
        '
        'TxtMotivoDesoneracao
        '
        Me.TxtMotivoDesoneracao.DataPropertyName = "MotivoDesoneracao"
        Me.TxtMotivoDesoneracao.HeaderText = "Mot. Des."
        Me.TxtMotivoDesoneracao.Name = "TxtMotivoDesoneracao"
        '
        'Label15
        '
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(45, 13)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(100, 70)
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label15.Text = "Alíquota"
        Me.Label15.TabIndex = 22
        '
        'Label18
        '
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(62, 13)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(330, 22)
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label18.Text = "Alíquota ST"
        Me.Label18.TabIndex = 26
        '
        'Label19
        '
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(46, 13)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(20, 22)
        Me.Label19.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Label19.Text = "COFINS"
        Me.Label19.TabIndex = 24
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.AliquotaPISST)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.CbPIS)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.AliquotaPIS)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(6, 6)
        Me.Panel1.Size = New System.Drawing.Size(980, 104)
        Me.Panel1.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(99, 13)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(20, 10)
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label14.Text = "Situação tributária (vale para PIS e COFINS)"
        Me.Label14.TabIndex = 20
        '
        'AliquotaPIS
        '
        Me.AliquotaPIS.Name = "AliquotaPIS"
        Me.AliquotaPIS.Location = New System.Drawing.Point(190, 66)
        Me.AliquotaPIS.Size = New System.Drawing.Size(110, 27)
        Me.AliquotaPIS.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AliquotaPIS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AliquotaPIS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AliquotaPIS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AliquotaPIS.TabIndex = 1
        '
        'CmdNovo
        '
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.BackColor = System.Drawing.Color.White
        Me.CmdNovo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdNovo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdNovo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.CmdNovo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNovo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNovo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdNovo.Location = New System.Drawing.Point(544, 480)
        Me.CmdNovo.Size = New System.Drawing.Size(130, 44)
        Me.CmdNovo.TabIndex = 10
        Me.CmdNovo.Text = "Novo"
        Me.CmdNovo.UseVisualStyleBackColor = False
        Me.CmdNovo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'CmdLancar
        '
        Me.CmdLancar.Name = "CmdLancar"
        Me.CmdLancar.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.CmdLancar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdLancar.FlatAppearance.BorderSize = 0
        Me.CmdLancar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.CmdLancar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdLancar.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLancar.ForeColor = System.Drawing.Color.White
        Me.CmdLancar.Location = New System.Drawing.Point(824, 480)
        Me.CmdLancar.Size = New System.Drawing.Size(200, 44)
        Me.CmdLancar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdLancar.TabIndex = 9
        Me.CmdLancar.Text = "Lançar"
        Me.CmdLancar.UseVisualStyleBackColor = False
        '
        'AliquotaConfinsST
        '
        Me.AliquotaConfinsST.Name = "AliquotaConfinsST"
        Me.AliquotaConfinsST.Location = New System.Drawing.Point(450, 18)
        Me.AliquotaConfinsST.Size = New System.Drawing.Size(110, 27)
        Me.AliquotaConfinsST.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AliquotaConfinsST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AliquotaConfinsST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AliquotaConfinsST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AliquotaConfinsST.TabIndex = 1
        '
        'TabImpostos
        '
        Me.TabImpostos.Controls.Add(Me.TabPage1)
        Me.TabImpostos.Controls.Add(Me.TabPage2)
        Me.TabImpostos.Controls.Add(Me.TabPage3)
        Me.TabImpostos.Controls.Add(Me.TabPage4)
        Me.TabImpostos.Name = "TabImpostos"
        Me.TabImpostos.SelectedIndex = 0
        Me.TabImpostos.Location = New System.Drawing.Point(16, 166)
        Me.TabImpostos.Size = New System.Drawing.Size(1008, 300)
        Me.TabImpostos.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabImpostos.ItemSize = New System.Drawing.Size(170, 30)
        Me.TabImpostos.Padding = New System.Drawing.Point(14, 4)
        Me.TabImpostos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabImpostos.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Size = New System.Drawing.Size(1000, 262)
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "ICMS"
        Me.TabPage1.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.MotivoDesoneracao)
        Me.Panel3.Controls.Add(Me.IcmsDesoneracao)
        Me.Panel3.Controls.Add(Me.ModalidadeST)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Controls.Add(Me.ModalidadeBcST)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.TxtCST)
        Me.Panel3.Controls.Add(Me.TxtInformacoes)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.TxtAliquotaICMS)
        Me.Panel3.Controls.Add(Me.TxtAliquotaConsumidor)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.TxtReducaoBaseCalculo)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.TxtAliquotaIcmsST)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.TxtReducaoBaseCalculoST)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.TxtMargemValorAgregadoST)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Size = New System.Drawing.Size(994, 256)
        Me.Panel3.TabIndex = 0
        '
        'MotivoDesoneracao
        '
        Me.MotivoDesoneracao.FormattingEnabled = True
        Me.MotivoDesoneracao.Items.AddRange(New Object() {"Preco Tabelado ou Maximo Sugerido", "Lista Negativa (Valor)", "Lista Positiva (Valor)", "Lista Neutra (Valor)", "Margem Valor Agregado %", "Pauta (Valor)"})
        Me.MotivoDesoneracao.Name = "MotivoDesoneracao"
        Me.MotivoDesoneracao.Location = New System.Drawing.Point(670, 30)
        Me.MotivoDesoneracao.Size = New System.Drawing.Size(304, 28)
        Me.MotivoDesoneracao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MotivoDesoneracao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.MotivoDesoneracao.TabIndex = 2
        Me.MotivoDesoneracao.Visible = False
        '
        'IcmsDesoneracao
        '
        Me.IcmsDesoneracao.Name = "IcmsDesoneracao"
        Me.IcmsDesoneracao.Location = New System.Drawing.Point(20, 88)
        Me.IcmsDesoneracao.Size = New System.Drawing.Size(110, 27)
        Me.IcmsDesoneracao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IcmsDesoneracao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.IcmsDesoneracao.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.IcmsDesoneracao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.IcmsDesoneracao.TabIndex = 4
        Me.IcmsDesoneracao.Visible = False
        '
        'ModalidadeST
        '
        Me.ModalidadeST.FormattingEnabled = True
        Me.ModalidadeST.Items.AddRange(New Object() {"0 - Preco Tabelado ou Maximo Sugerido", "1 - Lista(Negativa(Valor)", "2 - Lista(Positiva(Valor)", "3 - Lista(Neutra(Valor)", "4 - Margem Valor Agregado %", "5 - Pauta(Valor)"})
        Me.ModalidadeST.Name = "ModalidadeST"
        Me.ModalidadeST.Location = New System.Drawing.Point(670, 88)
        Me.ModalidadeST.Size = New System.Drawing.Size(304, 28)
        Me.ModalidadeST.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ModalidadeST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ModalidadeST.TabIndex = 6
        '
        'Label33
        '
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "Mod.Det.BC. ICMS ST"
        Me.Label33.AutoSize = False
        Me.Label33.Location = New System.Drawing.Point(670, 66)
        Me.Label33.Size = New System.Drawing.Size(304, 20)
        Me.Label33.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label33.AutoEllipsis = True
        Me.Label33.TabIndex = 44
        '
        'ModalidadeBcST
        '
        Me.ModalidadeBcST.FormattingEnabled = True
        Me.ModalidadeBcST.Items.AddRange(New Object() {"Preco Tabelado ou Maximo Sugerido", "Lista Negativa (Valor)", "Lista Positiva (Valor)", "Lista Neutra (Valor)", "Margem Valor Agregado %", "Pauta (Valor)"})
        Me.ModalidadeBcST.Name = "ModalidadeBcST"
        Me.ModalidadeBcST.Location = New System.Drawing.Point(670, 30)
        Me.ModalidadeBcST.Size = New System.Drawing.Size(304, 28)
        Me.ModalidadeBcST.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ModalidadeBcST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ModalidadeBcST.TabIndex = 1
        '
        'Label32
        '
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Mod.Det.BC. ICMS"
        Me.Label32.AutoSize = False
        Me.Label32.Location = New System.Drawing.Point(670, 8)
        Me.Label32.Size = New System.Drawing.Size(304, 20)
        Me.Label32.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label32.AutoEllipsis = True
        Me.Label32.TabIndex = 41
        '
        'Label13
        '
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Informações Complementares"
        Me.Label13.AutoSize = False
        Me.Label13.Location = New System.Drawing.Point(345, 182)
        Me.Label13.Size = New System.Drawing.Size(310, 20)
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label13.AutoEllipsis = True
        Me.Label13.TabIndex = 49
        '
        'TxtCST
        '
        Me.TxtCST.FormattingEnabled = True
        Me.TxtCST.Name = "TxtCST"
        Me.TxtCST.Location = New System.Drawing.Point(20, 30)
        Me.TxtCST.Size = New System.Drawing.Size(630, 28)
        Me.TxtCST.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtCST.TabIndex = 0
        '
        'TxtInformacoes
        '
        Me.TxtInformacoes.Name = "TxtInformacoes"
        Me.TxtInformacoes.Location = New System.Drawing.Point(345, 204)
        Me.TxtInformacoes.Size = New System.Drawing.Size(629, 44)
        Me.TxtInformacoes.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtInformacoes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtInformacoes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtInformacoes.Multiline = True
        Me.TxtInformacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtInformacoes.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Tipo de Tributação - CST"
        Me.Label2.AutoSize = False
        Me.Label2.Location = New System.Drawing.Point(20, 8)
        Me.Label2.Size = New System.Drawing.Size(310, 20)
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label2.AutoEllipsis = True
        Me.Label2.TabIndex = 40
        '
        'Label12
        '
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Aliquota de ICMS consumidor Final"
        Me.Label12.AutoSize = False
        Me.Label12.Location = New System.Drawing.Point(20, 182)
        Me.Label12.Size = New System.Drawing.Size(310, 20)
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label12.AutoEllipsis = True
        Me.Label12.TabIndex = 48
        '
        'TxtAliquotaICMS
        '
        Me.TxtAliquotaICMS.Name = "TxtAliquotaICMS"
        Me.TxtAliquotaICMS.Location = New System.Drawing.Point(20, 88)
        Me.TxtAliquotaICMS.Size = New System.Drawing.Size(110, 27)
        Me.TxtAliquotaICMS.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliquotaICMS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtAliquotaICMS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtAliquotaICMS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtAliquotaICMS.TabIndex = 3
        '
        'TxtAliquotaConsumidor
        '
        Me.TxtAliquotaConsumidor.Name = "TxtAliquotaConsumidor"
        Me.TxtAliquotaConsumidor.Location = New System.Drawing.Point(20, 204)
        Me.TxtAliquotaConsumidor.Size = New System.Drawing.Size(110, 27)
        Me.TxtAliquotaConsumidor.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliquotaConsumidor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtAliquotaConsumidor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtAliquotaConsumidor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtAliquotaConsumidor.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Aliquota de ICMS - Interestadual"
        Me.Label5.AutoSize = False
        Me.Label5.Location = New System.Drawing.Point(20, 66)
        Me.Label5.Size = New System.Drawing.Size(310, 20)
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label5.AutoEllipsis = True
        Me.Label5.TabIndex = 42
        '
        'TxtReducaoBaseCalculo
        '
        Me.TxtReducaoBaseCalculo.Name = "TxtReducaoBaseCalculo"
        Me.TxtReducaoBaseCalculo.Location = New System.Drawing.Point(345, 88)
        Me.TxtReducaoBaseCalculo.Size = New System.Drawing.Size(110, 27)
        Me.TxtReducaoBaseCalculo.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtReducaoBaseCalculo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtReducaoBaseCalculo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtReducaoBaseCalculo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtReducaoBaseCalculo.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Percentual de Redução da Base de Calculo"
        Me.Label6.AutoSize = False
        Me.Label6.Location = New System.Drawing.Point(345, 66)
        Me.Label6.Size = New System.Drawing.Size(310, 20)
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label6.AutoEllipsis = True
        Me.Label6.TabIndex = 43
        '
        'TxtAliquotaIcmsST
        '
        Me.TxtAliquotaIcmsST.Name = "TxtAliquotaIcmsST"
        Me.TxtAliquotaIcmsST.Location = New System.Drawing.Point(670, 146)
        Me.TxtAliquotaIcmsST.Size = New System.Drawing.Size(110, 27)
        Me.TxtAliquotaIcmsST.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAliquotaIcmsST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtAliquotaIcmsST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtAliquotaIcmsST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtAliquotaIcmsST.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Aliquota de ICMS ST - Destino"
        Me.Label9.AutoSize = False
        Me.Label9.Location = New System.Drawing.Point(670, 124)
        Me.Label9.Size = New System.Drawing.Size(304, 20)
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label9.AutoEllipsis = True
        Me.Label9.TabIndex = 47
        '
        'TxtReducaoBaseCalculoST
        '
        Me.TxtReducaoBaseCalculoST.Name = "TxtReducaoBaseCalculoST"
        Me.TxtReducaoBaseCalculoST.Location = New System.Drawing.Point(345, 146)
        Me.TxtReducaoBaseCalculoST.Size = New System.Drawing.Size(110, 27)
        Me.TxtReducaoBaseCalculoST.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtReducaoBaseCalculoST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtReducaoBaseCalculoST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtReducaoBaseCalculoST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtReducaoBaseCalculoST.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Percentual de Red. da Base de Calculo ST"
        Me.Label8.AutoSize = False
        Me.Label8.Location = New System.Drawing.Point(345, 124)
        Me.Label8.Size = New System.Drawing.Size(310, 20)
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label8.AutoEllipsis = True
        Me.Label8.TabIndex = 46
        '
        'TxtMargemValorAgregadoST
        '
        Me.TxtMargemValorAgregadoST.Name = "TxtMargemValorAgregadoST"
        Me.TxtMargemValorAgregadoST.Location = New System.Drawing.Point(20, 146)
        Me.TxtMargemValorAgregadoST.Size = New System.Drawing.Size(110, 27)
        Me.TxtMargemValorAgregadoST.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMargemValorAgregadoST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtMargemValorAgregadoST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtMargemValorAgregadoST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtMargemValorAgregadoST.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "% Margem de Valor Agregado ICMS ST"
        Me.Label10.AutoSize = False
        Me.Label10.Location = New System.Drawing.Point(20, 124)
        Me.Label10.Size = New System.Drawing.Size(310, 20)
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label10.AutoEllipsis = True
        Me.Label10.TabIndex = 45
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Size = New System.Drawing.Size(1000, 262)
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "PIS / COFINS"
        Me.TabPage2.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.AliquotaConfinsST)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.CbConfins)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.AliquotaConfins)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Location = New System.Drawing.Point(6, 116)
        Me.Panel2.Size = New System.Drawing.Size(980, 64)
        Me.Panel2.TabIndex = 1
        '
        'CbConfins
        '
        Me.CbConfins.FormattingEnabled = True
        Me.CbConfins.Items.AddRange(New Object() {"01 - Operação tributavel (Base de calculo=valor da operação Normal Cumulativo/não cumulativo)", "02 - Operação tributavel Base de calculo=valor da operação (Aliquota diferenciada)", "03 - Operação tributavel Base de calculo =Quantidade vendida X Aliquota por unidade de produto", "04 - Operação tributavel - Tributação Monofasica aliquota Zero", "05 - Operação Tributável (Substituição Tributária)", "06 - Operação tributavel - Aliquota Zero", "07 - Operação isenta de contribuição", "08 - Operação sem incidencia de contribuição", "09 - Operação com suspenção de Contribuição", "49 - Outras operações de saida", "50 - Operação com direito a credito Vinculada Exclusivamente a Receita tributada no mercado interno", "51 - Operação com direito a credito Vinculada Exclusivamente a Receita não tributada no mercado interno", "52 - Operação com direito a credito Vinculada Exclusivamente a Receita de exportação", "53 - Operação com direito a credito Vinculada Receita tributadas e não tributadas no mercado interno", "54 - Operação com direito a credito Vinculada Receita tributadas no mercado interno e de exportação", "55 - Operação com direito a credito Vinculada Receitanão tributadas no mercado interno e de exportação", "56 - Operação com direito a credito Vinculada Receita tributadas e não tributadas no mercado interno e de exportação", "60 - Credito Presumido operação de aquisição vinculada exclusivamente a receita tributada no mercado interno", "61 - Credito Presumido operação de aquisição vinculada exclusivamente a receita não tributada no mercado interno", "62 - Credito Presumido operação de aquisição vinculada exclusivamente a receita de exportação", "63 - Credito Presumido operação de aquisição vinculada a receita tributada e não tributada no mercado interno", "64 - Credito Presumido operação de aquisição vinculada a receita tributada no mercado interno e de exportação", "65 - Credito Presumido operação de aquisição vinculada a receita não tributada no mercado interno e de exportação", "66 - Credito Presumido operação de aquisição vinculada a receita tributadas e não tributada no mercado interno e de exportação", "67 - Credito Presumido- Outras operações", "70 - Operação de aquisição sem direito a credito", "71 - Operação de aquisição com isenção", "72 - Operação de aquisição com suspenção", "73 - Operação de aquisição a aliquota zero", "74 - Operação de aquisição sem incidencia da contribuição", "75 - Operação de aquisição por substituição tributaria", "98 - Outras operações de entrada", "99 - outras Operações", ""})
        Me.CbConfins.Name = "CbConfins"
        Me.CbConfins.Location = New System.Drawing.Point(190, 44)
        Me.CbConfins.Size = New System.Drawing.Size(400, 28)
        Me.CbConfins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbConfins.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.CbConfins.TabIndex = 2
        Me.CbConfins.Visible = False
        '
        'Label20
        '
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(99, 13)
        Me.Label20.Text = "Situação Triburtaria"
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(20, 46)
        Me.Label20.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label20.Visible = False
        Me.Label20.TabIndex = 27
        '
        'AliquotaConfins
        '
        Me.AliquotaConfins.Name = "AliquotaConfins"
        Me.AliquotaConfins.Location = New System.Drawing.Point(190, 18)
        Me.AliquotaConfins.Size = New System.Drawing.Size(110, 27)
        Me.AliquotaConfins.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AliquotaConfins.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AliquotaConfins.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AliquotaConfins.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AliquotaConfins.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(45, 13)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(100, 22)
        Me.Label21.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label21.Text = "Alíquota"
        Me.Label21.TabIndex = 25
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Location = New System.Drawing.Point(4, 34)
        Me.TabPage3.Size = New System.Drawing.Size(1000, 262)
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "IPI"
        Me.TabPage3.UseVisualStyleBackColor = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label30)
        Me.Panel4.Controls.Add(Me.ValorPorUnidade)
        Me.Panel4.Controls.Add(Me.Label29)
        Me.Panel4.Controls.Add(Me.CboTipoCalculo)
        Me.Panel4.Controls.Add(Me.Label28)
        Me.Panel4.Controls.Add(Me.AliquotaIPI)
        Me.Panel4.Controls.Add(Me.Label27)
        Me.Panel4.Controls.Add(Me.QuantidadeSeloControle)
        Me.Panel4.Controls.Add(Me.Label26)
        Me.Panel4.Controls.Add(Me.CodigoSeloControle)
        Me.Panel4.Controls.Add(Me.CnpjPRodutorIPI)
        Me.Panel4.Controls.Add(Me.Label25)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Controls.Add(Me.CodigoEnquadramentoIPI)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.ClasseEnquadramentoIPI)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.SituacaoTributariaIPI)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Location = New System.Drawing.Point(3, 3)
        Me.Panel4.Size = New System.Drawing.Size(994, 256)
        Me.Panel4.TabIndex = 0
        '
        'Label30
        '
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(93, 13)
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(345, 182)
        Me.Label30.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label30.Text = "Valor por unidade"
        Me.Label30.TabIndex = 58
        '
        'ValorPorUnidade
        '
        Me.ValorPorUnidade.Enabled = False
        Me.ValorPorUnidade.Name = "ValorPorUnidade"
        Me.ValorPorUnidade.Location = New System.Drawing.Point(345, 204)
        Me.ValorPorUnidade.Size = New System.Drawing.Size(150, 27)
        Me.ValorPorUnidade.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValorPorUnidade.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ValorPorUnidade.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ValorPorUnidade.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ValorPorUnidade.TabIndex = 8
        '
        'Label29
        '
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(66, 13)
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(670, 124)
        Me.Label29.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label29.Text = "Tipo de cálculo"
        Me.Label29.TabIndex = 56
        '
        'CboTipoCalculo
        '
        Me.CboTipoCalculo.Enabled = False
        Me.CboTipoCalculo.FormattingEnabled = True
        Me.CboTipoCalculo.Items.AddRange(New Object() {"Percentual", "Em Valor"})
        Me.CboTipoCalculo.Name = "CboTipoCalculo"
        Me.CboTipoCalculo.Text = "Percentual"
        Me.CboTipoCalculo.Location = New System.Drawing.Point(670, 146)
        Me.CboTipoCalculo.Size = New System.Drawing.Size(200, 28)
        Me.CboTipoCalculo.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTipoCalculo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.CboTipoCalculo.TabIndex = 6
        '
        'Label28
        '
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(61, 13)
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(20, 182)
        Me.Label28.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label28.Text = "Alíquota do IPI"
        Me.Label28.TabIndex = 57
        '
        'AliquotaIPI
        '
        Me.AliquotaIPI.Enabled = False
        Me.AliquotaIPI.Name = "AliquotaIPI"
        Me.AliquotaIPI.Location = New System.Drawing.Point(20, 204)
        Me.AliquotaIPI.Size = New System.Drawing.Size(110, 27)
        Me.AliquotaIPI.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AliquotaIPI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AliquotaIPI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AliquotaIPI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AliquotaIPI.TabIndex = 7
        '
        'Label27
        '
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(143, 13)
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(345, 124)
        Me.Label27.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label27.Text = "Quantidade de selo de controle"
        Me.Label27.TabIndex = 55
        '
        'QuantidadeSeloControle
        '
        Me.QuantidadeSeloControle.Name = "QuantidadeSeloControle"
        Me.QuantidadeSeloControle.Location = New System.Drawing.Point(345, 146)
        Me.QuantidadeSeloControle.Size = New System.Drawing.Size(150, 27)
        Me.QuantidadeSeloControle.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantidadeSeloControle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.QuantidadeSeloControle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.QuantidadeSeloControle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.QuantidadeSeloControle.TabIndex = 5
        '
        'Label26
        '
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(121, 13)
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(20, 124)
        Me.Label26.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label26.Text = "Código do selo de controle"
        Me.Label26.TabIndex = 54
        '
        'CodigoSeloControle
        '
        Me.CodigoSeloControle.Name = "CodigoSeloControle"
        Me.CodigoSeloControle.Location = New System.Drawing.Point(20, 146)
        Me.CodigoSeloControle.Size = New System.Drawing.Size(300, 27)
        Me.CodigoSeloControle.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoSeloControle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.CodigoSeloControle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CodigoSeloControle.TabIndex = 4
        '
        'CnpjPRodutorIPI
        '
        Me.CnpjPRodutorIPI.Mask = "99,999,999/9999-99"
        Me.CnpjPRodutorIPI.Name = "CnpjPRodutorIPI"
        Me.CnpjPRodutorIPI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.CnpjPRodutorIPI.Location = New System.Drawing.Point(670, 88)
        Me.CnpjPRodutorIPI.Size = New System.Drawing.Size(300, 27)
        Me.CnpjPRodutorIPI.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CnpjPRodutorIPI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.CnpjPRodutorIPI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CnpjPRodutorIPI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CnpjPRodutorIPI.TabIndex = 3
        '
        'Label25
        '
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(77, 13)
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(670, 66)
        Me.Label25.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label25.Text = "CNPJ do produtor"
        Me.Label25.TabIndex = 53
        '
        'Label24
        '
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(118, 13)
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(345, 66)
        Me.Label24.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label24.Text = "Código de enquadramento"
        Me.Label24.TabIndex = 52
        '
        'CodigoEnquadramentoIPI
        '
        Me.CodigoEnquadramentoIPI.Name = "CodigoEnquadramentoIPI"
        Me.CodigoEnquadramentoIPI.Location = New System.Drawing.Point(345, 88)
        Me.CodigoEnquadramentoIPI.Size = New System.Drawing.Size(300, 27)
        Me.CodigoEnquadramentoIPI.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoEnquadramentoIPI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.CodigoEnquadramentoIPI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CodigoEnquadramentoIPI.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(116, 13)
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(20, 66)
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label23.Text = "Classe de enquadramento"
        Me.Label23.TabIndex = 51
        '
        'ClasseEnquadramentoIPI
        '
        Me.ClasseEnquadramentoIPI.Name = "ClasseEnquadramentoIPI"
        Me.ClasseEnquadramentoIPI.Location = New System.Drawing.Point(20, 88)
        Me.ClasseEnquadramentoIPI.Size = New System.Drawing.Size(300, 27)
        Me.ClasseEnquadramentoIPI.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClasseEnquadramentoIPI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ClasseEnquadramentoIPI.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ClasseEnquadramentoIPI.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(99, 13)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(20, 8)
        Me.Label22.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label22.Text = "Situação tributária"
        Me.Label22.TabIndex = 50
        '
        'SituacaoTributariaIPI
        '
        Me.SituacaoTributariaIPI.FormattingEnabled = True
        Me.SituacaoTributariaIPI.Items.AddRange(New Object() {"IPI 00 - Entrada com Recuperação de credito", "IPI 01 - Entrada Tributada com aliquota Zero", "IPI 02 - Entrada Isenta", "IPI 03 - Entrada nâo Tributada", "IPI 04 - Entrada Imune", "IPI 05 - Entrada com Suspensão", "IPI 49 - Outras Entradas", "IPI 50 - Saída Tributada", "IPI 51 - Saída Tributada com Aliquota Zero", "IPI 52 - Saída Isenta", "IPI 53 - Saída não Tributada", "IPI 54 - Saída Imune", "IPI 55 - Saída com suspensão", "IPI 99 - Outras Saídas "})
        Me.SituacaoTributariaIPI.Name = "SituacaoTributariaIPI"
        Me.SituacaoTributariaIPI.Location = New System.Drawing.Point(20, 30)
        Me.SituacaoTributariaIPI.Size = New System.Drawing.Size(954, 28)
        Me.SituacaoTributariaIPI.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SituacaoTributariaIPI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.SituacaoTributariaIPI.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label37)
        Me.TabPage4.Controls.Add(Me.AliquotaInternaDestino)
        Me.TabPage4.Controls.Add(Me.pICMSInter)
        Me.TabPage4.Controls.Add(Me.Label35)
        Me.TabPage4.Controls.Add(Me.Label34)
        Me.TabPage4.Controls.Add(Me.pFCPUFDest)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Location = New System.Drawing.Point(4, 34)
        Me.TabPage4.Size = New System.Drawing.Size(1000, 262)
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "DIFAL (interestadual)"
        Me.TabPage4.UseVisualStyleBackColor = False
        '
        'Label37
        '
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(166, 13)
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(24, 18)
        Me.Label37.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label37.Text = "Alíquota interna da UF de destino"
        Me.Label37.TabIndex = 60
        '
        'AliquotaInternaDestino
        '
        Me.AliquotaInternaDestino.Name = "AliquotaInternaDestino"
        Me.AliquotaInternaDestino.Location = New System.Drawing.Point(24, 40)
        Me.AliquotaInternaDestino.Size = New System.Drawing.Size(110, 27)
        Me.AliquotaInternaDestino.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AliquotaInternaDestino.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.AliquotaInternaDestino.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AliquotaInternaDestino.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AliquotaInternaDestino.TabIndex = 0
        '
        'pICMSInter
        '
        Me.pICMSInter.FormattingEnabled = True
        Me.pICMSInter.Items.AddRange(New Object() {"4% alíquota interestadual para produtos importados", "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo", "12% para os demais caso"})
        Me.pICMSInter.Name = "pICMSInter"
        Me.pICMSInter.Text = "7% para os Estados de origem do Sul e Sudeste (exceto ES), destinado para os Estados do Norte, Nordeste, CentroOeste e Espírito Santo"
        Me.pICMSInter.Location = New System.Drawing.Point(24, 108)
        Me.pICMSInter.Size = New System.Drawing.Size(950, 28)
        Me.pICMSInter.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pICMSInter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.pICMSInter.TabIndex = 2
        '
        'Label35
        '
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(201, 13)
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(24, 86)
        Me.Label35.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label35.Text = "Alíquota interestadual das UF envolvidas"
        Me.Label35.TabIndex = 62
        '
        'Label34
        '
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(371, 13)
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(345, 18)
        Me.Label34.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label34.Text = "% do ICMS do Fundo de Combate à Pobreza (FCP) na UF de destino"
        Me.Label34.TabIndex = 61
        '
        'pFCPUFDest
        '
        Me.pFCPUFDest.Name = "pFCPUFDest"
        Me.pFCPUFDest.Location = New System.Drawing.Point(345, 40)
        Me.pFCPUFDest.Size = New System.Drawing.Size(110, 27)
        Me.pFCPUFDest.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pFCPUFDest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.pFCPUFDest.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pFCPUFDest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.pFCPUFDest.TabIndex = 1
        '
        'CmdReplica
        '
        Me.CmdReplica.Name = "CmdReplica"
        Me.CmdReplica.BackColor = System.Drawing.Color.White
        Me.CmdReplica.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdReplica.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdReplica.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.CmdReplica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdReplica.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdReplica.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.CmdReplica.Location = New System.Drawing.Point(16, 480)
        Me.CmdReplica.Size = New System.Drawing.Size(370, 44)
        Me.CmdReplica.TabIndex = 12
        Me.CmdReplica.Text = "Copiar impostos selecionados para todos os produtos"
        Me.CmdReplica.UseVisualStyleBackColor = False
        Me.CmdReplica.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        '
        'Mantem
        '
        Me.Mantem.Name = "Mantem"
        Me.Mantem.AutoSize = False
        Me.Mantem.Location = New System.Drawing.Point(754, 14)
        Me.Mantem.Size = New System.Drawing.Size(270, 24)
        Me.Mantem.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mantem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Mantem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mantem.Text = "Manter o último registro digitado"
        Me.Mantem.TabIndex = 14
        Me.Mantem.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 13)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(130, 74)
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label11.Text = "Utilizar na"
        Me.Label11.TabIndex = 34
        '
        'TxtOrigem
        '
        Me.TxtOrigem.FormattingEnabled = True
        Me.TxtOrigem.Items.AddRange(New Object() {"Entrada", "Saida"})
        Me.TxtOrigem.Name = "TxtOrigem"
        Me.TxtOrigem.Text = "Saida"
        Me.TxtOrigem.Location = New System.Drawing.Point(130, 96)
        Me.TxtOrigem.Size = New System.Drawing.Size(130, 28)
        Me.TxtOrigem.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOrigem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtOrigem.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 13)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(24, 12)
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label7.Text = "Código do lançamento"
        Me.Label7.TabIndex = 30
        '
        'TxtCodigo
        '
        Me.TxtCodigo.Name = "TxtCodigo"
        Me.TxtCodigo.Location = New System.Drawing.Point(24, 34)
        Me.TxtCodigo.Size = New System.Drawing.Size(120, 27)
        Me.TxtCodigo.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCodigo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.TxtCodigo.BackColor = System.Drawing.Color.White
        Me.TxtCodigo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtCodigo.ReadOnly = True
        Me.TxtCodigo.TabStop = False
        Me.TxtCodigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtCodigo.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 74)
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label4.Text = "Estado"
        Me.Label4.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(276, 74)
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label3.Text = "CFOP"
        Me.Label3.TabIndex = 35
        '
        'TxtCFOP
        '
        Me.TxtCFOP.Name = "TxtCFOP"
        Me.TxtCFOP.Location = New System.Drawing.Point(276, 96)
        Me.TxtCFOP.Size = New System.Drawing.Size(90, 27)
        Me.TxtCFOP.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCFOP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtCFOP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtCFOP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtCFOP.TabIndex = 5
        Me.TxtCFOP.MaxLength = 4
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(200, 12)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label1.Text = "Produto"
        Me.Label1.TabIndex = 31
        '
        'TxtNomeProduto
        '
        Me.TxtNomeProduto.Name = "TxtNomeProduto"
        Me.TxtNomeProduto.Location = New System.Drawing.Point(324, 34)
        Me.TxtNomeProduto.Size = New System.Drawing.Size(400, 27)
        Me.TxtNomeProduto.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNomeProduto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtNomeProduto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtNomeProduto.TabIndex = 2
        '
        'TxtCodProduto
        '
        Me.TxtCodProduto.Name = "TxtCodProduto"
        Me.TxtCodProduto.Location = New System.Drawing.Point(324, 4)
        Me.TxtCodProduto.Size = New System.Drawing.Size(60, 27)
        Me.TxtCodProduto.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCodProduto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtCodProduto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtCodProduto.Visible = False
        Me.TxtCodProduto.TabIndex = 32
        '
        'CmdExcluir
        '
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.BackColor = System.Drawing.Color.White
        Me.CmdExcluir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdExcluir.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.CmdExcluir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.CmdExcluir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdExcluir.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExcluir.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.CmdExcluir.Location = New System.Drawing.Point(684, 480)
        Me.CmdExcluir.Size = New System.Drawing.Size(130, 44)
        Me.CmdExcluir.TabIndex = 11
        Me.CmdExcluir.Text = "Excluir item"
        Me.CmdExcluir.UseVisualStyleBackColor = False
        Me.CmdExcluir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdExcluir.Enabled = False
        '
        'CboOrigem
        '
        Me.CboOrigem.FormattingEnabled = True
        Me.CboOrigem.Items.AddRange(New Object() {"0 - Nacional, exceto as indicadas nos códigos 3, 4, 5 e 8 ", "1 - Estrangeira - Importação direta, exceto a indicada no código 6", "2 - Estrangeira - Adquirida no mercado interno, exceto a indicada no código 7", "3 - Nacional, mercadoria ou bem com Conteúdo de Importação superior a 40% e inferior ou igual a 70%", "4 - Nacional, cuja produção tenha sido feita em conformidade com os processos produtivos básicos de que tratam as legislações citadas nos Ajustes", "5 - Nacional, mercadoria ou bem com Conteúdo de Importação inferior ou igual a 40%", "6 - Estrangeira - Importação direta, sem similar nacional, constante em lista da CAMEX e gás natural", "7 - Estrangeira - Adquirida no mercado interno, sem similar nacional, constante lista CAMEX e gás natural. ", "8 - Nacional, mercadoria ou bem com Conteúdo de Importação superior a 70%"})
        Me.CboOrigem.Name = "CboOrigem"
        Me.CboOrigem.Location = New System.Drawing.Point(528, 96)
        Me.CboOrigem.Size = New System.Drawing.Size(446, 28)
        Me.CboOrigem.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboOrigem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.CboOrigem.TabIndex = 7
        '
        'Label31
        '
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(40, 13)
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(528, 74)
        Me.Label31.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label31.Text = "Origem"
        Me.Label31.TabIndex = 37
        '
        'TxtEstado
        '
        Me.TxtEstado.FormattingEnabled = True
        Me.TxtEstado.Items.AddRange(New Object() {"AC", "AL", "AP", "AM", "BA", "CE", "DF", "ES", "GO", "MA", "MT", "MS", "MG", "PA", "PB", "PR", "PE", "PI", "RJ", "RN", "RS", "RO", "RR", "SC", "SP", "SE", "TO"})
        Me.TxtEstado.Name = "TxtEstado"
        Me.TxtEstado.Text = "MG"
        Me.TxtEstado.Location = New System.Drawing.Point(24, 96)
        Me.TxtEstado.Size = New System.Drawing.Size(90, 28)
        Me.TxtEstado.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEstado.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.TxtEstado.TabIndex = 3
        '
        'Padrao
        '
        Me.Padrao.Name = "Padrao"
        Me.Padrao.AutoSize = False
        Me.Padrao.Location = New System.Drawing.Point(754, 42)
        Me.Padrao.Size = New System.Drawing.Size(270, 24)
        Me.Padrao.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Padrao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Padrao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Padrao.Text = "Usar como padrão"
        Me.Padrao.TabIndex = 15
        Me.Padrao.UseVisualStyleBackColor = True
        '
        'Manual
        '
        Me.Manual.Name = "Manual"
        Me.Manual.Location = New System.Drawing.Point(200, 34)
        Me.Manual.Size = New System.Drawing.Size(110, 27)
        Me.Manual.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Manual.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Manual.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Manual.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Manual.TabIndex = 1
        '
        'DescricaoCFOP
        '
        Me.DescricaoCFOP.Name = "DescricaoCFOP"
        Me.DescricaoCFOP.Location = New System.Drawing.Point(382, 96)
        Me.DescricaoCFOP.Size = New System.Drawing.Size(130, 27)
        Me.DescricaoCFOP.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescricaoCFOP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.DescricaoCFOP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DescricaoCFOP.TabIndex = 6
        Me.DescricaoCFOP.MaxLength = 10
        '
        'Label36
        '
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(55, 13)
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(382, 74)
        Me.Label36.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label36.Text = "Descrição"
        Me.Label36.TabIndex = 36
        '
        'LblDescricaoCfop
        '
        Me.LblDescricaoCfop.Name = "LblDescricaoCfop"
        Me.LblDescricaoCfop.AutoSize = False
        Me.LblDescricaoCfop.Location = New System.Drawing.Point(276, 126)
        Me.LblDescricaoCfop.Size = New System.Drawing.Size(698, 34)
        Me.LblDescricaoCfop.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDescricaoCfop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.LblDescricaoCfop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDescricaoCfop.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LblDescricaoCfop.TabIndex = 38
        '
        'FrmCadastroIcmsProduto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1040, 700)
        Me.MinimumSize = New System.Drawing.Size(1020, 640)
        Me.Controls.Add(Me.LblDescricaoCfop)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.DescricaoCFOP)
        Me.Controls.Add(Me.Manual)
        Me.Controls.Add(Me.Padrao)
        Me.Controls.Add(Me.TxtEstado)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.CboOrigem)
        Me.Controls.Add(Me.Item)
        Me.Controls.Add(Me.CmdNovo)
        Me.Controls.Add(Me.CmdLancar)
        Me.Controls.Add(Me.TabImpostos)
        Me.Controls.Add(Me.CmdReplica)
        Me.Controls.Add(Me.Mantem)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TxtOrigem)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtCodigo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtCFOP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtNomeProduto)
        Me.Controls.Add(Me.TxtCodProduto)
        Me.Controls.Add(Me.CmdExcluir)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmCadastroIcmsProduto"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro de Impostos"
        CType(Me.Item, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabImpostos.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
