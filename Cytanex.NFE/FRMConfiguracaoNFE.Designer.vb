<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMConfiguracaoNFE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMConfiguracaoNFE))
        Me.CMDSalvar = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LancarComissaoBaixaPorItem = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CboImpressoraPadrao = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.AnoMes = New System.Windows.Forms.RadioButton()
        Me.MesAno = New System.Windows.Forms.RadioButton()
        Me.LocalChave = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.OptUnife = New System.Windows.Forms.CheckBox()
        Me.LocalSchema = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ImprimeBoletoAutomatico = New System.Windows.Forms.CheckBox()
        Me.EmailContabilidade = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.NumeroNFEContigencia = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.NumeroCopiasDanfe = New System.Windows.Forms.MaskedTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.VersaoXML = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CRT = New System.Windows.Forms.ComboBox()
        Me.LocalArmazenamento = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Boleto = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Espera = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumeroNFE = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SerieNFE = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FederacaoEmitente = New System.Windows.Forms.ComboBox()
        Me.AmientedeTeste = New System.Windows.Forms.CheckBox()
        Me.VerifcaEstoque = New System.Windows.Forms.CheckBox()
        Me.ControleCreditoCliente = New System.Windows.Forms.CheckBox()
        Me.SenhaLeracaoCredito = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Naoimprimedatasaida = New System.Windows.Forms.CheckBox()
        Me.CodigoManual = New System.Windows.Forms.CheckBox()
        Me.NaoBaixaEstoque = New System.Windows.Forms.CheckBox()
        Me.BloqueiaNumeroNota = New System.Windows.Forms.CheckBox()
        Me.BloqueiaPesoVolume = New System.Windows.Forms.CheckBox()
        Me.BuscaPedidoTXT = New System.Windows.Forms.CheckBox()
        Me.ExibeImposotFederal = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ExibeValor = New System.Windows.Forms.RadioButton()
        Me.ExibePercentual = New System.Windows.Forms.RadioButton()
        Me.InfoCompl = New System.Windows.Forms.TextBox()
        Me.PesquisaPedidoProducao = New System.Windows.Forms.CheckBox()
        Me.NaoBaixaEstoqueFiscal = New System.Windows.Forms.CheckBox()
        Me.PesquisaQualator = New System.Windows.Forms.CheckBox()
        Me.Pagina = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Empresaid = New System.Windows.Forms.MaskedTextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PesquisaSelecao = New System.Windows.Forms.CheckBox()
        Me.ExigirFormaPag = New System.Windows.Forms.CheckBox()
        Me.PermitePedidoFaturado = New System.Windows.Forms.CheckBox()
        Me.GerarDespesaAcessoria = New System.Windows.Forms.CheckBox()
        Me.ValorDespesa = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TributaFrete = New System.Windows.Forms.CheckBox()
        Me.BloqueiaCampos = New System.Windows.Forms.CheckBox()
        Me.AcrecentaDiferencaBaseNoTotalNota = New System.Windows.Forms.CheckBox()
        Me.AcrescimoImpostoBase = New System.Windows.Forms.CheckBox()
        Me.AcrescetaCodigoFabricante = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TributaIPIIBSCBS = New System.Windows.Forms.CheckBox()
        Me.AbateIcmsIBSCBS = New System.Windows.Forms.CheckBox()
        Me.AbatePISCofinsIBSCBS = New System.Windows.Forms.CheckBox()
        Me.AbateDescontoIBSCBS = New System.Windows.Forms.CheckBox()
        Me.TributaSeguroIBSCBS = New System.Windows.Forms.CheckBox()
        Me.TributaDespesaAcessoriaIBSCBS = New System.Windows.Forms.CheckBox()
        Me.TributaFreteIBSCBS = New System.Windows.Forms.CheckBox()
        Me.NaoUsarCFOPDifalPadrao = New System.Windows.Forms.CheckBox()
        Me.UsarReformaTributaria = New System.Windows.Forms.CheckBox()
        Me.PermiteCalculoICMSSimples = New System.Windows.Forms.CheckBox()
        Me.PermiteValorZero = New System.Windows.Forms.CheckBox()
        Me.ResponsavelTecnico = New System.Windows.Forms.CheckBox()
        Me.AbaterIcmsPISCofins = New System.Windows.Forms.CheckBox()
        Me.IPI_Base_ICMS_ST = New System.Windows.Forms.CheckBox()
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
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LogoIMG = New System.Windows.Forms.PictureBox()
        Me.CmdLocaliza = New System.Windows.Forms.Button()
        Me.ArquivoLogo = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TextoBoleto = New System.Windows.Forms.TextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Thumbprint = New System.Windows.Forms.TextBox()
        Me.Token = New System.Windows.Forms.TextBox()
        Me.CSC = New System.Windows.Forms.TextBox()
        Me.Dias = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Hora = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Vencimento = New System.Windows.Forms.MaskedTextBox()
        Me.SerieCertificado = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CboNome = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CNPJ = New System.Windows.Forms.MaskedTextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Localizar = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.InformarICMSDadosCompl = New System.Windows.Forms.CheckBox()
        Me.PerrIcmsCompl = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.LogoIMG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'CMDSalvar
        '
        Me.CMDSalvar.Location = New System.Drawing.Point(12, 562)
        Me.CMDSalvar.Name = "CMDSalvar"
        Me.CMDSalvar.Size = New System.Drawing.Size(149, 31)
        Me.CMDSalvar.TabIndex = 2
        Me.CMDSalvar.Text = "Salvar"
        Me.CMDSalvar.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.LancarComissaoBaixaPorItem)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(557, 47)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Comissão"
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
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.CboImpressoraPadrao)
        Me.GroupBox7.Controls.Add(Me.GroupBox2)
        Me.GroupBox7.Controls.Add(Me.LocalChave)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.OptUnife)
        Me.GroupBox7.Controls.Add(Me.LocalSchema)
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.ImprimeBoletoAutomatico)
        Me.GroupBox7.Controls.Add(Me.EmailContabilidade)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.NumeroNFEContigencia)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.NumeroCopiasDanfe)
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.Label9)
        Me.GroupBox7.Controls.Add(Me.VersaoXML)
        Me.GroupBox7.Controls.Add(Me.Label8)
        Me.GroupBox7.Controls.Add(Me.CRT)
        Me.GroupBox7.Controls.Add(Me.LocalArmazenamento)
        Me.GroupBox7.Controls.Add(Me.Label7)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.Boleto)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.Espera)
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Controls.Add(Me.NumeroNFE)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Controls.Add(Me.SerieNFE)
        Me.GroupBox7.Controls.Add(Me.Label2)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Controls.Add(Me.FederacaoEmitente)
        Me.GroupBox7.Controls.Add(Me.AmientedeTeste)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 48)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(622, 290)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Ambiente"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(360, 176)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(59, 13)
        Me.Label20.TabIndex = 32
        Me.Label20.Text = "Imprimir em"
        '
        'CboImpressoraPadrao
        '
        Me.CboImpressoraPadrao.FormattingEnabled = True
        Me.CboImpressoraPadrao.Location = New System.Drawing.Point(422, 172)
        Me.CboImpressoraPadrao.Margin = New System.Windows.Forms.Padding(2)
        Me.CboImpressoraPadrao.Name = "CboImpressoraPadrao"
        Me.CboImpressoraPadrao.Size = New System.Drawing.Size(196, 21)
        Me.CboImpressoraPadrao.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.AnoMes)
        Me.GroupBox2.Controls.Add(Me.MesAno)
        Me.GroupBox2.Location = New System.Drawing.Point(392, 194)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(118, 73)
        Me.GroupBox2.TabIndex = 31
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Formato Data"
        '
        'AnoMes
        '
        Me.AnoMes.AutoSize = True
        Me.AnoMes.Location = New System.Drawing.Point(8, 47)
        Me.AnoMes.Name = "AnoMes"
        Me.AnoMes.Size = New System.Drawing.Size(71, 17)
        Me.AnoMes.TabIndex = 1
        Me.AnoMes.Text = "AAAAMM"
        Me.AnoMes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AnoMes.UseVisualStyleBackColor = True
        '
        'MesAno
        '
        Me.MesAno.AutoSize = True
        Me.MesAno.Checked = True
        Me.MesAno.Location = New System.Drawing.Point(8, 19)
        Me.MesAno.Name = "MesAno"
        Me.MesAno.Size = New System.Drawing.Size(71, 17)
        Me.MesAno.TabIndex = 0
        Me.MesAno.TabStop = True
        Me.MesAno.Text = "MMAAAA"
        Me.MesAno.UseVisualStyleBackColor = True
        '
        'LocalChave
        '
        Me.LocalChave.Location = New System.Drawing.Point(91, 217)
        Me.LocalChave.Name = "LocalChave"
        Me.LocalChave.Size = New System.Drawing.Size(296, 20)
        Me.LocalChave.TabIndex = 9
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(9, 224)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(84, 13)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "Local c/Chave. "
        '
        'OptUnife
        '
        Me.OptUnife.AutoSize = True
        Me.OptUnife.Location = New System.Drawing.Point(334, 42)
        Me.OptUnife.Name = "OptUnife"
        Me.OptUnife.Size = New System.Drawing.Size(51, 17)
        Me.OptUnife.TabIndex = 28
        Me.OptUnife.Text = "Unife"
        Me.OptUnife.UseVisualStyleBackColor = True
        '
        'LocalSchema
        '
        Me.LocalSchema.Location = New System.Drawing.Point(91, 263)
        Me.LocalSchema.Name = "LocalSchema"
        Me.LocalSchema.Size = New System.Drawing.Size(296, 20)
        Me.LocalSchema.TabIndex = 11
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(9, 267)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(75, 13)
        Me.Label18.TabIndex = 27
        Me.Label18.Text = "Local Schema"
        '
        'ImprimeBoletoAutomatico
        '
        Me.ImprimeBoletoAutomatico.AutoSize = True
        Me.ImprimeBoletoAutomatico.Location = New System.Drawing.Point(202, 174)
        Me.ImprimeBoletoAutomatico.Name = "ImprimeBoletoAutomatico"
        Me.ImprimeBoletoAutomatico.Size = New System.Drawing.Size(147, 17)
        Me.ImprimeBoletoAutomatico.TabIndex = 25
        Me.ImprimeBoletoAutomatico.Text = "Imprime  ao Autorizar NFe"
        Me.ImprimeBoletoAutomatico.UseVisualStyleBackColor = True
        '
        'EmailContabilidade
        '
        Me.EmailContabilidade.Location = New System.Drawing.Point(91, 240)
        Me.EmailContabilidade.Name = "EmailContabilidade"
        Me.EmailContabilidade.Size = New System.Drawing.Size(296, 20)
        Me.EmailContabilidade.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 246)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Email Contab."
        '
        'NumeroNFEContigencia
        '
        Me.NumeroNFEContigencia.Location = New System.Drawing.Point(286, 130)
        Me.NumeroNFEContigencia.Name = "NumeroNFEContigencia"
        Me.NumeroNFEContigencia.Size = New System.Drawing.Size(100, 20)
        Me.NumeroNFEContigencia.TabIndex = 21
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(197, 133)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Nº da NF-e(Cont)"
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
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(241, 93)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Copias DANFE"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Versão XML"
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
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 110)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Regime Trib."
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
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 201)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Local Armaz. "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 180)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Boleto"
        '
        'Boleto
        '
        Me.Boleto.FormattingEnabled = True
        Me.Boleto.Items.AddRange(New Object() {"Não Emitir", "Itau - A4", "Bradesco - A4", "CEF  - A4", "B.Brasil - A4", "Sicoob - A4"})
        Me.Boleto.Location = New System.Drawing.Point(90, 172)
        Me.Boleto.Name = "Boleto"
        Me.Boleto.Size = New System.Drawing.Size(107, 21)
        Me.Boleto.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(196, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Segs"
        '
        'Espera
        '
        Me.Espera.Location = New System.Drawing.Point(90, 151)
        Me.Espera.Name = "Espera"
        Me.Espera.Size = New System.Drawing.Size(100, 20)
        Me.Espera.TabIndex = 6
        Me.Espera.Text = "200"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 157)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Tempo Espera"
        '
        'NumeroNFE
        '
        Me.NumeroNFE.Location = New System.Drawing.Point(90, 130)
        Me.NumeroNFE.Name = "NumeroNFE"
        Me.NumeroNFE.Size = New System.Drawing.Size(100, 20)
        Me.NumeroNFE.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 133)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Nº da NF-e"
        '
        'SerieNFE
        '
        Me.SerieNFE.Location = New System.Drawing.Point(90, 87)
        Me.SerieNFE.Name = "SerieNFE"
        Me.SerieNFE.Size = New System.Drawing.Size(100, 20)
        Me.SerieNFE.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Série da NF-e"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "UF do Emitente"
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
        'SenhaLeracaoCredito
        '
        Me.SenhaLeracaoCredito.Location = New System.Drawing.Point(8, 393)
        Me.SenhaLeracaoCredito.Name = "SenhaLeracaoCredito"
        Me.SenhaLeracaoCredito.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SenhaLeracaoCredito.Size = New System.Drawing.Size(153, 20)
        Me.SenhaLeracaoCredito.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 374)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(139, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Senha Liberação de Credito"
        '
        'Naoimprimedatasaida
        '
        Me.Naoimprimedatasaida.AutoSize = True
        Me.Naoimprimedatasaida.Location = New System.Drawing.Point(263, 379)
        Me.Naoimprimedatasaida.Name = "Naoimprimedatasaida"
        Me.Naoimprimedatasaida.Size = New System.Drawing.Size(203, 17)
        Me.Naoimprimedatasaida.TabIndex = 7
        Me.Naoimprimedatasaida.Text = "Não Imprimir a data de Saída na NFE"
        Me.Naoimprimedatasaida.UseVisualStyleBackColor = True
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
        'BloqueiaNumeroNota
        '
        Me.BloqueiaNumeroNota.AutoSize = True
        Me.BloqueiaNumeroNota.Location = New System.Drawing.Point(263, 445)
        Me.BloqueiaNumeroNota.Name = "BloqueiaNumeroNota"
        Me.BloqueiaNumeroNota.Size = New System.Drawing.Size(211, 17)
        Me.BloqueiaNumeroNota.TabIndex = 10
        Me.BloqueiaNumeroNota.Text = "Bloquear digitação Nº da nota e Chave"
        Me.BloqueiaNumeroNota.UseVisualStyleBackColor = True
        '
        'BloqueiaPesoVolume
        '
        Me.BloqueiaPesoVolume.AutoSize = True
        Me.BloqueiaPesoVolume.Location = New System.Drawing.Point(263, 465)
        Me.BloqueiaPesoVolume.Name = "BloqueiaPesoVolume"
        Me.BloqueiaPesoVolume.Size = New System.Drawing.Size(125, 17)
        Me.BloqueiaPesoVolume.TabIndex = 11
        Me.BloqueiaPesoVolume.Text = "Exigir Peso e Volume"
        Me.BloqueiaPesoVolume.UseVisualStyleBackColor = True
        '
        'BuscaPedidoTXT
        '
        Me.BuscaPedidoTXT.AutoSize = True
        Me.BuscaPedidoTXT.Location = New System.Drawing.Point(9, 442)
        Me.BuscaPedidoTXT.Name = "BuscaPedidoTXT"
        Me.BuscaPedidoTXT.Size = New System.Drawing.Size(186, 17)
        Me.BuscaPedidoTXT.TabIndex = 12
        Me.BuscaPedidoTXT.Text = "Pesquisar Pedido no Arquivo TXT"
        Me.BuscaPedidoTXT.UseVisualStyleBackColor = True
        '
        'ExibeImposotFederal
        '
        Me.ExibeImposotFederal.AutoSize = True
        Me.ExibeImposotFederal.Location = New System.Drawing.Point(185, 566)
        Me.ExibeImposotFederal.Name = "ExibeImposotFederal"
        Me.ExibeImposotFederal.Size = New System.Drawing.Size(122, 17)
        Me.ExibeImposotFederal.TabIndex = 13
        Me.ExibeImposotFederal.Text = "Exigir Imposto em inf"
        Me.ExibeImposotFederal.UseVisualStyleBackColor = True
        Me.ExibeImposotFederal.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ExibeValor)
        Me.GroupBox1.Controls.Add(Me.ExibePercentual)
        Me.GroupBox1.Location = New System.Drawing.Point(400, 532)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(126, 27)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Exibir"
        Me.GroupBox1.Visible = False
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
        'ExibePercentual
        '
        Me.ExibePercentual.AutoSize = True
        Me.ExibePercentual.Checked = True
        Me.ExibePercentual.Location = New System.Drawing.Point(6, 13)
        Me.ExibePercentual.Name = "ExibePercentual"
        Me.ExibePercentual.Size = New System.Drawing.Size(76, 17)
        Me.ExibePercentual.TabIndex = 0
        Me.ExibePercentual.TabStop = True
        Me.ExibePercentual.Text = "Percentual"
        Me.ExibePercentual.UseVisualStyleBackColor = True
        '
        'InfoCompl
        '
        Me.InfoCompl.Location = New System.Drawing.Point(8, 488)
        Me.InfoCompl.Multiline = True
        Me.InfoCompl.Name = "InfoCompl"
        Me.InfoCompl.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.InfoCompl.Size = New System.Drawing.Size(620, 24)
        Me.InfoCompl.TabIndex = 15
        '
        'PesquisaPedidoProducao
        '
        Me.PesquisaPedidoProducao.AutoSize = True
        Me.PesquisaPedidoProducao.Location = New System.Drawing.Point(263, 425)
        Me.PesquisaPedidoProducao.Name = "PesquisaPedidoProducao"
        Me.PesquisaPedidoProducao.Size = New System.Drawing.Size(154, 17)
        Me.PesquisaPedidoProducao.TabIndex = 16
        Me.PesquisaPedidoProducao.Text = "Pesquisa Pedido Produção"
        Me.PesquisaPedidoProducao.UseVisualStyleBackColor = True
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
        'PesquisaQualator
        '
        Me.PesquisaQualator.AutoSize = True
        Me.PesquisaQualator.Location = New System.Drawing.Point(6, 344)
        Me.PesquisaQualator.Name = "PesquisaQualator"
        Me.PesquisaQualator.Size = New System.Drawing.Size(139, 17)
        Me.PesquisaQualator.TabIndex = 18
        Me.PesquisaQualator.Text = "Pesquisa no QualatorLV"
        Me.PesquisaQualator.UseVisualStyleBackColor = True
        '
        'Pagina
        '
        Me.Pagina.Location = New System.Drawing.Point(188, 345)
        Me.Pagina.Multiline = True
        Me.Pagina.Name = "Pagina"
        Me.Pagina.Size = New System.Drawing.Size(246, 50)
        Me.Pagina.TabIndex = 25
        Me.Pagina.Text = "http://www.pedidosvenda.example/Views/Comunicacao/pesquisavenda.aspx"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(150, 348)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 13)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "Página"
        '
        'Empresaid
        '
        Me.Empresaid.Location = New System.Drawing.Point(522, 345)
        Me.Empresaid.Name = "Empresaid"
        Me.Empresaid.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Empresaid.Size = New System.Drawing.Size(41, 20)
        Me.Empresaid.TabIndex = 28
        Me.Empresaid.ValidatingType = GetType(Integer)
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(432, 351)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(84, 13)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Código Empresa"
        '
        'PesquisaSelecao
        '
        Me.PesquisaSelecao.AutoSize = True
        Me.PesquisaSelecao.Location = New System.Drawing.Point(9, 465)
        Me.PesquisaSelecao.Name = "PesquisaSelecao"
        Me.PesquisaSelecao.Size = New System.Drawing.Size(213, 17)
        Me.PesquisaSelecao.TabIndex = 30
        Me.PesquisaSelecao.Text = "Pesquisar Pedido Com seleção de Itens"
        Me.PesquisaSelecao.UseVisualStyleBackColor = True
        '
        'ExigirFormaPag
        '
        Me.ExigirFormaPag.AutoSize = True
        Me.ExigirFormaPag.Location = New System.Drawing.Point(9, 419)
        Me.ExigirFormaPag.Name = "ExigirFormaPag"
        Me.ExigirFormaPag.Size = New System.Drawing.Size(123, 17)
        Me.ExigirFormaPag.TabIndex = 31
        Me.ExigirFormaPag.Text = "Exigir Forma de Pag."
        Me.ExigirFormaPag.UseVisualStyleBackColor = True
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
        'ValorDespesa
        '
        Me.ValorDespesa.Location = New System.Drawing.Point(486, 492)
        Me.ValorDespesa.Name = "ValorDespesa"
        Me.ValorDespesa.Size = New System.Drawing.Size(81, 20)
        Me.ValorDespesa.TabIndex = 25
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(339, 495)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(141, 13)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "Valor da Despesa por boleto"
        '
        'TributaFrete
        '
        Me.TributaFrete.AutoSize = True
        Me.TributaFrete.Location = New System.Drawing.Point(17, 277)
        Me.TributaFrete.Name = "TributaFrete"
        Me.TributaFrete.Size = New System.Drawing.Size(86, 17)
        Me.TributaFrete.TabIndex = 34
        Me.TributaFrete.Text = "Tributa Frete"
        Me.TributaFrete.UseVisualStyleBackColor = True
        '
        'BloqueiaCampos
        '
        Me.BloqueiaCampos.AutoSize = True
        Me.BloqueiaCampos.Location = New System.Drawing.Point(263, 402)
        Me.BloqueiaCampos.Name = "BloqueiaCampos"
        Me.BloqueiaCampos.Size = New System.Drawing.Size(223, 17)
        Me.BloqueiaCampos.TabIndex = 35
        Me.BloqueiaCampos.Text = "Desabilitar Digitação ao Pesquisar Pedido"
        Me.BloqueiaCampos.UseVisualStyleBackColor = True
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(648, 544)
        Me.TabControl1.TabIndex = 40
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(147, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.BloqueiaCampos)
        Me.TabPage1.Controls.Add(Me.BloqueiaPesoVolume)
        Me.TabPage1.Controls.Add(Me.BloqueiaNumeroNota)
        Me.TabPage1.Controls.Add(Me.Naoimprimedatasaida)
        Me.TabPage1.Controls.Add(Me.Pagina)
        Me.TabPage1.Controls.Add(Me.SenhaLeracaoCredito)
        Me.TabPage1.Controls.Add(Me.PesquisaQualator)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.InfoCompl)
        Me.TabPage1.Controls.Add(Me.PesquisaPedidoProducao)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Empresaid)
        Me.TabPage1.Controls.Add(Me.PesquisaSelecao)
        Me.TabPage1.Controls.Add(Me.BuscaPedidoTXT)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.ExigirFormaPag)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(640, 518)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Emissão"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(147, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.NaoUsarCFOPDifalPadrao)
        Me.TabPage2.Controls.Add(Me.UsarReformaTributaria)
        Me.TabPage2.Controls.Add(Me.PermiteCalculoICMSSimples)
        Me.TabPage2.Controls.Add(Me.PermiteValorZero)
        Me.TabPage2.Controls.Add(Me.ResponsavelTecnico)
        Me.TabPage2.Controls.Add(Me.AbaterIcmsPISCofins)
        Me.TabPage2.Controls.Add(Me.IPI_Base_ICMS_ST)
        Me.TabPage2.Controls.Add(Me.TributaIPI)
        Me.TabPage2.Controls.Add(Me.TributaSeguoPisConfins)
        Me.TabPage2.Controls.Add(Me.AbateDescontoPisConfins)
        Me.TabPage2.Controls.Add(Me.TributaDespesasAcessoriasPisConfins)
        Me.TabPage2.Controls.Add(Me.TributaFretePisConfins)
        Me.TabPage2.Controls.Add(Me.TributaSeguro)
        Me.TabPage2.Controls.Add(Me.NaoPedirSenhaClienteAtraso)
        Me.TabPage2.Controls.Add(Me.ObsCliente)
        Me.TabPage2.Controls.Add(Me.AbateDesconto)
        Me.TabPage2.Controls.Add(Me.TributaDespesaAcessoria)
        Me.TabPage2.Controls.Add(Me.VerifcaEstoque)
        Me.TabPage2.Controls.Add(Me.ValorDespesa)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.AcrescimoImpostoBase)
        Me.TabPage2.Controls.Add(Me.AcrescetaCodigoFabricante)
        Me.TabPage2.Controls.Add(Me.GerarDespesaAcessoria)
        Me.TabPage2.Controls.Add(Me.TributaFrete)
        Me.TabPage2.Controls.Add(Me.ControleCreditoCliente)
        Me.TabPage2.Controls.Add(Me.CodigoManual)
        Me.TabPage2.Controls.Add(Me.AcrecentaDiferencaBaseNoTotalNota)
        Me.TabPage2.Controls.Add(Me.PermitePedidoFaturado)
        Me.TabPage2.Controls.Add(Me.NaoBaixaEstoqueFiscal)
        Me.TabPage2.Controls.Add(Me.NaoBaixaEstoque)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(640, 518)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Geral"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TributaIPIIBSCBS)
        Me.GroupBox3.Controls.Add(Me.AbateIcmsIBSCBS)
        Me.GroupBox3.Controls.Add(Me.AbatePISCofinsIBSCBS)
        Me.GroupBox3.Controls.Add(Me.AbateDescontoIBSCBS)
        Me.GroupBox3.Controls.Add(Me.TributaSeguroIBSCBS)
        Me.GroupBox3.Controls.Add(Me.TributaDespesaAcessoriaIBSCBS)
        Me.GroupBox3.Controls.Add(Me.TributaFreteIBSCBS)
        Me.GroupBox3.Location = New System.Drawing.Point(318, 186)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(298, 188)
        Me.GroupBox3.TabIndex = 60
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "IBS / CBS"
        '
        'TributaIPIIBSCBS
        '
        Me.TributaIPIIBSCBS.AutoSize = True
        Me.TributaIPIIBSCBS.Location = New System.Drawing.Point(18, 165)
        Me.TributaIPIIBSCBS.Name = "TributaIPIIBSCBS"
        Me.TributaIPIIBSCBS.Size = New System.Drawing.Size(75, 17)
        Me.TributaIPIIBSCBS.TabIndex = 51
        Me.TributaIPIIBSCBS.Text = "Tributa IPI"
        Me.TributaIPIIBSCBS.UseVisualStyleBackColor = True
        '
        'AbateIcmsIBSCBS
        '
        Me.AbateIcmsIBSCBS.AutoSize = True
        Me.AbateIcmsIBSCBS.Location = New System.Drawing.Point(18, 140)
        Me.AbateIcmsIBSCBS.Name = "AbateIcmsIBSCBS"
        Me.AbateIcmsIBSCBS.Size = New System.Drawing.Size(83, 17)
        Me.AbateIcmsIBSCBS.TabIndex = 50
        Me.AbateIcmsIBSCBS.Text = "Abate ICMS"
        Me.AbateIcmsIBSCBS.UseVisualStyleBackColor = True
        '
        'AbatePISCofinsIBSCBS
        '
        Me.AbatePISCofinsIBSCBS.AutoSize = True
        Me.AbatePISCofinsIBSCBS.Location = New System.Drawing.Point(18, 117)
        Me.AbatePISCofinsIBSCBS.Name = "AbatePISCofinsIBSCBS"
        Me.AbatePISCofinsIBSCBS.Size = New System.Drawing.Size(114, 17)
        Me.AbatePISCofinsIBSCBS.TabIndex = 48
        Me.AbatePISCofinsIBSCBS.Text = "Abate PIS/Confins"
        Me.AbatePISCofinsIBSCBS.UseVisualStyleBackColor = True
        '
        'AbateDescontoIBSCBS
        '
        Me.AbateDescontoIBSCBS.AutoSize = True
        Me.AbateDescontoIBSCBS.Location = New System.Drawing.Point(18, 94)
        Me.AbateDescontoIBSCBS.Name = "AbateDescontoIBSCBS"
        Me.AbateDescontoIBSCBS.Size = New System.Drawing.Size(103, 17)
        Me.AbateDescontoIBSCBS.TabIndex = 47
        Me.AbateDescontoIBSCBS.Text = "Abate Desconto"
        Me.AbateDescontoIBSCBS.UseVisualStyleBackColor = True
        '
        'TributaSeguroIBSCBS
        '
        Me.TributaSeguroIBSCBS.AutoSize = True
        Me.TributaSeguroIBSCBS.Location = New System.Drawing.Point(18, 71)
        Me.TributaSeguroIBSCBS.Name = "TributaSeguroIBSCBS"
        Me.TributaSeguroIBSCBS.Size = New System.Drawing.Size(96, 17)
        Me.TributaSeguroIBSCBS.TabIndex = 46
        Me.TributaSeguroIBSCBS.Text = "Tributa Seguro"
        Me.TributaSeguroIBSCBS.UseVisualStyleBackColor = True
        '
        'TributaDespesaAcessoriaIBSCBS
        '
        Me.TributaDespesaAcessoriaIBSCBS.AutoSize = True
        Me.TributaDespesaAcessoriaIBSCBS.Location = New System.Drawing.Point(18, 48)
        Me.TributaDespesaAcessoriaIBSCBS.Name = "TributaDespesaAcessoriaIBSCBS"
        Me.TributaDespesaAcessoriaIBSCBS.Size = New System.Drawing.Size(153, 17)
        Me.TributaDespesaAcessoriaIBSCBS.TabIndex = 41
        Me.TributaDespesaAcessoriaIBSCBS.Text = "Tributa Despesa Acessória"
        Me.TributaDespesaAcessoriaIBSCBS.UseVisualStyleBackColor = True
        '
        'TributaFreteIBSCBS
        '
        Me.TributaFreteIBSCBS.AutoSize = True
        Me.TributaFreteIBSCBS.Location = New System.Drawing.Point(18, 25)
        Me.TributaFreteIBSCBS.Name = "TributaFreteIBSCBS"
        Me.TributaFreteIBSCBS.Size = New System.Drawing.Size(86, 17)
        Me.TributaFreteIBSCBS.TabIndex = 35
        Me.TributaFreteIBSCBS.Text = "Tributa Frete"
        Me.TributaFreteIBSCBS.UseVisualStyleBackColor = True
        '
        'NaoUsarCFOPDifalPadrao
        '
        Me.NaoUsarCFOPDifalPadrao.AutoSize = True
        Me.NaoUsarCFOPDifalPadrao.Location = New System.Drawing.Point(318, 13)
        Me.NaoUsarCFOPDifalPadrao.Name = "NaoUsarCFOPDifalPadrao"
        Me.NaoUsarCFOPDifalPadrao.Size = New System.Drawing.Size(169, 17)
        Me.NaoUsarCFOPDifalPadrao.TabIndex = 59
        Me.NaoUsarCFOPDifalPadrao.Text = "Não usar CFOP DIFAL padrão"
        Me.NaoUsarCFOPDifalPadrao.UseVisualStyleBackColor = True
        '
        'UsarReformaTributaria
        '
        Me.UsarReformaTributaria.AutoSize = True
        Me.UsarReformaTributaria.Location = New System.Drawing.Point(318, 154)
        Me.UsarReformaTributaria.Name = "UsarReformaTributaria"
        Me.UsarReformaTributaria.Size = New System.Drawing.Size(182, 17)
        Me.UsarReformaTributaria.TabIndex = 58
        Me.UsarReformaTributaria.Text = "Gerar Imposto Reforma Tributaria"
        Me.UsarReformaTributaria.UseVisualStyleBackColor = True
        '
        'PermiteCalculoICMSSimples
        '
        Me.PermiteCalculoICMSSimples.AutoSize = True
        Me.PermiteCalculoICMSSimples.Location = New System.Drawing.Point(318, 130)
        Me.PermiteCalculoICMSSimples.Name = "PermiteCalculoICMSSimples"
        Me.PermiteCalculoICMSSimples.Size = New System.Drawing.Size(235, 17)
        Me.PermiteCalculoICMSSimples.TabIndex = 56
        Me.PermiteCalculoICMSSimples.Text = "Permitir calcular o ICMS no simples Nacional"
        Me.PermiteCalculoICMSSimples.UseVisualStyleBackColor = True
        '
        'PermiteValorZero
        '
        Me.PermiteValorZero.AutoSize = True
        Me.PermiteValorZero.Location = New System.Drawing.Point(318, 106)
        Me.PermiteValorZero.Name = "PermiteValorZero"
        Me.PermiteValorZero.Size = New System.Drawing.Size(249, 17)
        Me.PermiteValorZero.TabIndex = 55
        Me.PermiteValorZero.Text = "Permitir lançar item na nota com o valor zero (0)"
        Me.PermiteValorZero.UseVisualStyleBackColor = True
        '
        'ResponsavelTecnico
        '
        Me.ResponsavelTecnico.AutoSize = True
        Me.ResponsavelTecnico.Location = New System.Drawing.Point(318, 83)
        Me.ResponsavelTecnico.Name = "ResponsavelTecnico"
        Me.ResponsavelTecnico.Size = New System.Drawing.Size(180, 17)
        Me.ResponsavelTecnico.TabIndex = 54
        Me.ResponsavelTecnico.Text = "Informar o Responsável Técnico"
        Me.ResponsavelTecnico.UseVisualStyleBackColor = True
        '
        'AbaterIcmsPISCofins
        '
        Me.AbaterIcmsPISCofins.AutoSize = True
        Me.AbaterIcmsPISCofins.Location = New System.Drawing.Point(318, 60)
        Me.AbaterIcmsPISCofins.Name = "AbaterIcmsPISCofins"
        Me.AbaterIcmsPISCofins.Size = New System.Drawing.Size(284, 17)
        Me.AbaterIcmsPISCofins.TabIndex = 53
        Me.AbaterIcmsPISCofins.Text = "Abater o valor PIS/Cofins da Base de cálculo do ICMS"
        Me.AbaterIcmsPISCofins.UseVisualStyleBackColor = True
        '
        'IPI_Base_ICMS_ST
        '
        Me.IPI_Base_ICMS_ST.AutoSize = True
        Me.IPI_Base_ICMS_ST.Location = New System.Drawing.Point(318, 37)
        Me.IPI_Base_ICMS_ST.Name = "IPI_Base_ICMS_ST"
        Me.IPI_Base_ICMS_ST.Size = New System.Drawing.Size(202, 17)
        Me.IPI_Base_ICMS_ST.TabIndex = 52
        Me.IPI_Base_ICMS_ST.Text = "Acrecenta IPI Dev na Base ICMS ST"
        Me.IPI_Base_ICMS_ST.UseVisualStyleBackColor = True
        '
        'difalporDentro
        '
        Me.difalporDentro.AutoSize = True
        Me.difalporDentro.Location = New System.Drawing.Point(323, 562)
        Me.difalporDentro.Name = "difalporDentro"
        Me.difalporDentro.Size = New System.Drawing.Size(193, 17)
        Me.difalporDentro.TabIndex = 51
        Me.difalporDentro.Text = "Efetua calculo do DIFAL por dentro"
        Me.difalporDentro.UseVisualStyleBackColor = True
        Me.difalporDentro.Visible = False
        '
        'TributaIPI
        '
        Me.TributaIPI.AutoSize = True
        Me.TributaIPI.Location = New System.Drawing.Point(19, 439)
        Me.TributaIPI.Name = "TributaIPI"
        Me.TributaIPI.Size = New System.Drawing.Size(75, 17)
        Me.TributaIPI.TabIndex = 50
        Me.TributaIPI.Text = "Tributa IPI"
        Me.TributaIPI.UseVisualStyleBackColor = True
        '
        'TributaSeguoPisConfins
        '
        Me.TributaSeguoPisConfins.AutoSize = True
        Me.TributaSeguoPisConfins.Location = New System.Drawing.Point(19, 416)
        Me.TributaSeguoPisConfins.Name = "TributaSeguoPisConfins"
        Me.TributaSeguoPisConfins.Size = New System.Drawing.Size(156, 17)
        Me.TributaSeguoPisConfins.TabIndex = 49
        Me.TributaSeguoPisConfins.Text = "Tributa Seguro PIS/Confins"
        Me.TributaSeguoPisConfins.UseVisualStyleBackColor = True
        '
        'AbateDescontoPisConfins
        '
        Me.AbateDescontoPisConfins.AutoSize = True
        Me.AbateDescontoPisConfins.Location = New System.Drawing.Point(19, 462)
        Me.AbateDescontoPisConfins.Name = "AbateDescontoPisConfins"
        Me.AbateDescontoPisConfins.Size = New System.Drawing.Size(178, 17)
        Me.AbateDescontoPisConfins.TabIndex = 48
        Me.AbateDescontoPisConfins.Text = "Abate Desconto do PIS/Confins"
        Me.AbateDescontoPisConfins.UseVisualStyleBackColor = True
        '
        'TributaDespesasAcessoriasPisConfins
        '
        Me.TributaDespesasAcessoriasPisConfins.AutoSize = True
        Me.TributaDespesasAcessoriasPisConfins.Location = New System.Drawing.Point(18, 393)
        Me.TributaDespesasAcessoriasPisConfins.Name = "TributaDespesasAcessoriasPisConfins"
        Me.TributaDespesasAcessoriasPisConfins.Size = New System.Drawing.Size(228, 17)
        Me.TributaDespesasAcessoriasPisConfins.TabIndex = 47
        Me.TributaDespesasAcessoriasPisConfins.Text = "Tributa Despesa Acessória no PIS/Confins"
        Me.TributaDespesasAcessoriasPisConfins.UseVisualStyleBackColor = True
        '
        'TributaFretePisConfins
        '
        Me.TributaFretePisConfins.AutoSize = True
        Me.TributaFretePisConfins.Location = New System.Drawing.Point(18, 371)
        Me.TributaFretePisConfins.Name = "TributaFretePisConfins"
        Me.TributaFretePisConfins.Size = New System.Drawing.Size(161, 17)
        Me.TributaFretePisConfins.TabIndex = 46
        Me.TributaFretePisConfins.Text = "Tributa Frete no PIS/Confins"
        Me.TributaFretePisConfins.UseVisualStyleBackColor = True
        '
        'TributaSeguro
        '
        Me.TributaSeguro.AutoSize = True
        Me.TributaSeguro.Location = New System.Drawing.Point(18, 322)
        Me.TributaSeguro.Name = "TributaSeguro"
        Me.TributaSeguro.Size = New System.Drawing.Size(96, 17)
        Me.TributaSeguro.TabIndex = 45
        Me.TributaSeguro.Text = "Tributa Seguro"
        Me.TributaSeguro.UseVisualStyleBackColor = True
        '
        'NaoCalculaDifal
        '
        Me.NaoCalculaDifal.AutoSize = True
        Me.NaoCalculaDifal.Location = New System.Drawing.Point(367, 576)
        Me.NaoCalculaDifal.Name = "NaoCalculaDifal"
        Me.NaoCalculaDifal.Size = New System.Drawing.Size(251, 17)
        Me.NaoCalculaDifal.TabIndex = 44
        Me.NaoCalculaDifal.Text = "Não calcula o Valor da DIFAL Simples Nacional"
        Me.NaoCalculaDifal.UseVisualStyleBackColor = True
        Me.NaoCalculaDifal.Visible = False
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
        Me.AbateDesconto.Location = New System.Drawing.Point(17, 348)
        Me.AbateDesconto.Name = "AbateDesconto"
        Me.AbateDesconto.Size = New System.Drawing.Size(158, 17)
        Me.AbateDesconto.TabIndex = 41
        Me.AbateDesconto.Text = "Abate Desconto do Imposto"
        Me.AbateDesconto.UseVisualStyleBackColor = True
        '
        'TributaDespesaAcessoria
        '
        Me.TributaDespesaAcessoria.AutoSize = True
        Me.TributaDespesaAcessoria.Location = New System.Drawing.Point(17, 299)
        Me.TributaDespesaAcessoria.Name = "TributaDespesaAcessoria"
        Me.TributaDespesaAcessoria.Size = New System.Drawing.Size(153, 17)
        Me.TributaDespesaAcessoria.TabIndex = 40
        Me.TributaDespesaAcessoria.Text = "Tributa Despesa Acessória"
        Me.TributaDespesaAcessoria.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(147, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.LogoIMG)
        Me.TabPage3.Controls.Add(Me.CmdLocaliza)
        Me.TabPage3.Controls.Add(Me.ArquivoLogo)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(640, 518)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Logotipo"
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
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(43, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Arquivo"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(147, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.TextoBoleto)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(640, 518)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Texto E-mail"
        '
        'TextoBoleto
        '
        Me.TextoBoleto.Location = New System.Drawing.Point(12, 17)
        Me.TextoBoleto.Multiline = True
        Me.TextoBoleto.Name = "TextoBoleto"
        Me.TextoBoleto.Size = New System.Drawing.Size(551, 243)
        Me.TextoBoleto.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(147, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.Label27)
        Me.TabPage5.Controls.Add(Me.Thumbprint)
        Me.TabPage5.Controls.Add(Me.Token)
        Me.TabPage5.Controls.Add(Me.CSC)
        Me.TabPage5.Controls.Add(Me.Dias)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.Hora)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.Vencimento)
        Me.TabPage5.Controls.Add(Me.SerieCertificado)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.Label25)
        Me.TabPage5.Controls.Add(Me.CboNome)
        Me.TabPage5.Controls.Add(Me.Label26)
        Me.TabPage5.Controls.Add(Me.CNPJ)
        Me.TabPage5.Controls.Add(Me.Panel2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(640, 518)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Certificado Digital"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(153, 158)
        Me.Label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(60, 13)
        Me.Label27.TabIndex = 63
        Me.Label27.Text = "Thumbprint"
        '
        'Thumbprint
        '
        Me.Thumbprint.Location = New System.Drawing.Point(149, 175)
        Me.Thumbprint.Margin = New System.Windows.Forms.Padding(2)
        Me.Thumbprint.Name = "Thumbprint"
        Me.Thumbprint.Size = New System.Drawing.Size(228, 20)
        Me.Thumbprint.TabIndex = 62
        '
        'Token
        '
        Me.Token.Location = New System.Drawing.Point(311, 229)
        Me.Token.Name = "Token"
        Me.Token.Size = New System.Drawing.Size(77, 20)
        Me.Token.TabIndex = 61
        Me.Token.Text = "000001"
        Me.Token.Visible = False
        '
        'CSC
        '
        Me.CSC.Location = New System.Drawing.Point(28, 229)
        Me.CSC.Name = "CSC"
        Me.CSC.Size = New System.Drawing.Size(277, 20)
        Me.CSC.TabIndex = 60
        Me.CSC.Visible = False
        '
        'Dias
        '
        Me.Dias.BackColor = System.Drawing.Color.White
        Me.Dias.Location = New System.Drawing.Point(556, 175)
        Me.Dias.Name = "Dias"
        Me.Dias.ReadOnly = True
        Me.Dias.Size = New System.Drawing.Size(57, 20)
        Me.Dias.TabIndex = 53
        Me.Dias.TabStop = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(554, 158)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(74, 13)
        Me.Label21.TabIndex = 59
        Me.Label21.Text = "Dias a Vencer"
        '
        'Hora
        '
        Me.Hora.BackColor = System.Drawing.Color.White
        Me.Hora.Location = New System.Drawing.Point(472, 175)
        Me.Hora.Name = "Hora"
        Me.Hora.ReadOnly = True
        Me.Hora.Size = New System.Drawing.Size(79, 20)
        Me.Hora.TabIndex = 52
        Me.Hora.TabStop = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(469, 158)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(30, 13)
        Me.Label22.TabIndex = 58
        Me.Label22.Text = "Hora"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(378, 158)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 13)
        Me.Label23.TabIndex = 57
        Me.Label23.Text = "Vencimento"
        '
        'Vencimento
        '
        Me.Vencimento.BackColor = System.Drawing.Color.White
        Me.Vencimento.Location = New System.Drawing.Point(381, 175)
        Me.Vencimento.Mask = "99/99/9999"
        Me.Vencimento.Name = "Vencimento"
        Me.Vencimento.ReadOnly = True
        Me.Vencimento.Size = New System.Drawing.Size(85, 20)
        Me.Vencimento.TabIndex = 51
        Me.Vencimento.TabStop = False
        '
        'SerieCertificado
        '
        Me.SerieCertificado.BackColor = System.Drawing.Color.White
        Me.SerieCertificado.Location = New System.Drawing.Point(28, 174)
        Me.SerieCertificado.Name = "SerieCertificado"
        Me.SerieCertificado.ReadOnly = True
        Me.SerieCertificado.Size = New System.Drawing.Size(117, 20)
        Me.SerieCertificado.TabIndex = 47
        Me.SerieCertificado.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(25, 158)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(31, 13)
        Me.Label24.TabIndex = 56
        Me.Label24.Text = "Série"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(25, 118)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(34, 13)
        Me.Label25.TabIndex = 54
        Me.Label25.Text = "CNPJ"
        '
        'CboNome
        '
        Me.CboNome.FormattingEnabled = True
        Me.CboNome.Location = New System.Drawing.Point(149, 134)
        Me.CboNome.Name = "CboNome"
        Me.CboNome.Size = New System.Drawing.Size(467, 21)
        Me.CboNome.TabIndex = 46
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(153, 118)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(35, 13)
        Me.Label26.TabIndex = 50
        Me.Label26.Text = "Nome"
        '
        'CNPJ
        '
        Me.CNPJ.Location = New System.Drawing.Point(28, 134)
        Me.CNPJ.Mask = "99,999,999/9999-99"
        Me.CNPJ.Name = "CNPJ"
        Me.CNPJ.Size = New System.Drawing.Size(117, 20)
        Me.CNPJ.TabIndex = 45
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.Label75)
        Me.Panel2.Location = New System.Drawing.Point(28, 35)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(388, 71)
        Me.Panel2.TabIndex = 44
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel3.Controls.Add(Me.Label76)
        Me.Panel3.Controls.Add(Me.Label77)
        Me.Panel3.Location = New System.Drawing.Point(4, 7)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(112, 57)
        Me.Panel3.TabIndex = 41
        '
        'Label76
        '
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(3, 37)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(58, 18)
        Me.Label76.TabIndex = 1
        Me.Label76.Text = "Digital"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label77
        '
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.Location = New System.Drawing.Point(-1, 0)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(114, 57)
        Me.Label77.TabIndex = 0
        Me.Label77.Text = "Certificado"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Font = New System.Drawing.Font("Times New Roman", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.DimGray
        Me.Label75.Location = New System.Drawing.Point(128, 23)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(253, 22)
        Me.Label75.TabIndex = 42
        Me.Label75.Text = "Selecione o Certificado Digital"
        '
        'Localizar
        '
        Me.Localizar.FileName = "OpenFileDialog1"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.PerrIcmsCompl)
        Me.GroupBox4.Controls.Add(Me.InformarICMSDadosCompl)
        Me.GroupBox4.Location = New System.Drawing.Point(322, 382)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(293, 80)
        Me.GroupBox4.TabIndex = 61
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Informação Calculada"
        '
        'InformarICMSDadosCompl
        '
        Me.InformarICMSDadosCompl.AutoSize = True
        Me.InformarICMSDadosCompl.Location = New System.Drawing.Point(14, 19)
        Me.InformarICMSDadosCompl.Name = "InformarICMSDadosCompl"
        Me.InformarICMSDadosCompl.Size = New System.Drawing.Size(249, 17)
        Me.InformarICMSDadosCompl.TabIndex = 0
        Me.InformarICMSDadosCompl.Text = "Informar ICMS nas Informações Complemetares"
        Me.InformarICMSDadosCompl.UseVisualStyleBackColor = True
        '
        'PerrIcmsCompl
        '
        Me.PerrIcmsCompl.Location = New System.Drawing.Point(108, 46)
        Me.PerrIcmsCompl.Name = "PerrIcmsCompl"
        Me.PerrIcmsCompl.Size = New System.Drawing.Size(50, 20)
        Me.PerrIcmsCompl.TabIndex = 1
        Me.PerrIcmsCompl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(14, 48)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(85, 13)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Usar Aliquota de"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(164, 49)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(18, 13)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "% "
        '
        'FRMConfiguracaoNFE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(147, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(666, 595)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CMDSalvar)
        Me.Controls.Add(Me.ExibeImposotFederal)
        Me.Controls.Add(Me.difalporDentro)
        Me.Controls.Add(Me.NaoCalculaDifal)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRMConfiguracaoNFE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurações NF-E"
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.LogoIMG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CMDSalvar As Button
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents LancarComissaoBaixaPorItem As CheckBox
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents AmientedeTeste As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents FederacaoEmitente As ComboBox
    Friend WithEvents NumeroNFE As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents SerieNFE As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Espera As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Boleto As ComboBox
    Friend WithEvents LocalArmazenamento As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents CRT As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents VersaoXML As ComboBox
    Friend WithEvents VerifcaEstoque As CheckBox
    Friend WithEvents ControleCreditoCliente As CheckBox
    Friend WithEvents SenhaLeracaoCredito As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Naoimprimedatasaida As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents NumeroCopiasDanfe As MaskedTextBox
    Friend WithEvents NumeroNFEContigencia As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents CodigoManual As CheckBox
    Friend WithEvents NaoBaixaEstoque As CheckBox
    Friend WithEvents BloqueiaNumeroNota As CheckBox
    Friend WithEvents BloqueiaPesoVolume As CheckBox
    Friend WithEvents BuscaPedidoTXT As CheckBox
    Friend WithEvents EmailContabilidade As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents ExibeImposotFederal As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ExibeValor As RadioButton
    Friend WithEvents ExibePercentual As RadioButton
    Friend WithEvents InfoCompl As TextBox
    Friend WithEvents PesquisaPedidoProducao As CheckBox
    Friend WithEvents NaoBaixaEstoqueFiscal As CheckBox
    Friend WithEvents PesquisaQualator As CheckBox
    Friend WithEvents Pagina As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Empresaid As MaskedTextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents PesquisaSelecao As CheckBox
    Friend WithEvents ExigirFormaPag As CheckBox
    Friend WithEvents PermitePedidoFaturado As CheckBox
    Friend WithEvents GerarDespesaAcessoria As CheckBox
    Friend WithEvents ValorDespesa As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents TributaFrete As CheckBox
    Friend WithEvents BloqueiaCampos As CheckBox
    Friend WithEvents AcrecentaDiferencaBaseNoTotalNota As CheckBox
    Friend WithEvents AcrescimoImpostoBase As CheckBox
    Friend WithEvents AcrescetaCodigoFabricante As CheckBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents AbateDesconto As CheckBox
    Friend WithEvents TributaDespesaAcessoria As CheckBox
    Friend WithEvents ObsCliente As CheckBox
    Friend WithEvents ImprimeBoletoAutomatico As CheckBox
    Friend WithEvents NaoPedirSenhaClienteAtraso As CheckBox
    Friend WithEvents NaoCalculaDifal As CheckBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents CmdLocaliza As Button
    Friend WithEvents ArquivoLogo As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Localizar As OpenFileDialog
    Friend WithEvents LogoIMG As PictureBox
    Friend WithEvents TributaSeguro As CheckBox
    Friend WithEvents TributaSeguoPisConfins As CheckBox
    Friend WithEvents AbateDescontoPisConfins As CheckBox
    Friend WithEvents TributaDespesasAcessoriasPisConfins As CheckBox
    Friend WithEvents TributaFretePisConfins As CheckBox
    Friend WithEvents TributaIPI As CheckBox
    Friend WithEvents difalporDentro As CheckBox
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TextoBoleto As TextBox
    Friend WithEvents IPI_Base_ICMS_ST As CheckBox
    Friend WithEvents LocalSchema As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents OptUnife As CheckBox
    Friend WithEvents AbaterIcmsPISCofins As CheckBox
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label76 As Label
    Friend WithEvents Label77 As Label
    Friend WithEvents Label75 As Label
    Friend WithEvents Dias As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Hora As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Vencimento As MaskedTextBox
    Friend WithEvents SerieCertificado As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents CboNome As ComboBox
    Friend WithEvents Label26 As Label
    Friend WithEvents CNPJ As MaskedTextBox
    Friend WithEvents Token As TextBox
    Friend WithEvents CSC As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents AnoMes As RadioButton
    Friend WithEvents MesAno As RadioButton
    Friend WithEvents LocalChave As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents ResponsavelTecnico As CheckBox
    Friend WithEvents Label20 As Label
    Friend WithEvents CboImpressoraPadrao As ComboBox
    Friend WithEvents PermiteValorZero As CheckBox
    Friend WithEvents PermiteCalculoICMSSimples As CheckBox
    Friend WithEvents UsarReformaTributaria As CheckBox
    Friend WithEvents Label27 As Label
    Friend WithEvents Thumbprint As TextBox
    Friend WithEvents NaoUsarCFOPDifalPadrao As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents AbateDescontoIBSCBS As CheckBox
    Friend WithEvents TributaSeguroIBSCBS As CheckBox
    Friend WithEvents TributaDespesaAcessoriaIBSCBS As CheckBox
    Friend WithEvents TributaFreteIBSCBS As CheckBox
    Friend WithEvents TributaIPIIBSCBS As CheckBox
    Friend WithEvents AbateIcmsIBSCBS As CheckBox
    Friend WithEvents AbatePISCofinsIBSCBS As CheckBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label28 As Label
    Friend WithEvents PerrIcmsCompl As TextBox
    Friend WithEvents InformarICMSDadosCompl As CheckBox
    Friend WithEvents Label29 As Label
End Class
