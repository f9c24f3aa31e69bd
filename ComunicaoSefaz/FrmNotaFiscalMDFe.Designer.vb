Partial Class FrmNotaFiscalMDFe
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdConfiguracao As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumeroNF As System.Windows.Forms.TextBox
    Friend WithEvents Id As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Emissao As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Hora As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ChaveAcesso As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Protocolo As System.Windows.Forms.TextBox
    Friend WithEvents TipoTransporte As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CidadeO As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents UFD As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TipoEmitente As System.Windows.Forms.ComboBox
    Friend WithEvents UFO As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CidadeD As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PlacaVeiculo As System.Windows.Forms.ComboBox
    Friend WithEvents Tara As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Capacidade_Maxima_Veiculo As System.Windows.Forms.TextBox
    Friend WithEvents UFVeiculo As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TipoProprietario_Veiculo As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CPFMotorista As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Funcionario As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents GridNFe As System.Windows.Forms.DataGridView
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CmdPesquisarNFe As System.Windows.Forms.Button
    Friend WithEvents QuantidadeNFe As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ValorTotalCarga As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents PesoCarga As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents UNCarga As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents CmdSalvar As System.Windows.Forms.Button
    Friend WithEvents CmdTransmitir As System.Windows.Forms.Button
    Friend WithEvents Status As TextBox
    Friend WithEvents GNumeroNF As DataGridViewTextBoxColumn
    Friend WithEvents GEmissao As DataGridViewTextBoxColumn
    Friend WithEvents GChaveAcesso As DataGridViewTextBoxColumn
    Friend WithEvents GCliente As DataGridViewTextBoxColumn
    Friend WithEvents GCidade As DataGridViewTextBoxColumn
    Friend WithEvents GUF As DataGridViewTextBoxColumn
    Friend WithEvents GValor As DataGridViewTextBoxColumn
    Friend WithEvents GId As DataGridViewTextBoxColumn
    Friend WithEvents Capacidade_Maxima_Veiculo_M3 As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents ErroRetorno As TextBox

    'Written from the controls the form's files declare and use (no designer file came with it).
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdConfiguracao = New System.Windows.Forms.ToolStripMenuItem()
        Me.NumeroNF = New System.Windows.Forms.TextBox()
        Me.Id = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Emissao = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Hora = New System.Windows.Forms.MaskedTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Protocolo = New System.Windows.Forms.TextBox()
        Me.TipoTransporte = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CidadeO = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.UFD = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TipoEmitente = New System.Windows.Forms.ComboBox()
        Me.UFO = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CidadeD = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PlacaVeiculo = New System.Windows.Forms.ComboBox()
        Me.Tara = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Capacidade_Maxima_Veiculo = New System.Windows.Forms.TextBox()
        Me.UFVeiculo = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TipoProprietario_Veiculo = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CPFMotorista = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Funcionario = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GridNFe = New System.Windows.Forms.DataGridView()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CmdPesquisarNFe = New System.Windows.Forms.Button()
        Me.QuantidadeNFe = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ValorTotalCarga = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.PesoCarga = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.UNCarga = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.CmdTransmitir = New System.Windows.Forms.Button()
        Me.Status = New System.Windows.Forms.TextBox()
        Me.GNumeroNF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GEmissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GChaveAcesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GUF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Capacidade_Maxima_Veiculo_M3 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ErroRetorno = New System.Windows.Forms.TextBox()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.CmdPesuisarMDFe = New System.Windows.Forms.Button()
        Me.CmdExcluirChaves = New System.Windows.Forms.Button()
        Me.CmdEncerramento = New System.Windows.Forms.ToolStripMenuItem()
        Me.Renavam = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupTerceirizado = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.RNTRCProprietario_Veiculo = New System.Windows.Forms.TextBox()
        Me.IEProprietario_Veiculo = New System.Windows.Forms.TextBox()
        Me.CNPJCPFProprietario_Veiculo = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.NCM = New System.Windows.Forms.TextBox()
        Me.CboTpCarga = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Barra = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.CboProduto = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CEPCarrega = New System.Windows.Forms.MaskedTextBox()
        Me.LongitudeCarrega = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LatitudeCarrega = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LongitudeDescarrega = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.LatitudeDescarrega = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CEPDescarrega = New System.Windows.Forms.MaskedTextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.indPag = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.ValorContrato = New System.Windows.Forms.TextBox()
        Me.NomeProprietario_Veiculo = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupTerceirizado.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.GridNFe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmdConfiguracao, Me.CmdEncerramento})
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        Me.MenuToolStripMenuItem.Text = "Menu"
        Me.CmdConfiguracao.Name = "CmdConfiguracao"
        Me.CmdConfiguracao.Text = "Configuração"
        Me.CmdEncerramento.Name = "CmdEncerramento"
        Me.CmdEncerramento.Text = "Encerramento / Cancelamento"
        Me.Id.Location = New System.Drawing.Point(10, 51)
        Me.Id.Name = "Id"
        Me.Id.Size = New System.Drawing.Size(50, 21)
        Me.Id.TabIndex = 0
        Me.Id.Visible = False
        Me.Controls.Add(Me.Id)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(70, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Número"
        Me.Controls.Add(Me.Label1)
        Me.NumeroNF.Location = New System.Drawing.Point(70, 51)
        Me.NumeroNF.Name = "NumeroNF"
        Me.NumeroNF.Size = New System.Drawing.Size(80, 21)
        Me.NumeroNF.TabIndex = 1
        Me.Controls.Add(Me.NumeroNF)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(160, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Emissão"
        Me.Controls.Add(Me.Label2)
        Me.Emissao.Location = New System.Drawing.Point(160, 51)
        Me.Emissao.Name = "Emissao"
        Me.Emissao.Size = New System.Drawing.Size(80, 21)
        Me.Emissao.TabIndex = 2
        Me.Emissao.Mask = "00/00/0000"
        Me.Controls.Add(Me.Emissao)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(250, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Hora"
        Me.Controls.Add(Me.Label3)
        Me.Hora.Location = New System.Drawing.Point(250, 51)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(50, 21)
        Me.Hora.TabIndex = 3
        Me.Hora.Mask = "00:00"
        Me.Controls.Add(Me.Hora)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(310, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Chave de Acesso"
        Me.Controls.Add(Me.Label4)
        Me.ChaveAcesso.Location = New System.Drawing.Point(310, 51)
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.Size = New System.Drawing.Size(310, 21)
        Me.ChaveAcesso.TabIndex = 4
        Me.Controls.Add(Me.ChaveAcesso)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(630, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Protocolo"
        Me.Controls.Add(Me.Label5)
        Me.Protocolo.Location = New System.Drawing.Point(630, 51)
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.Size = New System.Drawing.Size(150, 21)
        Me.Protocolo.TabIndex = 5
        Me.Controls.Add(Me.Protocolo)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Situação"
        Me.Controls.Add(Me.Label6)
        Me.Status.Location = New System.Drawing.Point(10, 96)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(160, 21)
        Me.Status.TabIndex = 6
        Me.Controls.Add(Me.Status)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(180, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Tipo de Transporte"
        Me.Controls.Add(Me.Label7)
        Me.TipoTransporte.Location = New System.Drawing.Point(180, 96)
        Me.TipoTransporte.Name = "TipoTransporte"
        Me.TipoTransporte.Size = New System.Drawing.Size(170, 21)
        Me.TipoTransporte.TabIndex = 7
        Me.TipoTransporte.Items.AddRange(New Object() {"1-Rodoviário", "2-Aéreo", "3-Aquaviário", "4-Ferroviário"})
        Me.Controls.Add(Me.TipoTransporte)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(360, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Tipo de Emitente"
        Me.Controls.Add(Me.Label10)
        Me.TipoEmitente.Location = New System.Drawing.Point(360, 96)
        Me.TipoEmitente.Name = "TipoEmitente"
        Me.TipoEmitente.Size = New System.Drawing.Size(260, 21)
        Me.TipoEmitente.TabIndex = 8
        Me.TipoEmitente.Items.AddRange(New Object() {"1-Prestador de serviço de transporte", "2-Transportador de carga própria"})
        Me.Controls.Add(Me.TipoEmitente)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 125)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Cidade de Origem"
        Me.Controls.Add(Me.Label8)
        Me.CidadeO.Location = New System.Drawing.Point(10, 141)
        Me.CidadeO.Name = "CidadeO"
        Me.CidadeO.Size = New System.Drawing.Size(250, 21)
        Me.CidadeO.TabIndex = 9
        Me.Controls.Add(Me.CidadeO)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(270, 125)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "UF"
        Me.Controls.Add(Me.Label11)
        Me.UFO.Location = New System.Drawing.Point(270, 141)
        Me.UFO.Name = "UFO"
        Me.UFO.Size = New System.Drawing.Size(55, 21)
        Me.UFO.TabIndex = 10
        Me.UFO.Items.AddRange(New Object() {"AC", "AL", "AM", "AP", "BA", "CE", "DF", "ES", "GO", "MA", "MG", "MS", "MT", "PA", "PB", "PE", "PI", "PR", "RJ", "RN", "RO", "RR", "RS", "SC", "SE", "SP", "TO"})
        Me.Controls.Add(Me.UFO)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(335, 125)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Cidade de Destino"
        Me.Controls.Add(Me.Label9)
        Me.CidadeD.Location = New System.Drawing.Point(335, 141)
        Me.CidadeD.Name = "CidadeD"
        Me.CidadeD.Size = New System.Drawing.Size(250, 21)
        Me.CidadeD.TabIndex = 11
        Me.Controls.Add(Me.CidadeD)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(595, 125)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "UF"
        Me.Controls.Add(Me.Label12)
        Me.UFD.Location = New System.Drawing.Point(595, 141)
        Me.UFD.Name = "UFD"
        Me.UFD.Size = New System.Drawing.Size(55, 21)
        Me.UFD.TabIndex = 12
        Me.UFD.Items.AddRange(New Object() {"AC", "AL", "AM", "AP", "BA", "CE", "DF", "ES", "GO", "MA", "MG", "MS", "MT", "PA", "PB", "PE", "PI", "PR", "RJ", "RN", "RO", "RR", "RS", "SC", "SE", "SP", "TO"})
        Me.Controls.Add(Me.UFD)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Placa"
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.PlacaVeiculo.Location = New System.Drawing.Point(10, 36)
        Me.PlacaVeiculo.Name = "PlacaVeiculo"
        Me.PlacaVeiculo.Size = New System.Drawing.Size(90, 21)
        Me.PlacaVeiculo.TabIndex = 13
        Me.GroupBox1.Controls.Add(Me.PlacaVeiculo)
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(110, 20)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Renavam"
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.Renavam.Location = New System.Drawing.Point(110, 36)
        Me.Renavam.Name = "Renavam"
        Me.Renavam.Size = New System.Drawing.Size(110, 21)
        Me.Renavam.TabIndex = 14
        Me.GroupBox1.Controls.Add(Me.Renavam)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(230, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Tara (KG)"
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.Tara.Location = New System.Drawing.Point(230, 36)
        Me.Tara.Name = "Tara"
        Me.Tara.Size = New System.Drawing.Size(80, 21)
        Me.Tara.TabIndex = 15
        Me.GroupBox1.Controls.Add(Me.Tara)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(320, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Capacidade (KG)"
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.Capacidade_Maxima_Veiculo.Location = New System.Drawing.Point(320, 36)
        Me.Capacidade_Maxima_Veiculo.Name = "Capacidade_Maxima_Veiculo"
        Me.Capacidade_Maxima_Veiculo.Size = New System.Drawing.Size(100, 21)
        Me.Capacidade_Maxima_Veiculo.TabIndex = 16
        Me.GroupBox1.Controls.Add(Me.Capacidade_Maxima_Veiculo)
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(430, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Capacidade (M3)"
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.Capacidade_Maxima_Veiculo_M3.Location = New System.Drawing.Point(430, 36)
        Me.Capacidade_Maxima_Veiculo_M3.Name = "Capacidade_Maxima_Veiculo_M3"
        Me.Capacidade_Maxima_Veiculo_M3.Size = New System.Drawing.Size(100, 21)
        Me.Capacidade_Maxima_Veiculo_M3.TabIndex = 17
        Me.GroupBox1.Controls.Add(Me.Capacidade_Maxima_Veiculo_M3)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(540, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "UF"
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.UFVeiculo.Location = New System.Drawing.Point(540, 36)
        Me.UFVeiculo.Name = "UFVeiculo"
        Me.UFVeiculo.Size = New System.Drawing.Size(55, 21)
        Me.UFVeiculo.TabIndex = 18
        Me.UFVeiculo.Items.AddRange(New Object() {"AC", "AL", "AM", "AP", "BA", "CE", "DF", "ES", "GO", "MA", "MG", "MS", "MT", "PA", "PB", "PE", "PI", "PR", "RJ", "RN", "RO", "RR", "RS", "SC", "SE", "SP", "TO"})
        Me.GroupBox1.Controls.Add(Me.UFVeiculo)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(605, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Proprietário"
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.TipoProprietario_Veiculo.Location = New System.Drawing.Point(605, 36)
        Me.TipoProprietario_Veiculo.Name = "TipoProprietario_Veiculo"
        Me.TipoProprietario_Veiculo.Size = New System.Drawing.Size(120, 21)
        Me.TipoProprietario_Veiculo.TabIndex = 19
        Me.TipoProprietario_Veiculo.Items.AddRange(New Object() {"0-Emitente", "1-Terceirizado"})
        Me.GroupBox1.Controls.Add(Me.TipoProprietario_Veiculo)
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(10, 65)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Motorista"
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.Funcionario.Location = New System.Drawing.Point(10, 81)
        Me.Funcionario.Name = "Funcionario"
        Me.Funcionario.Size = New System.Drawing.Size(300, 21)
        Me.Funcionario.TabIndex = 20
        Me.GroupBox1.Controls.Add(Me.Funcionario)
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(320, 65)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "CPF do Motorista"
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.CPFMotorista.Location = New System.Drawing.Point(320, 81)
        Me.CPFMotorista.Name = "CPFMotorista"
        Me.CPFMotorista.Size = New System.Drawing.Size(130, 21)
        Me.CPFMotorista.TabIndex = 21
        Me.GroupBox1.Controls.Add(Me.CPFMotorista)
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(10, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Produto Predominante"
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.CboProduto.Location = New System.Drawing.Point(10, 26)
        Me.CboProduto.Name = "CboProduto"
        Me.CboProduto.Size = New System.Drawing.Size(300, 21)
        Me.CboProduto.TabIndex = 22
        Me.TabPage1.Controls.Add(Me.CboProduto)
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(320, 10)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Código de Barras"
        Me.TabPage1.Controls.Add(Me.Label35)
        Me.Barra.Location = New System.Drawing.Point(320, 26)
        Me.Barra.Name = "Barra"
        Me.Barra.Size = New System.Drawing.Size(130, 21)
        Me.Barra.TabIndex = 23
        Me.TabPage1.Controls.Add(Me.Barra)
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(460, 10)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "NCM"
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.NCM.Location = New System.Drawing.Point(460, 26)
        Me.NCM.Name = "NCM"
        Me.NCM.Size = New System.Drawing.Size(90, 21)
        Me.NCM.TabIndex = 24
        Me.TabPage1.Controls.Add(Me.NCM)
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(560, 10)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Tipo de Carga"
        Me.TabPage1.Controls.Add(Me.Label34)
        Me.CboTpCarga.Location = New System.Drawing.Point(560, 26)
        Me.CboTpCarga.Name = "CboTpCarga"
        Me.CboTpCarga.Size = New System.Drawing.Size(200, 21)
        Me.CboTpCarga.TabIndex = 25
        Me.TabPage1.Controls.Add(Me.CboTpCarga)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(10, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Nome"
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.NomeProprietario_Veiculo.Location = New System.Drawing.Point(10, 26)
        Me.NomeProprietario_Veiculo.Name = "NomeProprietario_Veiculo"
        Me.NomeProprietario_Veiculo.Size = New System.Drawing.Size(300, 21)
        Me.NomeProprietario_Veiculo.TabIndex = 26
        Me.TabPage2.Controls.Add(Me.NomeProprietario_Veiculo)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(320, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "CNPJ/CPF"
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.CNPJCPFProprietario_Veiculo.Location = New System.Drawing.Point(320, 26)
        Me.CNPJCPFProprietario_Veiculo.Name = "CNPJCPFProprietario_Veiculo"
        Me.CNPJCPFProprietario_Veiculo.Size = New System.Drawing.Size(140, 21)
        Me.CNPJCPFProprietario_Veiculo.TabIndex = 27
        Me.TabPage2.Controls.Add(Me.CNPJCPFProprietario_Veiculo)
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(470, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Inscrição Estadual"
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.IEProprietario_Veiculo.Location = New System.Drawing.Point(470, 26)
        Me.IEProprietario_Veiculo.Name = "IEProprietario_Veiculo"
        Me.IEProprietario_Veiculo.Size = New System.Drawing.Size(120, 21)
        Me.IEProprietario_Veiculo.TabIndex = 28
        Me.TabPage2.Controls.Add(Me.IEProprietario_Veiculo)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(600, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "RNTRC"
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.RNTRCProprietario_Veiculo.Location = New System.Drawing.Point(600, 26)
        Me.RNTRCProprietario_Veiculo.Name = "RNTRCProprietario_Veiculo"
        Me.RNTRCProprietario_Veiculo.Size = New System.Drawing.Size(100, 21)
        Me.RNTRCProprietario_Veiculo.TabIndex = 29
        Me.TabPage2.Controls.Add(Me.RNTRCProprietario_Veiculo)
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(10, 10)
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "CEP Carregamento"
        Me.TabPage3.Controls.Add(Me.Label36)
        Me.CEPCarrega.Location = New System.Drawing.Point(10, 26)
        Me.CEPCarrega.Name = "CEPCarrega"
        Me.CEPCarrega.Size = New System.Drawing.Size(90, 21)
        Me.CEPCarrega.TabIndex = 30
        Me.CEPCarrega.Mask = "00000-000"
        Me.TabPage3.Controls.Add(Me.CEPCarrega)
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(110, 10)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Latitude"
        Me.TabPage3.Controls.Add(Me.Label37)
        Me.LatitudeCarrega.Location = New System.Drawing.Point(110, 26)
        Me.LatitudeCarrega.Name = "LatitudeCarrega"
        Me.LatitudeCarrega.Size = New System.Drawing.Size(110, 21)
        Me.LatitudeCarrega.TabIndex = 31
        Me.TabPage3.Controls.Add(Me.LatitudeCarrega)
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(230, 10)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Longitude"
        Me.TabPage3.Controls.Add(Me.Label38)
        Me.LongitudeCarrega.Location = New System.Drawing.Point(230, 26)
        Me.LongitudeCarrega.Name = "LongitudeCarrega"
        Me.LongitudeCarrega.Size = New System.Drawing.Size(110, 21)
        Me.LongitudeCarrega.TabIndex = 32
        Me.TabPage3.Controls.Add(Me.LongitudeCarrega)
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(350, 10)
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "CEP Descarregamento"
        Me.TabPage3.Controls.Add(Me.Label41)
        Me.CEPDescarrega.Location = New System.Drawing.Point(350, 26)
        Me.CEPDescarrega.Name = "CEPDescarrega"
        Me.CEPDescarrega.Size = New System.Drawing.Size(110, 21)
        Me.CEPDescarrega.TabIndex = 33
        Me.CEPDescarrega.Mask = "00000-000"
        Me.TabPage3.Controls.Add(Me.CEPDescarrega)
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(470, 10)
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "Latitude"
        Me.TabPage3.Controls.Add(Me.Label40)
        Me.LatitudeDescarrega.Location = New System.Drawing.Point(470, 26)
        Me.LatitudeDescarrega.Name = "LatitudeDescarrega"
        Me.LatitudeDescarrega.Size = New System.Drawing.Size(110, 21)
        Me.LatitudeDescarrega.TabIndex = 34
        Me.TabPage3.Controls.Add(Me.LatitudeDescarrega)
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(590, 10)
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "Longitude"
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.LongitudeDescarrega.Location = New System.Drawing.Point(590, 26)
        Me.LongitudeDescarrega.Name = "LongitudeDescarrega"
        Me.LongitudeDescarrega.Size = New System.Drawing.Size(110, 21)
        Me.LongitudeDescarrega.TabIndex = 35
        Me.TabPage3.Controls.Add(Me.LongitudeDescarrega)
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(10, 10)
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "Forma de Pagamento"
        Me.TabPage5.Controls.Add(Me.Label42)
        Me.indPag.Location = New System.Drawing.Point(10, 26)
        Me.indPag.Name = "indPag"
        Me.indPag.Size = New System.Drawing.Size(150, 21)
        Me.indPag.TabIndex = 36
        Me.indPag.Items.AddRange(New Object() {"0-A Vista", "1-A Prazo"})
        Me.TabPage5.Controls.Add(Me.indPag)
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(170, 10)
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "Valor do Contrato"
        Me.TabPage5.Controls.Add(Me.Label43)
        Me.ValorContrato.Location = New System.Drawing.Point(170, 26)
        Me.ValorContrato.Name = "ValorContrato"
        Me.ValorContrato.Size = New System.Drawing.Size(120, 21)
        Me.ValorContrato.TabIndex = 37
        Me.TabPage5.Controls.Add(Me.ValorContrato)
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(10, 590)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Quantidade NF-e"
        Me.Controls.Add(Me.Label28)
        Me.QuantidadeNFe.Location = New System.Drawing.Point(10, 606)
        Me.QuantidadeNFe.Name = "QuantidadeNFe"
        Me.QuantidadeNFe.Size = New System.Drawing.Size(90, 21)
        Me.QuantidadeNFe.TabIndex = 38
        Me.Controls.Add(Me.QuantidadeNFe)
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(110, 590)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "Valor Total da Carga"
        Me.Controls.Add(Me.Label29)
        Me.ValorTotalCarga.Location = New System.Drawing.Point(110, 606)
        Me.ValorTotalCarga.Name = "ValorTotalCarga"
        Me.ValorTotalCarga.Size = New System.Drawing.Size(120, 21)
        Me.ValorTotalCarga.TabIndex = 39
        Me.Controls.Add(Me.ValorTotalCarga)
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(240, 590)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Peso da Carga"
        Me.Controls.Add(Me.Label30)
        Me.PesoCarga.Location = New System.Drawing.Point(240, 606)
        Me.PesoCarga.Name = "PesoCarga"
        Me.PesoCarga.Size = New System.Drawing.Size(100, 21)
        Me.PesoCarga.TabIndex = 40
        Me.Controls.Add(Me.PesoCarga)
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(350, 590)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "Unidade"
        Me.Controls.Add(Me.Label31)
        Me.UNCarga.Location = New System.Drawing.Point(350, 606)
        Me.UNCarga.Name = "UNCarga"
        Me.UNCarga.Size = New System.Drawing.Size(70, 21)
        Me.UNCarga.TabIndex = 41
        Me.UNCarga.Items.AddRange(New Object() {"KG", "L", "M3", "UN"})
        Me.Controls.Add(Me.UNCarga)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 170)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(880, 110)
        Me.GroupBox1.Text = "Veículo e Motorista"
        Me.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Produto Predominante"
        Me.GroupTerceirizado.Controls.Add(Me.TabPage1)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Proprietário do Veículo"
        Me.GroupTerceirizado.Controls.Add(Me.TabPage2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "Carregamento / Descarregamento"
        Me.GroupTerceirizado.Controls.Add(Me.TabPage3)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Text = "Pagamento"
        Me.GroupTerceirizado.Controls.Add(Me.TabPage5)
        Me.GroupTerceirizado.Location = New System.Drawing.Point(10, 285)
        Me.GroupTerceirizado.Name = "GroupTerceirizado"
        Me.GroupTerceirizado.Size = New System.Drawing.Size(880, 90)
        Me.GroupTerceirizado.Enabled = False
        Me.Controls.Add(Me.GroupTerceirizado)
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 385)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "NF-e Vinculadas"
        Me.Controls.Add(Me.Label25)
        Me.CmdPesquisarNFe.Location = New System.Drawing.Point(640, 380)
        Me.CmdPesquisarNFe.Name = "CmdPesquisarNFe"
        Me.CmdPesquisarNFe.Size = New System.Drawing.Size(120, 25)
        Me.CmdPesquisarNFe.Text = "Pesquisar NF-e"
        Me.Controls.Add(Me.CmdPesquisarNFe)
        Me.CmdExcluirChaves.Location = New System.Drawing.Point(770, 380)
        Me.CmdExcluirChaves.Name = "CmdExcluirChaves"
        Me.CmdExcluirChaves.Size = New System.Drawing.Size(120, 25)
        Me.CmdExcluirChaves.Text = "Excluir Chaves"
        Me.Controls.Add(Me.CmdExcluirChaves)
        Me.GridNFe.AllowUserToAddRows = False
        Me.GridNFe.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GNumeroNF, Me.GEmissao, Me.GChaveAcesso, Me.GCliente, Me.GCidade, Me.GUF, Me.GValor, Me.GId})
        Me.GridNFe.Location = New System.Drawing.Point(10, 410)
        Me.GridNFe.Name = "GridNFe"
        Me.GridNFe.ReadOnly = True
        Me.GridNFe.Size = New System.Drawing.Size(880, 170)
        Me.Controls.Add(Me.GridNFe)
        Me.GNumeroNF.DataPropertyName = "NumeroNF"
        Me.GNumeroNF.HeaderText = "Número"
        Me.GNumeroNF.Name = "GNumeroNF"
        Me.GNumeroNF.Width = 70
        Me.GEmissao.DataPropertyName = "Emissao"
        Me.GEmissao.HeaderText = "Emissão"
        Me.GEmissao.Name = "GEmissao"
        Me.GEmissao.Width = 80
        Me.GChaveAcesso.DataPropertyName = "ChaveAcesso"
        Me.GChaveAcesso.HeaderText = "Chave de Acesso"
        Me.GChaveAcesso.Name = "GChaveAcesso"
        Me.GChaveAcesso.Width = 290
        Me.GCliente.DataPropertyName = "NomeCliente"
        Me.GCliente.HeaderText = "Cliente"
        Me.GCliente.Name = "GCliente"
        Me.GCliente.Width = 180
        Me.GCidade.DataPropertyName = "Cidade"
        Me.GCidade.HeaderText = "Cidade"
        Me.GCidade.Name = "GCidade"
        Me.GCidade.Width = 120
        Me.GUF.DataPropertyName = "UF"
        Me.GUF.HeaderText = "UF"
        Me.GUF.Name = "GUF"
        Me.GUF.Width = 35
        Me.GValor.DataPropertyName = "ValorTotal"
        Me.GValor.HeaderText = "Valor"
        Me.GValor.Name = "GValor"
        Me.GValor.Width = 80
        Me.GId.DataPropertyName = "Id"
        Me.GId.HeaderText = "Id"
        Me.GId.Name = "GId"
        Me.GId.Width = 40
        Me.GId.Visible = False
        Me.ErroRetorno.Location = New System.Drawing.Point(10, 640)
        Me.ErroRetorno.Multiline = True
        Me.ErroRetorno.Name = "ErroRetorno"
        Me.ErroRetorno.ReadOnly = True
        Me.ErroRetorno.Size = New System.Drawing.Size(440, 50)
        Me.Controls.Add(Me.ErroRetorno)
        Me.CmdNovo.Location = New System.Drawing.Point(460, 650)
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.Size = New System.Drawing.Size(100, 30)
        Me.CmdNovo.Text = "Novo"
        Me.Controls.Add(Me.CmdNovo)
        Me.CmdPesuisarMDFe.Location = New System.Drawing.Point(565, 650)
        Me.CmdPesuisarMDFe.Name = "CmdPesuisarMDFe"
        Me.CmdPesuisarMDFe.Size = New System.Drawing.Size(100, 30)
        Me.CmdPesuisarMDFe.Text = "Pesquisar MDF-e"
        Me.Controls.Add(Me.CmdPesuisarMDFe)
        Me.CmdSalvar.Location = New System.Drawing.Point(670, 650)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(100, 30)
        Me.CmdSalvar.Text = "Salvar"
        Me.Controls.Add(Me.CmdSalvar)
        Me.CmdTransmitir.Location = New System.Drawing.Point(775, 650)
        Me.CmdTransmitir.Name = "CmdTransmitir"
        Me.CmdTransmitir.Size = New System.Drawing.Size(100, 30)
        Me.CmdTransmitir.Text = "Transmitir"
        Me.Controls.Add(Me.CmdTransmitir)
        Me.PictureBox1.Location = New System.Drawing.Point(800, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(90, 40)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 700)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmNotaFiscalMDFe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MDF-e - Manifesto Eletrônico de Documentos Fiscais"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupTerceirizado.ResumeLayout(False)
        CType(Me.GridNFe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
