<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMDF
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TipoEmitente = New System.Windows.Forms.ComboBox()
        Me.TipoTransportador = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumeroMDF = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Codigo = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Protocolo = New System.Windows.Forms.TextBox()
        Me.Modalidade = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.HoraViagem = New System.Windows.Forms.MaskedTextBox()
        Me.Emissao = New System.Windows.Forms.DateTimePicker()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.HoraEmissao = New System.Windows.Forms.MaskedTextBox()
        Me.FormaEmissao = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.IBGECidadeCarregamento = New System.Windows.Forms.TextBox()
        Me.UFCarregamento = New System.Windows.Forms.ComboBox()
        Me.MunicipioCarregamento = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.IBGECidadeDesCarregamento = New System.Windows.Forms.TextBox()
        Me.UFDescarregamento = New System.Windows.Forms.ComboBox()
        Me.MunicipioDesCarregamento = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.UFVeiculo = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CPF_CNPJ_Motorista = New System.Windows.Forms.TextBox()
        Me.Motorista = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TipoCarroceria = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TipoRodado = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Tara = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Placa = New System.Windows.Forms.MaskedTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RNTRC = New System.Windows.Forms.TextBox()
        Me.DataViagem = New System.Windows.Forms.DateTimePicker()
        Me.CmdSelecionarNFe = New System.Windows.Forms.Button()
        Me.Itens = New System.Windows.Forms.DataGridView()
        Me.Selecionar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TxtCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumeroNota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtChaveAcesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtEmissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Status = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Modelo = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Serie = New System.Windows.Forms.TextBox()
        Me.CmdGeraMDF = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(216, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tipo de Emitente"
        '
        'TipoEmitente
        '
        Me.TipoEmitente.FormattingEnabled = True
        Me.TipoEmitente.Items.AddRange(New Object() {"1- Prestador de serviço de transporte ", "2- Transportador de Carga Própria ", "3- Prestador de serviço de transporte que emitirá CT-e Globalizado"})
        Me.TipoEmitente.Location = New System.Drawing.Point(219, 65)
        Me.TipoEmitente.Name = "TipoEmitente"
        Me.TipoEmitente.Size = New System.Drawing.Size(196, 21)
        Me.TipoEmitente.TabIndex = 10
        Me.TipoEmitente.Text = "2- Transportador de Carga Própria "
        '
        'TipoTransportador
        '
        Me.TipoTransportador.FormattingEnabled = True
        Me.TipoTransportador.Items.AddRange(New Object() {"1- ETC (Empresas de Transporte Rodoviário de Carga)", "2- TAC (Transportador Autônomo de Cargas)", "3- CTC (Cooperativa de Transporte Rodoviário de Cargas)"})
        Me.TipoTransportador.Location = New System.Drawing.Point(421, 65)
        Me.TipoTransportador.Name = "TipoTransportador"
        Me.TipoTransportador.Size = New System.Drawing.Size(196, 21)
        Me.TipoTransportador.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(418, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tipo de Transportador"
        '
        'NumeroMDF
        '
        Me.NumeroMDF.Location = New System.Drawing.Point(12, 23)
        Me.NumeroMDF.Name = "NumeroMDF"
        Me.NumeroMDF.Size = New System.Drawing.Size(63, 20)
        Me.NumeroMDF.TabIndex = 0
        Me.NumeroMDF.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Nº MDF"
        '
        'Codigo
        '
        Me.Codigo.AutoSize = True
        Me.Codigo.Location = New System.Drawing.Point(901, 24)
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(40, 13)
        Me.Codigo.TabIndex = 6
        Me.Codigo.Text = "Codigo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(84, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Chave Acesso"
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.Location = New System.Drawing.Point(81, 23)
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.Size = New System.Drawing.Size(270, 20)
        Me.ChaveAcesso.TabIndex = 1
        Me.ChaveAcesso.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(354, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Protocolo"
        '
        'Protocolo
        '
        Me.Protocolo.Location = New System.Drawing.Point(357, 23)
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.Size = New System.Drawing.Size(119, 20)
        Me.Protocolo.TabIndex = 2
        Me.Protocolo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Modalidade
        '
        Me.Modalidade.Enabled = False
        Me.Modalidade.FormattingEnabled = True
        Me.Modalidade.Items.AddRange(New Object() {"1- Rodoviário; ", "2- Aéreo; ", "3- Aquaviário; ", "4- Ferroviário."})
        Me.Modalidade.Location = New System.Drawing.Point(620, 65)
        Me.Modalidade.Name = "Modalidade"
        Me.Modalidade.Size = New System.Drawing.Size(134, 21)
        Me.Modalidade.TabIndex = 12
        Me.Modalidade.Text = "1- Rodoviário; "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(620, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Modalidade"
        '
        'HoraViagem
        '
        Me.HoraViagem.Location = New System.Drawing.Point(698, 22)
        Me.HoraViagem.Mask = "99:99"
        Me.HoraViagem.Name = "HoraViagem"
        Me.HoraViagem.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.HoraViagem.Size = New System.Drawing.Size(54, 20)
        Me.HoraViagem.TabIndex = 6
        '
        'Emissao
        '
        Me.Emissao.CustomFormat = "dd/MM/yy"
        Me.Emissao.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Emissao.Location = New System.Drawing.Point(482, 23)
        Me.Emissao.Name = "Emissao"
        Me.Emissao.Size = New System.Drawing.Size(76, 20)
        Me.Emissao.TabIndex = 3
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(622, 7)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(70, 13)
        Me.Label38.TabIndex = 188
        Me.Label38.Text = "Iníco Viagem"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(479, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 187
        Me.Label7.Text = "Emissão"
        '
        'HoraEmissao
        '
        Me.HoraEmissao.Location = New System.Drawing.Point(564, 22)
        Me.HoraEmissao.Mask = "99:99"
        Me.HoraEmissao.Name = "HoraEmissao"
        Me.HoraEmissao.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.HoraEmissao.Size = New System.Drawing.Size(51, 20)
        Me.HoraEmissao.TabIndex = 4
        '
        'FormaEmissao
        '
        Me.FormaEmissao.FormattingEnabled = True
        Me.FormaEmissao.Items.AddRange(New Object() {"1- Normal", "2- Contingência"})
        Me.FormaEmissao.Location = New System.Drawing.Point(113, 65)
        Me.FormaEmissao.Name = "FormaEmissao"
        Me.FormaEmissao.Size = New System.Drawing.Size(100, 21)
        Me.FormaEmissao.TabIndex = 9
        Me.FormaEmissao.Text = "1- Normal"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(114, 52)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 13)
        Me.Label28.TabIndex = 192
        Me.Label28.Text = " Forma de Emissão"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.IBGECidadeCarregamento)
        Me.GroupBox1.Controls.Add(Me.UFCarregamento)
        Me.GroupBox1.Controls.Add(Me.MunicipioCarregamento)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 106)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(388, 67)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Carregamento"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(228, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(57, 13)
        Me.Label23.TabIndex = 200
        Me.Label23.Text = "Cod. IBGE"
        '
        'IBGECidadeCarregamento
        '
        Me.IBGECidadeCarregamento.Location = New System.Drawing.Point(230, 34)
        Me.IBGECidadeCarregamento.Name = "IBGECidadeCarregamento"
        Me.IBGECidadeCarregamento.Size = New System.Drawing.Size(152, 20)
        Me.IBGECidadeCarregamento.TabIndex = 199
        Me.IBGECidadeCarregamento.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'UFCarregamento
        '
        Me.UFCarregamento.FormattingEnabled = True
        Me.UFCarregamento.Items.AddRange(New Object() {"AC", "AL", "AP", "AM", "BA", "CE", "DF", "ES", "GO", "MA", "MT", "MS", "MG", "PA", "PB", "PR", "PE", "PI", "RJ", "RN", "RS", "RO", "RR", "SC", "SP", "SE", "TO"})
        Me.UFCarregamento.Location = New System.Drawing.Point(6, 34)
        Me.UFCarregamento.Name = "UFCarregamento"
        Me.UFCarregamento.Size = New System.Drawing.Size(46, 21)
        Me.UFCarregamento.TabIndex = 0
        Me.UFCarregamento.Text = "MG"
        '
        'MunicipioCarregamento
        '
        Me.MunicipioCarregamento.FormattingEnabled = True
        Me.MunicipioCarregamento.Location = New System.Drawing.Point(58, 35)
        Me.MunicipioCarregamento.Name = "MunicipioCarregamento"
        Me.MunicipioCarregamento.Size = New System.Drawing.Size(166, 21)
        Me.MunicipioCarregamento.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(59, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 13)
        Me.Label10.TabIndex = 198
        Me.Label10.Text = "Municipio"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 13)
        Me.Label8.TabIndex = 196
        Me.Label8.Text = "UF "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.IBGECidadeDesCarregamento)
        Me.GroupBox2.Controls.Add(Me.UFDescarregamento)
        Me.GroupBox2.Controls.Add(Me.MunicipioDesCarregamento)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 179)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 72)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Descarregamento"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(229, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(57, 13)
        Me.Label24.TabIndex = 202
        Me.Label24.Text = "Cod. IBGE"
        '
        'IBGECidadeDesCarregamento
        '
        Me.IBGECidadeDesCarregamento.Location = New System.Drawing.Point(231, 36)
        Me.IBGECidadeDesCarregamento.Name = "IBGECidadeDesCarregamento"
        Me.IBGECidadeDesCarregamento.Size = New System.Drawing.Size(152, 20)
        Me.IBGECidadeDesCarregamento.TabIndex = 201
        Me.IBGECidadeDesCarregamento.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'UFDescarregamento
        '
        Me.UFDescarregamento.FormattingEnabled = True
        Me.UFDescarregamento.Items.AddRange(New Object() {"AC", "AL", "AP", "AM", "BA", "CE", "DF", "ES", "GO", "MA", "MT", "MS", "MG", "PA", "PB", "PR", "PE", "PI", "RJ", "RN", "RS", "RO", "RR", "SC", "SP", "SE", "TO"})
        Me.UFDescarregamento.Location = New System.Drawing.Point(6, 36)
        Me.UFDescarregamento.Name = "UFDescarregamento"
        Me.UFDescarregamento.Size = New System.Drawing.Size(46, 21)
        Me.UFDescarregamento.TabIndex = 0
        Me.UFDescarregamento.Text = "MG"
        '
        'MunicipioDesCarregamento
        '
        Me.MunicipioDesCarregamento.FormattingEnabled = True
        Me.MunicipioDesCarregamento.Location = New System.Drawing.Point(57, 36)
        Me.MunicipioDesCarregamento.Name = "MunicipioDesCarregamento"
        Me.MunicipioDesCarregamento.Size = New System.Drawing.Size(166, 21)
        Me.MunicipioDesCarregamento.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(58, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 198
        Me.Label11.Text = "Municipio"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 13)
        Me.Label12.TabIndex = 196
        Me.Label12.Text = "UF "
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.UFVeiculo)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.CPF_CNPJ_Motorista)
        Me.GroupBox3.Controls.Add(Me.Motorista)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.TipoCarroceria)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.TipoRodado)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Tara)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Placa)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.RNTRC)
        Me.GroupBox3.Location = New System.Drawing.Point(402, 106)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(502, 109)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Veiculo"
        '
        'UFVeiculo
        '
        Me.UFVeiculo.FormattingEnabled = True
        Me.UFVeiculo.Items.AddRange(New Object() {"AC", "AL", "AP", "AM", "BA", "CE", "DF", "ES", "GO", "MA", "MT", "MS", "MG", "PA", "PB", "PR", "PE", "PI", "RJ", "RN", "RS", "RO", "RR", "SC", "SP", "SE", "TO"})
        Me.UFVeiculo.Location = New System.Drawing.Point(155, 33)
        Me.UFVeiculo.Name = "UFVeiculo"
        Me.UFVeiculo.Size = New System.Drawing.Size(46, 21)
        Me.UFVeiculo.TabIndex = 2
        Me.UFVeiculo.Text = "MG"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(323, 59)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(59, 13)
        Me.Label19.TabIndex = 208
        Me.Label19.Text = "CPF/CNPJ"
        '
        'CPF_CNPJ_Motorista
        '
        Me.CPF_CNPJ_Motorista.Location = New System.Drawing.Point(325, 73)
        Me.CPF_CNPJ_Motorista.Name = "CPF_CNPJ_Motorista"
        Me.CPF_CNPJ_Motorista.Size = New System.Drawing.Size(171, 20)
        Me.CPF_CNPJ_Motorista.TabIndex = 7
        Me.CPF_CNPJ_Motorista.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Motorista
        '
        Me.Motorista.FormattingEnabled = True
        Me.Motorista.Location = New System.Drawing.Point(6, 73)
        Me.Motorista.Name = "Motorista"
        Me.Motorista.Size = New System.Drawing.Size(313, 21)
        Me.Motorista.TabIndex = 6
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 57)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(50, 13)
        Me.Label18.TabIndex = 206
        Me.Label18.Text = "Motorista"
        '
        'TipoCarroceria
        '
        Me.TipoCarroceria.FormattingEnabled = True
        Me.TipoCarroceria.Items.AddRange(New Object() {"00- não aplicável; ", "01- Aberta; ", "02- Fechada/Baú;", "03- Granelera; ", "04- Porta Container; ", "05- Sider "})
        Me.TipoCarroceria.Location = New System.Drawing.Point(367, 32)
        Me.TipoCarroceria.Name = "TipoCarroceria"
        Me.TipoCarroceria.Size = New System.Drawing.Size(129, 21)
        Me.TipoCarroceria.TabIndex = 5
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(364, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(94, 13)
        Me.Label17.TabIndex = 204
        Me.Label17.Text = "Tipo de Carroceria"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(156, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 13)
        Me.Label16.TabIndex = 202
        Me.Label16.Text = "UF "
        '
        'TipoRodado
        '
        Me.TipoRodado.FormattingEnabled = True
        Me.TipoRodado.Items.AddRange(New Object() {"01- Truck;", "02- Toco; ", "03- Cavalo Mecânico; ", "04- VAN; ", "05- Utilitário; ", "06- Outros. "})
        Me.TipoRodado.Location = New System.Drawing.Point(270, 32)
        Me.TipoRodado.Name = "TipoRodado"
        Me.TipoRodado.Size = New System.Drawing.Size(92, 21)
        Me.TipoRodado.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(271, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(84, 13)
        Me.Label15.TabIndex = 200
        Me.Label15.Text = "Tipo de Rodado"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(204, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Tara"
        '
        'Tara
        '
        Me.Tara.Location = New System.Drawing.Point(205, 33)
        Me.Tara.Name = "Tara"
        Me.Tara.Size = New System.Drawing.Size(59, 20)
        Me.Tara.TabIndex = 3
        Me.Tara.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(83, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(34, 13)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Placa"
        '
        'Placa
        '
        Me.Placa.Location = New System.Drawing.Point(82, 35)
        Me.Placa.Mask = "AAA-9999"
        Me.Placa.Name = "Placa"
        Me.Placa.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Placa.Size = New System.Drawing.Size(71, 20)
        Me.Placa.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "RNTRC "
        '
        'RNTRC
        '
        Me.RNTRC.Location = New System.Drawing.Point(6, 34)
        Me.RNTRC.Name = "RNTRC"
        Me.RNTRC.Size = New System.Drawing.Size(74, 20)
        Me.RNTRC.TabIndex = 0
        Me.RNTRC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DataViagem
        '
        Me.DataViagem.CustomFormat = "dd/MM/yy"
        Me.DataViagem.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DataViagem.Location = New System.Drawing.Point(621, 22)
        Me.DataViagem.Name = "DataViagem"
        Me.DataViagem.Size = New System.Drawing.Size(76, 20)
        Me.DataViagem.TabIndex = 5
        '
        'CmdSelecionarNFe
        '
        Me.CmdSelecionarNFe.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSelecionarNFe.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelecionarNFe.ForeColor = System.Drawing.Color.White
        Me.CmdSelecionarNFe.Location = New System.Drawing.Point(9, 257)
        Me.CmdSelecionarNFe.Name = "CmdSelecionarNFe"
        Me.CmdSelecionarNFe.Size = New System.Drawing.Size(237, 41)
        Me.CmdSelecionarNFe.TabIndex = 17
        Me.CmdSelecionarNFe.Text = "Selecionar NFe para o MDFe"
        Me.CmdSelecionarNFe.UseVisualStyleBackColor = False
        '
        'Itens
        '
        Me.Itens.AllowUserToAddRows = False
        Me.Itens.BackgroundColor = System.Drawing.Color.White
        Me.Itens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Itens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Selecionar, Me.TxtCodigo, Me.NumeroNota, Me.TxtChaveAcesso, Me.TxtEmissao, Me.Cliente, Me.Valor})
        Me.Itens.Location = New System.Drawing.Point(9, 304)
        Me.Itens.Name = "Itens"
        Me.Itens.RowHeadersWidth = 5
        Me.Itens.Size = New System.Drawing.Size(895, 219)
        Me.Itens.TabIndex = 204
        '
        'Selecionar
        '
        Me.Selecionar.HeaderText = "Selecionar"
        Me.Selecionar.Name = "Selecionar"
        Me.Selecionar.Width = 90
        '
        'TxtCodigo
        '
        Me.TxtCodigo.DataPropertyName = "Codigo"
        Me.TxtCodigo.HeaderText = "Código"
        Me.TxtCodigo.Name = "TxtCodigo"
        Me.TxtCodigo.ReadOnly = True
        Me.TxtCodigo.Visible = False
        Me.TxtCodigo.Width = 80
        '
        'NumeroNota
        '
        Me.NumeroNota.DataPropertyName = "NumeroNota"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NumeroNota.DefaultCellStyle = DataGridViewCellStyle1
        Me.NumeroNota.HeaderText = "Nº NF"
        Me.NumeroNota.Name = "NumeroNota"
        '
        'TxtChaveAcesso
        '
        Me.TxtChaveAcesso.DataPropertyName = "ChaveAcesso"
        Me.TxtChaveAcesso.HeaderText = "Chave acesso"
        Me.TxtChaveAcesso.Name = "TxtChaveAcesso"
        Me.TxtChaveAcesso.Width = 200
        '
        'TxtEmissao
        '
        Me.TxtEmissao.DataPropertyName = "Emissao"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxtEmissao.DefaultCellStyle = DataGridViewCellStyle2
        Me.TxtEmissao.HeaderText = "Emissão"
        Me.TxtEmissao.Name = "TxtEmissao"
        Me.TxtEmissao.ReadOnly = True
        Me.TxtEmissao.Width = 70
        '
        'Cliente
        '
        Me.Cliente.DataPropertyName = "NomeCliente"
        Me.Cliente.HeaderText = "Cliente"
        Me.Cliente.Name = "Cliente"
        Me.Cliente.ReadOnly = True
        Me.Cliente.Width = 310
        '
        'Valor
        '
        Me.Valor.DataPropertyName = "ValorNota"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.Valor.DefaultCellStyle = DataGridViewCellStyle3
        Me.Valor.HeaderText = "Valor"
        Me.Valor.Name = "Valor"
        Me.Valor.ReadOnly = True
        Me.Valor.Width = 90
        '
        'CmdSalvar
        '
        Me.CmdSalvar.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdSalvar.Location = New System.Drawing.Point(904, 49)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(144, 33)
        Me.CmdSalvar.TabIndex = 205
        Me.CmdSalvar.Text = "Salva MDF"
        Me.CmdSalvar.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Status)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Location = New System.Drawing.Point(402, 215)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(502, 83)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        '
        'Status
        '
        Me.Status.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Status.Location = New System.Drawing.Point(11, 24)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(489, 56)
        Me.Status.TabIndex = 9
        Me.Status.Text = "Em Lançamento"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 8)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(37, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Status"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(42, 13)
        Me.Label21.TabIndex = 208
        Me.Label21.Text = "Modelo"
        '
        'Modelo
        '
        Me.Modelo.Location = New System.Drawing.Point(12, 64)
        Me.Modelo.Name = "Modelo"
        Me.Modelo.Size = New System.Drawing.Size(43, 20)
        Me.Modelo.TabIndex = 7
        Me.Modelo.Text = "58"
        Me.Modelo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(57, 51)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(31, 13)
        Me.Label22.TabIndex = 210
        Me.Label22.Text = "Série"
        '
        'Serie
        '
        Me.Serie.Location = New System.Drawing.Point(59, 65)
        Me.Serie.Name = "Serie"
        Me.Serie.Size = New System.Drawing.Size(48, 20)
        Me.Serie.TabIndex = 8
        Me.Serie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdGeraMDF
        '
        Me.CmdGeraMDF.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdGeraMDF.Location = New System.Drawing.Point(904, 88)
        Me.CmdGeraMDF.Name = "CmdGeraMDF"
        Me.CmdGeraMDF.Size = New System.Drawing.Size(144, 33)
        Me.CmdGeraMDF.TabIndex = 211
        Me.CmdGeraMDF.Text = "GERAR MDF"
        Me.CmdGeraMDF.UseVisualStyleBackColor = False
        '
        'FrmMDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1061, 545)
        Me.Controls.Add(Me.CmdGeraMDF)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Serie)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Modelo)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.CmdSalvar)
        Me.Controls.Add(Me.Itens)
        Me.Controls.Add(Me.CmdSelecionarNFe)
        Me.Controls.Add(Me.DataViagem)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FormaEmissao)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.HoraEmissao)
        Me.Controls.Add(Me.HoraViagem)
        Me.Controls.Add(Me.Emissao)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Modalidade)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Protocolo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ChaveAcesso)
        Me.Controls.Add(Me.Codigo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumeroMDF)
        Me.Controls.Add(Me.TipoTransportador)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TipoEmitente)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmMDF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Emissor MDFe"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents TipoEmitente As ComboBox
    Friend WithEvents TipoTransportador As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents NumeroMDF As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Codigo As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents ChaveAcesso As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Protocolo As TextBox
    Friend WithEvents Modalidade As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents HoraViagem As MaskedTextBox
    Friend WithEvents Emissao As DateTimePicker
    Friend WithEvents Label38 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents HoraEmissao As MaskedTextBox
    Friend WithEvents FormaEmissao As ComboBox
    Friend WithEvents Label28 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents MunicipioCarregamento As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents MunicipioDesCarregamento As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label9 As Label
    Friend WithEvents RNTRC As TextBox
    Friend WithEvents TipoRodado As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Tara As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Placa As MaskedTextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Motorista As ComboBox
    Friend WithEvents Label18 As Label
    Friend WithEvents TipoCarroceria As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents CPF_CNPJ_Motorista As TextBox
    Friend WithEvents UFCarregamento As ComboBox
    Friend WithEvents UFDescarregamento As ComboBox
    Friend WithEvents UFVeiculo As ComboBox
    Friend WithEvents DataViagem As DateTimePicker
    Friend WithEvents CmdSelecionarNFe As Button
    Friend WithEvents Itens As DataGridView
    Friend WithEvents CmdSalvar As Button
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Status As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Selecionar As DataGridViewCheckBoxColumn
    Friend WithEvents TxtCodigo As DataGridViewTextBoxColumn
    Friend WithEvents NumeroNota As DataGridViewTextBoxColumn
    Friend WithEvents TxtChaveAcesso As DataGridViewTextBoxColumn
    Friend WithEvents TxtEmissao As DataGridViewTextBoxColumn
    Friend WithEvents Cliente As DataGridViewTextBoxColumn
    Friend WithEvents Valor As DataGridViewTextBoxColumn
    Friend WithEvents Label21 As Label
    Friend WithEvents Modelo As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Serie As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents IBGECidadeCarregamento As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents IBGECidadeDesCarregamento As TextBox
    Friend WithEvents CmdGeraMDF As Button
End Class
