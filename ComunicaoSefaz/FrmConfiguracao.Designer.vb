Partial Class FrmConfiguracao
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.SenhaHomologacao = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdSalvaConfig = New System.Windows.Forms.Button()
        Me.EnderecoSchema = New System.Windows.Forms.TextBox()
        Me.LocalArquivoXML = New System.Windows.Forms.TextBox()
        Me.LocalArquivoSchema = New System.Windows.Forms.TextBox()
        Me.AtivarHomologacao = New System.Windows.Forms.CheckBox()
        Me.GravaArquivoXmlLocal = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.CmdSalvaWS = New System.Windows.Forms.Button()
        Me.GridWS = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Estado1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Serv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Endere = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Codigoa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Producao = New System.Windows.Forms.RadioButton()
        Me.Homologacao = New System.Windows.Forms.RadioButton()
        Me.Servico = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Estado = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.EnderecoWS = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CertificandoFind = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Token = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CSC = New System.Windows.Forms.TextBox()
        Me.CmdSalvaCertificado = New System.Windows.Forms.Button()
        Me.Dias = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Hora = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Vencimento = New System.Windows.Forms.MaskedTextBox()
        Me.SerieCertificado = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CboNome = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CNPJ = New System.Windows.Forms.MaskedTextBox()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.GridSerie = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumeroNF = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Tipo = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Serie = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CmdSalvarSerie = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabControl5 = New System.Windows.Forms.TabControl()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.LancarComissaoBaixaPorItem = New System.Windows.Forms.CheckBox()
        Me.ExibePercentual = New System.Windows.Forms.RadioButton()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.ImprimeBoletoAutomatico = New System.Windows.Forms.CheckBox()
        Me.EmailContabilidade = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.NumeroNFEContigencia = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.NumeroCopiasDanfe = New System.Windows.Forms.MaskedTextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.VersaoXML = New System.Windows.Forms.ComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.CRT = New System.Windows.Forms.ComboBox()
        Me.LocalArmazenamento = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Boleto = New System.Windows.Forms.ComboBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Espera = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.NumeroNFE = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.SerieNFE = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.FederacaoEmitente = New System.Windows.Forms.ComboBox()
        Me.AmientedeTeste = New System.Windows.Forms.CheckBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.ExibeValor = New System.Windows.Forms.RadioButton()
        Me.BloqueiaCampos = New System.Windows.Forms.CheckBox()
        Me.BloqueiaPesoVolume = New System.Windows.Forms.CheckBox()
        Me.BloqueiaNumeroNota = New System.Windows.Forms.CheckBox()
        Me.Naoimprimedatasaida = New System.Windows.Forms.CheckBox()
        Me.Pagina = New System.Windows.Forms.TextBox()
        Me.SenhaLeracaoCredito = New System.Windows.Forms.TextBox()
        Me.PesquisaQualator = New System.Windows.Forms.CheckBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.InfoCompl = New System.Windows.Forms.TextBox()
        Me.PesquisaPedidoProducao = New System.Windows.Forms.CheckBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Empresaid = New System.Windows.Forms.MaskedTextBox()
        Me.PesquisaSelecao = New System.Windows.Forms.CheckBox()
        Me.BuscaPedidoTXT = New System.Windows.Forms.CheckBox()
        Me.ExibeImposotFederal = New System.Windows.Forms.CheckBox()
        Me.ExigirFormaPag = New System.Windows.Forms.CheckBox()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.TextoBoleto = New System.Windows.Forms.TextBox()
        Me.difalporDentro = New System.Windows.Forms.CheckBox()
        Me.TributaIPI = New System.Windows.Forms.CheckBox()
        Me.TributaSeguoPisConfins = New System.Windows.Forms.CheckBox()
        Me.AbateDescontoPisConfins = New System.Windows.Forms.CheckBox()
        Me.TributaDespesasAcessoriasPisConfins = New System.Windows.Forms.CheckBox()
        Me.TributaFretePisConfins = New System.Windows.Forms.CheckBox()
        Me.TributaSeguro = New System.Windows.Forms.CheckBox()
        Me.NaoCalculaDifal = New System.Windows.Forms.CheckBox()
        Me.NaoPedirSenhaClienteAtraso = New System.Windows.Forms.CheckBox()
        Me.ObsCliente = New System.Windows.Forms.CheckBox()
        Me.AbateDesconto = New System.Windows.Forms.CheckBox()
        Me.TributaDespesaAcessoria = New System.Windows.Forms.CheckBox()
        Me.VerifcaEstoque = New System.Windows.Forms.CheckBox()
        Me.ValorDespesa = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.AcrescimoImpostoBase = New System.Windows.Forms.CheckBox()
        Me.AcrescetaCodigoFabricante = New System.Windows.Forms.CheckBox()
        Me.GerarDespesaAcessoria = New System.Windows.Forms.CheckBox()
        Me.TributaFrete = New System.Windows.Forms.CheckBox()
        Me.ControleCreditoCliente = New System.Windows.Forms.CheckBox()
        Me.CodigoManual = New System.Windows.Forms.CheckBox()
        Me.AcrecentaDiferencaBaseNoTotalNota = New System.Windows.Forms.CheckBox()
        Me.PermitePedidoFaturado = New System.Windows.Forms.CheckBox()
        Me.NaoBaixaEstoqueFiscal = New System.Windows.Forms.CheckBox()
        Me.NaoBaixaEstoque = New System.Windows.Forms.CheckBox()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.LogoIMG = New System.Windows.Forms.PictureBox()
        Me.CmdLocaliza = New System.Windows.Forms.Button()
        Me.ArquivoLogo = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.CodNFC = New System.Windows.Forms.TextBox()
        Me.CmdSalvaNFCGeral = New System.Windows.Forms.Button()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.SerieTerminal = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Terminal = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ClientePadrao = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.MSGNfc = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.JustificativaCancelamento = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.JustificativaContigencia = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.OptUtilizaTef = New System.Windows.Forms.CheckBox()
        Me.DanfePadraoWindows = New System.Windows.Forms.CheckBox()
        Me.ExibirOperadoraCartao = New System.Windows.Forms.CheckBox()
        Me.TransmitirEmContigencia = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.OptNaoPermitirContigencia = New System.Windows.Forms.CheckBox()
        Me.OptQuestionarImpressao = New System.Windows.Forms.CheckBox()
        Me.NaoVinculaOrcamento = New System.Windows.Forms.CheckBox()
        Me.ImprimirViaAssinatua = New System.Windows.Forms.CheckBox()
        Me.PesquisaConcomitante = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.OptLimitarCredito = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.PercMaximo = New System.Windows.Forms.ComboBox()
        Me.QuantidadePadraoUM = New System.Windows.Forms.CheckBox()
        Me.ExigirCadastroCheque = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.MostrarCustoVenda = New System.Windows.Forms.CheckBox()
        Me.NaoRateiaDesconto = New System.Windows.Forms.CheckBox()
        Me.PrecoAlternativo = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Permitir_Emitir_Com_Estoque_Existente = New System.Windows.Forms.CheckBox()
        Me.Emitir_Somente_Produto_Com_Estoque = New System.Windows.Forms.CheckBox()
        Me.ExibirEstoqueNormal = New System.Windows.Forms.CheckBox()
        Me.BloqueaVendaSemEstoque = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ImprimirInsumos = New System.Windows.Forms.CheckBox()
        Me.BaixaEstoqueInsumo = New System.Windows.Forms.CheckBox()
        Me.BaixaEstoqueProdutoPrincipal = New System.Windows.Forms.CheckBox()
        Me.EstoqueFiscal = New System.Windows.Forms.CheckBox()
        Me.Estoque = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.FrentePDV = New System.Windows.Forms.CheckBox()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TxtColunas = New System.Windows.Forms.TextBox()
        Me.LNome = New System.Windows.Forms.ComboBox()
        Me.ModeloImp = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.CmdSalvaNFCImpressora = New System.Windows.Forms.Button()
        Me.LPadrao = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.LPorta = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.CodigoG = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ImpressoraG = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GConfiguracao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PadraoG = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PortaG = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colunas = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.GroupBoxBalanca = New System.Windows.Forms.GroupBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.QuantCaracteresCodProdutoBalanca = New System.Windows.Forms.TextBox()
        Me.Toledo = New System.Windows.Forms.RadioButton()
        Me.Filizola = New System.Windows.Forms.RadioButton()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.BitP = New System.Windows.Forms.TextBox()
        Me.BaudRate = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.PortaBalanca = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Balanca = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.ModeloImpressora = New System.Windows.Forms.ComboBox()
        Me.Gaveta = New System.Windows.Forms.CheckBox()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.OptCodigoBarra = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.SenhaTrocaMercadoria = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.SenhaFechamentoCaixa = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.SenhaBaixaCR = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.SenhaReimpressao = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.SenhaCancelamentoVenda = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.SenhaGaveta = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.SenhaExclusaoItem = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.SenhaSupervidor = New System.Windows.Forms.TextBox()
        Me.TabPage21 = New System.Windows.Forms.TabPage()
        Me.CmdSalvarNFSe = New System.Windows.Forms.Button()
        Me.LocalArquivoXMLNFSe = New System.Windows.Forms.TextBox()
        Me.LocalShemaNFSe = New System.Windows.Forms.TextBox()
        Me.OptModoHomologacao_NFSe = New System.Windows.Forms.CheckBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.TabPage19 = New System.Windows.Forms.TabPage()
        Me.TabPage20 = New System.Windows.Forms.TabPage()
        Me.CIOT = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.RNTRC = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.CmdSalvarMDFe = New System.Windows.Forms.Button()
        Me.LocalArquivoXMLMDFe = New System.Windows.Forms.TextBox()
        Me.LocalShemaMDFe = New System.Windows.Forms.TextBox()
        Me.OptModoHomologacao_MDFe = New System.Windows.Forms.CheckBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CmdSalvaNFEntrada = New System.Windows.Forms.Button()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.UsarConfiguracaoApropriacao = New System.Windows.Forms.CheckBox()
        Me.CSTPis = New System.Windows.Forms.TextBox()
        Me.AproveitaCredito = New System.Windows.Forms.CheckBox()
        Me.CST = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.ApropriacaoICMS = New System.Windows.Forms.CheckBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.PIS = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.CSTCofins = New System.Windows.Forms.TextBox()
        Me.Cofins = New System.Windows.Forms.TextBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.MargemDireto = New System.Windows.Forms.CheckBox()
        Me.CalcularBaseST = New System.Windows.Forms.CheckBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.RateiaOutrasDesp = New System.Windows.Forms.CheckBox()
        Me.RateiaSeguro = New System.Windows.Forms.CheckBox()
        Me.RateiaFrete = New System.Windows.Forms.CheckBox()
        Me.RateiaIPI = New System.Windows.Forms.CheckBox()
        Me.RateiaICMSST = New System.Windows.Forms.CheckBox()
        Me.RateiaICMS = New System.Windows.Forms.CheckBox()
        Me.NaoMostraAlteracaoPreco = New System.Windows.Forms.CheckBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.OptNAtualizaNCM = New System.Windows.Forms.CheckBox()
        Me.EstoqueCentroCusto = New System.Windows.Forms.CheckBox()
        Me.NomeBase = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.NaoAtualizaBarra = New System.Windows.Forms.CheckBox()
        Me.SalvarFornecedorMarca = New System.Windows.Forms.CheckBox()
        Me.CmdBusca = New System.Windows.Forms.Button()
        Me.XmlEntrada = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.NaoExigeChaveAcesso = New System.Windows.Forms.CheckBox()
        Me.UsaCodigoUsuario = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        CType(Me.GridWS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage11.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.CertificandoFind.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        CType(Me.GridSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        CType(Me.LogoIMG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage16.SuspendLayout()
        Me.GroupBoxBalanca.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.TabPage21.SuspendLayout()
        Me.TabPage20.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage21)
        Me.TabControl1.Controls.Add(Me.TabPage19)
        Me.TabControl1.Controls.Add(Me.TabPage20)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(6, 7)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(847, 490)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(839, 464)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Configurações de Transmissão"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Controls.Add(Me.TabPage11)
        Me.TabControl2.Controls.Add(Me.TabPage12)
        Me.TabControl2.Location = New System.Drawing.Point(14, 12)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(813, 443)
        Me.TabControl2.TabIndex = 8
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.SenhaHomologacao)
        Me.TabPage9.Controls.Add(Me.Label74)
        Me.TabPage9.Controls.Add(Me.Label2)
        Me.TabPage9.Controls.Add(Me.CmdSalvaConfig)
        Me.TabPage9.Controls.Add(Me.EnderecoSchema)
        Me.TabPage9.Controls.Add(Me.LocalArquivoXML)
        Me.TabPage9.Controls.Add(Me.LocalArquivoSchema)
        Me.TabPage9.Controls.Add(Me.AtivarHomologacao)
        Me.TabPage9.Controls.Add(Me.GravaArquivoXmlLocal)
        Me.TabPage9.Controls.Add(Me.Label1)
        Me.TabPage9.Controls.Add(Me.Label3)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(805, 417)
        Me.TabPage9.TabIndex = 0
        Me.TabPage9.Text = "Arquivos XML / Schemas"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'SenhaHomologacao
        '
        Me.SenhaHomologacao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SenhaHomologacao.Location = New System.Drawing.Point(18, 53)
        Me.SenhaHomologacao.Name = "SenhaHomologacao"
        Me.SenhaHomologacao.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaHomologacao.Size = New System.Drawing.Size(190, 20)
        Me.SenhaHomologacao.TabIndex = 16
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(15, 39)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(193, 13)
        Me.Label74.TabIndex = 17
        Me.Label74.Text = "Senha Liberação (Modo Homologação)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Local do Arquivo XML"
        '
        'CmdSalvaConfig
        '
        Me.CmdSalvaConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvaConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvaConfig.Location = New System.Drawing.Point(664, 220)
        Me.CmdSalvaConfig.Name = "CmdSalvaConfig"
        Me.CmdSalvaConfig.Size = New System.Drawing.Size(122, 28)
        Me.CmdSalvaConfig.TabIndex = 5
        Me.CmdSalvaConfig.Text = "Salvar"
        Me.CmdSalvaConfig.UseVisualStyleBackColor = False
        '
        'EnderecoSchema
        '
        Me.EnderecoSchema.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EnderecoSchema.Location = New System.Drawing.Point(18, 189)
        Me.EnderecoSchema.Name = "EnderecoSchema"
        Me.EnderecoSchema.Size = New System.Drawing.Size(768, 20)
        Me.EnderecoSchema.TabIndex = 12
        '
        'LocalArquivoXML
        '
        Me.LocalArquivoXML.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LocalArquivoXML.Location = New System.Drawing.Point(18, 144)
        Me.LocalArquivoXML.Name = "LocalArquivoXML"
        Me.LocalArquivoXML.Size = New System.Drawing.Size(768, 20)
        Me.LocalArquivoXML.TabIndex = 11
        '
        'LocalArquivoSchema
        '
        Me.LocalArquivoSchema.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LocalArquivoSchema.Location = New System.Drawing.Point(18, 101)
        Me.LocalArquivoSchema.Name = "LocalArquivoSchema"
        Me.LocalArquivoSchema.Size = New System.Drawing.Size(768, 20)
        Me.LocalArquivoSchema.TabIndex = 10
        '
        'AtivarHomologacao
        '
        Me.AtivarHomologacao.AutoSize = True
        Me.AtivarHomologacao.Location = New System.Drawing.Point(18, 19)
        Me.AtivarHomologacao.Name = "AtivarHomologacao"
        Me.AtivarHomologacao.Size = New System.Drawing.Size(149, 17)
        Me.AtivarHomologacao.TabIndex = 8
        Me.AtivarHomologacao.Text = "Modo Homologação Ativo"
        Me.AtivarHomologacao.UseVisualStyleBackColor = True
        '
        'GravaArquivoXmlLocal
        '
        Me.GravaArquivoXmlLocal.AutoSize = True
        Me.GravaArquivoXmlLocal.Location = New System.Drawing.Point(262, 19)
        Me.GravaArquivoXmlLocal.Name = "GravaArquivoXmlLocal"
        Me.GravaArquivoXmlLocal.Size = New System.Drawing.Size(149, 17)
        Me.GravaArquivoXmlLocal.TabIndex = 9
        Me.GravaArquivoXmlLocal.Text = "Salvar Arquivo XML Local"
        Me.GravaArquivoXmlLocal.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Local do Arquivo Schema"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 173)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Endereço Schema"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.CmdSalvaWS)
        Me.TabPage10.Controls.Add(Me.GridWS)
        Me.TabPage10.Controls.Add(Me.Producao)
        Me.TabPage10.Controls.Add(Me.Homologacao)
        Me.TabPage10.Controls.Add(Me.Servico)
        Me.TabPage10.Controls.Add(Me.Label6)
        Me.TabPage10.Controls.Add(Me.Estado)
        Me.TabPage10.Controls.Add(Me.Label5)
        Me.TabPage10.Controls.Add(Me.EnderecoWS)
        Me.TabPage10.Controls.Add(Me.Label4)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(805, 417)
        Me.TabPage10.TabIndex = 1
        Me.TabPage10.Text = "Web Services"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'CmdSalvaWS
        '
        Me.CmdSalvaWS.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvaWS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvaWS.Location = New System.Drawing.Point(709, 56)
        Me.CmdSalvaWS.Name = "CmdSalvaWS"
        Me.CmdSalvaWS.Size = New System.Drawing.Size(79, 24)
        Me.CmdSalvaWS.TabIndex = 17
        Me.CmdSalvaWS.Text = "Salvar"
        Me.CmdSalvaWS.UseVisualStyleBackColor = False
        '
        'GridWS
        '
        Me.GridWS.BackgroundColor = System.Drawing.Color.White
        Me.GridWS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridWS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Estado1, Me.Serv, Me.Endere, Me.Codigoa})
        Me.GridWS.Location = New System.Drawing.Point(16, 86)
        Me.GridWS.Name = "GridWS"
        Me.GridWS.RowHeadersWidth = 8
        Me.GridWS.Size = New System.Drawing.Size(772, 322)
        Me.GridWS.TabIndex = 18
        '
        'Column1
        '
        Me.Column1.DataPropertyName = "Homologacao"
        Me.Column1.HeaderText = "Hom"
        Me.Column1.MinimumWidth = 6
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 35
        '
        'Column2
        '
        Me.Column2.DataPropertyName = "Producao"
        Me.Column2.HeaderText = "Prod"
        Me.Column2.MinimumWidth = 6
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 35
        '
        'Estado1
        '
        Me.Estado1.DataPropertyName = "Estado"
        Me.Estado1.HeaderText = "Estado"
        Me.Estado1.MinimumWidth = 6
        Me.Estado1.Name = "Estado1"
        Me.Estado1.Width = 50
        '
        'Serv
        '
        Me.Serv.DataPropertyName = "Servico"
        Me.Serv.HeaderText = "Serviço"
        Me.Serv.MinimumWidth = 6
        Me.Serv.Name = "Serv"
        Me.Serv.Width = 150
        '
        'Endere
        '
        Me.Endere.DataPropertyName = "Endereco"
        Me.Endere.HeaderText = "Endereço"
        Me.Endere.MinimumWidth = 6
        Me.Endere.Name = "Endere"
        Me.Endere.Width = 500
        '
        'Codigoa
        '
        Me.Codigoa.DataPropertyName = "ID"
        Me.Codigoa.HeaderText = "Código"
        Me.Codigoa.MinimumWidth = 6
        Me.Codigoa.Name = "Codigoa"
        Me.Codigoa.Visible = False
        Me.Codigoa.Width = 125
        '
        'Producao
        '
        Me.Producao.AutoSize = True
        Me.Producao.Location = New System.Drawing.Point(159, 14)
        Me.Producao.Name = "Producao"
        Me.Producao.Size = New System.Drawing.Size(71, 17)
        Me.Producao.TabIndex = 13
        Me.Producao.Text = "Produção"
        Me.Producao.UseVisualStyleBackColor = True
        '
        'Homologacao
        '
        Me.Homologacao.AutoSize = True
        Me.Homologacao.Checked = True
        Me.Homologacao.Location = New System.Drawing.Point(17, 14)
        Me.Homologacao.Name = "Homologacao"
        Me.Homologacao.Size = New System.Drawing.Size(91, 17)
        Me.Homologacao.TabIndex = 12
        Me.Homologacao.TabStop = True
        Me.Homologacao.Text = "Homologação"
        Me.Homologacao.UseVisualStyleBackColor = True
        '
        'Servico
        '
        Me.Servico.FormattingEnabled = True
        Me.Servico.Items.AddRange(New Object() {"Transmitir NF-e", "Transmitir NFC-e", "Transmitir NF-e Contigencia", "Transmitir NFC-e Contigencia", "Cancelar NF-e", "Cancelar NFC-e", "Inutilizar NumeroNF-e", "Inutilizar NumeroNFC-e" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9), "Carta Correcao" & Global.Microsoft.VisualBasic.ChrW(9), "Status NF-e", "Consultar NF-e" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9), "Consultar NFC-e" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9), "Manifesto NF-e" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9), "Cadastro Contribuinte" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9), Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9), Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9)})
        Me.Servico.Location = New System.Drawing.Point(163, 59)
        Me.Servico.Name = "Servico"
        Me.Servico.Size = New System.Drawing.Size(185, 21)
        Me.Servico.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(160, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Serviço"
        '
        'Estado
        '
        Me.Estado.FormattingEnabled = True
        Me.Estado.Items.AddRange(New Object() {"AC-Acre", "AL- Alagoas", "AP-Amapá", "AM-Amazonas", "BA-Bahia", "CE-Ceará", "DF-Distrito Federal", "ES-Espírito Santo", "GO-Goiás", "MA-Maranhão", "MT- Mato Grosso", "MS-Mato Grosso do Sul", "MG-Minas Gerais", "PA-Pará", "PB-Paraíba ", "PR-Paraná", "PE-Pernambuco", "PI-Piauí", "RJ-Rio de Janeiro", "RN-Rio Grande do Norte", "RS-Rio Grande do Sul ", "RO-Rondônia", "RR-Roraima", "SC-Santa Catarina", "SP-São Paulo", "SE-Sergipe", "TO-Tocantins"})
        Me.Estado.Location = New System.Drawing.Point(16, 59)
        Me.Estado.Name = "Estado"
        Me.Estado.Size = New System.Drawing.Size(141, 21)
        Me.Estado.TabIndex = 14
        Me.Estado.Text = "MG-Minas Gerais"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Estado"
        '
        'EnderecoWS
        '
        Me.EnderecoWS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EnderecoWS.Location = New System.Drawing.Point(354, 60)
        Me.EnderecoWS.Name = "EnderecoWS"
        Me.EnderecoWS.Size = New System.Drawing.Size(349, 20)
        Me.EnderecoWS.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(351, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Endereço"
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Panel1)
        Me.TabPage11.Controls.Add(Me.Label20)
        Me.TabPage11.Controls.Add(Me.Token)
        Me.TabPage11.Controls.Add(Me.Label19)
        Me.TabPage11.Controls.Add(Me.CSC)
        Me.TabPage11.Controls.Add(Me.CmdSalvaCertificado)
        Me.TabPage11.Controls.Add(Me.Dias)
        Me.TabPage11.Controls.Add(Me.Label14)
        Me.TabPage11.Controls.Add(Me.Hora)
        Me.TabPage11.Controls.Add(Me.Label13)
        Me.TabPage11.Controls.Add(Me.Label12)
        Me.TabPage11.Controls.Add(Me.Vencimento)
        Me.TabPage11.Controls.Add(Me.SerieCertificado)
        Me.TabPage11.Controls.Add(Me.Label11)
        Me.TabPage11.Controls.Add(Me.Label8)
        Me.TabPage11.Controls.Add(Me.CboNome)
        Me.TabPage11.Controls.Add(Me.Label7)
        Me.TabPage11.Controls.Add(Me.CNPJ)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(805, 417)
        Me.TabPage11.TabIndex = 2
        Me.TabPage11.Text = "Certificado Digital"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.CertificandoFind)
        Me.Panel1.Location = New System.Drawing.Point(13, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(388, 71)
        Me.Panel1.TabIndex = 43
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Times New Roman", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.DimGray
        Me.Label15.Location = New System.Drawing.Point(128, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(253, 22)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "Selecione o Certificado Digital"
        '
        'CertificandoFind
        '
        Me.CertificandoFind.BackgroundImage = My.Resources.Resources.Certificado
        Me.CertificandoFind.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CertificandoFind.Controls.Add(Me.Label10)
        Me.CertificandoFind.Controls.Add(Me.Label9)
        Me.CertificandoFind.Location = New System.Drawing.Point(4, 7)
        Me.CertificandoFind.Name = "CertificandoFind"
        Me.CertificandoFind.Size = New System.Drawing.Size(112, 57)
        Me.CertificandoFind.TabIndex = 41
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 18)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Digital"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Certificado"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(425, 136)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(38, 13)
        Me.Label20.TabIndex = 42
        Me.Label20.Text = "Token"
        '
        'Token
        '
        Me.Token.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Token.Location = New System.Drawing.Point(428, 152)
        Me.Token.Name = "Token"
        Me.Token.Size = New System.Drawing.Size(77, 20)
        Me.Token.TabIndex = 29
        Me.Token.Text = "000001"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(142, 136)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 13)
        Me.Label19.TabIndex = 41
        Me.Label19.Text = "CSC"
        '
        'CSC
        '
        Me.CSC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CSC.Location = New System.Drawing.Point(145, 152)
        Me.CSC.Name = "CSC"
        Me.CSC.Size = New System.Drawing.Size(277, 20)
        Me.CSC.TabIndex = 28
        '
        'CmdSalvaCertificado
        '
        Me.CmdSalvaCertificado.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvaCertificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvaCertificado.Location = New System.Drawing.Point(380, 243)
        Me.CmdSalvaCertificado.Name = "CmdSalvaCertificado"
        Me.CmdSalvaCertificado.Size = New System.Drawing.Size(125, 31)
        Me.CmdSalvaCertificado.TabIndex = 35
        Me.CmdSalvaCertificado.Text = "Salvar Certificado"
        Me.CmdSalvaCertificado.UseVisualStyleBackColor = False
        '
        'Dias
        '
        Me.Dias.BackColor = System.Drawing.Color.White
        Me.Dias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Dias.Location = New System.Drawing.Point(425, 200)
        Me.Dias.Name = "Dias"
        Me.Dias.ReadOnly = True
        Me.Dias.Size = New System.Drawing.Size(80, 20)
        Me.Dias.TabIndex = 33
        Me.Dias.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(422, 184)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(74, 13)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "Dias a Vencer"
        '
        'Hora
        '
        Me.Hora.BackColor = System.Drawing.Color.White
        Me.Hora.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Hora.Location = New System.Drawing.Point(199, 200)
        Me.Hora.Name = "Hora"
        Me.Hora.ReadOnly = True
        Me.Hora.Size = New System.Drawing.Size(79, 20)
        Me.Hora.TabIndex = 32
        Me.Hora.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(196, 184)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(30, 13)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "Hora"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(14, 184)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 13)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Vencimento"
        '
        'Vencimento
        '
        Me.Vencimento.BackColor = System.Drawing.Color.White
        Me.Vencimento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Vencimento.Location = New System.Drawing.Point(17, 200)
        Me.Vencimento.Mask = "99/99/9999"
        Me.Vencimento.Name = "Vencimento"
        Me.Vencimento.ReadOnly = True
        Me.Vencimento.Size = New System.Drawing.Size(85, 20)
        Me.Vencimento.TabIndex = 31
        Me.Vencimento.TabStop = False
        '
        'SerieCertificado
        '
        Me.SerieCertificado.BackColor = System.Drawing.Color.White
        Me.SerieCertificado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SerieCertificado.Location = New System.Drawing.Point(17, 152)
        Me.SerieCertificado.Name = "SerieCertificado"
        Me.SerieCertificado.ReadOnly = True
        Me.SerieCertificado.Size = New System.Drawing.Size(117, 20)
        Me.SerieCertificado.TabIndex = 27
        Me.SerieCertificado.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(14, 136)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 13)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Série"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 96)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "CNPJ"
        '
        'CboNome
        '
        Me.CboNome.FormattingEnabled = True
        Me.CboNome.Location = New System.Drawing.Point(145, 112)
        Me.CboNome.Name = "CboNome"
        Me.CboNome.Size = New System.Drawing.Size(360, 21)
        Me.CboNome.TabIndex = 25
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(142, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Nome"
        '
        'CNPJ
        '
        Me.CNPJ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CNPJ.Location = New System.Drawing.Point(17, 112)
        Me.CNPJ.Mask = "99,999,999/9999-99"
        Me.CNPJ.Name = "CNPJ"
        Me.CNPJ.Size = New System.Drawing.Size(117, 20)
        Me.CNPJ.TabIndex = 24
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.GridSerie)
        Me.TabPage12.Controls.Add(Me.NumeroNF)
        Me.TabPage12.Controls.Add(Me.Label18)
        Me.TabPage12.Controls.Add(Me.Tipo)
        Me.TabPage12.Controls.Add(Me.Label17)
        Me.TabPage12.Controls.Add(Me.Serie)
        Me.TabPage12.Controls.Add(Me.Label16)
        Me.TabPage12.Controls.Add(Me.CmdSalvarSerie)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(805, 417)
        Me.TabPage12.TabIndex = 3
        Me.TabPage12.Text = "Série / Numeração"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'GridSerie
        '
        Me.GridSerie.BackgroundColor = System.Drawing.Color.White
        Me.GridSerie.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSerie.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        Me.GridSerie.Location = New System.Drawing.Point(15, 59)
        Me.GridSerie.Name = "GridSerie"
        Me.GridSerie.RowHeadersWidth = 8
        Me.GridSerie.Size = New System.Drawing.Size(309, 352)
        Me.GridSerie.TabIndex = 28
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Tipo"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Tipo"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 65
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Serie"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Série"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 75
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "NumeroNF"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Nº NF"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 110
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "ID"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Visible = False
        Me.DataGridViewTextBoxColumn4.Width = 125
        '
        'NumeroNF
        '
        Me.NumeroNF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroNF.Location = New System.Drawing.Point(170, 34)
        Me.NumeroNF.Name = "NumeroNF"
        Me.NumeroNF.Size = New System.Drawing.Size(88, 20)
        Me.NumeroNF.TabIndex = 26
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(167, 18)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(36, 13)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "Nº NF"
        '
        'Tipo
        '
        Me.Tipo.FormattingEnabled = True
        Me.Tipo.Items.AddRange(New Object() {"", "NF-e", "NFC-e", "NFS-e", "NFCT-e", "MDF-e"})
        Me.Tipo.Location = New System.Drawing.Point(15, 33)
        Me.Tipo.Name = "Tipo"
        Me.Tipo.Size = New System.Drawing.Size(73, 21)
        Me.Tipo.TabIndex = 24
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(28, 13)
        Me.Label17.TabIndex = 30
        Me.Label17.Text = "Tipo"
        '
        'Serie
        '
        Me.Serie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Serie.Location = New System.Drawing.Point(94, 33)
        Me.Serie.Name = "Serie"
        Me.Serie.Size = New System.Drawing.Size(70, 20)
        Me.Serie.TabIndex = 25
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(91, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(31, 13)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Série"
        '
        'CmdSalvarSerie
        '
        Me.CmdSalvarSerie.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvarSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvarSerie.Location = New System.Drawing.Point(264, 31)
        Me.CmdSalvarSerie.Name = "CmdSalvarSerie"
        Me.CmdSalvarSerie.Size = New System.Drawing.Size(61, 24)
        Me.CmdSalvarSerie.TabIndex = 27
        Me.CmdSalvarSerie.Text = "Salvar"
        Me.CmdSalvarSerie.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.TabControl5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(839, 464)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "NF-e"
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage8)
        Me.TabControl5.Controls.Add(Me.TabPage14)
        Me.TabControl5.Controls.Add(Me.TabPage18)
        Me.TabControl5.Location = New System.Drawing.Point(12, 15)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(813, 442)
        Me.TabControl5.TabIndex = 41
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.Transparent
        Me.TabPage8.Controls.Add(Me.GroupBox13)
        Me.TabPage8.Controls.Add(Me.GroupBox14)
        Me.TabPage8.Controls.Add(Me.GroupBox15)
        Me.TabPage8.Controls.Add(Me.BloqueiaCampos)
        Me.TabPage8.Controls.Add(Me.BloqueiaPesoVolume)
        Me.TabPage8.Controls.Add(Me.BloqueiaNumeroNota)
        Me.TabPage8.Controls.Add(Me.Naoimprimedatasaida)
        Me.TabPage8.Controls.Add(Me.Pagina)
        Me.TabPage8.Controls.Add(Me.SenhaLeracaoCredito)
        Me.TabPage8.Controls.Add(Me.PesquisaQualator)
        Me.TabPage8.Controls.Add(Me.Label67)
        Me.TabPage8.Controls.Add(Me.InfoCompl)
        Me.TabPage8.Controls.Add(Me.PesquisaPedidoProducao)
        Me.TabPage8.Controls.Add(Me.Label68)
        Me.TabPage8.Controls.Add(Me.Label69)
        Me.TabPage8.Controls.Add(Me.Empresaid)
        Me.TabPage8.Controls.Add(Me.PesquisaSelecao)
        Me.TabPage8.Controls.Add(Me.BuscaPedidoTXT)
        Me.TabPage8.Controls.Add(Me.ExibeImposotFederal)
        Me.TabPage8.Controls.Add(Me.ExigirFormaPag)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(805, 416)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Emissão"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.LancarComissaoBaixaPorItem)
        Me.GroupBox13.Controls.Add(Me.ExibePercentual)
        Me.GroupBox13.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(399, 47)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Comissão"
        Me.GroupBox13.Visible = False
        '
        'LancarComissaoBaixaPorItem
        '
        Me.LancarComissaoBaixaPorItem.AutoSize = True
        Me.LancarComissaoBaixaPorItem.Location = New System.Drawing.Point(18, 19)
        Me.LancarComissaoBaixaPorItem.Name = "LancarComissaoBaixaPorItem"
        Me.LancarComissaoBaixaPorItem.Size = New System.Drawing.Size(177, 17)
        Me.LancarComissaoBaixaPorItem.TabIndex = 0
        Me.LancarComissaoBaixaPorItem.Text = "Lançar comissão baixa por item."
        Me.LancarComissaoBaixaPorItem.UseVisualStyleBackColor = True
        '
        'ExibePercentual
        '
        Me.ExibePercentual.AutoSize = True
        Me.ExibePercentual.Checked = True
        Me.ExibePercentual.Location = New System.Drawing.Point(222, -6)
        Me.ExibePercentual.Name = "ExibePercentual"
        Me.ExibePercentual.Size = New System.Drawing.Size(76, 17)
        Me.ExibePercentual.TabIndex = 0
        Me.ExibePercentual.TabStop = True
        Me.ExibePercentual.Text = "Percentual"
        Me.ExibePercentual.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.ImprimeBoletoAutomatico)
        Me.GroupBox14.Controls.Add(Me.EmailContabilidade)
        Me.GroupBox14.Controls.Add(Me.Label51)
        Me.GroupBox14.Controls.Add(Me.NumeroNFEContigencia)
        Me.GroupBox14.Controls.Add(Me.Label52)
        Me.GroupBox14.Controls.Add(Me.NumeroCopiasDanfe)
        Me.GroupBox14.Controls.Add(Me.Label55)
        Me.GroupBox14.Controls.Add(Me.Label56)
        Me.GroupBox14.Controls.Add(Me.VersaoXML)
        Me.GroupBox14.Controls.Add(Me.Label57)
        Me.GroupBox14.Controls.Add(Me.CRT)
        Me.GroupBox14.Controls.Add(Me.LocalArmazenamento)
        Me.GroupBox14.Controls.Add(Me.Label58)
        Me.GroupBox14.Controls.Add(Me.Label61)
        Me.GroupBox14.Controls.Add(Me.Boleto)
        Me.GroupBox14.Controls.Add(Me.Label62)
        Me.GroupBox14.Controls.Add(Me.Espera)
        Me.GroupBox14.Controls.Add(Me.Label63)
        Me.GroupBox14.Controls.Add(Me.NumeroNFE)
        Me.GroupBox14.Controls.Add(Me.Label64)
        Me.GroupBox14.Controls.Add(Me.SerieNFE)
        Me.GroupBox14.Controls.Add(Me.Label65)
        Me.GroupBox14.Controls.Add(Me.Label66)
        Me.GroupBox14.Controls.Add(Me.FederacaoEmitente)
        Me.GroupBox14.Controls.Add(Me.AmientedeTeste)
        Me.GroupBox14.Location = New System.Drawing.Point(6, 63)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(428, 248)
        Me.GroupBox14.TabIndex = 1
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Ambiente"
        Me.GroupBox14.Visible = False
        '
        'ImprimeBoletoAutomatico
        '
        Me.ImprimeBoletoAutomatico.AutoSize = True
        Me.ImprimeBoletoAutomatico.Location = New System.Drawing.Point(222, 174)
        Me.ImprimeBoletoAutomatico.Name = "ImprimeBoletoAutomatico"
        Me.ImprimeBoletoAutomatico.Size = New System.Drawing.Size(203, 17)
        Me.ImprimeBoletoAutomatico.TabIndex = 25
        Me.ImprimeBoletoAutomatico.Text = "Imprime Automatico ao Autorizar Nota"
        Me.ImprimeBoletoAutomatico.UseVisualStyleBackColor = True
        '
        'EmailContabilidade
        '
        Me.EmailContabilidade.Location = New System.Drawing.Point(90, 215)
        Me.EmailContabilidade.Name = "EmailContabilidade"
        Me.EmailContabilidade.Size = New System.Drawing.Size(296, 20)
        Me.EmailContabilidade.TabIndex = 23
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(13, 218)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(72, 13)
        Me.Label51.TabIndex = 24
        Me.Label51.Text = "Email Contab."
        '
        'NumeroNFEContigencia
        '
        Me.NumeroNFEContigencia.Location = New System.Drawing.Point(286, 130)
        Me.NumeroNFEContigencia.Name = "NumeroNFEContigencia"
        Me.NumeroNFEContigencia.Size = New System.Drawing.Size(100, 20)
        Me.NumeroNFEContigencia.TabIndex = 21
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(197, 133)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(88, 13)
        Me.Label52.TabIndex = 22
        Me.Label52.Text = "Nº da NF-e(Cont)"
        '
        'NumeroCopiasDanfe
        '
        Me.NumeroCopiasDanfe.Location = New System.Drawing.Point(323, 86)
        Me.NumeroCopiasDanfe.Mask = "00000"
        Me.NumeroCopiasDanfe.Name = "NumeroCopiasDanfe"
        Me.NumeroCopiasDanfe.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.NumeroCopiasDanfe.Size = New System.Drawing.Size(63, 20)
        Me.NumeroCopiasDanfe.TabIndex = 20
        Me.NumeroCopiasDanfe.ValidatingType = GetType(Integer)
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(241, 93)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(78, 13)
        Me.Label55.TabIndex = 19
        Me.Label55.Text = "Copias DANFE"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(7, 19)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(65, 13)
        Me.Label56.TabIndex = 17
        Me.Label56.Text = "Versão XML"
        '
        'VersaoXML
        '
        Me.VersaoXML.FormattingEnabled = True
        Me.VersaoXML.Items.AddRange(New Object() {"1.13", "2.00", "2.01", "3.10", "4.00"})
        Me.VersaoXML.Location = New System.Drawing.Point(91, 15)
        Me.VersaoXML.Name = "VersaoXML"
        Me.VersaoXML.Size = New System.Drawing.Size(296, 21)
        Me.VersaoXML.TabIndex = 0
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(7, 110)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(67, 13)
        Me.Label57.TabIndex = 15
        Me.Label57.Text = "Regime Trib."
        '
        'CRT
        '
        Me.CRT.FormattingEnabled = True
        Me.CRT.Items.AddRange(New Object() {"1 – Simples Nacional", "2 – Simples Nacional – excesso de sublimite de receita bruta", "3 – Regime Normal. (v2.0)"})
        Me.CRT.Location = New System.Drawing.Point(90, 108)
        Me.CRT.Name = "CRT"
        Me.CRT.Size = New System.Drawing.Size(296, 21)
        Me.CRT.TabIndex = 4
        '
        'LocalArmazenamento
        '
        Me.LocalArmazenamento.Location = New System.Drawing.Point(90, 194)
        Me.LocalArmazenamento.Name = "LocalArmazenamento"
        Me.LocalArmazenamento.Size = New System.Drawing.Size(296, 20)
        Me.LocalArmazenamento.TabIndex = 8
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(8, 201)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(71, 13)
        Me.Label58.TabIndex = 13
        Me.Label58.Text = "Local Armaz. "
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(8, 180)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(37, 13)
        Me.Label61.TabIndex = 11
        Me.Label61.Text = "Boleto"
        '
        'Boleto
        '
        Me.Boleto.FormattingEnabled = True
        Me.Boleto.Items.AddRange(New Object() {"Não Emitir", "Itau - A4", "Bradesco - A4", "CEF  - A4", "B.Brasil - A4", "Sicoob - A4"})
        Me.Boleto.Location = New System.Drawing.Point(90, 172)
        Me.Boleto.Name = "Boleto"
        Me.Boleto.Size = New System.Drawing.Size(126, 21)
        Me.Boleto.TabIndex = 7
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(196, 155)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(31, 13)
        Me.Label62.TabIndex = 9
        Me.Label62.Text = "Segs"
        '
        'Espera
        '
        Me.Espera.Location = New System.Drawing.Point(90, 151)
        Me.Espera.Name = "Espera"
        Me.Espera.Size = New System.Drawing.Size(100, 20)
        Me.Espera.TabIndex = 6
        Me.Espera.Text = "200"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(6, 157)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(76, 13)
        Me.Label63.TabIndex = 8
        Me.Label63.Text = "Tempo Espera"
        '
        'NumeroNFE
        '
        Me.NumeroNFE.Location = New System.Drawing.Point(90, 130)
        Me.NumeroNFE.Name = "NumeroNFE"
        Me.NumeroNFE.Size = New System.Drawing.Size(100, 20)
        Me.NumeroNFE.TabIndex = 5
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(7, 133)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(60, 13)
        Me.Label64.TabIndex = 6
        Me.Label64.Text = "Nº da NF-e"
        '
        'SerieNFE
        '
        Me.SerieNFE.Location = New System.Drawing.Point(90, 87)
        Me.SerieNFE.Name = "SerieNFE"
        Me.SerieNFE.Size = New System.Drawing.Size(100, 20)
        Me.SerieNFE.TabIndex = 3
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(7, 90)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(72, 13)
        Me.Label65.TabIndex = 4
        Me.Label65.Text = "Série da NF-e"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(7, 69)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(80, 13)
        Me.Label66.TabIndex = 2
        Me.Label66.Text = "UF do Emitente"
        '
        'FederacaoEmitente
        '
        Me.FederacaoEmitente.FormattingEnabled = True
        Me.FederacaoEmitente.Location = New System.Drawing.Point(90, 65)
        Me.FederacaoEmitente.Name = "FederacaoEmitente"
        Me.FederacaoEmitente.Size = New System.Drawing.Size(296, 21)
        Me.FederacaoEmitente.TabIndex = 2
        '
        'AmientedeTeste
        '
        Me.AmientedeTeste.AutoSize = True
        Me.AmientedeTeste.Location = New System.Drawing.Point(6, 42)
        Me.AmientedeTeste.Name = "AmientedeTeste"
        Me.AmientedeTeste.Size = New System.Drawing.Size(184, 17)
        Me.AmientedeTeste.TabIndex = 1
        Me.AmientedeTeste.Text = "Emitir NF-e no Ambiente de Teste"
        Me.AmientedeTeste.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.ExibeValor)
        Me.GroupBox15.Location = New System.Drawing.Point(207, 0)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(99, 45)
        Me.GroupBox15.TabIndex = 14
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Exibir"
        Me.GroupBox15.Visible = False
        '
        'ExibeValor
        '
        Me.ExibeValor.AutoSize = True
        Me.ExibeValor.Location = New System.Drawing.Point(88, 13)
        Me.ExibeValor.Name = "ExibeValor"
        Me.ExibeValor.Size = New System.Drawing.Size(49, 17)
        Me.ExibeValor.TabIndex = 1
        Me.ExibeValor.Text = "Valor"
        Me.ExibeValor.UseVisualStyleBackColor = True
        '
        'BloqueiaCampos
        '
        Me.BloqueiaCampos.AutoSize = True
        Me.BloqueiaCampos.Location = New System.Drawing.Point(448, 217)
        Me.BloqueiaCampos.Name = "BloqueiaCampos"
        Me.BloqueiaCampos.Size = New System.Drawing.Size(223, 17)
        Me.BloqueiaCampos.TabIndex = 35
        Me.BloqueiaCampos.Text = "Desabilitar Digitação ao Pesquisar Pedido"
        Me.BloqueiaCampos.UseVisualStyleBackColor = True
        Me.BloqueiaCampos.Visible = False
        '
        'BloqueiaPesoVolume
        '
        Me.BloqueiaPesoVolume.AutoSize = True
        Me.BloqueiaPesoVolume.Location = New System.Drawing.Point(448, 277)
        Me.BloqueiaPesoVolume.Name = "BloqueiaPesoVolume"
        Me.BloqueiaPesoVolume.Size = New System.Drawing.Size(125, 17)
        Me.BloqueiaPesoVolume.TabIndex = 11
        Me.BloqueiaPesoVolume.Text = "Exigir Peso e Volume"
        Me.BloqueiaPesoVolume.UseVisualStyleBackColor = True
        Me.BloqueiaPesoVolume.Visible = False
        '
        'BloqueiaNumeroNota
        '
        Me.BloqueiaNumeroNota.AutoSize = True
        Me.BloqueiaNumeroNota.Location = New System.Drawing.Point(448, 257)
        Me.BloqueiaNumeroNota.Name = "BloqueiaNumeroNota"
        Me.BloqueiaNumeroNota.Size = New System.Drawing.Size(211, 17)
        Me.BloqueiaNumeroNota.TabIndex = 10
        Me.BloqueiaNumeroNota.Text = "Bloquear digitação Nº da nota e Chave"
        Me.BloqueiaNumeroNota.UseVisualStyleBackColor = True
        Me.BloqueiaNumeroNota.Visible = False
        '
        'Naoimprimedatasaida
        '
        Me.Naoimprimedatasaida.AutoSize = True
        Me.Naoimprimedatasaida.Location = New System.Drawing.Point(448, 194)
        Me.Naoimprimedatasaida.Name = "Naoimprimedatasaida"
        Me.Naoimprimedatasaida.Size = New System.Drawing.Size(203, 17)
        Me.Naoimprimedatasaida.TabIndex = 7
        Me.Naoimprimedatasaida.Text = "Não Imprimir a data de Saída na NFE"
        Me.Naoimprimedatasaida.UseVisualStyleBackColor = True
        Me.Naoimprimedatasaida.Visible = False
        '
        'Pagina
        '
        Me.Pagina.Location = New System.Drawing.Point(197, 318)
        Me.Pagina.Name = "Pagina"
        Me.Pagina.Size = New System.Drawing.Size(354, 20)
        Me.Pagina.TabIndex = 25
        Me.Pagina.Text = "http://www.pesquisavendas.example/Views/Comunicacao/pesquisavenda.aspx"
        Me.Pagina.Visible = False
        '
        'SenhaLeracaoCredito
        '
        Me.SenhaLeracaoCredito.Location = New System.Drawing.Point(444, 92)
        Me.SenhaLeracaoCredito.Name = "SenhaLeracaoCredito"
        Me.SenhaLeracaoCredito.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaLeracaoCredito.Size = New System.Drawing.Size(153, 20)
        Me.SenhaLeracaoCredito.TabIndex = 5
        Me.SenhaLeracaoCredito.Visible = False
        '
        'PesquisaQualator
        '
        Me.PesquisaQualator.AutoSize = True
        Me.PesquisaQualator.Location = New System.Drawing.Point(15, 317)
        Me.PesquisaQualator.Name = "PesquisaQualator"
        Me.PesquisaQualator.Size = New System.Drawing.Size(139, 17)
        Me.PesquisaQualator.TabIndex = 18
        Me.PesquisaQualator.Text = "Pesquisa no TelraTec"
        Me.PesquisaQualator.UseVisualStyleBackColor = True
        Me.PesquisaQualator.Visible = False
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(442, 73)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(139, 13)
        Me.Label67.TabIndex = 6
        Me.Label67.Text = "Senha Liberação de Credito"
        Me.Label67.Visible = False
        '
        'InfoCompl
        '
        Me.InfoCompl.Location = New System.Drawing.Point(14, 344)
        Me.InfoCompl.Multiline = True
        Me.InfoCompl.Name = "InfoCompl"
        Me.InfoCompl.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.InfoCompl.Size = New System.Drawing.Size(686, 54)
        Me.InfoCompl.TabIndex = 15
        Me.InfoCompl.Visible = False
        '
        'PesquisaPedidoProducao
        '
        Me.PesquisaPedidoProducao.AutoSize = True
        Me.PesquisaPedidoProducao.Location = New System.Drawing.Point(448, 237)
        Me.PesquisaPedidoProducao.Name = "PesquisaPedidoProducao"
        Me.PesquisaPedidoProducao.Size = New System.Drawing.Size(154, 17)
        Me.PesquisaPedidoProducao.TabIndex = 16
        Me.PesquisaPedidoProducao.Text = "Pesquisa Pedido Produção"
        Me.PesquisaPedidoProducao.UseVisualStyleBackColor = True
        Me.PesquisaPedidoProducao.Visible = False
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(159, 321)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(40, 13)
        Me.Label68.TabIndex = 26
        Me.Label68.Text = "Página"
        Me.Label68.Visible = False
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(567, 321)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(84, 13)
        Me.Label69.TabIndex = 27
        Me.Label69.Text = "Código Empresa"
        Me.Label69.Visible = False
        '
        'Empresaid
        '
        Me.Empresaid.Location = New System.Drawing.Point(659, 317)
        Me.Empresaid.Name = "Empresaid"
        Me.Empresaid.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Empresaid.Size = New System.Drawing.Size(41, 20)
        Me.Empresaid.TabIndex = 28
        Me.Empresaid.ValidatingType = GetType(Integer)
        Me.Empresaid.Visible = False
        '
        'PesquisaSelecao
        '
        Me.PesquisaSelecao.AutoSize = True
        Me.PesquisaSelecao.Location = New System.Drawing.Point(448, 173)
        Me.PesquisaSelecao.Name = "PesquisaSelecao"
        Me.PesquisaSelecao.Size = New System.Drawing.Size(213, 17)
        Me.PesquisaSelecao.TabIndex = 30
        Me.PesquisaSelecao.Text = "Pesquisar Pedido Com seleção de Itens"
        Me.PesquisaSelecao.UseVisualStyleBackColor = True
        Me.PesquisaSelecao.Visible = False
        '
        'BuscaPedidoTXT
        '
        Me.BuscaPedidoTXT.AutoSize = True
        Me.BuscaPedidoTXT.Location = New System.Drawing.Point(448, 150)
        Me.BuscaPedidoTXT.Name = "BuscaPedidoTXT"
        Me.BuscaPedidoTXT.Size = New System.Drawing.Size(186, 17)
        Me.BuscaPedidoTXT.TabIndex = 12
        Me.BuscaPedidoTXT.Text = "Pesquisar Pedido no Arquivo TXT"
        Me.BuscaPedidoTXT.UseVisualStyleBackColor = True
        Me.BuscaPedidoTXT.Visible = False
        '
        'ExibeImposotFederal
        '
        Me.ExibeImposotFederal.AutoSize = True
        Me.ExibeImposotFederal.Location = New System.Drawing.Point(312, 13)
        Me.ExibeImposotFederal.Name = "ExibeImposotFederal"
        Me.ExibeImposotFederal.Size = New System.Drawing.Size(122, 17)
        Me.ExibeImposotFederal.TabIndex = 13
        Me.ExibeImposotFederal.Text = "Exigir Imposto em inf"
        Me.ExibeImposotFederal.UseVisualStyleBackColor = True
        Me.ExibeImposotFederal.Visible = False
        '
        'ExigirFormaPag
        '
        Me.ExigirFormaPag.AutoSize = True
        Me.ExigirFormaPag.Location = New System.Drawing.Point(448, 127)
        Me.ExigirFormaPag.Name = "ExigirFormaPag"
        Me.ExigirFormaPag.Size = New System.Drawing.Size(123, 17)
        Me.ExigirFormaPag.TabIndex = 31
        Me.ExigirFormaPag.Text = "Exigir Forma de Pag."
        Me.ExigirFormaPag.UseVisualStyleBackColor = True
        Me.ExigirFormaPag.Visible = False
        '
        'TabPage14
        '
        Me.TabPage14.BackColor = System.Drawing.Color.Transparent
        Me.TabPage14.Controls.Add(Me.Label72)
        Me.TabPage14.Controls.Add(Me.TextoBoleto)
        Me.TabPage14.Controls.Add(Me.difalporDentro)
        Me.TabPage14.Controls.Add(Me.TributaIPI)
        Me.TabPage14.Controls.Add(Me.TributaSeguoPisConfins)
        Me.TabPage14.Controls.Add(Me.AbateDescontoPisConfins)
        Me.TabPage14.Controls.Add(Me.TributaDespesasAcessoriasPisConfins)
        Me.TabPage14.Controls.Add(Me.TributaFretePisConfins)
        Me.TabPage14.Controls.Add(Me.TributaSeguro)
        Me.TabPage14.Controls.Add(Me.NaoCalculaDifal)
        Me.TabPage14.Controls.Add(Me.NaoPedirSenhaClienteAtraso)
        Me.TabPage14.Controls.Add(Me.ObsCliente)
        Me.TabPage14.Controls.Add(Me.AbateDesconto)
        Me.TabPage14.Controls.Add(Me.TributaDespesaAcessoria)
        Me.TabPage14.Controls.Add(Me.VerifcaEstoque)
        Me.TabPage14.Controls.Add(Me.ValorDespesa)
        Me.TabPage14.Controls.Add(Me.Label70)
        Me.TabPage14.Controls.Add(Me.AcrescimoImpostoBase)
        Me.TabPage14.Controls.Add(Me.AcrescetaCodigoFabricante)
        Me.TabPage14.Controls.Add(Me.GerarDespesaAcessoria)
        Me.TabPage14.Controls.Add(Me.TributaFrete)
        Me.TabPage14.Controls.Add(Me.ControleCreditoCliente)
        Me.TabPage14.Controls.Add(Me.CodigoManual)
        Me.TabPage14.Controls.Add(Me.AcrecentaDiferencaBaseNoTotalNota)
        Me.TabPage14.Controls.Add(Me.PermitePedidoFaturado)
        Me.TabPage14.Controls.Add(Me.NaoBaixaEstoqueFiscal)
        Me.TabPage14.Controls.Add(Me.NaoBaixaEstoque)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(805, 416)
        Me.TabPage14.TabIndex = 1
        Me.TabPage14.Text = "Geral"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(14, 281)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(64, 13)
        Me.Label72.TabIndex = 53
        Me.Label72.Text = "Texto e-mail"
        '
        'TextoBoleto
        '
        Me.TextoBoleto.Location = New System.Drawing.Point(17, 297)
        Me.TextoBoleto.Multiline = True
        Me.TextoBoleto.Name = "TextoBoleto"
        Me.TextoBoleto.Size = New System.Drawing.Size(776, 108)
        Me.TextoBoleto.TabIndex = 52
        '
        'difalporDentro
        '
        Me.difalporDentro.AutoSize = True
        Me.difalporDentro.Location = New System.Drawing.Point(528, 256)
        Me.difalporDentro.Name = "difalporDentro"
        Me.difalporDentro.Size = New System.Drawing.Size(193, 17)
        Me.difalporDentro.TabIndex = 51
        Me.difalporDentro.Text = "Efetua calculo do DIFAL por dentro"
        Me.difalporDentro.UseVisualStyleBackColor = True
        '
        'TributaIPI
        '
        Me.TributaIPI.AutoSize = True
        Me.TributaIPI.Location = New System.Drawing.Point(528, 187)
        Me.TributaIPI.Name = "TributaIPI"
        Me.TributaIPI.Size = New System.Drawing.Size(75, 17)
        Me.TributaIPI.TabIndex = 50
        Me.TributaIPI.Text = "Tributa IPI"
        Me.TributaIPI.UseVisualStyleBackColor = True
        '
        'TributaSeguoPisConfins
        '
        Me.TributaSeguoPisConfins.AutoSize = True
        Me.TributaSeguoPisConfins.Location = New System.Drawing.Point(528, 164)
        Me.TributaSeguoPisConfins.Name = "TributaSeguoPisConfins"
        Me.TributaSeguoPisConfins.Size = New System.Drawing.Size(156, 17)
        Me.TributaSeguoPisConfins.TabIndex = 49
        Me.TributaSeguoPisConfins.Text = "Tributa Seguro PIS/Confins"
        Me.TributaSeguoPisConfins.UseVisualStyleBackColor = True
        '
        'AbateDescontoPisConfins
        '
        Me.AbateDescontoPisConfins.AutoSize = True
        Me.AbateDescontoPisConfins.Location = New System.Drawing.Point(528, 210)
        Me.AbateDescontoPisConfins.Name = "AbateDescontoPisConfins"
        Me.AbateDescontoPisConfins.Size = New System.Drawing.Size(178, 17)
        Me.AbateDescontoPisConfins.TabIndex = 48
        Me.AbateDescontoPisConfins.Text = "Abate Desconto do PIS/Confins"
        Me.AbateDescontoPisConfins.UseVisualStyleBackColor = True
        '
        'TributaDespesasAcessoriasPisConfins
        '
        Me.TributaDespesasAcessoriasPisConfins.AutoSize = True
        Me.TributaDespesasAcessoriasPisConfins.Location = New System.Drawing.Point(527, 141)
        Me.TributaDespesasAcessoriasPisConfins.Name = "TributaDespesasAcessoriasPisConfins"
        Me.TributaDespesasAcessoriasPisConfins.Size = New System.Drawing.Size(228, 17)
        Me.TributaDespesasAcessoriasPisConfins.TabIndex = 47
        Me.TributaDespesasAcessoriasPisConfins.Text = "Tributa Despesa Acessória no PIS/Confins"
        Me.TributaDespesasAcessoriasPisConfins.UseVisualStyleBackColor = True
        '
        'TributaFretePisConfins
        '
        Me.TributaFretePisConfins.AutoSize = True
        Me.TributaFretePisConfins.Location = New System.Drawing.Point(527, 119)
        Me.TributaFretePisConfins.Name = "TributaFretePisConfins"
        Me.TributaFretePisConfins.Size = New System.Drawing.Size(161, 17)
        Me.TributaFretePisConfins.TabIndex = 46
        Me.TributaFretePisConfins.Text = "Tributa Frete no PIS/Confins"
        Me.TributaFretePisConfins.UseVisualStyleBackColor = True
        '
        'TributaSeguro
        '
        Me.TributaSeguro.AutoSize = True
        Me.TributaSeguro.Location = New System.Drawing.Point(527, 70)
        Me.TributaSeguro.Name = "TributaSeguro"
        Me.TributaSeguro.Size = New System.Drawing.Size(96, 17)
        Me.TributaSeguro.TabIndex = 45
        Me.TributaSeguro.Text = "Tributa Seguro"
        Me.TributaSeguro.UseVisualStyleBackColor = True
        '
        'NaoCalculaDifal
        '
        Me.NaoCalculaDifal.AutoSize = True
        Me.NaoCalculaDifal.Location = New System.Drawing.Point(528, 233)
        Me.NaoCalculaDifal.Name = "NaoCalculaDifal"
        Me.NaoCalculaDifal.Size = New System.Drawing.Size(251, 17)
        Me.NaoCalculaDifal.TabIndex = 44
        Me.NaoCalculaDifal.Text = "Não calcula o Valor da DIFAL Simples Nacional"
        Me.NaoCalculaDifal.UseVisualStyleBackColor = True
        '
        'NaoPedirSenhaClienteAtraso
        '
        Me.NaoPedirSenhaClienteAtraso.AutoSize = True
        Me.NaoPedirSenhaClienteAtraso.Location = New System.Drawing.Point(17, 56)
        Me.NaoPedirSenhaClienteAtraso.Name = "NaoPedirSenhaClienteAtraso"
        Me.NaoPedirSenhaClienteAtraso.Size = New System.Drawing.Size(232, 17)
        Me.NaoPedirSenhaClienteAtraso.TabIndex = 43
        Me.NaoPedirSenhaClienteAtraso.Text = "Bloquear Cliente em atraso sem pedir senha"
        Me.NaoPedirSenhaClienteAtraso.UseVisualStyleBackColor = True
        '
        'ObsCliente
        '
        Me.ObsCliente.AutoSize = True
        Me.ObsCliente.Location = New System.Drawing.Point(17, 79)
        Me.ObsCliente.Name = "ObsCliente"
        Me.ObsCliente.Size = New System.Drawing.Size(109, 17)
        Me.ObsCliente.TabIndex = 42
        Me.ObsCliente.Text = "Exibe Obs Cliente"
        Me.ObsCliente.UseVisualStyleBackColor = True
        '
        'AbateDesconto
        '
        Me.AbateDesconto.AutoSize = True
        Me.AbateDesconto.Location = New System.Drawing.Point(526, 96)
        Me.AbateDesconto.Name = "AbateDesconto"
        Me.AbateDesconto.Size = New System.Drawing.Size(158, 17)
        Me.AbateDesconto.TabIndex = 41
        Me.AbateDesconto.Text = "Abate Desconto do Imposto"
        Me.AbateDesconto.UseVisualStyleBackColor = True
        '
        'TributaDespesaAcessoria
        '
        Me.TributaDespesaAcessoria.AutoSize = True
        Me.TributaDespesaAcessoria.Location = New System.Drawing.Point(526, 47)
        Me.TributaDespesaAcessoria.Name = "TributaDespesaAcessoria"
        Me.TributaDespesaAcessoria.Size = New System.Drawing.Size(153, 17)
        Me.TributaDespesaAcessoria.TabIndex = 40
        Me.TributaDespesaAcessoria.Text = "Tributa Despesa Acessória"
        Me.TributaDespesaAcessoria.UseVisualStyleBackColor = True
        '
        'VerifcaEstoque
        '
        Me.VerifcaEstoque.AutoSize = True
        Me.VerifcaEstoque.Location = New System.Drawing.Point(17, 15)
        Me.VerifcaEstoque.Name = "VerifcaEstoque"
        Me.VerifcaEstoque.Size = New System.Drawing.Size(179, 17)
        Me.VerifcaEstoque.TabIndex = 3
        Me.VerifcaEstoque.Text = "Verificar Quantidade de Estoque"
        Me.VerifcaEstoque.UseVisualStyleBackColor = True
        '
        'ValorDespesa
        '
        Me.ValorDespesa.Location = New System.Drawing.Point(400, 255)
        Me.ValorDespesa.Name = "ValorDespesa"
        Me.ValorDespesa.Size = New System.Drawing.Size(81, 20)
        Me.ValorDespesa.TabIndex = 25
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(253, 259)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(141, 13)
        Me.Label70.TabIndex = 26
        Me.Label70.Text = "Valor da Despesa por boleto"
        '
        'AcrescimoImpostoBase
        '
        Me.AcrescimoImpostoBase.AutoSize = True
        Me.AcrescimoImpostoBase.Location = New System.Drawing.Point(17, 233)
        Me.AcrescimoImpostoBase.Name = "AcrescimoImpostoBase"
        Me.AcrescimoImpostoBase.Size = New System.Drawing.Size(299, 17)
        Me.AcrescimoImpostoBase.TabIndex = 38
        Me.AcrescimoImpostoBase.Text = "Calculo Base ICMS Consumidor final com importo por fora."
        Me.AcrescimoImpostoBase.UseVisualStyleBackColor = True
        '
        'AcrescetaCodigoFabricante
        '
        Me.AcrescetaCodigoFabricante.AutoSize = True
        Me.AcrescetaCodigoFabricante.Location = New System.Drawing.Point(17, 145)
        Me.AcrescetaCodigoFabricante.Name = "AcrescetaCodigoFabricante"
        Me.AcrescetaCodigoFabricante.Size = New System.Drawing.Size(296, 17)
        Me.AcrescetaCodigoFabricante.TabIndex = 39
        Me.AcrescetaCodigoFabricante.Text = "Acrescentar Codigo do Fabricante no Inicio da Descrição"
        Me.AcrescetaCodigoFabricante.UseVisualStyleBackColor = True
        '
        'GerarDespesaAcessoria
        '
        Me.GerarDespesaAcessoria.AutoSize = True
        Me.GerarDespesaAcessoria.Location = New System.Drawing.Point(17, 255)
        Me.GerarDespesaAcessoria.Name = "GerarDespesaAcessoria"
        Me.GerarDespesaAcessoria.Size = New System.Drawing.Size(200, 17)
        Me.GerarDespesaAcessoria.TabIndex = 37
        Me.GerarDespesaAcessoria.Text = "Gera despesas acessorias por boleto"
        Me.GerarDespesaAcessoria.UseVisualStyleBackColor = True
        '
        'TributaFrete
        '
        Me.TributaFrete.AutoSize = True
        Me.TributaFrete.Location = New System.Drawing.Point(526, 25)
        Me.TributaFrete.Name = "TributaFrete"
        Me.TributaFrete.Size = New System.Drawing.Size(86, 17)
        Me.TributaFrete.TabIndex = 34
        Me.TributaFrete.Text = "Tributa Frete"
        Me.TributaFrete.UseVisualStyleBackColor = True
        '
        'ControleCreditoCliente
        '
        Me.ControleCreditoCliente.AutoSize = True
        Me.ControleCreditoCliente.Location = New System.Drawing.Point(17, 37)
        Me.ControleCreditoCliente.Name = "ControleCreditoCliente"
        Me.ControleCreditoCliente.Size = New System.Drawing.Size(154, 17)
        Me.ControleCreditoCliente.TabIndex = 4
        Me.ControleCreditoCliente.Text = "Controlar Credito do Cliente"
        Me.ControleCreditoCliente.UseVisualStyleBackColor = True
        '
        'CodigoManual
        '
        Me.CodigoManual.AutoSize = True
        Me.CodigoManual.Location = New System.Drawing.Point(17, 101)
        Me.CodigoManual.Name = "CodigoManual"
        Me.CodigoManual.Size = New System.Drawing.Size(214, 17)
        Me.CodigoManual.TabIndex = 8
        Me.CodigoManual.Text = "Utilizar Codigo Manual para os Produtos"
        Me.CodigoManual.UseVisualStyleBackColor = True
        '
        'AcrecentaDiferencaBaseNoTotalNota
        '
        Me.AcrecentaDiferencaBaseNoTotalNota.AutoSize = True
        Me.AcrecentaDiferencaBaseNoTotalNota.Location = New System.Drawing.Point(17, 123)
        Me.AcrecentaDiferencaBaseNoTotalNota.Name = "AcrecentaDiferencaBaseNoTotalNota"
        Me.AcrecentaDiferencaBaseNoTotalNota.Size = New System.Drawing.Size(271, 17)
        Me.AcrecentaDiferencaBaseNoTotalNota.TabIndex = 36
        Me.AcrecentaDiferencaBaseNoTotalNota.Text = "Acrescenta Base Consumidor Final no Total da nota"
        Me.AcrecentaDiferencaBaseNoTotalNota.UseVisualStyleBackColor = True
        '
        'PermitePedidoFaturado
        '
        Me.PermitePedidoFaturado.AutoSize = True
        Me.PermitePedidoFaturado.Location = New System.Drawing.Point(17, 211)
        Me.PermitePedidoFaturado.Name = "PermitePedidoFaturado"
        Me.PermitePedidoFaturado.Size = New System.Drawing.Size(225, 17)
        Me.PermitePedidoFaturado.TabIndex = 32
        Me.PermitePedidoFaturado.Text = "Não Permite Pesquisar Pedido já Faturado"
        Me.PermitePedidoFaturado.UseVisualStyleBackColor = True
        '
        'NaoBaixaEstoqueFiscal
        '
        Me.NaoBaixaEstoqueFiscal.AutoSize = True
        Me.NaoBaixaEstoqueFiscal.Location = New System.Drawing.Point(17, 189)
        Me.NaoBaixaEstoqueFiscal.Name = "NaoBaixaEstoqueFiscal"
        Me.NaoBaixaEstoqueFiscal.Size = New System.Drawing.Size(150, 17)
        Me.NaoBaixaEstoqueFiscal.TabIndex = 17
        Me.NaoBaixaEstoqueFiscal.Text = "Não Baixar Estoque Fiscal"
        Me.NaoBaixaEstoqueFiscal.UseVisualStyleBackColor = True
        '
        'NaoBaixaEstoque
        '
        Me.NaoBaixaEstoque.AutoSize = True
        Me.NaoBaixaEstoque.Location = New System.Drawing.Point(17, 167)
        Me.NaoBaixaEstoque.Name = "NaoBaixaEstoque"
        Me.NaoBaixaEstoque.Size = New System.Drawing.Size(128, 17)
        Me.NaoBaixaEstoque.TabIndex = 9
        Me.NaoBaixaEstoque.Text = "Não baixar o Estqoue"
        Me.NaoBaixaEstoque.UseVisualStyleBackColor = True
        '
        'TabPage18
        '
        Me.TabPage18.BackColor = System.Drawing.Color.Transparent
        Me.TabPage18.Controls.Add(Me.LogoIMG)
        Me.TabPage18.Controls.Add(Me.CmdLocaliza)
        Me.TabPage18.Controls.Add(Me.ArquivoLogo)
        Me.TabPage18.Controls.Add(Me.Label71)
        Me.TabPage18.Location = New System.Drawing.Point(4, 22)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(805, 416)
        Me.TabPage18.TabIndex = 2
        Me.TabPage18.Text = "Logotipo"
        '
        'LogoIMG
        '
        Me.LogoIMG.Location = New System.Drawing.Point(20, 63)
        Me.LogoIMG.Name = "LogoIMG"
        Me.LogoIMG.Size = New System.Drawing.Size(507, 314)
        Me.LogoIMG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LogoIMG.TabIndex = 3
        Me.LogoIMG.TabStop = False
        '
        'CmdLocaliza
        '
        Me.CmdLocaliza.Location = New System.Drawing.Point(527, 27)
        Me.CmdLocaliza.Name = "CmdLocaliza"
        Me.CmdLocaliza.Size = New System.Drawing.Size(44, 20)
        Me.CmdLocaliza.TabIndex = 2
        Me.CmdLocaliza.Text = "..."
        Me.CmdLocaliza.UseVisualStyleBackColor = True
        '
        'ArquivoLogo
        '
        Me.ArquivoLogo.Location = New System.Drawing.Point(16, 27)
        Me.ArquivoLogo.Name = "ArquivoLogo"
        Me.ArquivoLogo.Size = New System.Drawing.Size(505, 20)
        Me.ArquivoLogo.TabIndex = 1
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(12, 9)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(43, 13)
        Me.Label71.TabIndex = 0
        Me.Label71.Text = "Arquivo"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.CodNFC)
        Me.TabPage3.Controls.Add(Me.CmdSalvaNFCGeral)
        Me.TabPage3.Controls.Add(Me.TabControl3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(839, 464)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "NFC-e"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'CodNFC
        '
        Me.CodNFC.Location = New System.Drawing.Point(435, 11)
        Me.CodNFC.Name = "CodNFC"
        Me.CodNFC.Size = New System.Drawing.Size(118, 20)
        Me.CodNFC.TabIndex = 1
        Me.CodNFC.Visible = False
        '
        'CmdSalvaNFCGeral
        '
        Me.CmdSalvaNFCGeral.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvaNFCGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvaNFCGeral.Location = New System.Drawing.Point(688, 429)
        Me.CmdSalvaNFCGeral.Name = "CmdSalvaNFCGeral"
        Me.CmdSalvaNFCGeral.Size = New System.Drawing.Size(142, 32)
        Me.CmdSalvaNFCGeral.TabIndex = 39
        Me.CmdSalvaNFCGeral.Text = "Salvar"
        Me.CmdSalvaNFCGeral.UseVisualStyleBackColor = False
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage13)
        Me.TabControl3.Controls.Add(Me.TabPage15)
        Me.TabControl3.Controls.Add(Me.TabPage16)
        Me.TabControl3.Controls.Add(Me.TabPage17)
        Me.TabControl3.Location = New System.Drawing.Point(13, 14)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(817, 409)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.GroupBox11)
        Me.TabPage13.Controls.Add(Me.ClientePadrao)
        Me.TabPage13.Controls.Add(Me.Label22)
        Me.TabPage13.Controls.Add(Me.GroupBox10)
        Me.TabPage13.Controls.Add(Me.GroupBox9)
        Me.TabPage13.Controls.Add(Me.GroupBox8)
        Me.TabPage13.Controls.Add(Me.GroupBox6)
        Me.TabPage13.Controls.Add(Me.GroupBox4)
        Me.TabPage13.Controls.Add(Me.GroupBox3)
        Me.TabPage13.Controls.Add(Me.GroupBox2)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage13.Size = New System.Drawing.Size(809, 383)
        Me.TabPage13.TabIndex = 0
        Me.TabPage13.Text = "Geral"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.SerieTerminal)
        Me.GroupBox11.Controls.Add(Me.Label25)
        Me.GroupBox11.Controls.Add(Me.Terminal)
        Me.GroupBox11.Controls.Add(Me.Label26)
        Me.GroupBox11.Location = New System.Drawing.Point(321, 265)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(217, 62)
        Me.GroupBox11.TabIndex = 40
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Terminal"
        '
        'SerieTerminal
        '
        Me.SerieTerminal.FormattingEnabled = True
        Me.SerieTerminal.Items.AddRange(New Object() {"PV000001", "PV000002", "PV000003", "PV000004", "PV000005", "PV000006", "PV000007", "PV000008", "PV000009", "PV000010", "PV000011", "PV000012", "PV000013", "PV000014", "PV000015", "PV000016", "PV000017", "PV000018", "PV000019", "PV000020"})
        Me.SerieTerminal.Location = New System.Drawing.Point(127, 34)
        Me.SerieTerminal.Name = "SerieTerminal"
        Me.SerieTerminal.Size = New System.Drawing.Size(75, 21)
        Me.SerieTerminal.TabIndex = 135
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(123, 19)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(64, 13)
        Me.Label25.TabIndex = 137
        Me.Label25.Text = "Série NFC-e"
        '
        'Terminal
        '
        Me.Terminal.FormattingEnabled = True
        Me.Terminal.Items.AddRange(New Object() {"PV000001", "PV000002", "PV000003", "PV000004", "PV000005", "PV000006", "PV000007", "PV000008", "PV000009", "PV000010", "PV000011", "PV000012", "PV000013", "PV000014", "PV000015", "PV000016", "PV000017", "PV000018", "PV000019", "PV000020"})
        Me.Terminal.Location = New System.Drawing.Point(11, 34)
        Me.Terminal.Name = "Terminal"
        Me.Terminal.Size = New System.Drawing.Size(106, 21)
        Me.Terminal.TabIndex = 134
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(8, 19)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(47, 13)
        Me.Label26.TabIndex = 136
        Me.Label26.Text = "Terminal"
        '
        'ClientePadrao
        '
        Me.ClientePadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientePadrao.FormattingEnabled = True
        Me.ClientePadrao.Location = New System.Drawing.Point(17, 350)
        Me.ClientePadrao.Name = "ClientePadrao"
        Me.ClientePadrao.Size = New System.Drawing.Size(520, 24)
        Me.ClientePadrao.TabIndex = 37
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(14, 334)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(135, 13)
        Me.Label22.TabIndex = 38
        Me.Label22.Text = "Cliente Padrão para a NF-c"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.MSGNfc)
        Me.GroupBox10.Controls.Add(Me.Label23)
        Me.GroupBox10.Controls.Add(Me.JustificativaCancelamento)
        Me.GroupBox10.Controls.Add(Me.Label24)
        Me.GroupBox10.Controls.Add(Me.JustificativaContigencia)
        Me.GroupBox10.Controls.Add(Me.Label21)
        Me.GroupBox10.Location = New System.Drawing.Point(543, 57)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(250, 320)
        Me.GroupBox10.TabIndex = 36
        Me.GroupBox10.TabStop = False
        '
        'MSGNfc
        '
        Me.MSGNfc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MSGNfc.Location = New System.Drawing.Point(9, 27)
        Me.MSGNfc.MaxLength = 256
        Me.MSGNfc.Multiline = True
        Me.MSGNfc.Name = "MSGNfc"
        Me.MSGNfc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MSGNfc.Size = New System.Drawing.Size(233, 74)
        Me.MSGNfc.TabIndex = 129
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 214)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(205, 13)
        Me.Label23.TabIndex = 128
        Me.Label23.Text = "Justificativa para Cancelamento de NFC-e"
        '
        'JustificativaCancelamento
        '
        Me.JustificativaCancelamento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.JustificativaCancelamento.Location = New System.Drawing.Point(9, 230)
        Me.JustificativaCancelamento.MaxLength = 256
        Me.JustificativaCancelamento.Multiline = True
        Me.JustificativaCancelamento.Name = "JustificativaCancelamento"
        Me.JustificativaCancelamento.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.JustificativaCancelamento.Size = New System.Drawing.Size(233, 75)
        Me.JustificativaCancelamento.TabIndex = 127
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 110)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(198, 13)
        Me.Label24.TabIndex = 126
        Me.Label24.Text = "Justificativa para NFC-e em  Contigência"
        '
        'JustificativaContigencia
        '
        Me.JustificativaContigencia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.JustificativaContigencia.Location = New System.Drawing.Point(9, 127)
        Me.JustificativaContigencia.MaxLength = 256
        Me.JustificativaContigencia.Multiline = True
        Me.JustificativaContigencia.Name = "JustificativaContigencia"
        Me.JustificativaContigencia.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.JustificativaContigencia.Size = New System.Drawing.Size(233, 75)
        Me.JustificativaContigencia.TabIndex = 125
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 9)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(100, 13)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Mensagem da NF-c"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.OptUtilizaTef)
        Me.GroupBox9.Controls.Add(Me.DanfePadraoWindows)
        Me.GroupBox9.Controls.Add(Me.ExibirOperadoraCartao)
        Me.GroupBox9.Controls.Add(Me.TransmitirEmContigencia)
        Me.GroupBox9.Location = New System.Drawing.Point(100, 11)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(680, 43)
        Me.GroupBox9.TabIndex = 35
        Me.GroupBox9.TabStop = False
        '
        'OptUtilizaTef
        '
        Me.OptUtilizaTef.AutoSize = True
        Me.OptUtilizaTef.Location = New System.Drawing.Point(580, 17)
        Me.OptUtilizaTef.Name = "OptUtilizaTef"
        Me.OptUtilizaTef.Size = New System.Drawing.Size(77, 17)
        Me.OptUtilizaTef.TabIndex = 130
        Me.OptUtilizaTef.Text = "Utiliza TEF"
        Me.OptUtilizaTef.UseVisualStyleBackColor = True
        '
        'DanfePadraoWindows
        '
        Me.DanfePadraoWindows.AutoSize = True
        Me.DanfePadraoWindows.Location = New System.Drawing.Point(362, 17)
        Me.DanfePadraoWindows.Name = "DanfePadraoWindows"
        Me.DanfePadraoWindows.Size = New System.Drawing.Size(183, 17)
        Me.DanfePadraoWindows.TabIndex = 128
        Me.DanfePadraoWindows.Text = "Gerar Danfe no Padrão Windows"
        Me.DanfePadraoWindows.UseVisualStyleBackColor = True
        '
        'ExibirOperadoraCartao
        '
        Me.ExibirOperadoraCartao.AutoSize = True
        Me.ExibirOperadoraCartao.Location = New System.Drawing.Point(119, 19)
        Me.ExibirOperadoraCartao.Name = "ExibirOperadoraCartao"
        Me.ExibirOperadoraCartao.Size = New System.Drawing.Size(230, 17)
        Me.ExibirOperadoraCartao.TabIndex = 127
        Me.ExibirOperadoraCartao.Text = "Exibir Operadora do Cartão no Fechamento"
        Me.ExibirOperadoraCartao.UseVisualStyleBackColor = True
        '
        'TransmitirEmContigencia
        '
        Me.TransmitirEmContigencia.AutoSize = True
        Me.TransmitirEmContigencia.Location = New System.Drawing.Point(10, 17)
        Me.TransmitirEmContigencia.Name = "TransmitirEmContigencia"
        Me.TransmitirEmContigencia.Size = New System.Drawing.Size(100, 17)
        Me.TransmitirEmContigencia.TabIndex = 126
        Me.TransmitirEmContigencia.Text = "Em Contigência"
        Me.TransmitirEmContigencia.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.OptNaoPermitirContigencia)
        Me.GroupBox8.Controls.Add(Me.OptQuestionarImpressao)
        Me.GroupBox8.Controls.Add(Me.NaoVinculaOrcamento)
        Me.GroupBox8.Controls.Add(Me.ImprimirViaAssinatua)
        Me.GroupBox8.Controls.Add(Me.PesquisaConcomitante)
        Me.GroupBox8.Location = New System.Drawing.Point(321, 152)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(217, 105)
        Me.GroupBox8.TabIndex = 34
        Me.GroupBox8.TabStop = False
        '
        'OptNaoPermitirContigencia
        '
        Me.OptNaoPermitirContigencia.AutoSize = True
        Me.OptNaoPermitirContigencia.Location = New System.Drawing.Point(9, 85)
        Me.OptNaoPermitirContigencia.Name = "OptNaoPermitirContigencia"
        Me.OptNaoPermitirContigencia.Size = New System.Drawing.Size(142, 17)
        Me.OptNaoPermitirContigencia.TabIndex = 38
        Me.OptNaoPermitirContigencia.Text = "Não Permitir Contigência"
        Me.OptNaoPermitirContigencia.UseVisualStyleBackColor = True
        '
        'OptQuestionarImpressao
        '
        Me.OptQuestionarImpressao.AutoSize = True
        Me.OptQuestionarImpressao.Location = New System.Drawing.Point(9, 48)
        Me.OptQuestionarImpressao.Name = "OptQuestionarImpressao"
        Me.OptQuestionarImpressao.Size = New System.Drawing.Size(128, 17)
        Me.OptQuestionarImpressao.TabIndex = 37
        Me.OptQuestionarImpressao.Text = "Questionar Impressão"
        Me.OptQuestionarImpressao.UseVisualStyleBackColor = True
        '
        'NaoVinculaOrcamento
        '
        Me.NaoVinculaOrcamento.AutoSize = True
        Me.NaoVinculaOrcamento.Location = New System.Drawing.Point(9, 66)
        Me.NaoVinculaOrcamento.Name = "NaoVinculaOrcamento"
        Me.NaoVinculaOrcamento.Size = New System.Drawing.Size(177, 17)
        Me.NaoVinculaOrcamento.TabIndex = 36
        Me.NaoVinculaOrcamento.Text = "Não Sincronizar com as Vendas"
        Me.NaoVinculaOrcamento.UseVisualStyleBackColor = True
        '
        'ImprimirViaAssinatua
        '
        Me.ImprimirViaAssinatua.AutoSize = True
        Me.ImprimirViaAssinatua.Location = New System.Drawing.Point(9, 30)
        Me.ImprimirViaAssinatua.Name = "ImprimirViaAssinatua"
        Me.ImprimirViaAssinatua.Size = New System.Drawing.Size(131, 17)
        Me.ImprimirViaAssinatua.TabIndex = 35
        Me.ImprimirViaAssinatua.Text = "Imprimir Via Assinatura"
        Me.ImprimirViaAssinatua.UseVisualStyleBackColor = True
        '
        'PesquisaConcomitante
        '
        Me.PesquisaConcomitante.AutoSize = True
        Me.PesquisaConcomitante.Location = New System.Drawing.Point(9, 11)
        Me.PesquisaConcomitante.Name = "PesquisaConcomitante"
        Me.PesquisaConcomitante.Size = New System.Drawing.Size(147, 17)
        Me.PesquisaConcomitante.TabIndex = 34
        Me.PesquisaConcomitante.Text = "Pesquisas Concomitantes"
        Me.PesquisaConcomitante.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.OptLimitarCredito)
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.PercMaximo)
        Me.GroupBox6.Controls.Add(Me.QuantidadePadraoUM)
        Me.GroupBox6.Controls.Add(Me.ExigirCadastroCheque)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 220)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(309, 107)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        '
        'OptLimitarCredito
        '
        Me.OptLimitarCredito.AutoSize = True
        Me.OptLimitarCredito.Location = New System.Drawing.Point(11, 85)
        Me.OptLimitarCredito.Name = "OptLimitarCredito"
        Me.OptLimitarCredito.Size = New System.Drawing.Size(142, 17)
        Me.OptLimitarCredito.TabIndex = 51
        Me.OptLimitarCredito.Text = "Limitar Crédito do Cliente"
        Me.OptLimitarCredito.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(67, 59)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(149, 13)
        Me.Label34.TabIndex = 50
        Me.Label34.Text = "% Máximo Desconto Permitido"
        '
        'PercMaximo
        '
        Me.PercMaximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PercMaximo.FormattingEnabled = True
        Me.PercMaximo.Location = New System.Drawing.Point(11, 56)
        Me.PercMaximo.Name = "PercMaximo"
        Me.PercMaximo.Size = New System.Drawing.Size(51, 21)
        Me.PercMaximo.TabIndex = 49
        '
        'QuantidadePadraoUM
        '
        Me.QuantidadePadraoUM.AutoSize = True
        Me.QuantidadePadraoUM.Location = New System.Drawing.Point(11, 34)
        Me.QuantidadePadraoUM.Name = "QuantidadePadraoUM"
        Me.QuantidadePadraoUM.Size = New System.Drawing.Size(144, 17)
        Me.QuantidadePadraoUM.TabIndex = 48
        Me.QuantidadePadraoUM.Text = "Quantidade Padrão (UM)"
        Me.QuantidadePadraoUM.UseVisualStyleBackColor = True
        '
        'ExigirCadastroCheque
        '
        Me.ExigirCadastroCheque.AutoSize = True
        Me.ExigirCadastroCheque.Location = New System.Drawing.Point(11, 11)
        Me.ExigirCadastroCheque.Name = "ExigirCadastroCheque"
        Me.ExigirCadastroCheque.Size = New System.Drawing.Size(209, 17)
        Me.ExigirCadastroCheque.TabIndex = 47
        Me.ExigirCadastroCheque.Text = "Exigir o Cadastro do Cheque na Venda"
        Me.ExigirCadastroCheque.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.MostrarCustoVenda)
        Me.GroupBox4.Controls.Add(Me.NaoRateiaDesconto)
        Me.GroupBox4.Controls.Add(Me.PrecoAlternativo)
        Me.GroupBox4.Location = New System.Drawing.Point(321, 57)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(217, 94)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Preços"
        '
        'MostrarCustoVenda
        '
        Me.MostrarCustoVenda.AutoSize = True
        Me.MostrarCustoVenda.Location = New System.Drawing.Point(9, 68)
        Me.MostrarCustoVenda.Name = "MostrarCustoVenda"
        Me.MostrarCustoVenda.Size = New System.Drawing.Size(197, 17)
        Me.MostrarCustoVenda.TabIndex = 37
        Me.MostrarCustoVenda.Text = "Mostrar Preço de Custo na Listagem"
        Me.MostrarCustoVenda.UseVisualStyleBackColor = True
        '
        'NaoRateiaDesconto
        '
        Me.NaoRateiaDesconto.AutoSize = True
        Me.NaoRateiaDesconto.Location = New System.Drawing.Point(9, 47)
        Me.NaoRateiaDesconto.Name = "NaoRateiaDesconto"
        Me.NaoRateiaDesconto.Size = New System.Drawing.Size(186, 17)
        Me.NaoRateiaDesconto.TabIndex = 25
        Me.NaoRateiaDesconto.Text = "Não Rateiar Desconto/Acréscimo"
        Me.NaoRateiaDesconto.UseVisualStyleBackColor = True
        '
        'PrecoAlternativo
        '
        Me.PrecoAlternativo.AutoSize = True
        Me.PrecoAlternativo.Location = New System.Drawing.Point(9, 26)
        Me.PrecoAlternativo.Name = "PrecoAlternativo"
        Me.PrecoAlternativo.Size = New System.Drawing.Size(107, 17)
        Me.PrecoAlternativo.TabIndex = 24
        Me.PrecoAlternativo.Text = "Preço Alternativo"
        Me.PrecoAlternativo.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Permitir_Emitir_Com_Estoque_Existente)
        Me.GroupBox3.Controls.Add(Me.Emitir_Somente_Produto_Com_Estoque)
        Me.GroupBox3.Controls.Add(Me.ExibirEstoqueNormal)
        Me.GroupBox3.Controls.Add(Me.BloqueaVendaSemEstoque)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.EstoqueFiscal)
        Me.GroupBox3.Controls.Add(Me.Estoque)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 57)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(309, 164)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Estoque"
        '
        'Permitir_Emitir_Com_Estoque_Existente
        '
        Me.Permitir_Emitir_Com_Estoque_Existente.AutoSize = True
        Me.Permitir_Emitir_Com_Estoque_Existente.Location = New System.Drawing.Point(11, 142)
        Me.Permitir_Emitir_Com_Estoque_Existente.Name = "Permitir_Emitir_Com_Estoque_Existente"
        Me.Permitir_Emitir_Com_Estoque_Existente.Size = New System.Drawing.Size(265, 17)
        Me.Permitir_Emitir_Com_Estoque_Existente.TabIndex = 45
        Me.Permitir_Emitir_Com_Estoque_Existente.Text = "Emitir com Estoque Existente (Emissão automática)"
        Me.Permitir_Emitir_Com_Estoque_Existente.UseVisualStyleBackColor = True
        '
        'Emitir_Somente_Produto_Com_Estoque
        '
        Me.Emitir_Somente_Produto_Com_Estoque.Location = New System.Drawing.Point(11, 111)
        Me.Emitir_Somente_Produto_Com_Estoque.Name = "Emitir_Somente_Produto_Com_Estoque"
        Me.Emitir_Somente_Produto_Com_Estoque.Size = New System.Drawing.Size(236, 30)
        Me.Emitir_Somente_Produto_Com_Estoque.TabIndex = 44
        Me.Emitir_Somente_Produto_Com_Estoque.Text = "Emitir Somente Produto com Estoque (Emissão automática)"
        Me.Emitir_Somente_Produto_Com_Estoque.UseVisualStyleBackColor = True
        '
        'ExibirEstoqueNormal
        '
        Me.ExibirEstoqueNormal.AutoSize = True
        Me.ExibirEstoqueNormal.Location = New System.Drawing.Point(11, 61)
        Me.ExibirEstoqueNormal.Name = "ExibirEstoqueNormal"
        Me.ExibirEstoqueNormal.Size = New System.Drawing.Size(130, 17)
        Me.ExibirEstoqueNormal.TabIndex = 43
        Me.ExibirEstoqueNormal.Text = "Exibir Estoque Padrão"
        Me.ExibirEstoqueNormal.UseVisualStyleBackColor = True
        '
        'BloqueaVendaSemEstoque
        '
        Me.BloqueaVendaSemEstoque.AutoSize = True
        Me.BloqueaVendaSemEstoque.Location = New System.Drawing.Point(11, 93)
        Me.BloqueaVendaSemEstoque.Name = "BloqueaVendaSemEstoque"
        Me.BloqueaVendaSemEstoque.Size = New System.Drawing.Size(199, 17)
        Me.BloqueaVendaSemEstoque.TabIndex = 36
        Me.BloqueaVendaSemEstoque.Text = "Bloquear Vendas Abaixo do Estoque"
        Me.BloqueaVendaSemEstoque.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ImprimirInsumos)
        Me.GroupBox5.Controls.Add(Me.BaixaEstoqueInsumo)
        Me.GroupBox5.Controls.Add(Me.BaixaEstoqueProdutoPrincipal)
        Me.GroupBox5.Location = New System.Drawing.Point(149, 9)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(155, 82)
        Me.GroupBox5.TabIndex = 31
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Insumos"
        '
        'ImprimirInsumos
        '
        Me.ImprimirInsumos.AutoSize = True
        Me.ImprimirInsumos.Location = New System.Drawing.Point(6, 59)
        Me.ImprimirInsumos.Name = "ImprimirInsumos"
        Me.ImprimirInsumos.Size = New System.Drawing.Size(103, 17)
        Me.ImprimirInsumos.TabIndex = 12
        Me.ImprimirInsumos.Text = "Imprimir Insumos"
        Me.ImprimirInsumos.UseVisualStyleBackColor = True
        '
        'BaixaEstoqueInsumo
        '
        Me.BaixaEstoqueInsumo.AutoSize = True
        Me.BaixaEstoqueInsumo.Location = New System.Drawing.Point(6, 17)
        Me.BaixaEstoqueInsumo.Name = "BaixaEstoqueInsumo"
        Me.BaixaEstoqueInsumo.Size = New System.Drawing.Size(139, 17)
        Me.BaixaEstoqueInsumo.TabIndex = 10
        Me.BaixaEstoqueInsumo.Text = "Baixar Estoque Insumos"
        Me.BaixaEstoqueInsumo.UseVisualStyleBackColor = True
        '
        'BaixaEstoqueProdutoPrincipal
        '
        Me.BaixaEstoqueProdutoPrincipal.AutoSize = True
        Me.BaixaEstoqueProdutoPrincipal.Location = New System.Drawing.Point(6, 38)
        Me.BaixaEstoqueProdutoPrincipal.Name = "BaixaEstoqueProdutoPrincipal"
        Me.BaixaEstoqueProdutoPrincipal.Size = New System.Drawing.Size(137, 17)
        Me.BaixaEstoqueProdutoPrincipal.TabIndex = 11
        Me.BaixaEstoqueProdutoPrincipal.Text = "Baixar Estoque Produto"
        Me.BaixaEstoqueProdutoPrincipal.UseVisualStyleBackColor = True
        '
        'EstoqueFiscal
        '
        Me.EstoqueFiscal.AutoSize = True
        Me.EstoqueFiscal.Location = New System.Drawing.Point(11, 38)
        Me.EstoqueFiscal.Name = "EstoqueFiscal"
        Me.EstoqueFiscal.Size = New System.Drawing.Size(114, 17)
        Me.EstoqueFiscal.TabIndex = 30
        Me.EstoqueFiscal.Text = "Estoque Separado"
        Me.EstoqueFiscal.UseVisualStyleBackColor = True
        '
        'Estoque
        '
        Me.Estoque.AutoSize = True
        Me.Estoque.Location = New System.Drawing.Point(11, 19)
        Me.Estoque.Name = "Estoque"
        Me.Estoque.Size = New System.Drawing.Size(65, 17)
        Me.Estoque.TabIndex = 29
        Me.Estoque.Text = "Estoque"
        Me.Estoque.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.FrentePDV)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 11)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(91, 43)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Designer"
        '
        'FrentePDV
        '
        Me.FrentePDV.AutoSize = True
        Me.FrentePDV.Location = New System.Drawing.Point(6, 19)
        Me.FrentePDV.Name = "FrentePDV"
        Me.FrentePDV.Size = New System.Drawing.Size(81, 17)
        Me.FrentePDV.TabIndex = 28
        Me.FrentePDV.Text = "Frente PDV"
        Me.FrentePDV.UseVisualStyleBackColor = True
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.Label36)
        Me.TabPage15.Controls.Add(Me.TxtColunas)
        Me.TabPage15.Controls.Add(Me.LNome)
        Me.TabPage15.Controls.Add(Me.ModeloImp)
        Me.TabPage15.Controls.Add(Me.Label27)
        Me.TabPage15.Controls.Add(Me.Label28)
        Me.TabPage15.Controls.Add(Me.CmdSalvaNFCImpressora)
        Me.TabPage15.Controls.Add(Me.LPadrao)
        Me.TabPage15.Controls.Add(Me.Label29)
        Me.TabPage15.Controls.Add(Me.LPorta)
        Me.TabPage15.Controls.Add(Me.Label30)
        Me.TabPage15.Controls.Add(Me.Grid)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(809, 383)
        Me.TabPage15.TabIndex = 2
        Me.TabPage15.Text = "Impressoras"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(536, 18)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(45, 13)
        Me.Label36.TabIndex = 122
        Me.Label36.Text = "Colunas"
        '
        'TxtColunas
        '
        Me.TxtColunas.Location = New System.Drawing.Point(539, 34)
        Me.TxtColunas.Name = "TxtColunas"
        Me.TxtColunas.Size = New System.Drawing.Size(58, 20)
        Me.TxtColunas.TabIndex = 114
        Me.TxtColunas.Text = "62"
        Me.TxtColunas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LNome
        '
        Me.LNome.DropDownWidth = 200
        Me.LNome.FormattingEnabled = True
        Me.LNome.Items.AddRange(New Object() {"", "BEMATECH", "DARUMA", "EPSON", "ELGIN", "XEROX", "SWEDA"})
        Me.LNome.Location = New System.Drawing.Point(19, 34)
        Me.LNome.Name = "LNome"
        Me.LNome.Size = New System.Drawing.Size(141, 21)
        Me.LNome.TabIndex = 111
        '
        'ModeloImp
        '
        Me.ModeloImp.FormattingEnabled = True
        Me.ModeloImp.Items.AddRange(New Object() {"", "BEMATECH", "DARUMA", "EPSON", "ELGIN", "XEROX", "SWEDA"})
        Me.ModeloImp.Location = New System.Drawing.Point(166, 34)
        Me.ModeloImp.Name = "ModeloImp"
        Me.ModeloImp.Size = New System.Drawing.Size(101, 21)
        Me.ModeloImp.TabIndex = 112
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(163, 18)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(42, 13)
        Me.Label27.TabIndex = 121
        Me.Label27.Text = "Modelo"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(3, 396)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(803, 20)
        Me.Label28.TabIndex = 120
        Me.Label28.Text = "IMPRESSORAS CADASTRADAS"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdSalvaNFCImpressora
        '
        Me.CmdSalvaNFCImpressora.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvaNFCImpressora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvaNFCImpressora.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSalvaNFCImpressora.Location = New System.Drawing.Point(681, 25)
        Me.CmdSalvaNFCImpressora.Name = "CmdSalvaNFCImpressora"
        Me.CmdSalvaNFCImpressora.Size = New System.Drawing.Size(108, 32)
        Me.CmdSalvaNFCImpressora.TabIndex = 116
        Me.CmdSalvaNFCImpressora.Text = "Lançar"
        Me.CmdSalvaNFCImpressora.UseVisualStyleBackColor = False
        '
        'LPadrao
        '
        Me.LPadrao.AutoSize = True
        Me.LPadrao.Location = New System.Drawing.Point(612, 35)
        Me.LPadrao.Name = "LPadrao"
        Me.LPadrao.Size = New System.Drawing.Size(60, 17)
        Me.LPadrao.TabIndex = 115
        Me.LPadrao.Text = "Padrão"
        Me.LPadrao.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(270, 17)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(32, 13)
        Me.Label29.TabIndex = 119
        Me.Label29.Text = "Porta"
        '
        'LPorta
        '
        Me.LPorta.Location = New System.Drawing.Point(273, 34)
        Me.LPorta.Name = "LPorta"
        Me.LPorta.Size = New System.Drawing.Size(260, 20)
        Me.LPorta.TabIndex = 113
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(16, 17)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(89, 13)
        Me.Label30.TabIndex = 117
        Me.Label30.Text = "Nome Impressora"
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.BackgroundColor = System.Drawing.Color.White
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CodigoG, Me.ImpressoraG, Me.GConfiguracao, Me.PadraoG, Me.PortaG, Me.Colunas})
        Me.Grid.Location = New System.Drawing.Point(19, 59)
        Me.Grid.Name = "Grid"
        Me.Grid.RowHeadersWidth = 4
        Me.Grid.Size = New System.Drawing.Size(770, 312)
        Me.Grid.TabIndex = 118
        '
        'CodigoG
        '
        Me.CodigoG.DataPropertyName = "Codigo"
        Me.CodigoG.HeaderText = "Código"
        Me.CodigoG.MinimumWidth = 6
        Me.CodigoG.Name = "CodigoG"
        Me.CodigoG.ReadOnly = True
        Me.CodigoG.Visible = False
        Me.CodigoG.Width = 125
        '
        'ImpressoraG
        '
        Me.ImpressoraG.DataPropertyName = "Impressora"
        Me.ImpressoraG.HeaderText = "Impressora"
        Me.ImpressoraG.MinimumWidth = 6
        Me.ImpressoraG.Name = "ImpressoraG"
        Me.ImpressoraG.ReadOnly = True
        Me.ImpressoraG.Width = 200
        '
        'GConfiguracao
        '
        Me.GConfiguracao.DataPropertyName = "ImpressoraConfig"
        Me.GConfiguracao.HeaderText = "Modelo"
        Me.GConfiguracao.MinimumWidth = 6
        Me.GConfiguracao.Name = "GConfiguracao"
        Me.GConfiguracao.ReadOnly = True
        Me.GConfiguracao.Width = 120
        '
        'PadraoG
        '
        Me.PadraoG.DataPropertyName = "ImpressoraPadrao"
        Me.PadraoG.HeaderText = "Padrão"
        Me.PadraoG.MinimumWidth = 6
        Me.PadraoG.Name = "PadraoG"
        Me.PadraoG.Width = 45
        '
        'PortaG
        '
        Me.PortaG.DataPropertyName = "ImpressoraPorta"
        Me.PortaG.HeaderText = "Porta"
        Me.PortaG.MinimumWidth = 6
        Me.PortaG.Name = "PortaG"
        Me.PortaG.ReadOnly = True
        Me.PortaG.Width = 300
        '
        'Colunas
        '
        Me.Colunas.DataPropertyName = "Colunas"
        Me.Colunas.HeaderText = "Colunas"
        Me.Colunas.MinimumWidth = 6
        Me.Colunas.Name = "Colunas"
        Me.Colunas.Width = 50
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.GroupBoxBalanca)
        Me.TabPage16.Controls.Add(Me.GroupBox7)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(809, 383)
        Me.TabPage16.TabIndex = 3
        Me.TabPage16.Text = "Balança / Gaveta"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'GroupBoxBalanca
        '
        Me.GroupBoxBalanca.Controls.Add(Me.Label41)
        Me.GroupBoxBalanca.Controls.Add(Me.QuantCaracteresCodProdutoBalanca)
        Me.GroupBoxBalanca.Controls.Add(Me.Toledo)
        Me.GroupBoxBalanca.Controls.Add(Me.Filizola)
        Me.GroupBoxBalanca.Controls.Add(Me.Label42)
        Me.GroupBoxBalanca.Controls.Add(Me.BitP)
        Me.GroupBoxBalanca.Controls.Add(Me.BaudRate)
        Me.GroupBoxBalanca.Controls.Add(Me.Label43)
        Me.GroupBoxBalanca.Controls.Add(Me.PortaBalanca)
        Me.GroupBoxBalanca.Controls.Add(Me.Label44)
        Me.GroupBoxBalanca.Controls.Add(Me.Balanca)
        Me.GroupBoxBalanca.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxBalanca.Location = New System.Drawing.Point(15, 107)
        Me.GroupBoxBalanca.Name = "GroupBoxBalanca"
        Me.GroupBoxBalanca.Size = New System.Drawing.Size(397, 93)
        Me.GroupBoxBalanca.TabIndex = 108
        Me.GroupBoxBalanca.TabStop = False
        Me.GroupBoxBalanca.Text = "Balança"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(6, 70)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(238, 15)
        Me.Label41.TabIndex = 36
        Me.Label41.Text = "Quant.Caracteres Código Produto Balança"
        '
        'QuantCaracteresCodProdutoBalanca
        '
        Me.QuantCaracteresCodProdutoBalanca.Location = New System.Drawing.Point(279, 67)
        Me.QuantCaracteresCodProdutoBalanca.Name = "QuantCaracteresCodProdutoBalanca"
        Me.QuantCaracteresCodProdutoBalanca.Size = New System.Drawing.Size(110, 21)
        Me.QuantCaracteresCodProdutoBalanca.TabIndex = 35
        Me.QuantCaracteresCodProdutoBalanca.Text = "6"
        '
        'Toledo
        '
        Me.Toledo.AutoSize = True
        Me.Toledo.Location = New System.Drawing.Point(123, 44)
        Me.Toledo.Name = "Toledo"
        Me.Toledo.Size = New System.Drawing.Size(63, 19)
        Me.Toledo.TabIndex = 34
        Me.Toledo.TabStop = True
        Me.Toledo.Text = "Toledo"
        Me.Toledo.UseVisualStyleBackColor = True
        '
        'Filizola
        '
        Me.Filizola.AutoSize = True
        Me.Filizola.Location = New System.Drawing.Point(6, 39)
        Me.Filizola.Name = "Filizola"
        Me.Filizola.Size = New System.Drawing.Size(64, 19)
        Me.Filizola.TabIndex = 33
        Me.Filizola.TabStop = True
        Me.Filizola.Text = "Filizola"
        Me.Filizola.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(366, 22)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(20, 15)
        Me.Label42.TabIndex = 32
        Me.Label42.Text = "bit"
        '
        'BitP
        '
        Me.BitP.Location = New System.Drawing.Point(369, 39)
        Me.BitP.Name = "BitP"
        Me.BitP.Size = New System.Drawing.Size(20, 21)
        Me.BitP.TabIndex = 31
        Me.BitP.Text = "8"
        '
        'BaudRate
        '
        Me.BaudRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaudRate.FormattingEnabled = True
        Me.BaudRate.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400"})
        Me.BaudRate.Location = New System.Drawing.Point(279, 40)
        Me.BaudRate.Name = "BaudRate"
        Me.BaudRate.Size = New System.Drawing.Size(84, 21)
        Me.BaudRate.TabIndex = 29
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(276, 22)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(65, 15)
        Me.Label43.TabIndex = 30
        Me.Label43.Text = "Baud Rate"
        '
        'PortaBalanca
        '
        Me.PortaBalanca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortaBalanca.FormattingEnabled = True
        Me.PortaBalanca.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5"})
        Me.PortaBalanca.Location = New System.Drawing.Point(208, 40)
        Me.PortaBalanca.Name = "PortaBalanca"
        Me.PortaBalanca.Size = New System.Drawing.Size(65, 21)
        Me.PortaBalanca.TabIndex = 27
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(205, 21)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(36, 15)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Porta"
        '
        'Balanca
        '
        Me.Balanca.AutoSize = True
        Me.Balanca.Location = New System.Drawing.Point(6, 20)
        Me.Balanca.Name = "Balanca"
        Me.Balanca.Size = New System.Drawing.Size(112, 19)
        Me.Balanca.TabIndex = 0
        Me.Balanca.Text = "Utilizar Balança"
        Me.Balanca.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label45)
        Me.GroupBox7.Controls.Add(Me.ModeloImpressora)
        Me.GroupBox7.Controls.Add(Me.Gaveta)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(15, 13)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(397, 92)
        Me.GroupBox7.TabIndex = 107
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Gaveta"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(3, 40)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(114, 15)
        Me.Label45.TabIndex = 19
        Me.Label45.Text = "Modelo Impressora"
        '
        'ModeloImpressora
        '
        Me.ModeloImpressora.FormattingEnabled = True
        Me.ModeloImpressora.Items.AddRange(New Object() {"", "BEMATECH", "DARUMA", "EPSON", "ELGIN"})
        Me.ModeloImpressora.Location = New System.Drawing.Point(6, 59)
        Me.ModeloImpressora.Name = "ModeloImpressora"
        Me.ModeloImpressora.Size = New System.Drawing.Size(204, 23)
        Me.ModeloImpressora.TabIndex = 1
        '
        'Gaveta
        '
        Me.Gaveta.AutoSize = True
        Me.Gaveta.Location = New System.Drawing.Point(6, 18)
        Me.Gaveta.Name = "Gaveta"
        Me.Gaveta.Size = New System.Drawing.Size(105, 19)
        Me.Gaveta.TabIndex = 0
        Me.Gaveta.Text = "Utilizar Gaveta"
        Me.Gaveta.UseVisualStyleBackColor = True
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.OptCodigoBarra)
        Me.TabPage17.Controls.Add(Me.Label31)
        Me.TabPage17.Controls.Add(Me.SenhaTrocaMercadoria)
        Me.TabPage17.Controls.Add(Me.Label32)
        Me.TabPage17.Controls.Add(Me.SenhaFechamentoCaixa)
        Me.TabPage17.Controls.Add(Me.Label33)
        Me.TabPage17.Controls.Add(Me.SenhaBaixaCR)
        Me.TabPage17.Controls.Add(Me.Label35)
        Me.TabPage17.Controls.Add(Me.SenhaReimpressao)
        Me.TabPage17.Controls.Add(Me.Label37)
        Me.TabPage17.Controls.Add(Me.SenhaCancelamentoVenda)
        Me.TabPage17.Controls.Add(Me.Label38)
        Me.TabPage17.Controls.Add(Me.SenhaGaveta)
        Me.TabPage17.Controls.Add(Me.Label39)
        Me.TabPage17.Controls.Add(Me.SenhaExclusaoItem)
        Me.TabPage17.Controls.Add(Me.Label40)
        Me.TabPage17.Controls.Add(Me.SenhaSupervidor)
        Me.TabPage17.Location = New System.Drawing.Point(4, 22)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(809, 383)
        Me.TabPage17.TabIndex = 4
        Me.TabPage17.Text = "Permissões"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'OptCodigoBarra
        '
        Me.OptCodigoBarra.AutoSize = True
        Me.OptCodigoBarra.Location = New System.Drawing.Point(208, 38)
        Me.OptCodigoBarra.Name = "OptCodigoBarra"
        Me.OptCodigoBarra.Size = New System.Drawing.Size(90, 17)
        Me.OptCodigoBarra.TabIndex = 165
        Me.OptCodigoBarra.Text = "Exibir Senhas"
        Me.OptCodigoBarra.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(16, 220)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(142, 13)
        Me.Label31.TabIndex = 164
        Me.Label31.Text = "Devol./Troca de Mercadoria"
        '
        'SenhaTrocaMercadoria
        '
        Me.SenhaTrocaMercadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SenhaTrocaMercadoria.Location = New System.Drawing.Point(19, 234)
        Me.SenhaTrocaMercadoria.Name = "SenhaTrocaMercadoria"
        Me.SenhaTrocaMercadoria.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaTrocaMercadoria.Size = New System.Drawing.Size(148, 22)
        Me.SenhaTrocaMercadoria.TabIndex = 153
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(204, 126)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(110, 13)
        Me.Label32.TabIndex = 163
        Me.Label32.Text = "Fechamento de Caixa"
        '
        'SenhaFechamentoCaixa
        '
        Me.SenhaFechamentoCaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SenhaFechamentoCaixa.Location = New System.Drawing.Point(207, 142)
        Me.SenhaFechamentoCaixa.Name = "SenhaFechamentoCaixa"
        Me.SenhaFechamentoCaixa.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaFechamentoCaixa.Size = New System.Drawing.Size(148, 22)
        Me.SenhaFechamentoCaixa.TabIndex = 155
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(205, 80)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(122, 13)
        Me.Label33.TabIndex = 162
        Me.Label33.Text = "Baixa Contas a Receber"
        '
        'SenhaBaixaCR
        '
        Me.SenhaBaixaCR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SenhaBaixaCR.Location = New System.Drawing.Point(207, 96)
        Me.SenhaBaixaCR.Name = "SenhaBaixaCR"
        Me.SenhaBaixaCR.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaBaixaCR.Size = New System.Drawing.Size(148, 22)
        Me.SenhaBaixaCR.TabIndex = 154
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(17, 174)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(117, 13)
        Me.Label35.TabIndex = 161
        Me.Label35.Text = "Reimpressão de Venda"
        '
        'SenhaReimpressao
        '
        Me.SenhaReimpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SenhaReimpressao.Location = New System.Drawing.Point(19, 190)
        Me.SenhaReimpressao.Name = "SenhaReimpressao"
        Me.SenhaReimpressao.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaReimpressao.Size = New System.Drawing.Size(148, 22)
        Me.SenhaReimpressao.TabIndex = 152
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(17, 126)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(124, 13)
        Me.Label37.TabIndex = 160
        Me.Label37.Text = "Cancelamento de Venda"
        '
        'SenhaCancelamentoVenda
        '
        Me.SenhaCancelamentoVenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SenhaCancelamentoVenda.Location = New System.Drawing.Point(19, 142)
        Me.SenhaCancelamentoVenda.Name = "SenhaCancelamentoVenda"
        Me.SenhaCancelamentoVenda.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaCancelamentoVenda.Size = New System.Drawing.Size(148, 22)
        Me.SenhaCancelamentoVenda.TabIndex = 151
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(204, 176)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(100, 13)
        Me.Label38.TabIndex = 159
        Me.Label38.Text = "Abertura da Gaveta"
        '
        'SenhaGaveta
        '
        Me.SenhaGaveta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SenhaGaveta.Location = New System.Drawing.Point(207, 190)
        Me.SenhaGaveta.Name = "SenhaGaveta"
        Me.SenhaGaveta.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaGaveta.Size = New System.Drawing.Size(148, 22)
        Me.SenhaGaveta.TabIndex = 156
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(16, 80)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(91, 13)
        Me.Label39.TabIndex = 158
        Me.Label39.Text = "Exclusão de Itens"
        '
        'SenhaExclusaoItem
        '
        Me.SenhaExclusaoItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SenhaExclusaoItem.Location = New System.Drawing.Point(19, 96)
        Me.SenhaExclusaoItem.Name = "SenhaExclusaoItem"
        Me.SenhaExclusaoItem.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaExclusaoItem.Size = New System.Drawing.Size(148, 22)
        Me.SenhaExclusaoItem.TabIndex = 150
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(16, 20)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(149, 13)
        Me.Label40.TabIndex = 157
        Me.Label40.Text = "Senha Geral (Supervisor)"
        '
        'SenhaSupervidor
        '
        Me.SenhaSupervidor.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.SenhaSupervidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SenhaSupervidor.Location = New System.Drawing.Point(19, 38)
        Me.SenhaSupervidor.Name = "SenhaSupervidor"
        Me.SenhaSupervidor.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaSupervidor.Size = New System.Drawing.Size(148, 26)
        Me.SenhaSupervidor.TabIndex = 149
        '
        'TabPage21
        '
        Me.TabPage21.Controls.Add(Me.CmdSalvarNFSe)
        Me.TabPage21.Controls.Add(Me.LocalArquivoXMLNFSe)
        Me.TabPage21.Controls.Add(Me.LocalShemaNFSe)
        Me.TabPage21.Controls.Add(Me.OptModoHomologacao_NFSe)
        Me.TabPage21.Controls.Add(Me.Label76)
        Me.TabPage21.Controls.Add(Me.Label75)
        Me.TabPage21.Location = New System.Drawing.Point(4, 22)
        Me.TabPage21.Name = "TabPage21"
        Me.TabPage21.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage21.Size = New System.Drawing.Size(839, 464)
        Me.TabPage21.TabIndex = 6
        Me.TabPage21.Text = "NFS-e"
        Me.TabPage21.UseVisualStyleBackColor = True
        '
        'CmdSalvarNFSe
        '
        Me.CmdSalvarNFSe.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvarNFSe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvarNFSe.Location = New System.Drawing.Point(668, 197)
        Me.CmdSalvarNFSe.Name = "CmdSalvarNFSe"
        Me.CmdSalvarNFSe.Size = New System.Drawing.Size(122, 28)
        Me.CmdSalvarNFSe.TabIndex = 31
        Me.CmdSalvarNFSe.Text = "Salvar"
        Me.CmdSalvarNFSe.UseVisualStyleBackColor = False
        '
        'LocalArquivoXMLNFSe
        '
        Me.LocalArquivoXMLNFSe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LocalArquivoXMLNFSe.Location = New System.Drawing.Point(22, 112)
        Me.LocalArquivoXMLNFSe.Name = "LocalArquivoXMLNFSe"
        Me.LocalArquivoXMLNFSe.Size = New System.Drawing.Size(768, 20)
        Me.LocalArquivoXMLNFSe.TabIndex = 28
        '
        'LocalShemaNFSe
        '
        Me.LocalShemaNFSe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LocalShemaNFSe.Location = New System.Drawing.Point(22, 69)
        Me.LocalShemaNFSe.Name = "LocalShemaNFSe"
        Me.LocalShemaNFSe.Size = New System.Drawing.Size(768, 20)
        Me.LocalShemaNFSe.TabIndex = 27
        '
        'OptModoHomologacao_NFSe
        '
        Me.OptModoHomologacao_NFSe.AutoSize = True
        Me.OptModoHomologacao_NFSe.Location = New System.Drawing.Point(22, 22)
        Me.OptModoHomologacao_NFSe.Name = "OptModoHomologacao_NFSe"
        Me.OptModoHomologacao_NFSe.Size = New System.Drawing.Size(149, 17)
        Me.OptModoHomologacao_NFSe.TabIndex = 26
        Me.OptModoHomologacao_NFSe.Text = "Modo Homologação Ativo"
        Me.OptModoHomologacao_NFSe.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(19, 53)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(129, 13)
        Me.Label76.TabIndex = 29
        Me.Label76.Text = "Local do Arquivo Schema"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(19, 96)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(112, 13)
        Me.Label75.TabIndex = 30
        Me.Label75.Text = "Local do Arquivo XML"
        '
        'TabPage19
        '
        Me.TabPage19.Location = New System.Drawing.Point(4, 22)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage19.Size = New System.Drawing.Size(839, 464)
        Me.TabPage19.TabIndex = 4
        Me.TabPage19.Text = "CT-e"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'TabPage20
        '
        Me.TabPage20.Controls.Add(Me.CIOT)
        Me.TabPage20.Controls.Add(Me.Label73)
        Me.TabPage20.Controls.Add(Me.RNTRC)
        Me.TabPage20.Controls.Add(Me.Label46)
        Me.TabPage20.Controls.Add(Me.CmdSalvarMDFe)
        Me.TabPage20.Controls.Add(Me.LocalArquivoXMLMDFe)
        Me.TabPage20.Controls.Add(Me.LocalShemaMDFe)
        Me.TabPage20.Controls.Add(Me.OptModoHomologacao_MDFe)
        Me.TabPage20.Controls.Add(Me.Label47)
        Me.TabPage20.Controls.Add(Me.Label48)
        Me.TabPage20.Location = New System.Drawing.Point(4, 22)
        Me.TabPage20.Name = "TabPage20"
        Me.TabPage20.Size = New System.Drawing.Size(839, 464)
        Me.TabPage20.TabIndex = 5
        Me.TabPage20.Text = "MDF-e"
        Me.TabPage20.UseVisualStyleBackColor = True
        '
        'CIOT
        '
        Me.CIOT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CIOT.Location = New System.Drawing.Point(17, 189)
        Me.CIOT.Name = "CIOT"
        Me.CIOT.Size = New System.Drawing.Size(109, 20)
        Me.CIOT.TabIndex = 28
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(132, 191)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(269, 13)
        Me.Label73.TabIndex = 29
        Me.Label73.Text = "CIOT (Código Identificador da Operação de Transporte)"
        '
        'RNTRC
        '
        Me.RNTRC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RNTRC.Location = New System.Drawing.Point(17, 153)
        Me.RNTRC.Name = "RNTRC"
        Me.RNTRC.Size = New System.Drawing.Size(109, 20)
        Me.RNTRC.TabIndex = 26
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(132, 155)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(343, 13)
        Me.Label46.TabIndex = 27
        Me.Label46.Text = "RNTRC (Registro Nacional de Transportadores Rodoviários de Cargas)"
        '
        'CmdSalvarMDFe
        '
        Me.CmdSalvarMDFe.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvarMDFe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvarMDFe.Location = New System.Drawing.Point(663, 248)
        Me.CmdSalvarMDFe.Name = "CmdSalvarMDFe"
        Me.CmdSalvarMDFe.Size = New System.Drawing.Size(122, 28)
        Me.CmdSalvarMDFe.TabIndex = 18
        Me.CmdSalvarMDFe.Text = "Salvar"
        Me.CmdSalvarMDFe.UseVisualStyleBackColor = False
        '
        'LocalArquivoXMLMDFe
        '
        Me.LocalArquivoXMLMDFe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LocalArquivoXMLMDFe.Location = New System.Drawing.Point(17, 108)
        Me.LocalArquivoXMLMDFe.Name = "LocalArquivoXMLMDFe"
        Me.LocalArquivoXMLMDFe.Size = New System.Drawing.Size(768, 20)
        Me.LocalArquivoXMLMDFe.TabIndex = 22
        '
        'LocalShemaMDFe
        '
        Me.LocalShemaMDFe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LocalShemaMDFe.Location = New System.Drawing.Point(17, 65)
        Me.LocalShemaMDFe.Name = "LocalShemaMDFe"
        Me.LocalShemaMDFe.Size = New System.Drawing.Size(768, 20)
        Me.LocalShemaMDFe.TabIndex = 21
        '
        'OptModoHomologacao_MDFe
        '
        Me.OptModoHomologacao_MDFe.AutoSize = True
        Me.OptModoHomologacao_MDFe.Location = New System.Drawing.Point(17, 18)
        Me.OptModoHomologacao_MDFe.Name = "OptModoHomologacao_MDFe"
        Me.OptModoHomologacao_MDFe.Size = New System.Drawing.Size(149, 17)
        Me.OptModoHomologacao_MDFe.TabIndex = 19
        Me.OptModoHomologacao_MDFe.Text = "Modo Homologação Ativo"
        Me.OptModoHomologacao_MDFe.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(14, 92)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(112, 13)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "Local do Arquivo XML"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(14, 49)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(129, 13)
        Me.Label48.TabIndex = 24
        Me.Label48.Text = "Local do Arquivo Schema"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CmdSalvaNFEntrada)
        Me.TabPage4.Controls.Add(Me.TabControl4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(839, 464)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Nota Fiscal de Entrada"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'CmdSalvaNFEntrada
        '
        Me.CmdSalvaNFEntrada.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSalvaNFEntrada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvaNFEntrada.Location = New System.Drawing.Point(272, 326)
        Me.CmdSalvaNFEntrada.Name = "CmdSalvaNFEntrada"
        Me.CmdSalvaNFEntrada.Size = New System.Drawing.Size(114, 31)
        Me.CmdSalvaNFEntrada.TabIndex = 81
        Me.CmdSalvaNFEntrada.Text = "Salvar"
        Me.CmdSalvaNFEntrada.UseVisualStyleBackColor = False
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage5)
        Me.TabControl4.Controls.Add(Me.TabPage6)
        Me.TabControl4.Controls.Add(Me.TabPage7)
        Me.TabControl4.Location = New System.Drawing.Point(14, 16)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(372, 304)
        Me.TabControl4.TabIndex = 80
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.Transparent
        Me.TabPage5.Controls.Add(Me.UsarConfiguracaoApropriacao)
        Me.TabPage5.Controls.Add(Me.CSTPis)
        Me.TabPage5.Controls.Add(Me.AproveitaCredito)
        Me.TabPage5.Controls.Add(Me.CST)
        Me.TabPage5.Controls.Add(Me.Label59)
        Me.TabPage5.Controls.Add(Me.ApropriacaoICMS)
        Me.TabPage5.Controls.Add(Me.Label60)
        Me.TabPage5.Controls.Add(Me.Label53)
        Me.TabPage5.Controls.Add(Me.PIS)
        Me.TabPage5.Controls.Add(Me.Label54)
        Me.TabPage5.Controls.Add(Me.CSTCofins)
        Me.TabPage5.Controls.Add(Me.Cofins)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(364, 278)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Apropriação de Crédito"
        '
        'UsarConfiguracaoApropriacao
        '
        Me.UsarConfiguracaoApropriacao.AutoSize = True
        Me.UsarConfiguracaoApropriacao.Location = New System.Drawing.Point(18, 20)
        Me.UsarConfiguracaoApropriacao.Name = "UsarConfiguracaoApropriacao"
        Me.UsarConfiguracaoApropriacao.Size = New System.Drawing.Size(198, 17)
        Me.UsarConfiguracaoApropriacao.TabIndex = 77
        Me.UsarConfiguracaoApropriacao.Text = "Utilizar Configuracao de Apropriacao"
        Me.UsarConfiguracaoApropriacao.UseVisualStyleBackColor = True
        '
        'CSTPis
        '
        Me.CSTPis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CSTPis.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSTPis.Location = New System.Drawing.Point(104, 134)
        Me.CSTPis.Name = "CSTPis"
        Me.CSTPis.Size = New System.Drawing.Size(66, 21)
        Me.CSTPis.TabIndex = 2
        Me.CSTPis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AproveitaCredito
        '
        Me.AproveitaCredito.AutoSize = True
        Me.AproveitaCredito.Location = New System.Drawing.Point(45, 87)
        Me.AproveitaCredito.Name = "AproveitaCredito"
        Me.AproveitaCredito.Size = New System.Drawing.Size(201, 17)
        Me.AproveitaCredito.TabIndex = 0
        Me.AproveitaCredito.Text = "Apropriação de Crédido PIS/COFINS"
        Me.AproveitaCredito.UseVisualStyleBackColor = True
        '
        'CST
        '
        Me.CST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CST.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CST.Location = New System.Drawing.Point(190, 157)
        Me.CST.Name = "CST"
        Me.CST.Size = New System.Drawing.Size(58, 21)
        Me.CST.TabIndex = 76
        Me.CST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(101, 115)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(53, 15)
        Me.Label59.TabIndex = 71
        Me.Label59.Text = "CST PIS"
        '
        'ApropriacaoICMS
        '
        Me.ApropriacaoICMS.AutoSize = True
        Me.ApropriacaoICMS.Location = New System.Drawing.Point(45, 161)
        Me.ApropriacaoICMS.Name = "ApropriacaoICMS"
        Me.ApropriacaoICMS.Size = New System.Drawing.Size(144, 17)
        Me.ApropriacaoICMS.TabIndex = 75
        Me.ApropriacaoICMS.Text = "Apropriar ICMS com CST"
        Me.ApropriacaoICMS.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(245, 115)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(70, 15)
        Me.Label60.TabIndex = 73
        Me.Label60.Text = "CST Cofins"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(42, 115)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(37, 15)
        Me.Label53.TabIndex = 66
        Me.Label53.Text = "%PIS"
        '
        'PIS
        '
        Me.PIS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIS.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PIS.Location = New System.Drawing.Point(45, 134)
        Me.PIS.Name = "PIS"
        Me.PIS.Size = New System.Drawing.Size(58, 21)
        Me.PIS.TabIndex = 1
        Me.PIS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(187, 115)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(57, 15)
        Me.Label54.TabIndex = 67
        Me.Label54.Text = "% Cofins"
        '
        'CSTCofins
        '
        Me.CSTCofins.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CSTCofins.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSTCofins.Location = New System.Drawing.Point(249, 133)
        Me.CSTCofins.Name = "CSTCofins"
        Me.CSTCofins.Size = New System.Drawing.Size(66, 21)
        Me.CSTCofins.TabIndex = 4
        Me.CSTCofins.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Cofins
        '
        Me.Cofins.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Cofins.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cofins.Location = New System.Drawing.Point(190, 133)
        Me.Cofins.Name = "Cofins"
        Me.Cofins.Size = New System.Drawing.Size(58, 21)
        Me.Cofins.TabIndex = 3
        Me.Cofins.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.Transparent
        Me.TabPage6.Controls.Add(Me.MargemDireto)
        Me.TabPage6.Controls.Add(Me.CalcularBaseST)
        Me.TabPage6.Controls.Add(Me.GroupBox12)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(364, 278)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Composição Preço de Custo"
        '
        'MargemDireto
        '
        Me.MargemDireto.AutoSize = True
        Me.MargemDireto.Location = New System.Drawing.Point(25, 229)
        Me.MargemDireto.Name = "MargemDireto"
        Me.MargemDireto.Size = New System.Drawing.Size(156, 17)
        Me.MargemDireto.TabIndex = 85
        Me.MargemDireto.Text = "Margem com Calculo Direto"
        Me.MargemDireto.UseVisualStyleBackColor = True
        '
        'CalcularBaseST
        '
        Me.CalcularBaseST.AutoSize = True
        Me.CalcularBaseST.Location = New System.Drawing.Point(25, 206)
        Me.CalcularBaseST.Name = "CalcularBaseST"
        Me.CalcularBaseST.Size = New System.Drawing.Size(158, 17)
        Me.CalcularBaseST.TabIndex = 79
        Me.CalcularBaseST.Text = "Calcular Base ST pelo Total"
        Me.CalcularBaseST.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.RateiaOutrasDesp)
        Me.GroupBox12.Controls.Add(Me.RateiaSeguro)
        Me.GroupBox12.Controls.Add(Me.RateiaFrete)
        Me.GroupBox12.Controls.Add(Me.RateiaIPI)
        Me.GroupBox12.Controls.Add(Me.RateiaICMSST)
        Me.GroupBox12.Controls.Add(Me.RateiaICMS)
        Me.GroupBox12.Controls.Add(Me.NaoMostraAlteracaoPreco)
        Me.GroupBox12.Location = New System.Drawing.Point(19, 16)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(268, 184)
        Me.GroupBox12.TabIndex = 78
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Atualização de Preços"
        '
        'RateiaOutrasDesp
        '
        Me.RateiaOutrasDesp.AutoSize = True
        Me.RateiaOutrasDesp.Location = New System.Drawing.Point(6, 157)
        Me.RateiaOutrasDesp.Name = "RateiaOutrasDesp"
        Me.RateiaOutrasDesp.Size = New System.Drawing.Size(193, 17)
        Me.RateiaOutrasDesp.TabIndex = 84
        Me.RateiaOutrasDesp.Text = "Calcular Outras Despesas no Custo"
        Me.RateiaOutrasDesp.UseVisualStyleBackColor = True
        '
        'RateiaSeguro
        '
        Me.RateiaSeguro.AutoSize = True
        Me.RateiaSeguro.Location = New System.Drawing.Point(6, 134)
        Me.RateiaSeguro.Name = "RateiaSeguro"
        Me.RateiaSeguro.Size = New System.Drawing.Size(146, 17)
        Me.RateiaSeguro.TabIndex = 83
        Me.RateiaSeguro.Text = "Calcular Seguro no Custo"
        Me.RateiaSeguro.UseVisualStyleBackColor = True
        '
        'RateiaFrete
        '
        Me.RateiaFrete.AutoSize = True
        Me.RateiaFrete.Location = New System.Drawing.Point(6, 111)
        Me.RateiaFrete.Name = "RateiaFrete"
        Me.RateiaFrete.Size = New System.Drawing.Size(136, 17)
        Me.RateiaFrete.TabIndex = 82
        Me.RateiaFrete.Text = "Calcular Frete no Custo"
        Me.RateiaFrete.UseVisualStyleBackColor = True
        '
        'RateiaIPI
        '
        Me.RateiaIPI.AutoSize = True
        Me.RateiaIPI.Location = New System.Drawing.Point(6, 88)
        Me.RateiaIPI.Name = "RateiaIPI"
        Me.RateiaIPI.Size = New System.Drawing.Size(125, 17)
        Me.RateiaIPI.TabIndex = 81
        Me.RateiaIPI.Text = "Calcular IPI no Custo"
        Me.RateiaIPI.UseVisualStyleBackColor = True
        '
        'RateiaICMSST
        '
        Me.RateiaICMSST.AutoSize = True
        Me.RateiaICMSST.Location = New System.Drawing.Point(6, 65)
        Me.RateiaICMSST.Name = "RateiaICMSST"
        Me.RateiaICMSST.Size = New System.Drawing.Size(155, 17)
        Me.RateiaICMSST.TabIndex = 80
        Me.RateiaICMSST.Text = "Calcular ICMS ST no Custo"
        Me.RateiaICMSST.UseVisualStyleBackColor = True
        '
        'RateiaICMS
        '
        Me.RateiaICMS.AutoSize = True
        Me.RateiaICMS.Location = New System.Drawing.Point(6, 42)
        Me.RateiaICMS.Name = "RateiaICMS"
        Me.RateiaICMS.Size = New System.Drawing.Size(138, 17)
        Me.RateiaICMS.TabIndex = 79
        Me.RateiaICMS.Text = "Calcular ICMS no Custo"
        Me.RateiaICMS.UseVisualStyleBackColor = True
        '
        'NaoMostraAlteracaoPreco
        '
        Me.NaoMostraAlteracaoPreco.AutoSize = True
        Me.NaoMostraAlteracaoPreco.Location = New System.Drawing.Point(6, 19)
        Me.NaoMostraAlteracaoPreco.Name = "NaoMostraAlteracaoPreco"
        Me.NaoMostraAlteracaoPreco.Size = New System.Drawing.Size(198, 17)
        Me.NaoMostraAlteracaoPreco.TabIndex = 77
        Me.NaoMostraAlteracaoPreco.Text = "Não mostra Tela Alteração de Preço"
        Me.NaoMostraAlteracaoPreco.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.Transparent
        Me.TabPage7.Controls.Add(Me.OptNAtualizaNCM)
        Me.TabPage7.Controls.Add(Me.EstoqueCentroCusto)
        Me.TabPage7.Controls.Add(Me.NomeBase)
        Me.TabPage7.Controls.Add(Me.Label49)
        Me.TabPage7.Controls.Add(Me.NaoAtualizaBarra)
        Me.TabPage7.Controls.Add(Me.SalvarFornecedorMarca)
        Me.TabPage7.Controls.Add(Me.CmdBusca)
        Me.TabPage7.Controls.Add(Me.XmlEntrada)
        Me.TabPage7.Controls.Add(Me.Label50)
        Me.TabPage7.Controls.Add(Me.NaoExigeChaveAcesso)
        Me.TabPage7.Controls.Add(Me.UsaCodigoUsuario)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(364, 278)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Validação"
        '
        'OptNAtualizaNCM
        '
        Me.OptNAtualizaNCM.AutoSize = True
        Me.OptNAtualizaNCM.Location = New System.Drawing.Point(12, 171)
        Me.OptNAtualizaNCM.Name = "OptNAtualizaNCM"
        Me.OptNAtualizaNCM.Size = New System.Drawing.Size(116, 17)
        Me.OptNAtualizaNCM.TabIndex = 84
        Me.OptNAtualizaNCM.Text = "Não Atualizar NCM"
        Me.OptNAtualizaNCM.UseVisualStyleBackColor = True
        '
        'EstoqueCentroCusto
        '
        Me.EstoqueCentroCusto.AutoSize = True
        Me.EstoqueCentroCusto.Location = New System.Drawing.Point(12, 194)
        Me.EstoqueCentroCusto.Name = "EstoqueCentroCusto"
        Me.EstoqueCentroCusto.Size = New System.Drawing.Size(162, 17)
        Me.EstoqueCentroCusto.TabIndex = 83
        Me.EstoqueCentroCusto.Text = "Estoque por Centro de Custo"
        Me.EstoqueCentroCusto.UseVisualStyleBackColor = True
        '
        'NomeBase
        '
        Me.NomeBase.BackColor = System.Drawing.Color.White
        Me.NomeBase.Location = New System.Drawing.Point(12, 248)
        Me.NomeBase.Name = "NomeBase"
        Me.NomeBase.ReadOnly = True
        Me.NomeBase.Size = New System.Drawing.Size(159, 20)
        Me.NomeBase.TabIndex = 82
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(11, 229)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(159, 13)
        Me.Label49.TabIndex = 81
        Me.Label49.Text = "Nome Base (Estoque Separado)"
        '
        'NaoAtualizaBarra
        '
        Me.NaoAtualizaBarra.AutoSize = True
        Me.NaoAtualizaBarra.Location = New System.Drawing.Point(12, 148)
        Me.NaoAtualizaBarra.Name = "NaoAtualizaBarra"
        Me.NaoAtualizaBarra.Size = New System.Drawing.Size(168, 17)
        Me.NaoAtualizaBarra.TabIndex = 80
        Me.NaoAtualizaBarra.Text = "Não Atualizar Código de Barra"
        Me.NaoAtualizaBarra.UseVisualStyleBackColor = True
        '
        'SalvarFornecedorMarca
        '
        Me.SalvarFornecedorMarca.AutoSize = True
        Me.SalvarFornecedorMarca.Location = New System.Drawing.Point(12, 125)
        Me.SalvarFornecedorMarca.Name = "SalvarFornecedorMarca"
        Me.SalvarFornecedorMarca.Size = New System.Drawing.Size(172, 17)
        Me.SalvarFornecedorMarca.TabIndex = 79
        Me.SalvarFornecedorMarca.Text = "Salvar em Marca o Fornecedor"
        Me.SalvarFornecedorMarca.UseVisualStyleBackColor = True
        '
        'CmdBusca
        '
        Me.CmdBusca.Location = New System.Drawing.Point(327, 81)
        Me.CmdBusca.Name = "CmdBusca"
        Me.CmdBusca.Size = New System.Drawing.Size(34, 19)
        Me.CmdBusca.TabIndex = 78
        Me.CmdBusca.Text = "..."
        Me.CmdBusca.UseVisualStyleBackColor = True
        '
        'XmlEntrada
        '
        Me.XmlEntrada.BackColor = System.Drawing.Color.White
        Me.XmlEntrada.Location = New System.Drawing.Point(15, 81)
        Me.XmlEntrada.Name = "XmlEntrada"
        Me.XmlEntrada.ReadOnly = True
        Me.XmlEntrada.Size = New System.Drawing.Size(306, 20)
        Me.XmlEntrada.TabIndex = 77
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(14, 62)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(144, 13)
        Me.Label50.TabIndex = 76
        Me.Label50.Text = "Caminho Baixar XML entrada"
        '
        'NaoExigeChaveAcesso
        '
        Me.NaoExigeChaveAcesso.AutoSize = True
        Me.NaoExigeChaveAcesso.Location = New System.Drawing.Point(12, 38)
        Me.NaoExigeChaveAcesso.Name = "NaoExigeChaveAcesso"
        Me.NaoExigeChaveAcesso.Size = New System.Drawing.Size(159, 17)
        Me.NaoExigeChaveAcesso.TabIndex = 75
        Me.NaoExigeChaveAcesso.Text = "Não Exigir chave de acesso"
        Me.NaoExigeChaveAcesso.UseVisualStyleBackColor = True
        '
        'UsaCodigoUsuario
        '
        Me.UsaCodigoUsuario.AutoSize = True
        Me.UsaCodigoUsuario.Location = New System.Drawing.Point(12, 15)
        Me.UsaCodigoUsuario.Name = "UsaCodigoUsuario"
        Me.UsaCodigoUsuario.Size = New System.Drawing.Size(144, 17)
        Me.UsaCodigoUsuario.TabIndex = 74
        Me.UsaCodigoUsuario.Text = "Utiliza Código do Usuário"
        Me.UsaCodigoUsuario.UseVisualStyleBackColor = True
        '
        'FrmConfiguracao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 506)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConfiguracao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurações de transmissão"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        CType(Me.GridWS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage11.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.CertificandoFind.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage12.PerformLayout()
        CType(Me.GridSerie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage14.PerformLayout()
        Me.TabPage18.ResumeLayout(False)
        Me.TabPage18.PerformLayout()
        CType(Me.LogoIMG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage13.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage15.PerformLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage16.ResumeLayout(False)
        Me.GroupBoxBalanca.ResumeLayout(False)
        Me.GroupBoxBalanca.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage17.PerformLayout()
        Me.TabPage21.ResumeLayout(False)
        Me.TabPage21.PerformLayout()
        Me.TabPage20.ResumeLayout(False)
        Me.TabPage20.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
