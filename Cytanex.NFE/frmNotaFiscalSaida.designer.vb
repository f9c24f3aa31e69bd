Partial Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNotaFiscalSaida))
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
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TxtStatus = New System.Windows.Forms.Label()
        Me.NomeCliente = New System.Windows.Forms.TextBox()
        Me.NomeProduto = New System.Windows.Forms.TextBox()
        Me.NomeVendedor = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TxtInformacoesComplementares = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TxtTotalNota = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtValorIcmsSubst = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TxtBaseCalculoSubst = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TxtValorIcms = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TxtBaseCalculoIcms = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.OutrasDespesas = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TxtDescontos = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TxtTotalProdutos = New System.Windows.Forms.TextBox()
        Me.ConfiguraçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroClienteSefazToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AtualizaNcmCestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SomasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroNaturezaDeOperaçõesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelarNFeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InutilizaçãoDeNúmerosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.LançarItensComEstoqueAutomáticoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfiguraçãoDeEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroCFOPDIFALPadrãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpostoGeralToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.BaseCalculoCofins = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.BaseCalculoPis = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TotalConfins = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TotalPis = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.totalipi = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.FinalidadeEmissao = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.FormaEmissao = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Seguro = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Frete = New System.Windows.Forms.TextBox()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.NumeroPedido = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CodigoNota = New System.Windows.Forms.TextBox()
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.CmdBuscaPedido = New System.Windows.Forms.Button()
        Me.CmdExcluirItem = New System.Windows.Forms.Button()
        Me.CmdAjustarValores = New System.Windows.Forms.Button()
        Me.Itens = New System.Windows.Forms.DataGridView()
        Me.Item = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodigoProduto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodUsuario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Descricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Un = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Com = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Clasificacaofiscal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Quantidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorUnitario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ValorTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_Desconto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txt_frete = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_Seguro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_outras = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ReducaoBase = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxT_BaseCalculoIcms = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ICMS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ValIcms = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtCstPis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtBasePis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtPis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtValorPis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtCSTCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TXTBaseCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtValorCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_PercentualValorAgregado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_AliquotaICMSST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_BaseIcmsST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_IcmsST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CST_IPI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Base_Calculo_IPI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_Valor_IPI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_IPI_Devolucao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aliquota_IPI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxOrdemCompra = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxItemOC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TCodigoImposto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Erro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ValorDifal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ValorFcp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_TotalItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_IBS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_CBS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_IS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ValorIBS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ValorCBS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Txt_ValorIS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdLancarProduto = New System.Windows.Forms.Button()
        Me.TxtCfop = New System.Windows.Forms.ComboBox()
        Me.TxtValorUnitario = New System.Windows.Forms.TextBox()
        Me.TxtQuantidade = New System.Windows.Forms.TextBox()
        Me.Unidade = New System.Windows.Forms.ComboBox()
        Me.TxtCom = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CodProduto = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CodCliente = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CodVendedor = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Natureza = New System.Windows.Forms.ComboBox()
        Me.Emissao = New System.Windows.Forms.DateTimePicker()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.CmdPesquisaNota = New System.Windows.Forms.Button()
        Me.CmdConfirmaNota = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TxtValorTotal = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NumeroNota = New System.Windows.Forms.TextBox()
        Me.Recibo = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Protocolo = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LinhaAtual = New System.Windows.Forms.TextBox()
        Me.ExibeNumeroPedido = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.BaseCalculoIPI = New System.Windows.Forms.TextBox()
        Me.SaidaHora = New System.Windows.Forms.MaskedTextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.CmdHistoricoNFE = New System.Windows.Forms.Button()
        Me.CMDConsultaNfe = New System.Windows.Forms.Button()
        Me.CodPro = New System.Windows.Forms.TextBox()
        Me.Assinar = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Consumidor = New System.Windows.Forms.ComboBox()
        Me.CmdConsultaStatusdoServico = New System.Windows.Forms.Button()
        Me.Contigencia = New System.Windows.Forms.Label()
        Me.CmdBuscaContigencia = New System.Windows.Forms.Button()
        Me.ArquivoContigencia = New System.Windows.Forms.TextBox()
        Me.CFOPPadrao = New System.Windows.Forms.TextBox()
        Me.CmdCartaCorrecao = New System.Windows.Forms.Button()
        Me.CmdEnviaEmailCancelamento = New System.Windows.Forms.Button()
        Me.AlteraBase = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Optservico = New System.Windows.Forms.RadioButton()
        Me.OptVenda = New System.Windows.Forms.RadioButton()
        Me.Open = New System.Windows.Forms.OpenFileDialog()
        Me.MD5 = New System.Windows.Forms.Label()
        Me.ItemOC = New System.Windows.Forms.TextBox()
        Me.OC = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.LBOC = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.OperacaoNatureza = New System.Windows.Forms.Label()
        Me.PesquisarFornecedor = New System.Windows.Forms.TextBox()
        Me.TipoOperacao = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.DestinoOperacao = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TipoAtendimento = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.CmdNotaRef = New System.Windows.Forms.Button()
        Me.CmdDanfe = New System.Windows.Forms.Button()
        Me.VendedorImprimir = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.CmdVales = New System.Windows.Forms.Button()
        Me.NumeroVales = New System.Windows.Forms.Label()
        Me.Codigo_Imposto = New System.Windows.Forms.TextBox()
        Me.LbTotalDifal = New System.Windows.Forms.Label()
        Me.TotalDifal = New System.Windows.Forms.Label()
        Me.IcmsDest = New System.Windows.Forms.Label()
        Me.LBIcmsDestino = New System.Windows.Forms.Label()
        Me.FCP = New System.Windows.Forms.Label()
        Me.LBFCP = New System.Windows.Forms.Label()
        Me.IcmsOrigem = New System.Windows.Forms.Label()
        Me.LBIcmsOrigem = New System.Windows.Forms.Label()
        Me.Modelo = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.IPIDevolucao = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TotalIPDevolucao = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.CalculaDifalPorDentro = New System.Windows.Forms.CheckBox()
        Me.SaidaData = New System.Windows.Forms.DateTimePicker()
        Me.TotalIcmsDesoneracao = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.FCPST = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.UsarPrecoCusto = New System.Windows.Forms.CheckBox()
        Me.CmdDevolucaoXML = New System.Windows.Forms.Button()
        Me.VIS = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.VIbs = New System.Windows.Forms.TextBox()
        Me.VCBS = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.CmdVerDifal = New System.Windows.Forms.Button()
        Me.VBaseIbsCbs = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtStatus
        '
        Me.TxtStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtStatus.Location = New System.Drawing.Point(469, 90)
        Me.TxtStatus.Name = "TxtStatus"
        Me.TxtStatus.Size = New System.Drawing.Size(400, 18)
        Me.TxtStatus.TabIndex = 144
        Me.TxtStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NomeCliente
        '
        Me.NomeCliente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NomeCliente.Location = New System.Drawing.Point(82, 132)
        Me.NomeCliente.Name = "NomeCliente"
        Me.NomeCliente.Size = New System.Drawing.Size(488, 20)
        Me.NomeCliente.TabIndex = 4
        '
        'NomeProduto
        '
        Me.NomeProduto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NomeProduto.Location = New System.Drawing.Point(81, 250)
        Me.NomeProduto.Name = "NomeProduto"
        Me.NomeProduto.Size = New System.Drawing.Size(249, 20)
        Me.NomeProduto.TabIndex = 9
        '
        'NomeVendedor
        '
        Me.NomeVendedor.FormattingEnabled = True
        Me.NomeVendedor.Location = New System.Drawing.Point(83, 170)
        Me.NomeVendedor.Name = "NomeVendedor"
        Me.NomeVendedor.Size = New System.Drawing.Size(381, 21)
        Me.NomeVendedor.TabIndex = 6
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(870, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 110)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 143
        Me.PictureBox1.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(619, 701)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(146, 13)
        Me.Label24.TabIndex = 142
        Me.Label24.Text = "Informações Complementares" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label24.Visible = False
        '
        'TxtInformacoesComplementares
        '
        Me.TxtInformacoesComplementares.Location = New System.Drawing.Point(409, 704)
        Me.TxtInformacoesComplementares.Multiline = True
        Me.TxtInformacoesComplementares.Name = "TxtInformacoesComplementares"
        Me.TxtInformacoesComplementares.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtInformacoesComplementares.Size = New System.Drawing.Size(178, 12)
        Me.TxtInformacoesComplementares.TabIndex = 141
        Me.TxtInformacoesComplementares.Visible = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label23.Location = New System.Drawing.Point(154, 603)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(102, 16)
        Me.Label23.TabIndex = 140
        Me.Label23.Text = "Total da Nota"
        '
        'TxtTotalNota
        '
        Me.TxtTotalNota.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTotalNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TxtTotalNota.Location = New System.Drawing.Point(158, 618)
        Me.TxtTotalNota.Name = "TxtTotalNota"
        Me.TxtTotalNota.Size = New System.Drawing.Size(138, 22)
        Me.TxtTotalNota.TabIndex = 139
        Me.TxtTotalNota.Text = "0"
        Me.TxtTotalNota.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(404, 513)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 13)
        Me.Label21.TabIndex = 138
        Me.Label21.Text = "Valor ICMS ST."
        '
        'TxtValorIcmsSubst
        '
        Me.TxtValorIcmsSubst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtValorIcmsSubst.Location = New System.Drawing.Point(406, 528)
        Me.TxtValorIcmsSubst.Name = "TxtValorIcmsSubst"
        Me.TxtValorIcmsSubst.Size = New System.Drawing.Size(92, 20)
        Me.TxtValorIcmsSubst.TabIndex = 137
        Me.TxtValorIcmsSubst.Text = "0"
        Me.TxtValorIcmsSubst.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(307, 513)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 13)
        Me.Label22.TabIndex = 136
        Me.Label22.Text = "B.C. Icms ST."
        '
        'TxtBaseCalculoSubst
        '
        Me.TxtBaseCalculoSubst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBaseCalculoSubst.Location = New System.Drawing.Point(307, 528)
        Me.TxtBaseCalculoSubst.Name = "TxtBaseCalculoSubst"
        Me.TxtBaseCalculoSubst.Size = New System.Drawing.Size(97, 20)
        Me.TxtBaseCalculoSubst.TabIndex = 135
        Me.TxtBaseCalculoSubst.Text = "0"
        Me.TxtBaseCalculoSubst.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(200, 513)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(60, 13)
        Me.Label20.TabIndex = 134
        Me.Label20.Text = "Valor ICMS"
        '
        'TxtValorIcms
        '
        Me.TxtValorIcms.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtValorIcms.Location = New System.Drawing.Point(206, 528)
        Me.TxtValorIcms.Name = "TxtValorIcms"
        Me.TxtValorIcms.Size = New System.Drawing.Size(90, 20)
        Me.TxtValorIcms.TabIndex = 133
        Me.TxtValorIcms.Text = "0"
        Me.TxtValorIcms.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(110, 513)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(52, 13)
        Me.Label19.TabIndex = 132
        Me.Label19.Text = "B.C. Icms"
        '
        'TxtBaseCalculoIcms
        '
        Me.TxtBaseCalculoIcms.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBaseCalculoIcms.Location = New System.Drawing.Point(112, 528)
        Me.TxtBaseCalculoIcms.Name = "TxtBaseCalculoIcms"
        Me.TxtBaseCalculoIcms.Size = New System.Drawing.Size(93, 20)
        Me.TxtBaseCalculoIcms.TabIndex = 131
        Me.TxtBaseCalculoIcms.Text = "0"
        Me.TxtBaseCalculoIcms.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(800, 513)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 13)
        Me.Label18.TabIndex = 130
        Me.Label18.Text = "Desp. Acessórias"
        '
        'OutrasDespesas
        '
        Me.OutrasDespesas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OutrasDespesas.Location = New System.Drawing.Point(802, 528)
        Me.OutrasDespesas.Name = "OutrasDespesas"
        Me.OutrasDespesas.Size = New System.Drawing.Size(96, 20)
        Me.OutrasDespesas.TabIndex = 151
        Me.OutrasDespesas.Text = "0"
        Me.OutrasDespesas.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 513)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 13)
        Me.Label17.TabIndex = 128
        Me.Label17.Text = "Descontos"
        '
        'TxtDescontos
        '
        Me.TxtDescontos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDescontos.Location = New System.Drawing.Point(9, 528)
        Me.TxtDescontos.Name = "TxtDescontos"
        Me.TxtDescontos.Size = New System.Drawing.Size(93, 20)
        Me.TxtDescontos.TabIndex = 127
        Me.TxtDescontos.Text = "0"
        Me.TxtDescontos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(7, 603)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(109, 16)
        Me.Label16.TabIndex = 126
        Me.Label16.Text = "Total Produtos"
        '
        'TxtTotalProdutos
        '
        Me.TxtTotalProdutos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTotalProdutos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TxtTotalProdutos.Location = New System.Drawing.Point(9, 618)
        Me.TxtTotalProdutos.Name = "TxtTotalProdutos"
        Me.TxtTotalProdutos.Size = New System.Drawing.Size(139, 22)
        Me.TxtTotalProdutos.TabIndex = 125
        Me.TxtTotalProdutos.Text = "0"
        Me.TxtTotalProdutos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ConfiguraçãoToolStripMenuItem
        '
        Me.ConfiguraçãoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SomasToolStripMenuItem, Me.CadastroNaturezaDeOperaçõesToolStripMenuItem, Me.ToolStripSeparator1, Me.CancelarNFeToolStripMenuItem, Me.InutilizaçãoDeNúmerosToolStripMenuItem, Me.ToolStripMenuItem2, Me.LançarItensComEstoqueAutomáticoToolStripMenuItem, Me.ConfiguraçãoDeEmailToolStripMenuItem, Me.CadastroCFOPDIFALPadrãoToolStripMenuItem, Me.ImpostoGeralToolStripMenuItem, Me.CadastroClienteSefazToolStripMenuItem, Me.AtualizaNcmCestToolStripMenuItem})
        Me.ConfiguraçãoToolStripMenuItem.Name = "ConfiguraçãoToolStripMenuItem"
        Me.ConfiguraçãoToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.ConfiguraçãoToolStripMenuItem.Text = "Menu"
        '
        'CadastroClienteSefazToolStripMenuItem
        '
        Me.CadastroClienteSefazToolStripMenuItem.Name = "CadastroClienteSefazToolStripMenuItem"
        Me.CadastroClienteSefazToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.CadastroClienteSefazToolStripMenuItem.Text = "Cadastro do cliente na SEFAZ (CNPJ)"
        '
        'AtualizaNcmCestToolStripMenuItem
        '
        Me.AtualizaNcmCestToolStripMenuItem.Name = "AtualizaNcmCestToolStripMenuItem"
        Me.AtualizaNcmCestToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.AtualizaNcmCestToolStripMenuItem.Text = "Atualizar tabelas de NCM e CEST"
        '
        'SomasToolStripMenuItem
        '
        Me.SomasToolStripMenuItem.Name = "SomasToolStripMenuItem"
        Me.SomasToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.SomasToolStripMenuItem.Text = "Configurações NF-e"
        '
        'CadastroNaturezaDeOperaçõesToolStripMenuItem
        '
        Me.CadastroNaturezaDeOperaçõesToolStripMenuItem.Name = "CadastroNaturezaDeOperaçõesToolStripMenuItem"
        Me.CadastroNaturezaDeOperaçõesToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.CadastroNaturezaDeOperaçõesToolStripMenuItem.Text = "Cadastro Natureza de Operações"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(280, 6)
        '
        'CancelarNFeToolStripMenuItem
        '
        Me.CancelarNFeToolStripMenuItem.Name = "CancelarNFeToolStripMenuItem"
        Me.CancelarNFeToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.CancelarNFeToolStripMenuItem.Text = "Cancelar NF-e"
        '
        'InutilizaçãoDeNúmerosToolStripMenuItem
        '
        Me.InutilizaçãoDeNúmerosToolStripMenuItem.Name = "InutilizaçãoDeNúmerosToolStripMenuItem"
        Me.InutilizaçãoDeNúmerosToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.InutilizaçãoDeNúmerosToolStripMenuItem.Text = "Inutilização de Números"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(280, 6)
        '
        'LançarItensComEstoqueAutomáticoToolStripMenuItem
        '
        Me.LançarItensComEstoqueAutomáticoToolStripMenuItem.Name = "LançarItensComEstoqueAutomáticoToolStripMenuItem"
        Me.LançarItensComEstoqueAutomáticoToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.LançarItensComEstoqueAutomáticoToolStripMenuItem.Text = "Lançar Itens com Estoque (Automático)"
        '
        'ConfiguraçãoDeEmailToolStripMenuItem
        '
        Me.ConfiguraçãoDeEmailToolStripMenuItem.Name = "ConfiguraçãoDeEmailToolStripMenuItem"
        Me.ConfiguraçãoDeEmailToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.ConfiguraçãoDeEmailToolStripMenuItem.Text = "Configuração de E-mail"
        '
        'CadastroCFOPDIFALPadrãoToolStripMenuItem
        '
        Me.CadastroCFOPDIFALPadrãoToolStripMenuItem.Name = "CadastroCFOPDIFALPadrãoToolStripMenuItem"
        Me.CadastroCFOPDIFALPadrãoToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.CadastroCFOPDIFALPadrãoToolStripMenuItem.Text = "Cadastro CFOP DIFAL Padrão"
        '
        'ImpostoGeralToolStripMenuItem
        '
        Me.ImpostoGeralToolStripMenuItem.Name = "ImpostoGeralToolStripMenuItem"
        Me.ImpostoGeralToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.ImpostoGeralToolStripMenuItem.Text = "Imposto geral por CFOP e estado"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(305, 556)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(59, 13)
        Me.Label34.TabIndex = 166
        Me.Label34.Text = "B.C. Cofins"
        '
        'BaseCalculoCofins
        '
        Me.BaseCalculoCofins.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BaseCalculoCofins.Location = New System.Drawing.Point(307, 570)
        Me.BaseCalculoCofins.Name = "BaseCalculoCofins"
        Me.BaseCalculoCofins.Size = New System.Drawing.Size(97, 20)
        Me.BaseCalculoCofins.TabIndex = 165
        Me.BaseCalculoCofins.Text = "0"
        Me.BaseCalculoCofins.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(109, 556)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(47, 13)
        Me.Label33.TabIndex = 164
        Me.Label33.Text = "B.C. PIS"
        '
        'BaseCalculoPis
        '
        Me.BaseCalculoPis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BaseCalculoPis.Location = New System.Drawing.Point(112, 570)
        Me.BaseCalculoPis.Name = "BaseCalculoPis"
        Me.BaseCalculoPis.Size = New System.Drawing.Size(93, 20)
        Me.BaseCalculoPis.TabIndex = 163
        Me.BaseCalculoPis.Text = "0"
        Me.BaseCalculoPis.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(404, 556)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(69, 13)
        Me.Label31.TabIndex = 162
        Me.Label31.Text = "Valor Confins"
        '
        'TotalConfins
        '
        Me.TotalConfins.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TotalConfins.Location = New System.Drawing.Point(406, 570)
        Me.TotalConfins.Name = "TotalConfins"
        Me.TotalConfins.Size = New System.Drawing.Size(92, 20)
        Me.TotalConfins.TabIndex = 161
        Me.TotalConfins.Text = "0"
        Me.TotalConfins.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(204, 556)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(51, 13)
        Me.Label32.TabIndex = 160
        Me.Label32.Text = "Valor PIS"
        '
        'TotalPis
        '
        Me.TotalPis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TotalPis.Location = New System.Drawing.Point(206, 570)
        Me.TotalPis.Name = "TotalPis"
        Me.TotalPis.Size = New System.Drawing.Size(90, 20)
        Me.TotalPis.TabIndex = 159
        Me.TotalPis.Text = "0"
        Me.TotalPis.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(719, 556)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(70, 13)
        Me.Label30.TabIndex = 158
        Me.Label30.Text = "IPI (Total R$)"
        '
        'totalipi
        '
        Me.totalipi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.totalipi.Location = New System.Drawing.Point(720, 571)
        Me.totalipi.Name = "totalipi"
        Me.totalipi.Size = New System.Drawing.Size(76, 20)
        Me.totalipi.TabIndex = 157
        Me.totalipi.Text = "0"
        Me.totalipi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(185, 73)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(111, 13)
        Me.Label29.TabIndex = 156
        Me.Label29.Text = "Finalidade de emissão"
        '
        'FinalidadeEmissao
        '
        Me.FinalidadeEmissao.FormattingEnabled = True
        Me.FinalidadeEmissao.Items.AddRange(New Object() {"1- NF-e normal", "2- NF-e complementar", "3- NF-e de ajuste", "4- Devolução/Retorno"})
        Me.FinalidadeEmissao.Location = New System.Drawing.Point(187, 87)
        Me.FinalidadeEmissao.Name = "FinalidadeEmissao"
        Me.FinalidadeEmissao.Size = New System.Drawing.Size(135, 21)
        Me.FinalidadeEmissao.TabIndex = 155
        Me.FinalidadeEmissao.Text = "1- NF-e normal"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(3, 73)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 13)
        Me.Label28.TabIndex = 154
        Me.Label28.Text = " Forma de Emissão"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormaEmissao
        '
        Me.FormaEmissao.FormattingEnabled = True
        Me.FormaEmissao.Items.AddRange(New Object() {"1- Normal", "6 - Contingência SVC-AN"})
        Me.FormaEmissao.Location = New System.Drawing.Point(9, 87)
        Me.FormaEmissao.Name = "FormaEmissao"
        Me.FormaEmissao.Size = New System.Drawing.Size(173, 21)
        Me.FormaEmissao.TabIndex = 153
        Me.FormaEmissao.Text = "1- Normal"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(718, 513)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 13)
        Me.Label25.TabIndex = 152
        Me.Label25.Text = "Seguro"
        '
        'Seguro
        '
        Me.Seguro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Seguro.Location = New System.Drawing.Point(720, 528)
        Me.Seguro.Name = "Seguro"
        Me.Seguro.Size = New System.Drawing.Size(76, 20)
        Me.Seguro.TabIndex = 150
        Me.Seguro.Text = "0"
        Me.Seguro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(631, 513)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(31, 13)
        Me.Label27.TabIndex = 150
        Me.Label27.Text = "Frete"
        '
        'Frete
        '
        Me.Frete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Frete.Location = New System.Drawing.Point(632, 528)
        Me.Frete.Name = "Frete"
        Me.Frete.Size = New System.Drawing.Size(81, 20)
        Me.Frete.TabIndex = 149
        Me.Frete.Text = "0"
        Me.Frete.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CmdNovo
        '
        Me.CmdNovo.Location = New System.Drawing.Point(906, 307)
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.Size = New System.Drawing.Size(98, 40)
        Me.CmdNovo.TabIndex = 148
        Me.CmdNovo.Text = "Novo Lançamento"
        Me.CmdNovo.UseVisualStyleBackColor = True
        '
        'NumeroPedido
        '
        Me.NumeroPedido.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NumeroPedido.Location = New System.Drawing.Point(605, 153)
        Me.NumeroPedido.Name = "NumeroPedido"
        Me.NumeroPedido.Size = New System.Drawing.Size(68, 18)
        Me.NumeroPedido.TabIndex = 147
        Me.NumeroPedido.Visible = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(638, 116)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(95, 13)
        Me.Label26.TabIndex = 146
        Me.Label26.Text = "Numero do Pedido"
        '
        'CodigoNota
        '
        Me.CodigoNota.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.CodigoNota.Location = New System.Drawing.Point(548, 4)
        Me.CodigoNota.Name = "CodigoNota"
        Me.CodigoNota.Size = New System.Drawing.Size(68, 20)
        Me.CodigoNota.TabIndex = 145
        Me.CodigoNota.Visible = False
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChaveAcesso.Location = New System.Drawing.Point(107, 48)
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.Size = New System.Drawing.Size(284, 20)
        Me.ChaveAcesso.TabIndex = 88
        '
        'CmdBuscaPedido
        '
        Me.CmdBuscaPedido.Location = New System.Drawing.Point(906, 246)
        Me.CmdBuscaPedido.Name = "CmdBuscaPedido"
        Me.CmdBuscaPedido.Size = New System.Drawing.Size(98, 29)
        Me.CmdBuscaPedido.TabIndex = 124
        Me.CmdBuscaPedido.Text = "Buscar Pedido"
        Me.CmdBuscaPedido.UseVisualStyleBackColor = True
        '
        'CmdExcluirItem
        '
        Me.CmdExcluirItem.Location = New System.Drawing.Point(906, 217)
        Me.CmdExcluirItem.Name = "CmdExcluirItem"
        Me.CmdExcluirItem.Size = New System.Drawing.Size(98, 27)
        Me.CmdExcluirItem.TabIndex = 123
        Me.CmdExcluirItem.Text = "Excluir Item"
        Me.CmdExcluirItem.UseVisualStyleBackColor = True
        '
        'CmdAjustarValores
        '
        Me.CmdAjustarValores.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.CmdAjustarValores.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAjustarValores.ForeColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.CmdAjustarValores.Location = New System.Drawing.Point(1010, 217)
        Me.CmdAjustarValores.Name = "CmdAjustarValores"
        Me.CmdAjustarValores.Size = New System.Drawing.Size(130, 28)
        Me.CmdAjustarValores.TabIndex = 125
        Me.CmdAjustarValores.Text = "Ajustar valores"
        Me.CmdAjustarValores.UseVisualStyleBackColor = True
        '
        'Itens
        '
        Me.Itens.BackgroundColor = System.Drawing.Color.White
        Me.Itens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Item, Me.CodigoProduto, Me.CodUsuario, Me.Descricao, Me.Un, Me.Com, Me.CFOP, Me.CST, Me.Clasificacaofiscal, Me.Quantidade, Me.ValorUnitario, Me.Txt_ValorTotal, Me.Txt_Desconto, Me.txt_frete, Me.Txt_Seguro, Me.Txt_outras, Me.Txt_ReducaoBase, Me.TxT_BaseCalculoIcms, Me.Txt_ICMS, Me.Txt_ValIcms, Me.TxtCstPis, Me.TxtBasePis, Me.TxtPis, Me.TxtValorPis, Me.txtCSTCofins, Me.TxtCofins, Me.TXTBaseCofins, Me.TxtValorCofins, Me.Txt_PercentualValorAgregado, Me.Txt_AliquotaICMSST, Me.Txt_BaseIcmsST, Me.Txt_IcmsST, Me.CST_IPI, Me.Base_Calculo_IPI, Me.Txt_Valor_IPI, Me.Txt_IPI_Devolucao, Me.Aliquota_IPI, Me.TxOrdemCompra, Me.TxItemOC, Me.TCodigoImposto, Me.Erro, Me.Txt_Codigo, Me.Txt_ValorDifal, Me.Txt_ValorFcp, Me.Txt_TotalItem, Me.Txt_IBS, Me.Txt_CBS, Me.Txt_IS, Me.Txt_ValorIBS, Me.Txt_ValorCBS, Me.Txt_ValorIS})
        Me.Itens.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystrokeOrF2
        Me.Itens.Location = New System.Drawing.Point(9, 275)
        Me.Itens.Name = "Itens"
        Me.Itens.RowHeadersWidth = 5
        Me.Itens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Itens.Size = New System.Drawing.Size(889, 232)
        Me.Itens.TabIndex = 113
        '
        'Item
        '
        Me.Item.DataPropertyName = "Item"
        Me.Item.HeaderText = "Item"
        Me.Item.MinimumWidth = 6
        Me.Item.Name = "Item"
        Me.Item.ReadOnly = True
        Me.Item.Width = 40
        '
        'CodigoProduto
        '
        Me.CodigoProduto.DataPropertyName = "CodProduto"
        Me.CodigoProduto.HeaderText = "Cod.Produto"
        Me.CodigoProduto.MinimumWidth = 6
        Me.CodigoProduto.Name = "CodigoProduto"
        Me.CodigoProduto.ReadOnly = True
        Me.CodigoProduto.Width = 70
        '
        'CodUsuario
        '
        Me.CodUsuario.DataPropertyName = "CodigoUsuario"
        Me.CodUsuario.HeaderText = "Cod.Usuario"
        Me.CodUsuario.MinimumWidth = 6
        Me.CodUsuario.Name = "CodUsuario"
        Me.CodUsuario.ReadOnly = True
        Me.CodUsuario.Width = 80
        '
        'Descricao
        '
        Me.Descricao.DataPropertyName = "nomeproduto"
        Me.Descricao.HeaderText = "Descrição"
        Me.Descricao.MinimumWidth = 6
        Me.Descricao.Name = "Descricao"
        Me.Descricao.ReadOnly = True
        Me.Descricao.Width = 420
        '
        'Un
        '
        Me.Un.DataPropertyName = "unidade"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Un.DefaultCellStyle = DataGridViewCellStyle1
        Me.Un.HeaderText = "UN"
        Me.Un.MinimumWidth = 6
        Me.Un.Name = "Un"
        Me.Un.ReadOnly = True
        Me.Un.Width = 40
        '
        'Com
        '
        Me.Com.DataPropertyName = "Com"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.Com.DefaultCellStyle = DataGridViewCellStyle2
        Me.Com.HeaderText = "Com"
        Me.Com.MinimumWidth = 6
        Me.Com.Name = "Com"
        Me.Com.ReadOnly = False
        Me.Com.Width = 40
        '
        'CFOP
        '
        Me.CFOP.DataPropertyName = "CFOP"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CFOP.DefaultCellStyle = DataGridViewCellStyle3
        Me.CFOP.HeaderText = "CFOP"
        Me.CFOP.MinimumWidth = 6
        Me.CFOP.Name = "CFOP"
        Me.CFOP.ReadOnly = True
        Me.CFOP.Width = 50
        '
        'CST
        '
        Me.CST.DataPropertyName = "CST"
        Me.CST.HeaderText = "CST"
        Me.CST.MinimumWidth = 6
        Me.CST.Name = "CST"
        Me.CST.ReadOnly = True
        Me.CST.Width = 50
        '
        'Clasificacaofiscal
        '
        Me.Clasificacaofiscal.DataPropertyName = "ClassificacaoFiscal"
        Me.Clasificacaofiscal.HeaderText = "NCM"
        Me.Clasificacaofiscal.MinimumWidth = 6
        Me.Clasificacaofiscal.Name = "Clasificacaofiscal"
        Me.Clasificacaofiscal.ReadOnly = True
        Me.Clasificacaofiscal.Width = 70
        '
        'Quantidade
        '
        Me.Quantidade.DataPropertyName = "Quantidade"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N4"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.Quantidade.DefaultCellStyle = DataGridViewCellStyle4
        Me.Quantidade.HeaderText = "Quant."
        Me.Quantidade.MinimumWidth = 6
        Me.Quantidade.Name = "Quantidade"
        Me.Quantidade.ReadOnly = False
        Me.Quantidade.Width = 60
        '
        'ValorUnitario
        '
        Me.ValorUnitario.DataPropertyName = "ValorUnitario"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N10"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.ValorUnitario.DefaultCellStyle = DataGridViewCellStyle5
        Me.ValorUnitario.HeaderText = "V.Unit."
        Me.ValorUnitario.MinimumWidth = 6
        Me.ValorUnitario.Name = "ValorUnitario"
        Me.ValorUnitario.ReadOnly = False
        Me.ValorUnitario.Width = 70
        '
        'Txt_ValorTotal
        '
        Me.Txt_ValorTotal.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N4"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Txt_ValorTotal.DefaultCellStyle = DataGridViewCellStyle6
        Me.Txt_ValorTotal.HeaderText = "V.Total"
        Me.Txt_ValorTotal.MinimumWidth = 6
        Me.Txt_ValorTotal.Name = "Txt_ValorTotal"
        Me.Txt_ValorTotal.ReadOnly = True
        Me.Txt_ValorTotal.Width = 90
        '
        'Txt_Desconto
        '
        Me.Txt_Desconto.DataPropertyName = "Desconto"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N2"
        DataGridViewCellStyle7.NullValue = "0"
        Me.Txt_Desconto.DefaultCellStyle = DataGridViewCellStyle7
        Me.Txt_Desconto.HeaderText = "Desconto"
        Me.Txt_Desconto.MinimumWidth = 6
        Me.Txt_Desconto.Name = "Txt_Desconto"
        Me.Txt_Desconto.Width = 70
        '
        'txt_frete
        '
        Me.txt_frete.DataPropertyName = "Frete"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N2"
        DataGridViewCellStyle8.NullValue = "0"
        Me.txt_frete.DefaultCellStyle = DataGridViewCellStyle8
        Me.txt_frete.HeaderText = "Frete"
        Me.txt_frete.MinimumWidth = 6
        Me.txt_frete.Name = "txt_frete"
        Me.txt_frete.Width = 70
        '
        'Txt_Seguro
        '
        Me.Txt_Seguro.DataPropertyName = "Seguro"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = "0"
        Me.Txt_Seguro.DefaultCellStyle = DataGridViewCellStyle9
        Me.Txt_Seguro.HeaderText = "Seguro"
        Me.Txt_Seguro.MinimumWidth = 6
        Me.Txt_Seguro.Name = "Txt_Seguro"
        Me.Txt_Seguro.Width = 70
        '
        'Txt_outras
        '
        Me.Txt_outras.DataPropertyName = "Outras"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "N2"
        DataGridViewCellStyle10.NullValue = "0"
        Me.Txt_outras.DefaultCellStyle = DataGridViewCellStyle10
        Me.Txt_outras.HeaderText = "Outras Desp."
        Me.Txt_outras.MinimumWidth = 6
        Me.Txt_outras.Name = "Txt_outras"
        Me.Txt_outras.Width = 80
        '
        'Txt_ReducaoBase
        '
        Me.Txt_ReducaoBase.DataPropertyName = "ReducaoBase"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Txt_ReducaoBase.DefaultCellStyle = DataGridViewCellStyle11
        Me.Txt_ReducaoBase.HeaderText = "ReducacaoBase"
        Me.Txt_ReducaoBase.MinimumWidth = 6
        Me.Txt_ReducaoBase.Name = "Txt_ReducaoBase"
        Me.Txt_ReducaoBase.Visible = False
        '
        'TxT_BaseCalculoIcms
        '
        Me.TxT_BaseCalculoIcms.DataPropertyName = "BaseIcms"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "N2"
        DataGridViewCellStyle12.NullValue = "0"
        Me.TxT_BaseCalculoIcms.DefaultCellStyle = DataGridViewCellStyle12
        Me.TxT_BaseCalculoIcms.HeaderText = "B.C Icms"
        Me.TxT_BaseCalculoIcms.MinimumWidth = 6
        Me.TxT_BaseCalculoIcms.Name = "TxT_BaseCalculoIcms"
        Me.TxT_BaseCalculoIcms.Width = 80
        '
        'Txt_ICMS
        '
        Me.Txt_ICMS.DataPropertyName = "ICMS"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Txt_ICMS.DefaultCellStyle = DataGridViewCellStyle13
        Me.Txt_ICMS.HeaderText = "ICMS"
        Me.Txt_ICMS.MinimumWidth = 6
        Me.Txt_ICMS.Name = "Txt_ICMS"
        Me.Txt_ICMS.ReadOnly = False
        Me.Txt_ICMS.Width = 60
        '
        'Txt_ValIcms
        '
        Me.Txt_ValIcms.DataPropertyName = "ValorIcms"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = "N2"
        DataGridViewCellStyle14.NullValue = "0"
        Me.Txt_ValIcms.DefaultCellStyle = DataGridViewCellStyle14
        Me.Txt_ValIcms.HeaderText = "V.Icms"
        Me.Txt_ValIcms.MinimumWidth = 6
        Me.Txt_ValIcms.Name = "Txt_ValIcms"
        Me.Txt_ValIcms.Width = 80
        '
        'TxtCstPis
        '
        Me.TxtCstPis.DataPropertyName = "CstPis"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtCstPis.DefaultCellStyle = DataGridViewCellStyle15
        Me.TxtCstPis.HeaderText = "CST Pis"
        Me.TxtCstPis.Name = "TxtCstPis"
        Me.TxtCstPis.ReadOnly = True
        '
        'TxtBasePis
        '
        Me.TxtBasePis.DataPropertyName = "BasePis"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Format = "N2"
        DataGridViewCellStyle16.NullValue = "0"
        Me.TxtBasePis.DefaultCellStyle = DataGridViewCellStyle16
        Me.TxtBasePis.HeaderText = "Base Pis"
        Me.TxtBasePis.Name = "TxtBasePis"
        Me.TxtBasePis.ReadOnly = True
        Me.TxtBasePis.Visible = False
        '
        'TxtPis
        '
        Me.TxtPis.DataPropertyName = "Pis"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.Format = "N4"
        DataGridViewCellStyle17.NullValue = "0"
        Me.TxtPis.DefaultCellStyle = DataGridViewCellStyle17
        Me.TxtPis.HeaderText = "% PIS"
        Me.TxtPis.Name = "TxtPis"
        Me.TxtPis.ReadOnly = False
        '
        'TxtValorPis
        '
        Me.TxtValorPis.DataPropertyName = "ValorPis"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Format = "N2"
        DataGridViewCellStyle18.NullValue = "0"
        Me.TxtValorPis.DefaultCellStyle = DataGridViewCellStyle18
        Me.TxtValorPis.HeaderText = "V. Pis"
        Me.TxtValorPis.Name = "TxtValorPis"
        Me.TxtValorPis.ReadOnly = True
        '
        'txtCSTCofins
        '
        Me.txtCSTCofins.DataPropertyName = "CstCofins"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.txtCSTCofins.DefaultCellStyle = DataGridViewCellStyle19
        Me.txtCSTCofins.HeaderText = "CST Cofins"
        Me.txtCSTCofins.Name = "txtCSTCofins"
        Me.txtCSTCofins.ReadOnly = True
        '
        'TxtCofins
        '
        Me.TxtCofins.DataPropertyName = "confins"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle20.Format = "N4"
        DataGridViewCellStyle20.NullValue = "0"
        Me.TxtCofins.DefaultCellStyle = DataGridViewCellStyle20
        Me.TxtCofins.HeaderText = "% Cofins"
        Me.TxtCofins.Name = "TxtCofins"
        Me.TxtCofins.ReadOnly = False
        '
        'TXTBaseCofins
        '
        Me.TXTBaseCofins.DataPropertyName = "BaseCofins"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.Format = "N2"
        DataGridViewCellStyle21.NullValue = "0"
        Me.TXTBaseCofins.DefaultCellStyle = DataGridViewCellStyle21
        Me.TXTBaseCofins.HeaderText = "Base Cofins"
        Me.TXTBaseCofins.Name = "TXTBaseCofins"
        Me.TXTBaseCofins.ReadOnly = True
        Me.TXTBaseCofins.Visible = False
        '
        'TxtValorCofins
        '
        Me.TxtValorCofins.DataPropertyName = "ValorCofins"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.Format = "N2"
        DataGridViewCellStyle22.NullValue = "0"
        Me.TxtValorCofins.DefaultCellStyle = DataGridViewCellStyle22
        Me.TxtValorCofins.HeaderText = "V. Cofins"
        Me.TxtValorCofins.Name = "TxtValorCofins"
        Me.TxtValorCofins.ReadOnly = True
        '
        'Txt_PercentualValorAgregado
        '
        Me.Txt_PercentualValorAgregado.DataPropertyName = "PercentualValorAgregado"
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle23.Format = "N2"
        DataGridViewCellStyle23.NullValue = "0"
        Me.Txt_PercentualValorAgregado.DefaultCellStyle = DataGridViewCellStyle23
        Me.Txt_PercentualValorAgregado.HeaderText = "M.V.A."
        Me.Txt_PercentualValorAgregado.MinimumWidth = 6
        Me.Txt_PercentualValorAgregado.Name = "Txt_PercentualValorAgregado"
        Me.Txt_PercentualValorAgregado.ReadOnly = False
        Me.Txt_PercentualValorAgregado.Width = 70
        '
        'Txt_AliquotaICMSST
        '
        Me.Txt_AliquotaICMSST.DataPropertyName = "AliquotaICMSST"
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle24.Format = "N2"
        DataGridViewCellStyle24.NullValue = "0"
        Me.Txt_AliquotaICMSST.DefaultCellStyle = DataGridViewCellStyle24
        Me.Txt_AliquotaICMSST.HeaderText = "Aliquota ST"
        Me.Txt_AliquotaICMSST.MinimumWidth = 6
        Me.Txt_AliquotaICMSST.Name = "Txt_AliquotaICMSST"
        Me.Txt_AliquotaICMSST.ReadOnly = False
        Me.Txt_AliquotaICMSST.Width = 80
        '
        'Txt_BaseIcmsST
        '
        Me.Txt_BaseIcmsST.DataPropertyName = "BaseCalculoICMSST"
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle25.Format = "N2"
        DataGridViewCellStyle25.NullValue = "0"
        Me.Txt_BaseIcmsST.DefaultCellStyle = DataGridViewCellStyle25
        Me.Txt_BaseIcmsST.HeaderText = "B.C. Icms ST"
        Me.Txt_BaseIcmsST.MinimumWidth = 6
        Me.Txt_BaseIcmsST.Name = "Txt_BaseIcmsST"
        Me.Txt_BaseIcmsST.Width = 90
        '
        'Txt_IcmsST
        '
        Me.Txt_IcmsST.DataPropertyName = "ValorIcmsST"
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle26.Format = "N2"
        DataGridViewCellStyle26.NullValue = "0"
        Me.Txt_IcmsST.DefaultCellStyle = DataGridViewCellStyle26
        Me.Txt_IcmsST.HeaderText = "Icms ST"
        Me.Txt_IcmsST.MinimumWidth = 6
        Me.Txt_IcmsST.Name = "Txt_IcmsST"
        Me.Txt_IcmsST.Width = 80
        '
        'CST_IPI
        '
        Me.CST_IPI.DataPropertyName = "CstIPI"
        Me.CST_IPI.HeaderText = "Cst IPI"
        Me.CST_IPI.MinimumWidth = 6
        Me.CST_IPI.Name = "CST_IPI"
        Me.CST_IPI.Width = 50
        '
        'Base_Calculo_IPI
        '
        Me.Base_Calculo_IPI.DataPropertyName = "BaseCalculoIPI"
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Base_Calculo_IPI.DefaultCellStyle = DataGridViewCellStyle27
        Me.Base_Calculo_IPI.HeaderText = "B.C. IPI"
        Me.Base_Calculo_IPI.MinimumWidth = 6
        Me.Base_Calculo_IPI.Name = "Base_Calculo_IPI"
        Me.Base_Calculo_IPI.Width = 70
        '
        'Txt_Valor_IPI
        '
        Me.Txt_Valor_IPI.DataPropertyName = "ValorIPi"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Txt_Valor_IPI.DefaultCellStyle = DataGridViewCellStyle28
        Me.Txt_Valor_IPI.HeaderText = "V. IPI"
        Me.Txt_Valor_IPI.MinimumWidth = 6
        Me.Txt_Valor_IPI.Name = "Txt_Valor_IPI"
        Me.Txt_Valor_IPI.Width = 70
        '
        'Txt_IPI_Devolucao
        '
        Me.Txt_IPI_Devolucao.DataPropertyName = "IPI_Devolucao"
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle29.Format = "N2"
        DataGridViewCellStyle29.NullValue = "0"
        Me.Txt_IPI_Devolucao.DefaultCellStyle = DataGridViewCellStyle29
        Me.Txt_IPI_Devolucao.HeaderText = "IPI Dev"
        Me.Txt_IPI_Devolucao.MinimumWidth = 6
        Me.Txt_IPI_Devolucao.Name = "Txt_IPI_Devolucao"
        Me.Txt_IPI_Devolucao.Visible = False
        Me.Txt_IPI_Devolucao.Width = 70
        '
        'Aliquota_IPI
        '
        Me.Aliquota_IPI.DataPropertyName = "AliquotaIPI"
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Aliquota_IPI.DefaultCellStyle = DataGridViewCellStyle30
        Me.Aliquota_IPI.HeaderText = "IPI"
        Me.Aliquota_IPI.MinimumWidth = 6
        Me.Aliquota_IPI.Name = "Aliquota_IPI"
        Me.Aliquota_IPI.ReadOnly = False
        Me.Aliquota_IPI.Width = 70
        '
        'TxOrdemCompra
        '
        Me.TxOrdemCompra.DataPropertyName = "OrdemCompra"
        Me.TxOrdemCompra.HeaderText = "OC"
        Me.TxOrdemCompra.MinimumWidth = 6
        Me.TxOrdemCompra.Name = "TxOrdemCompra"
        Me.TxOrdemCompra.ReadOnly = True
        Me.TxOrdemCompra.Width = 125
        '
        'TxItemOC
        '
        Me.TxItemOC.DataPropertyName = "NumeroOrdemCompra"
        Me.TxItemOC.HeaderText = "Item OC"
        Me.TxItemOC.MinimumWidth = 6
        Me.TxItemOC.Name = "TxItemOC"
        Me.TxItemOC.ReadOnly = True
        Me.TxItemOC.Width = 125
        '
        'TCodigoImposto
        '
        Me.TCodigoImposto.DataPropertyName = "CodigoImposto"
        Me.TCodigoImposto.HeaderText = "C.Imposto"
        Me.TCodigoImposto.MinimumWidth = 6
        Me.TCodigoImposto.Name = "TCodigoImposto"
        Me.TCodigoImposto.ReadOnly = True
        Me.TCodigoImposto.Visible = False
        Me.TCodigoImposto.Width = 125
        '
        'Erro
        '
        Me.Erro.DataPropertyName = "Erro"
        Me.Erro.HeaderText = "Erro encontrado"
        Me.Erro.MinimumWidth = 6
        Me.Erro.Name = "Erro"
        Me.Erro.ReadOnly = True
        Me.Erro.Width = 125
        '
        'Txt_Codigo
        '
        Me.Txt_Codigo.DataPropertyName = "Codigo"
        Me.Txt_Codigo.HeaderText = "Codigo"
        Me.Txt_Codigo.MinimumWidth = 6
        Me.Txt_Codigo.Name = "Txt_Codigo"
        Me.Txt_Codigo.ReadOnly = True
        Me.Txt_Codigo.Visible = False
        Me.Txt_Codigo.Width = 125
        '
        'Txt_ValorDifal
        '
        Me.Txt_ValorDifal.DataPropertyName = "VIcmsDestino"
        Me.Txt_ValorDifal.HeaderText = "V.DIFAL"
        Me.Txt_ValorDifal.Name = "Txt_ValorDifal"
        Me.Txt_ValorDifal.ReadOnly = True
        Me.Txt_ValorDifal.Width = 70
        '
        'Txt_ValorFcp
        '
        Me.Txt_ValorFcp.DataPropertyName = "VIcmsFCPDestino"
        Me.Txt_ValorFcp.HeaderText = "V.FCP"
        Me.Txt_ValorFcp.Name = "Txt_ValorFcp"
        Me.Txt_ValorFcp.ReadOnly = True
        Me.Txt_ValorFcp.Width = 60
        '
        'Txt_TotalItem
        '
        Me.Txt_TotalItem.DataPropertyName = "TotalItem"
        Me.Txt_TotalItem.HeaderText = "Total do item"
        Me.Txt_TotalItem.Name = "Txt_TotalItem"
        Me.Txt_TotalItem.ReadOnly = True
        Me.Txt_TotalItem.Width = 90
        '
        'Txt_IBS
        '
        Me.Txt_IBS.DataPropertyName = "IBS"
        Me.Txt_IBS.HeaderText = "IBS %"
        Me.Txt_IBS.Name = "Txt_IBS"
        Me.Txt_IBS.ReadOnly = True
        Me.Txt_IBS.Visible = False
        Me.Txt_IBS.Width = 60
        '
        'Txt_CBS
        '
        Me.Txt_CBS.DataPropertyName = "CBS"
        Me.Txt_CBS.HeaderText = "CBS %"
        Me.Txt_CBS.Name = "Txt_CBS"
        Me.Txt_CBS.ReadOnly = True
        Me.Txt_CBS.Visible = False
        Me.Txt_CBS.Width = 60
        '
        'Txt_IS
        '
        Me.Txt_IS.DataPropertyName = "I_S"
        Me.Txt_IS.HeaderText = "IS %"
        Me.Txt_IS.Name = "Txt_IS"
        Me.Txt_IS.ReadOnly = True
        Me.Txt_IS.Visible = False
        Me.Txt_IS.Width = 60
        '
        'Txt_ValorIBS
        '
        Me.Txt_ValorIBS.DataPropertyName = "ValorIBS"
        Me.Txt_ValorIBS.HeaderText = "V.IBS"
        Me.Txt_ValorIBS.Name = "Txt_ValorIBS"
        Me.Txt_ValorIBS.ReadOnly = True
        Me.Txt_ValorIBS.Visible = False
        Me.Txt_ValorIBS.Width = 70
        '
        'Txt_ValorCBS
        '
        Me.Txt_ValorCBS.DataPropertyName = "ValorCBS"
        Me.Txt_ValorCBS.HeaderText = "V.CBS"
        Me.Txt_ValorCBS.Name = "Txt_ValorCBS"
        Me.Txt_ValorCBS.ReadOnly = True
        Me.Txt_ValorCBS.Visible = False
        Me.Txt_ValorCBS.Width = 70
        '
        'Txt_ValorIS
        '
        Me.Txt_ValorIS.DataPropertyName = "ValorIS"
        Me.Txt_ValorIS.HeaderText = "V.IS"
        Me.Txt_ValorIS.Name = "Txt_ValorIS"
        Me.Txt_ValorIS.ReadOnly = True
        Me.Txt_ValorIS.Visible = False
        Me.Txt_ValorIS.Width = 70
        '
        'CmdLancarProduto
        '
        Me.CmdLancarProduto.Location = New System.Drawing.Point(840, 247)
        Me.CmdLancarProduto.Name = "CmdLancarProduto"
        Me.CmdLancarProduto.Size = New System.Drawing.Size(58, 24)
        Me.CmdLancarProduto.TabIndex = 19
        Me.CmdLancarProduto.Text = "Lançar"
        Me.CmdLancarProduto.UseVisualStyleBackColor = True
        '
        'TxtCfop
        '
        Me.TxtCfop.FormattingEnabled = True
        Me.TxtCfop.Location = New System.Drawing.Point(570, 250)
        Me.TxtCfop.Name = "TxtCfop"
        Me.TxtCfop.Size = New System.Drawing.Size(107, 21)
        Me.TxtCfop.TabIndex = 15
        '
        'TxtValorUnitario
        '
        Me.TxtValorUnitario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtValorUnitario.Location = New System.Drawing.Point(447, 250)
        Me.TxtValorUnitario.Name = "TxtValorUnitario"
        Me.TxtValorUnitario.Size = New System.Drawing.Size(56, 20)
        Me.TxtValorUnitario.TabIndex = 13
        Me.TxtValorUnitario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtQuantidade
        '
        Me.TxtQuantidade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtQuantidade.Location = New System.Drawing.Point(409, 250)
        Me.TxtQuantidade.Name = "TxtQuantidade"
        Me.TxtQuantidade.Size = New System.Drawing.Size(38, 20)
        Me.TxtQuantidade.TabIndex = 12
        Me.TxtQuantidade.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Unidade
        '
        Me.Unidade.FormattingEnabled = True
        Me.Unidade.Location = New System.Drawing.Point(330, 250)
        Me.Unidade.Name = "Unidade"
        Me.Unidade.Size = New System.Drawing.Size(47, 21)
        Me.Unidade.TabIndex = 10
        '
        'TxtCom
        '
        Me.TxtCom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCom.Location = New System.Drawing.Point(377, 250)
        Me.TxtCom.Name = "TxtCom"
        Me.TxtCom.Size = New System.Drawing.Size(32, 20)
        Me.TxtCom.TabIndex = 11
        Me.TxtCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 233)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(85, 13)
        Me.Label8.TabIndex = 112
        Me.Label8.Text = "Produto/Serviço"
        '
        'CodProduto
        '
        Me.CodProduto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CodProduto.Location = New System.Drawing.Point(9, 249)
        Me.CodProduto.Name = "CodProduto"
        Me.CodProduto.Size = New System.Drawing.Size(72, 20)
        Me.CodProduto.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 110
        Me.Label7.Text = "Cliente"
        '
        'CodCliente
        '
        Me.CodCliente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CodCliente.Location = New System.Drawing.Point(9, 132)
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(72, 20)
        Me.CodCliente.TabIndex = 3
        Me.CodCliente.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 156)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 105
        Me.Label6.Text = "Vendedor"
        '
        'CodVendedor
        '
        Me.CodVendedor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CodVendedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodVendedor.Location = New System.Drawing.Point(10, 170)
        Me.CodVendedor.Name = "CodVendedor"
        Me.CodVendedor.Size = New System.Drawing.Size(72, 21)
        Me.CodVendedor.TabIndex = 5
        Me.CodVendedor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(469, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 101
        Me.Label5.Text = "Status"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(282, 193)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 99
        Me.Label4.Text = "Natureza"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(652, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 97
        Me.Label3.Text = "Emissão"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(106, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 94
        Me.Label2.Text = "Chave Acesso"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 92
        Me.Label1.Text = "Nº Nota Fiscal"
        '
        'Natureza
        '
        Me.Natureza.DropDownWidth = 478
        Me.Natureza.FormattingEnabled = True
        Me.Natureza.Location = New System.Drawing.Point(282, 210)
        Me.Natureza.Name = "Natureza"
        Me.Natureza.Size = New System.Drawing.Size(354, 21)
        Me.Natureza.TabIndex = 7
        '
        'Emissao
        '
        Me.Emissao.CustomFormat = "dd/MM/yy"
        Me.Emissao.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Emissao.Location = New System.Drawing.Point(655, 48)
        Me.Emissao.Name = "Emissao"
        Me.Emissao.Size = New System.Drawing.Size(76, 20)
        Me.Emissao.TabIndex = 0
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(-74, -180)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(407, 20)
        Me.TextBox2.TabIndex = 89
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfiguraçãoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1008, 24)
        Me.MenuStrip1.TabIndex = 167
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'CmdPesquisaNota
        '
        Me.CmdPesquisaNota.Location = New System.Drawing.Point(906, 277)
        Me.CmdPesquisaNota.Name = "CmdPesquisaNota"
        Me.CmdPesquisaNota.Size = New System.Drawing.Size(98, 29)
        Me.CmdPesquisaNota.TabIndex = 122
        Me.CmdPesquisaNota.Text = "Pesquisar Nota"
        Me.CmdPesquisaNota.UseVisualStyleBackColor = True
        '
        'CmdConfirmaNota
        '
        Me.CmdConfirmaNota.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.CmdConfirmaNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConfirmaNota.ForeColor = System.Drawing.Color.White
        Me.CmdConfirmaNota.Location = New System.Drawing.Point(906, 137)
        Me.CmdConfirmaNota.Name = "CmdConfirmaNota"
        Me.CmdConfirmaNota.Size = New System.Drawing.Size(98, 47)
        Me.CmdConfirmaNota.TabIndex = 121
        Me.CmdConfirmaNota.Text = "Dados p/ Finalizar"
        Me.CmdConfirmaNota.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(568, 233)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(35, 13)
        Me.Label15.TabIndex = 120
        Me.Label15.Text = "CFOP"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(499, 233)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(58, 13)
        Me.Label14.TabIndex = 119
        Me.Label14.Text = "Valor Total"
        '
        'TxtValorTotal
        '
        Me.TxtValorTotal.BackColor = System.Drawing.Color.White
        Me.TxtValorTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtValorTotal.Enabled = False
        Me.TxtValorTotal.Location = New System.Drawing.Point(503, 250)
        Me.TxtValorTotal.Name = "TxtValorTotal"
        Me.TxtValorTotal.Size = New System.Drawing.Size(66, 20)
        Me.TxtValorTotal.TabIndex = 14
        Me.TxtValorTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(445, 233)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 13)
        Me.Label13.TabIndex = 118
        Me.Label13.Text = "Unitario"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(327, 233)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 115
        Me.Label10.Text = "Unidade"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(84, 218)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 114
        Me.Label9.Text = "Descrição"
        Me.Label9.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(406, 233)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(36, 13)
        Me.Label12.TabIndex = 117
        Me.Label12.Text = "Quant"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(374, 233)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 13)
        Me.Label11.TabIndex = 116
        Me.Label11.Text = "Com"
        '
        'NumeroNota
        '
        Me.NumeroNota.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroNota.Location = New System.Drawing.Point(10, 46)
        Me.NumeroNota.Name = "NumeroNota"
        Me.NumeroNota.Size = New System.Drawing.Size(93, 22)
        Me.NumeroNota.TabIndex = 87
        Me.NumeroNota.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Recibo
        '
        Me.Recibo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Recibo.Location = New System.Drawing.Point(515, 48)
        Me.Recibo.Name = "Recibo"
        Me.Recibo.Size = New System.Drawing.Size(134, 20)
        Me.Recibo.TabIndex = 174
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(512, 34)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(56, 13)
        Me.Label36.TabIndex = 175
        Me.Label36.Text = "Nº Recibo"
        '
        'Protocolo
        '
        Me.Protocolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Protocolo.Location = New System.Drawing.Point(393, 48)
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.Size = New System.Drawing.Size(120, 20)
        Me.Protocolo.TabIndex = 172
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(391, 34)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(111, 13)
        Me.Label35.TabIndex = 173
        Me.Label35.Text = "Protocolo Autorização"
        '
        'LinhaAtual
        '
        Me.LinhaAtual.Location = New System.Drawing.Point(290, 24)
        Me.LinhaAtual.Name = "LinhaAtual"
        Me.LinhaAtual.Size = New System.Drawing.Size(70, 20)
        Me.LinhaAtual.TabIndex = 176
        Me.LinhaAtual.Visible = False
        '
        'ExibeNumeroPedido
        '
        Me.ExibeNumeroPedido.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ExibeNumeroPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExibeNumeroPedido.Location = New System.Drawing.Point(641, 133)
        Me.ExibeNumeroPedido.Name = "ExibeNumeroPedido"
        Me.ExibeNumeroPedido.Size = New System.Drawing.Size(227, 18)
        Me.ExibeNumeroPedido.TabIndex = 177
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(631, 556)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(43, 13)
        Me.Label37.TabIndex = 179
        Me.Label37.Text = "B.C. IPI"
        '
        'BaseCalculoIPI
        '
        Me.BaseCalculoIPI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BaseCalculoIPI.Location = New System.Drawing.Point(632, 571)
        Me.BaseCalculoIPI.Name = "BaseCalculoIPI"
        Me.BaseCalculoIPI.Size = New System.Drawing.Size(80, 20)
        Me.BaseCalculoIPI.TabIndex = 178
        Me.BaseCalculoIPI.Text = "0"
        Me.BaseCalculoIPI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SaidaHora
        '
        Me.SaidaHora.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SaidaHora.Location = New System.Drawing.Point(816, 48)
        Me.SaidaHora.Mask = "99:99:99"
        Me.SaidaHora.Name = "SaidaHora"
        Me.SaidaHora.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.SaidaHora.Size = New System.Drawing.Size(54, 20)
        Me.SaidaHora.TabIndex = 2
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(733, 34)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(60, 13)
        Me.Label38.TabIndex = 182
        Me.Label38.Text = "Data Saida"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(813, 33)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(60, 13)
        Me.Label39.TabIndex = 183
        Me.Label39.Text = "Hora Saida"
        '
        'CmdHistoricoNFE
        '
        Me.CmdHistoricoNFE.Location = New System.Drawing.Point(906, 393)
        Me.CmdHistoricoNFE.Name = "CmdHistoricoNFE"
        Me.CmdHistoricoNFE.Size = New System.Drawing.Size(98, 35)
        Me.CmdHistoricoNFE.TabIndex = 184
        Me.CmdHistoricoNFE.Text = "Historico NFe"
        Me.CmdHistoricoNFE.UseVisualStyleBackColor = True
        '
        'CMDConsultaNfe
        '
        Me.CMDConsultaNfe.Location = New System.Drawing.Point(906, 429)
        Me.CMDConsultaNfe.Name = "CMDConsultaNfe"
        Me.CMDConsultaNfe.Size = New System.Drawing.Size(98, 35)
        Me.CMDConsultaNfe.TabIndex = 185
        Me.CMDConsultaNfe.Text = "Consulta NFE SEFAZ"
        Me.CMDConsultaNfe.UseVisualStyleBackColor = True
        '
        'CodPro
        '
        Me.CodPro.Location = New System.Drawing.Point(231, 26)
        Me.CodPro.Name = "CodPro"
        Me.CodPro.Size = New System.Drawing.Size(53, 20)
        Me.CodPro.TabIndex = 186
        Me.CodPro.Visible = False
        '
        'Assinar
        '
        Me.Assinar.Location = New System.Drawing.Point(768, 704)
        Me.Assinar.Name = "Assinar"
        Me.Assinar.Size = New System.Drawing.Size(108, 26)
        Me.Assinar.TabIndex = 187
        Me.Assinar.Text = "Assinar XML"
        Me.Assinar.UseVisualStyleBackColor = True
        Me.Assinar.Visible = False
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(415, 728)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(87, 13)
        Me.Label40.TabIndex = 189
        Me.Label40.Text = "Consumidor Final"
        Me.Label40.Visible = False
        '
        'Consumidor
        '
        Me.Consumidor.FormattingEnabled = True
        Me.Consumidor.Items.AddRange(New Object() {"0 - Não", "1 - Sim"})
        Me.Consumidor.Location = New System.Drawing.Point(418, 743)
        Me.Consumidor.Name = "Consumidor"
        Me.Consumidor.Size = New System.Drawing.Size(84, 21)
        Me.Consumidor.TabIndex = 188
        Me.Consumidor.Text = "0 - Não"
        Me.Consumidor.Visible = False
        '
        'CmdConsultaStatusdoServico
        '
        Me.CmdConsultaStatusdoServico.Location = New System.Drawing.Point(906, 465)
        Me.CmdConsultaStatusdoServico.Name = "CmdConsultaStatusdoServico"
        Me.CmdConsultaStatusdoServico.Size = New System.Drawing.Size(98, 51)
        Me.CmdConsultaStatusdoServico.TabIndex = 190
        Me.CmdConsultaStatusdoServico.Text = "Consulta Status do Serviço da SEFAZ"
        Me.CmdConsultaStatusdoServico.UseVisualStyleBackColor = True
        '
        'Contigencia
        '
        Me.Contigencia.AutoSize = True
        Me.Contigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Contigencia.ForeColor = System.Drawing.Color.Blue
        Me.Contigencia.Location = New System.Drawing.Point(502, 173)
        Me.Contigencia.Name = "Contigencia"
        Me.Contigencia.Size = New System.Drawing.Size(0, 13)
        Me.Contigencia.TabIndex = 191
        '
        'CmdBuscaContigencia
        '
        Me.CmdBuscaContigencia.Location = New System.Drawing.Point(906, 348)
        Me.CmdBuscaContigencia.Name = "CmdBuscaContigencia"
        Me.CmdBuscaContigencia.Size = New System.Drawing.Size(98, 44)
        Me.CmdBuscaContigencia.TabIndex = 192
        Me.CmdBuscaContigencia.Text = "Busca Nota Contigencia"
        Me.CmdBuscaContigencia.UseVisualStyleBackColor = True
        '
        'ArquivoContigencia
        '
        Me.ArquivoContigencia.Location = New System.Drawing.Point(356, 722)
        Me.ArquivoContigencia.Name = "ArquivoContigencia"
        Me.ArquivoContigencia.Size = New System.Drawing.Size(315, 20)
        Me.ArquivoContigencia.TabIndex = 193
        Me.ArquivoContigencia.Visible = False
        '
        'CFOPPadrao
        '
        Me.CFOPPadrao.Location = New System.Drawing.Point(446, 603)
        Me.CFOPPadrao.Name = "CFOPPadrao"
        Me.CFOPPadrao.Size = New System.Drawing.Size(17, 20)
        Me.CFOPPadrao.TabIndex = 194
        Me.CFOPPadrao.Visible = False
        '
        'CmdCartaCorrecao
        '
        Me.CmdCartaCorrecao.Location = New System.Drawing.Point(906, 517)
        Me.CmdCartaCorrecao.Name = "CmdCartaCorrecao"
        Me.CmdCartaCorrecao.Size = New System.Drawing.Size(98, 40)
        Me.CmdCartaCorrecao.TabIndex = 195
        Me.CmdCartaCorrecao.Text = "Carta de Correção"
        Me.CmdCartaCorrecao.UseVisualStyleBackColor = True
        '
        'CmdEnviaEmailCancelamento
        '
        Me.CmdEnviaEmailCancelamento.Location = New System.Drawing.Point(906, 600)
        Me.CmdEnviaEmailCancelamento.Name = "CmdEnviaEmailCancelamento"
        Me.CmdEnviaEmailCancelamento.Size = New System.Drawing.Size(98, 42)
        Me.CmdEnviaEmailCancelamento.TabIndex = 196
        Me.CmdEnviaEmailCancelamento.Text = "Enviar Email Cancelamento"
        Me.CmdEnviaEmailCancelamento.UseVisualStyleBackColor = True
        '
        'AlteraBase
        '
        Me.AlteraBase.AutoSize = True
        Me.AlteraBase.Location = New System.Drawing.Point(81, 116)
        Me.AlteraBase.Name = "AlteraBase"
        Me.AlteraBase.Size = New System.Drawing.Size(255, 17)
        Me.AlteraBase.TabIndex = 197
        Me.AlteraBase.Text = "Deduz Icms Venda do Calculo do Icms Sub.Trib."
        Me.AlteraBase.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Optservico)
        Me.GroupBox1.Controls.Add(Me.OptVenda)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(698, 728)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(150, 64)
        Me.GroupBox1.TabIndex = 198
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tipo Nota"
        Me.GroupBox1.Visible = False
        '
        'Optservico
        '
        Me.Optservico.AutoSize = True
        Me.Optservico.Location = New System.Drawing.Point(70, 16)
        Me.Optservico.Name = "Optservico"
        Me.Optservico.Size = New System.Drawing.Size(61, 17)
        Me.Optservico.TabIndex = 1
        Me.Optservico.TabStop = True
        Me.Optservico.Text = "Serviço"
        Me.Optservico.UseVisualStyleBackColor = True
        '
        'OptVenda
        '
        Me.OptVenda.AutoSize = True
        Me.OptVenda.Checked = True
        Me.OptVenda.Location = New System.Drawing.Point(3, 16)
        Me.OptVenda.Name = "OptVenda"
        Me.OptVenda.Size = New System.Drawing.Size(56, 17)
        Me.OptVenda.TabIndex = 0
        Me.OptVenda.TabStop = True
        Me.OptVenda.Text = "Venda"
        Me.OptVenda.UseVisualStyleBackColor = True
        '
        'Open
        '
        Me.Open.FileName = "*.TXT"
        Me.Open.Filter = "|*.txt"
        Me.Open.Title = "Escolha o Arquivo Exportado"
        '
        'MD5
        '
        Me.MD5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MD5.Location = New System.Drawing.Point(749, 153)
        Me.MD5.Name = "MD5"
        Me.MD5.Size = New System.Drawing.Size(119, 18)
        Me.MD5.TabIndex = 201
        Me.MD5.Visible = False
        '
        'ItemOC
        '
        Me.ItemOC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ItemOC.Location = New System.Drawing.Point(796, 250)
        Me.ItemOC.Name = "ItemOC"
        Me.ItemOC.Size = New System.Drawing.Size(40, 20)
        Me.ItemOC.TabIndex = 18
        Me.ItemOC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OC
        '
        Me.OC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OC.Location = New System.Drawing.Point(734, 250)
        Me.OC.Name = "OC"
        Me.OC.Size = New System.Drawing.Size(62, 20)
        Me.OC.TabIndex = 17
        Me.OC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(788, 233)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(48, 13)
        Me.Label42.TabIndex = 205
        Me.Label42.Text = "Item O.C"
        '
        'LBOC
        '
        Me.LBOC.AutoSize = True
        Me.LBOC.Location = New System.Drawing.Point(733, 235)
        Me.LBOC.Name = "LBOC"
        Me.LBOC.Size = New System.Drawing.Size(28, 13)
        Me.LBOC.TabIndex = 204
        Me.LBOC.Text = "O.C."
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(926, 704)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.TabIndex = 206
        Me.WebBrowser1.Visible = False
        '
        'OperacaoNatureza
        '
        Me.OperacaoNatureza.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OperacaoNatureza.Location = New System.Drawing.Point(744, 190)
        Me.OperacaoNatureza.Name = "OperacaoNatureza"
        Me.OperacaoNatureza.Size = New System.Drawing.Size(0, 13)
        Me.OperacaoNatureza.TabIndex = 207
        '
        'PesquisarFornecedor
        '
        Me.PesquisarFornecedor.Location = New System.Drawing.Point(409, 602)
        Me.PesquisarFornecedor.Name = "PesquisarFornecedor"
        Me.PesquisarFornecedor.Size = New System.Drawing.Size(24, 20)
        Me.PesquisarFornecedor.TabIndex = 208
        Me.PesquisarFornecedor.Visible = False
        '
        'TipoOperacao
        '
        Me.TipoOperacao.FormattingEnabled = True
        Me.TipoOperacao.Items.AddRange(New Object() {"0 - Entrada", "1 - Saida"})
        Me.TipoOperacao.Location = New System.Drawing.Point(9, 210)
        Me.TipoOperacao.Name = "TipoOperacao"
        Me.TipoOperacao.Size = New System.Drawing.Size(90, 21)
        Me.TipoOperacao.TabIndex = 209
        Me.TipoOperacao.Text = "1 - Saida"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(7, 193)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(78, 13)
        Me.Label43.TabIndex = 210
        Me.Label43.Text = "Tipo Operação"
        '
        'DestinoOperacao
        '
        Me.DestinoOperacao.FormattingEnabled = True
        Me.DestinoOperacao.Items.AddRange(New Object() {"1 - Operação Interna", "2 - Operação Interestadual", "3 - Operação com Exterior"})
        Me.DestinoOperacao.Location = New System.Drawing.Point(105, 210)
        Me.DestinoOperacao.Name = "DestinoOperacao"
        Me.DestinoOperacao.Size = New System.Drawing.Size(172, 21)
        Me.DestinoOperacao.TabIndex = 211
        Me.DestinoOperacao.Text = "1 - Operação Interna"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(103, 193)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(108, 13)
        Me.Label44.TabIndex = 212
        Me.Label44.Text = "Destino da Operação"
        '
        'TipoAtendimento
        '
        Me.TipoAtendimento.FormattingEnabled = True
        Me.TipoAtendimento.Items.AddRange(New Object() {"0 - Não se aplica", "1 - Operação Presencial", "2 - Operação Não Presencial,pela Internet", "3 - Operação Não Presencial,pelo TeleAtendimento", "4-  NFC-e em operação com entrega a domicílio", "5-  Operação presencial, fora do estabelecimento ", "9 - Operação Não Presencial, outros"})
        Me.TipoAtendimento.Location = New System.Drawing.Point(53, 742)
        Me.TipoAtendimento.Name = "TipoAtendimento"
        Me.TipoAtendimento.Size = New System.Drawing.Size(135, 21)
        Me.TipoAtendimento.TabIndex = 213
        Me.TipoAtendimento.Text = "0 - Não se aplica"
        Me.TipoAtendimento.Visible = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(53, 727)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(90, 13)
        Me.Label45.TabIndex = 214
        Me.Label45.Text = "Tipo Atendimento"
        Me.Label45.Visible = False
        '
        'CmdNotaRef
        '
        Me.CmdNotaRef.BackColor = System.Drawing.Color.PaleTurquoise
        Me.CmdNotaRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNotaRef.Location = New System.Drawing.Point(330, 78)
        Me.CmdNotaRef.Name = "CmdNotaRef"
        Me.CmdNotaRef.Size = New System.Drawing.Size(133, 35)
        Me.CmdNotaRef.TabIndex = 215
        Me.CmdNotaRef.Text = "NF-e / Cupom Referênciados"
        Me.CmdNotaRef.UseVisualStyleBackColor = False
        '
        'CmdDanfe
        '
        Me.CmdDanfe.Enabled = False
        Me.CmdDanfe.Location = New System.Drawing.Point(906, 558)
        Me.CmdDanfe.Name = "CmdDanfe"
        Me.CmdDanfe.Size = New System.Drawing.Size(98, 41)
        Me.CmdDanfe.TabIndex = 216
        Me.CmdDanfe.Text = "Visualizar Danfe"
        Me.CmdDanfe.UseVisualStyleBackColor = True
        '
        'VendedorImprimir
        '
        Me.VendedorImprimir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.VendedorImprimir.Location = New System.Drawing.Point(488, 172)
        Me.VendedorImprimir.Name = "VendedorImprimir"
        Me.VendedorImprimir.Size = New System.Drawing.Size(380, 18)
        Me.VendedorImprimir.TabIndex = 217
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(487, 156)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(89, 13)
        Me.Label46.TabIndex = 218
        Me.Label46.Text = "Vendedor Pedido"
        '
        'CmdVales
        '
        Me.CmdVales.Location = New System.Drawing.Point(906, 186)
        Me.CmdVales.Name = "CmdVales"
        Me.CmdVales.Size = New System.Drawing.Size(98, 30)
        Me.CmdVales.TabIndex = 219
        Me.CmdVales.Text = "Buscar Vales"
        Me.CmdVales.UseVisualStyleBackColor = True
        '
        'NumeroVales
        '
        Me.NumeroVales.AutoSize = True
        Me.NumeroVales.Location = New System.Drawing.Point(726, 559)
        Me.NumeroVales.Name = "NumeroVales"
        Me.NumeroVales.Size = New System.Drawing.Size(0, 13)
        Me.NumeroVales.TabIndex = 220
        Me.NumeroVales.Visible = False
        '
        'Codigo_Imposto
        '
        Me.Codigo_Imposto.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Codigo_Imposto.Location = New System.Drawing.Point(842, 226)
        Me.Codigo_Imposto.Name = "Codigo_Imposto"
        Me.Codigo_Imposto.Size = New System.Drawing.Size(34, 20)
        Me.Codigo_Imposto.TabIndex = 221
        Me.Codigo_Imposto.Visible = False
        '
        'LbTotalDifal
        '
        Me.LbTotalDifal.AutoSize = True
        Me.LbTotalDifal.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbTotalDifal.Location = New System.Drawing.Point(156, 660)
        Me.LbTotalDifal.Name = "LbTotalDifal"
        Me.LbTotalDifal.Size = New System.Drawing.Size(155, 17)
        Me.LbTotalDifal.TabIndex = 222
        Me.LbTotalDifal.Text = "Base Cálculo DIFAL:"
        Me.LbTotalDifal.Visible = False
        '
        'TotalDifal
        '
        Me.TotalDifal.AutoSize = True
        Me.TotalDifal.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalDifal.Location = New System.Drawing.Point(291, 660)
        Me.TotalDifal.Name = "TotalDifal"
        Me.TotalDifal.Size = New System.Drawing.Size(93, 17)
        Me.TotalDifal.TabIndex = 223
        Me.TotalDifal.Text = "Total DIFAL"
        Me.TotalDifal.Visible = False
        '
        'IcmsDest
        '
        Me.IcmsDest.AutoSize = True
        Me.IcmsDest.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IcmsDest.Location = New System.Drawing.Point(483, 660)
        Me.IcmsDest.Name = "IcmsDest"
        Me.IcmsDest.Size = New System.Drawing.Size(73, 17)
        Me.IcmsDest.TabIndex = 225
        Me.IcmsDest.Text = "IcmsDest"
        Me.IcmsDest.Visible = False
        '
        'LBIcmsDestino
        '
        Me.LBIcmsDestino.AutoSize = True
        Me.LBIcmsDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBIcmsDestino.Location = New System.Drawing.Point(399, 660)
        Me.LBIcmsDestino.Name = "LBIcmsDestino"
        Me.LBIcmsDestino.Size = New System.Drawing.Size(94, 17)
        Me.LBIcmsDestino.TabIndex = 224
        Me.LBIcmsDestino.Text = "Valor DIFAL"
        Me.LBIcmsDestino.Visible = False
        '
        'FCP
        '
        Me.FCP.AutoSize = True
        Me.FCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FCP.Location = New System.Drawing.Point(608, 660)
        Me.FCP.Name = "FCP"
        Me.FCP.Size = New System.Drawing.Size(37, 17)
        Me.FCP.TabIndex = 227
        Me.FCP.Text = "FCP"
        Me.FCP.Visible = False
        '
        'LBFCP
        '
        Me.LBFCP.AutoSize = True
        Me.LBFCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBFCP.Location = New System.Drawing.Point(564, 660)
        Me.LBFCP.Name = "LBFCP"
        Me.LBFCP.Size = New System.Drawing.Size(37, 17)
        Me.LBFCP.TabIndex = 226
        Me.LBFCP.Text = "FCP"
        Me.LBFCP.Visible = False
        '
        'IcmsOrigem
        '
        Me.IcmsOrigem.AutoSize = True
        Me.IcmsOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IcmsOrigem.Location = New System.Drawing.Point(742, 659)
        Me.IcmsOrigem.Name = "IcmsOrigem"
        Me.IcmsOrigem.Size = New System.Drawing.Size(92, 17)
        Me.IcmsOrigem.TabIndex = 229
        Me.IcmsOrigem.Text = "IcmsOrigem"
        Me.IcmsOrigem.Visible = False
        '
        'LBIcmsOrigem
        '
        Me.LBIcmsOrigem.AutoSize = True
        Me.LBIcmsOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBIcmsOrigem.Location = New System.Drawing.Point(641, 659)
        Me.LBIcmsOrigem.Name = "LBIcmsOrigem"
        Me.LBIcmsOrigem.Size = New System.Drawing.Size(106, 17)
        Me.LBIcmsOrigem.TabIndex = 228
        Me.LBIcmsOrigem.Text = "ICMS Origem."
        Me.LBIcmsOrigem.Visible = False
        '
        'Modelo
        '
        Me.Modelo.FormattingEnabled = True
        Me.Modelo.Items.AddRange(New Object() {"55 - NF-e", "65 - NFC-e"})
        Me.Modelo.Location = New System.Drawing.Point(220, 742)
        Me.Modelo.Name = "Modelo"
        Me.Modelo.Size = New System.Drawing.Size(178, 21)
        Me.Modelo.TabIndex = 230
        Me.Modelo.Text = "55 - NF-e"
        Me.Modelo.Visible = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(222, 728)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(84, 13)
        Me.Label41.TabIndex = 231
        Me.Label41.Text = "Modelo Emissão"
        Me.Label41.Visible = False
        '
        'IPIDevolucao
        '
        Me.IPIDevolucao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IPIDevolucao.Location = New System.Drawing.Point(680, 250)
        Me.IPIDevolucao.Name = "IPIDevolucao"
        Me.IPIDevolucao.Size = New System.Drawing.Size(51, 20)
        Me.IPIDevolucao.TabIndex = 16
        Me.IPIDevolucao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(680, 233)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(43, 13)
        Me.Label47.TabIndex = 233
        Me.Label47.Text = "IPI Dev"
        '
        'TotalIPDevolucao
        '
        Me.TotalIPDevolucao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TotalIPDevolucao.Enabled = False
        Me.TotalIPDevolucao.Location = New System.Drawing.Point(802, 570)
        Me.TotalIPDevolucao.Name = "TotalIPDevolucao"
        Me.TotalIPDevolucao.Size = New System.Drawing.Size(96, 20)
        Me.TotalIPDevolucao.TabIndex = 234
        Me.TotalIPDevolucao.Text = "0"
        Me.TotalIPDevolucao.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(801, 556)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(101, 13)
        Me.Label48.TabIndex = 235
        Me.Label48.Text = "IPI Devol (Total R$)"
        '
        'CalculaDifalPorDentro
        '
        Me.CalculaDifalPorDentro.AutoSize = True
        Me.CalculaDifalPorDentro.Location = New System.Drawing.Point(752, 210)
        Me.CalculaDifalPorDentro.Name = "CalculaDifalPorDentro"
        Me.CalculaDifalPorDentro.Size = New System.Drawing.Size(154, 17)
        Me.CalculaDifalPorDentro.TabIndex = 236
        Me.CalculaDifalPorDentro.Text = "Calcular DIFAL (por dentro)"
        Me.CalculaDifalPorDentro.UseVisualStyleBackColor = True
        '
        'SaidaData
        '
        Me.SaidaData.CustomFormat = "dd/MM/yy"
        Me.SaidaData.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.SaidaData.Location = New System.Drawing.Point(735, 48)
        Me.SaidaData.Name = "SaidaData"
        Me.SaidaData.Size = New System.Drawing.Size(76, 20)
        Me.SaidaData.TabIndex = 237
        '
        'TotalIcmsDesoneracao
        '
        Me.TotalIcmsDesoneracao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TotalIcmsDesoneracao.Location = New System.Drawing.Point(514, 571)
        Me.TotalIcmsDesoneracao.Name = "TotalIcmsDesoneracao"
        Me.TotalIcmsDesoneracao.Size = New System.Drawing.Size(85, 20)
        Me.TotalIcmsDesoneracao.TabIndex = 238
        Me.TotalIcmsDesoneracao.Text = "0"
        Me.TotalIcmsDesoneracao.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(511, 556)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(85, 13)
        Me.Label49.TabIndex = 239
        Me.Label49.Text = "Valor ICMS Des."
        '
        'FCPST
        '
        Me.FCPST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FCPST.Location = New System.Drawing.Point(514, 528)
        Me.FCPST.Name = "FCPST"
        Me.FCPST.Size = New System.Drawing.Size(85, 20)
        Me.FCPST.TabIndex = 240
        Me.FCPST.Text = "0"
        Me.FCPST.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(513, 513)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(44, 13)
        Me.Label50.TabIndex = 241
        Me.Label50.Text = "FCP ST"
        '
        'UsarPrecoCusto
        '
        Me.UsarPrecoCusto.AutoSize = True
        Me.UsarPrecoCusto.Location = New System.Drawing.Point(640, 212)
        Me.UsarPrecoCusto.Name = "UsarPrecoCusto"
        Me.UsarPrecoCusto.Size = New System.Drawing.Size(109, 17)
        Me.UsarPrecoCusto.TabIndex = 242
        Me.UsarPrecoCusto.Text = "Usar Preço Custo"
        Me.UsarPrecoCusto.UseVisualStyleBackColor = True
        '
        'CmdDevolucaoXML
        '
        Me.CmdDevolucaoXML.Location = New System.Drawing.Point(906, 648)
        Me.CmdDevolucaoXML.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdDevolucaoXML.Name = "CmdDevolucaoXML"
        Me.CmdDevolucaoXML.Size = New System.Drawing.Size(98, 39)
        Me.CmdDevolucaoXML.TabIndex = 243
        Me.CmdDevolucaoXML.Text = "Devolução de NF-e por XML"
        Me.CmdDevolucaoXML.UseVisualStyleBackColor = True
        '
        'VIS
        '
        Me.VIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VIS.Enabled = False
        Me.VIS.Location = New System.Drawing.Point(802, 611)
        Me.VIS.Name = "VIS"
        Me.VIS.Size = New System.Drawing.Size(96, 20)
        Me.VIS.TabIndex = 249
        Me.VIS.Text = "0"
        Me.VIS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(801, 597)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(50, 13)
        Me.Label51.TabIndex = 250
        Me.Label51.Text = "IS (Valor)"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(726, 599)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(0, 13)
        Me.Label52.TabIndex = 248
        Me.Label52.Visible = False
        '
        'VIbs
        '
        Me.VIbs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VIbs.Enabled = False
        Me.VIbs.Location = New System.Drawing.Point(632, 611)
        Me.VIbs.Name = "VIbs"
        Me.VIbs.Size = New System.Drawing.Size(81, 20)
        Me.VIbs.TabIndex = 246
        Me.VIbs.Text = "0"
        Me.VIbs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VCBS
        '
        Me.VCBS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VCBS.Enabled = False
        Me.VCBS.Location = New System.Drawing.Point(720, 611)
        Me.VCBS.Name = "VCBS"
        Me.VCBS.Size = New System.Drawing.Size(76, 20)
        Me.VCBS.TabIndex = 244
        Me.VCBS.Text = "0"
        Me.VCBS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(631, 597)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(57, 13)
        Me.Label53.TabIndex = 247
        Me.Label53.Text = "IBS (Valor)"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(719, 597)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(61, 13)
        Me.Label54.TabIndex = 245
        Me.Label54.Text = "CBS (Valor)"
        '
        'CmdVerDifal
        '
        Me.CmdVerDifal.BackColor = System.Drawing.Color.Navy
        Me.CmdVerDifal.ForeColor = System.Drawing.Color.White
        Me.CmdVerDifal.Location = New System.Drawing.Point(7, 648)
        Me.CmdVerDifal.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdVerDifal.Name = "CmdVerDifal"
        Me.CmdVerDifal.Size = New System.Drawing.Size(137, 41)
        Me.CmdVerDifal.TabIndex = 252
        Me.CmdVerDifal.Text = "Ver Situação Gerar DIFAL"
        Me.CmdVerDifal.UseVisualStyleBackColor = False
        '
        'VBaseIbsCbs
        '
        Me.VBaseIbsCbs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VBaseIbsCbs.Enabled = False
        Me.VBaseIbsCbs.Location = New System.Drawing.Point(514, 613)
        Me.VBaseIbsCbs.Name = "VBaseIbsCbs"
        Me.VBaseIbsCbs.Size = New System.Drawing.Size(81, 20)
        Me.VBaseIbsCbs.TabIndex = 253
        Me.VBaseIbsCbs.Text = "0"
        Me.VBaseIbsCbs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(513, 599)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(77, 13)
        Me.Label55.TabIndex = 254
        Me.Label55.Text = "Base IBS/CBS"
        '
        'FrmNotaFiscalSaida
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1008, 697)
        Me.Controls.Add(Me.VBaseIbsCbs)
        Me.Controls.Add(Me.Label55)
        Me.Controls.Add(Me.CmdVerDifal)
        Me.Controls.Add(Me.VIS)
        Me.Controls.Add(Me.Label52)
        Me.Controls.Add(Me.VIbs)
        Me.Controls.Add(Me.VCBS)
        Me.Controls.Add(Me.CmdDevolucaoXML)
        Me.Controls.Add(Me.UsarPrecoCusto)
        Me.Controls.Add(Me.FCPST)
        Me.Controls.Add(Me.TotalIcmsDesoneracao)
        Me.Controls.Add(Me.SaidaData)
        Me.Controls.Add(Me.CalculaDifalPorDentro)
        Me.Controls.Add(Me.TotalIPDevolucao)
        Me.Controls.Add(Me.IPIDevolucao)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.Modelo)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.IcmsOrigem)
        Me.Controls.Add(Me.LBIcmsOrigem)
        Me.Controls.Add(Me.FCP)
        Me.Controls.Add(Me.LBFCP)
        Me.Controls.Add(Me.IcmsDest)
        Me.Controls.Add(Me.LBIcmsDestino)
        Me.Controls.Add(Me.TotalDifal)
        Me.Controls.Add(Me.LbTotalDifal)
        Me.Controls.Add(Me.Codigo_Imposto)
        Me.Controls.Add(Me.NumeroVales)
        Me.Controls.Add(Me.CmdVales)
        Me.Controls.Add(Me.VendedorImprimir)
        Me.Controls.Add(Me.CmdDanfe)
        Me.Controls.Add(Me.CmdNotaRef)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.TipoAtendimento)
        Me.Controls.Add(Me.DestinoOperacao)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.TipoOperacao)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.PesquisarFornecedor)
        Me.Controls.Add(Me.OperacaoNatureza)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.ItemOC)
        Me.Controls.Add(Me.OC)
        Me.Controls.Add(Me.MD5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdEnviaEmailCancelamento)
        Me.Controls.Add(Me.CmdCartaCorrecao)
        Me.Controls.Add(Me.CFOPPadrao)
        Me.Controls.Add(Me.ArquivoContigencia)
        Me.Controls.Add(Me.CmdBuscaContigencia)
        Me.Controls.Add(Me.Contigencia)
        Me.Controls.Add(Me.CmdConsultaStatusdoServico)
        Me.Controls.Add(Me.Consumidor)
        Me.Controls.Add(Me.Assinar)
        Me.Controls.Add(Me.CodPro)
        Me.Controls.Add(Me.CMDConsultaNfe)
        Me.Controls.Add(Me.CmdHistoricoNFE)
        Me.Controls.Add(Me.SaidaHora)
        Me.Controls.Add(Me.BaseCalculoIPI)
        Me.Controls.Add(Me.ExibeNumeroPedido)
        Me.Controls.Add(Me.LinhaAtual)
        Me.Controls.Add(Me.Recibo)
        Me.Controls.Add(Me.Protocolo)
        Me.Controls.Add(Me.TxtStatus)
        Me.Controls.Add(Me.NomeCliente)
        Me.Controls.Add(Me.NomeProduto)
        Me.Controls.Add(Me.NomeVendedor)
        Me.Controls.Add(Me.TxtInformacoesComplementares)
        Me.Controls.Add(Me.TxtTotalNota)
        Me.Controls.Add(Me.TxtValorIcmsSubst)
        Me.Controls.Add(Me.TxtBaseCalculoSubst)
        Me.Controls.Add(Me.TxtValorIcms)
        Me.Controls.Add(Me.TxtBaseCalculoIcms)
        Me.Controls.Add(Me.OutrasDespesas)
        Me.Controls.Add(Me.TxtDescontos)
        Me.Controls.Add(Me.TxtTotalProdutos)
        Me.Controls.Add(Me.BaseCalculoCofins)
        Me.Controls.Add(Me.BaseCalculoPis)
        Me.Controls.Add(Me.TotalConfins)
        Me.Controls.Add(Me.TotalPis)
        Me.Controls.Add(Me.totalipi)
        Me.Controls.Add(Me.FinalidadeEmissao)
        Me.Controls.Add(Me.FormaEmissao)
        Me.Controls.Add(Me.Seguro)
        Me.Controls.Add(Me.Frete)
        Me.Controls.Add(Me.CmdNovo)
        Me.Controls.Add(Me.NumeroPedido)
        Me.Controls.Add(Me.CodigoNota)
        Me.Controls.Add(Me.ChaveAcesso)
        Me.Controls.Add(Me.CmdBuscaPedido)
        Me.Controls.Add(Me.CmdExcluirItem)
        Me.Controls.Add(Me.CmdAjustarValores)
        Me.Controls.Add(Me.Itens)
        Me.Controls.Add(Me.CmdLancarProduto)
        Me.Controls.Add(Me.TxtCfop)
        Me.Controls.Add(Me.TxtValorUnitario)
        Me.Controls.Add(Me.TxtQuantidade)
        Me.Controls.Add(Me.Unidade)
        Me.Controls.Add(Me.TxtCom)
        Me.Controls.Add(Me.CodProduto)
        Me.Controls.Add(Me.CodCliente)
        Me.Controls.Add(Me.CodVendedor)
        Me.Controls.Add(Me.Natureza)
        Me.Controls.Add(Me.Emissao)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.CmdPesquisaNota)
        Me.Controls.Add(Me.CmdConfirmaNota)
        Me.Controls.Add(Me.TxtValorTotal)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.NumeroNota)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.LBOC)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label48)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label50)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label49)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label53)
        Me.Controls.Add(Me.Label54)
        Me.Controls.Add(Me.Label51)
        Me.Controls.Add(Me.AlteraBase)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1024, 700)
        Me.Name = "FrmNotaFiscalSaida"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nota Fiscal - Saída"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
