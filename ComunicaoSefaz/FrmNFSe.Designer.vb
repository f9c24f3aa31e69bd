<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmNFSe
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.CmdPesuisarNFSe = New System.Windows.Forms.Button()
        Me.CmdNovo = New System.Windows.Forms.Button()
        Me.CmdTransmitir = New System.Windows.Forms.Button()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.Id = New System.Windows.Forms.TextBox()
        Me.Status = New System.Windows.Forms.TextBox()
        Me.ChaveAcessoDPS = New System.Windows.Forms.TextBox()
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.Hora = New System.Windows.Forms.MaskedTextBox()
        Me.Emissao = New System.Windows.Forms.MaskedTextBox()
        Me.NumeroNF = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.GCodProduto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GDescricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GcTribNac = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GcNBS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GAliqMun = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CboProduto = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ValorServico = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CmdLancarServiço = New System.Windows.Forms.Button()
        Me.CboCliente = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ValorTotal = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.CmdConfiguracao = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmdConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelarNFSeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodProduto = New System.Windows.Forms.TextBox()
        Me.ErroRetorno = New System.Windows.Forms.TextBox()
        Me.Serie = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumeroNDFSe = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.OptConveniado = New System.Windows.Forms.CheckBox()
        Me.PicConvenio = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Estado = New System.Windows.Forms.TextBox()
        Me.CodCidade = New System.Windows.Forms.TextBox()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.Telefone = New System.Windows.Forms.MaskedTextBox()
        Me.Cidade = New System.Windows.Forms.ComboBox()
        Me.Bairro = New System.Windows.Forms.TextBox()
        Me.Complemento = New System.Windows.Forms.TextBox()
        Me.Numero = New System.Windows.Forms.TextBox()
        Me.Endereco = New System.Windows.Forms.TextBox()
        Me.CEP = New System.Windows.Forms.MaskedTextBox()
        Me.CPF = New System.Windows.Forms.MaskedTextBox()
        Me.CNPJ = New System.Windows.Forms.MaskedTextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.DataCompetencia = New System.Windows.Forms.MaskedTextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.NumeroNFSe = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdPesuisarNFSe
        '
        Me.CmdPesuisarNFSe.BackColor = System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(126, Byte), Integer))
        Me.CmdPesuisarNFSe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPesuisarNFSe.ForeColor = System.Drawing.Color.White
        Me.CmdPesuisarNFSe.Location = New System.Drawing.Point(335, 36)
        Me.CmdPesuisarNFSe.Name = "CmdPesuisarNFSe"
        Me.CmdPesuisarNFSe.Size = New System.Drawing.Size(152, 43)
        Me.CmdPesuisarNFSe.TabIndex = 17
        Me.CmdPesuisarNFSe.Text = "&Pesquisar NFS-e"
        Me.CmdPesuisarNFSe.UseVisualStyleBackColor = False
        '
        'CmdNovo
        '
        Me.CmdNovo.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.CmdNovo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNovo.ForeColor = System.Drawing.Color.Black
        Me.CmdNovo.Location = New System.Drawing.Point(12, 36)
        Me.CmdNovo.Name = "CmdNovo"
        Me.CmdNovo.Size = New System.Drawing.Size(155, 43)
        Me.CmdNovo.TabIndex = 15
        Me.CmdNovo.Text = "&Nova NFS-e"
        Me.CmdNovo.UseVisualStyleBackColor = False
        '
        'CmdTransmitir
        '
        Me.CmdTransmitir.BackColor = System.Drawing.Color.LimeGreen
        Me.CmdTransmitir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdTransmitir.ForeColor = System.Drawing.Color.White
        Me.CmdTransmitir.Location = New System.Drawing.Point(729, 36)
        Me.CmdTransmitir.Name = "CmdTransmitir"
        Me.CmdTransmitir.Size = New System.Drawing.Size(204, 52)
        Me.CmdTransmitir.TabIndex = 18
        Me.CmdTransmitir.Text = "&Transmitir NFS-e"
        Me.CmdTransmitir.UseVisualStyleBackColor = False
        '
        'CmdSalvar
        '
        Me.CmdSalvar.BackColor = System.Drawing.Color.RoyalBlue
        Me.CmdSalvar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvar.ForeColor = System.Drawing.Color.White
        Me.CmdSalvar.Location = New System.Drawing.Point(174, 36)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(155, 43)
        Me.CmdSalvar.TabIndex = 16
        Me.CmdSalvar.Text = "&Salvar NFS-e"
        Me.CmdSalvar.UseVisualStyleBackColor = False
        '
        'Id
        '
        Me.Id.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Id.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Id.Location = New System.Drawing.Point(99, 85)
        Me.Id.Name = "Id"
        Me.Id.Size = New System.Drawing.Size(17, 20)
        Me.Id.TabIndex = 29
        Me.Id.Visible = False
        '
        'Status
        '
        Me.Status.BackColor = System.Drawing.Color.White
        Me.Status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Status.Location = New System.Drawing.Point(729, 178)
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Size = New System.Drawing.Size(349, 21)
        Me.Status.TabIndex = 9
        Me.Status.TabStop = False
        Me.Status.Text = "Em Lançamento"
        Me.Status.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChaveAcessoDPS
        '
        Me.ChaveAcessoDPS.BackColor = System.Drawing.Color.White
        Me.ChaveAcessoDPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChaveAcessoDPS.Enabled = False
        Me.ChaveAcessoDPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChaveAcessoDPS.Location = New System.Drawing.Point(266, 116)
        Me.ChaveAcessoDPS.Name = "ChaveAcessoDPS"
        Me.ChaveAcessoDPS.ReadOnly = True
        Me.ChaveAcessoDPS.Size = New System.Drawing.Size(438, 21)
        Me.ChaveAcessoDPS.TabIndex = 2
        Me.ChaveAcessoDPS.TabStop = False
        Me.ChaveAcessoDPS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.BackColor = System.Drawing.Color.White
        Me.ChaveAcesso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChaveAcesso.Enabled = False
        Me.ChaveAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChaveAcesso.Location = New System.Drawing.Point(265, 178)
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.ReadOnly = True
        Me.ChaveAcesso.Size = New System.Drawing.Size(439, 21)
        Me.ChaveAcesso.TabIndex = 8
        Me.ChaveAcesso.TabStop = False
        Me.ChaveAcesso.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Hora
        '
        Me.Hora.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Hora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Hora.Location = New System.Drawing.Point(825, 116)
        Me.Hora.Mask = "99:99"
        Me.Hora.Name = "Hora"
        Me.Hora.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Hora.Size = New System.Drawing.Size(53, 21)
        Me.Hora.TabIndex = 4
        Me.Hora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Emissao
        '
        Me.Emissao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Emissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Emissao.Location = New System.Drawing.Point(731, 116)
        Me.Emissao.Mask = "99/99/9999"
        Me.Emissao.Name = "Emissao"
        Me.Emissao.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Emissao.Size = New System.Drawing.Size(90, 21)
        Me.Emissao.TabIndex = 3
        Me.Emissao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumeroNF
        '
        Me.NumeroNF.BackColor = System.Drawing.Color.White
        Me.NumeroNF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroNF.Enabled = False
        Me.NumeroNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroNF.Location = New System.Drawing.Point(13, 111)
        Me.NumeroNF.Name = "NumeroNF"
        Me.NumeroNF.ReadOnly = True
        Me.NumeroNF.Size = New System.Drawing.Size(138, 26)
        Me.NumeroNF.TabIndex = 0
        Me.NumeroNF.TabStop = False
        Me.NumeroNF.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 15)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "DPS"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(728, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 15)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Emissão"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(822, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 15)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Hora"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(263, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 15)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Chave de Acesso"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(262, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 15)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Chave DPS"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(726, 159)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 15)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "Status"
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.BackgroundColor = System.Drawing.Color.White
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GCodProduto, Me.GDescricao, Me.GValor, Me.GcTribNac, Me.GcNBS, Me.GAliqMun})
        Me.Grid.Location = New System.Drawing.Point(11, 443)
        Me.Grid.Name = "Grid"
        Me.Grid.RowHeadersWidth = 8
        Me.Grid.Size = New System.Drawing.Size(1066, 160)
        Me.Grid.TabIndex = 13
        '
        'GCodProduto
        '
        Me.GCodProduto.DataPropertyName = "CodProduto"
        Me.GCodProduto.HeaderText = "Código"
        Me.GCodProduto.MinimumWidth = 6
        Me.GCodProduto.Name = "GCodProduto"
        Me.GCodProduto.Width = 70
        '
        'GDescricao
        '
        Me.GDescricao.DataPropertyName = "Descricao"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.GDescricao.DefaultCellStyle = DataGridViewCellStyle1
        Me.GDescricao.HeaderText = "Descrição"
        Me.GDescricao.MinimumWidth = 6
        Me.GDescricao.Name = "GDescricao"
        Me.GDescricao.Width = 570
        '
        'GValor
        '
        Me.GValor.DataPropertyName = "Valor"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N2"
        DataGridViewCellStyle2.NullValue = "0"
        Me.GValor.DefaultCellStyle = DataGridViewCellStyle2
        Me.GValor.HeaderText = "Valor"
        Me.GValor.MinimumWidth = 6
        Me.GValor.Name = "GValor"
        Me.GValor.Width = 90
        '
        'GcTribNac
        '
        Me.GcTribNac.DataPropertyName = "cTribNac"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GcTribNac.DefaultCellStyle = DataGridViewCellStyle3
        Me.GcTribNac.HeaderText = "Cód.Trib.Nac"
        Me.GcTribNac.MinimumWidth = 6
        Me.GcTribNac.Name = "GcTribNac"
        '
        'GcNBS
        '
        Me.GcNBS.DataPropertyName = "cNBS"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GcNBS.DefaultCellStyle = DataGridViewCellStyle4
        Me.GcNBS.HeaderText = "Cód.NBS"
        Me.GcNBS.MinimumWidth = 6
        Me.GcNBS.Name = "GcNBS"
        Me.GcNBS.Width = 120
        '
        'GAliqMun
        '
        Me.GAliqMun.DataPropertyName = "AliqMun"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Format = "N1"
        DataGridViewCellStyle5.NullValue = "0"
        Me.GAliqMun.DefaultCellStyle = DataGridViewCellStyle5
        Me.GAliqMun.HeaderText = "Aliq.Mun."
        Me.GAliqMun.MinimumWidth = 6
        Me.GAliqMun.Name = "GAliqMun"
        Me.GAliqMun.Width = 60
        '
        'CboProduto
        '
        Me.CboProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboProduto.FormattingEnabled = True
        Me.CboProduto.Location = New System.Drawing.Point(135, 412)
        Me.CboProduto.Name = "CboProduto"
        Me.CboProduto.Size = New System.Drawing.Size(662, 23)
        Me.CboProduto.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(132, 393)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(122, 15)
        Me.Label23.TabIndex = 59
        Me.Label23.Text = "Descrição Serviço"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(13, 393)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 15)
        Me.Label7.TabIndex = 61
        Me.Label7.Text = "Código Serviço"
        '
        'ValorServico
        '
        Me.ValorServico.BackColor = System.Drawing.Color.White
        Me.ValorServico.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ValorServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValorServico.Location = New System.Drawing.Point(803, 412)
        Me.ValorServico.Name = "ValorServico"
        Me.ValorServico.Size = New System.Drawing.Size(123, 22)
        Me.ValorServico.TabIndex = 11
        Me.ValorServico.Text = "0,00"
        Me.ValorServico.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(800, 395)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 15)
        Me.Label8.TabIndex = 63
        Me.Label8.Text = "Valor"
        '
        'CmdLancarServiço
        '
        Me.CmdLancarServiço.BackColor = System.Drawing.Color.PeachPuff
        Me.CmdLancarServiço.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLancarServiço.Location = New System.Drawing.Point(938, 397)
        Me.CmdLancarServiço.Name = "CmdLancarServiço"
        Me.CmdLancarServiço.Size = New System.Drawing.Size(140, 40)
        Me.CmdLancarServiço.TabIndex = 12
        Me.CmdLancarServiço.Text = "&Lançar"
        Me.CmdLancarServiço.UseVisualStyleBackColor = False
        '
        'CboCliente
        '
        Me.CboCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCliente.FormattingEnabled = True
        Me.CboCliente.Location = New System.Drawing.Point(5, 43)
        Me.CboCliente.Name = "CboCliente"
        Me.CboCliente.Size = New System.Drawing.Size(623, 23)
        Me.CboCliente.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(2, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 15)
        Me.Label11.TabIndex = 70
        Me.Label11.Text = "Nome"
        '
        'ValorTotal
        '
        Me.ValorTotal.BackColor = System.Drawing.Color.White
        Me.ValorTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ValorTotal.Enabled = False
        Me.ValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValorTotal.Location = New System.Drawing.Point(900, 628)
        Me.ValorTotal.Name = "ValorTotal"
        Me.ValorTotal.ReadOnly = True
        Me.ValorTotal.Size = New System.Drawing.Size(178, 29)
        Me.ValorTotal.TabIndex = 19
        Me.ValorTotal.TabStop = False
        Me.ValorTotal.Text = "0,00"
        Me.ValorTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(897, 610)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 15)
        Me.Label12.TabIndex = 73
        Me.Label12.Text = "Valor Total"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmdConfiguracao})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1085, 24)
        Me.MenuStrip1.TabIndex = 74
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'CmdConfiguracao
        '
        Me.CmdConfiguracao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmdConfig, Me.CancelarNFSeToolStripMenuItem})
        Me.CmdConfiguracao.Name = "CmdConfiguracao"
        Me.CmdConfiguracao.Size = New System.Drawing.Size(96, 20)
        Me.CmdConfiguracao.Text = "Configuraçoes"
        '
        'CmdConfig
        '
        Me.CmdConfig.Name = "CmdConfig"
        Me.CmdConfig.Size = New System.Drawing.Size(155, 22)
        Me.CmdConfig.Text = "Configuracão"
        '
        'CancelarNFSeToolStripMenuItem
        '
        Me.CancelarNFSeToolStripMenuItem.Name = "CancelarNFSeToolStripMenuItem"
        Me.CancelarNFSeToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.CancelarNFSeToolStripMenuItem.Text = "Cancelar NFS-e"
        '
        'CodProduto
        '
        Me.CodProduto.BackColor = System.Drawing.Color.White
        Me.CodProduto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CodProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodProduto.Location = New System.Drawing.Point(12, 412)
        Me.CodProduto.Name = "CodProduto"
        Me.CodProduto.Size = New System.Drawing.Size(117, 22)
        Me.CodProduto.TabIndex = 9
        '
        'ErroRetorno
        '
        Me.ErroRetorno.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ErroRetorno.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ErroRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErroRetorno.ForeColor = System.Drawing.Color.Black
        Me.ErroRetorno.Location = New System.Drawing.Point(12, 664)
        Me.ErroRetorno.Multiline = True
        Me.ErroRetorno.Name = "ErroRetorno"
        Me.ErroRetorno.Size = New System.Drawing.Size(1066, 46)
        Me.ErroRetorno.TabIndex = 20
        Me.ErroRetorno.TabStop = False
        Me.ErroRetorno.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Serie
        '
        Me.Serie.BackColor = System.Drawing.Color.White
        Me.Serie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Serie.Enabled = False
        Me.Serie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Serie.Location = New System.Drawing.Point(157, 111)
        Me.Serie.Name = "Serie"
        Me.Serie.ReadOnly = True
        Me.Serie.Size = New System.Drawing.Size(82, 26)
        Me.Serie.TabIndex = 1
        Me.Serie.TabStop = False
        Me.Serie.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(154, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 15)
        Me.Label9.TabIndex = 78
        Me.Label9.Text = "Série"
        '
        'NumeroNDFSe
        '
        Me.NumeroNDFSe.BackColor = System.Drawing.Color.White
        Me.NumeroNDFSe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroNDFSe.Enabled = False
        Me.NumeroNDFSe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroNDFSe.Location = New System.Drawing.Point(157, 175)
        Me.NumeroNDFSe.Name = "NumeroNDFSe"
        Me.NumeroNDFSe.ReadOnly = True
        Me.NumeroNDFSe.Size = New System.Drawing.Size(102, 24)
        Me.NumeroNDFSe.TabIndex = 7
        Me.NumeroNDFSe.TabStop = False
        Me.NumeroNDFSe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(9, 151)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(66, 15)
        Me.Label10.TabIndex = 80
        Me.Label10.Text = "Nº NFS-e"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.NFSe
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(979, 36)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(123, 91)
        Me.PictureBox1.TabIndex = 71
        Me.PictureBox1.TabStop = False
        '
        'OptConveniado
        '
        Me.OptConveniado.AutoSize = True
        Me.OptConveniado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptConveniado.Location = New System.Drawing.Point(438, 84)
        Me.OptConveniado.Name = "OptConveniado"
        Me.OptConveniado.Size = New System.Drawing.Size(212, 20)
        Me.OptConveniado.TabIndex = 81
        Me.OptConveniado.Text = "Possui Convênio Municipal"
        Me.OptConveniado.UseVisualStyleBackColor = True
        Me.OptConveniado.Visible = False
        '
        'PicConvenio
        '
        Me.PicConvenio.Location = New System.Drawing.Point(979, 88)
        Me.PicConvenio.Name = "PicConvenio"
        Me.PicConvenio.Size = New System.Drawing.Size(25, 25)
        Me.PicConvenio.TabIndex = 82
        Me.PicConvenio.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PicConvenio, "Status do Município no Portal Nacional" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Verde: Municipio Convêniado")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Estado)
        Me.GroupBox1.Controls.Add(Me.CodCidade)
        Me.GroupBox1.Controls.Add(Me.Email)
        Me.GroupBox1.Controls.Add(Me.Telefone)
        Me.GroupBox1.Controls.Add(Me.Cidade)
        Me.GroupBox1.Controls.Add(Me.Bairro)
        Me.GroupBox1.Controls.Add(Me.Complemento)
        Me.GroupBox1.Controls.Add(Me.Numero)
        Me.GroupBox1.Controls.Add(Me.Endereco)
        Me.GroupBox1.Controls.Add(Me.CEP)
        Me.GroupBox1.Controls.Add(Me.CPF)
        Me.GroupBox1.Controls.Add(Me.CNPJ)
        Me.GroupBox1.Controls.Add(Me.CboCliente)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 208)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1074, 173)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cliente"
        '
        'Estado
        '
        Me.Estado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Estado.Location = New System.Drawing.Point(955, 119)
        Me.Estado.Name = "Estado"
        Me.Estado.Size = New System.Drawing.Size(49, 22)
        Me.Estado.TabIndex = 92
        Me.Estado.Visible = False
        '
        'CodCidade
        '
        Me.CodCidade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CodCidade.Location = New System.Drawing.Point(885, 120)
        Me.CodCidade.Name = "CodCidade"
        Me.CodCidade.Size = New System.Drawing.Size(49, 22)
        Me.CodCidade.TabIndex = 91
        Me.CodCidade.Visible = False
        '
        'Email
        '
        Me.Email.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Email.Location = New System.Drawing.Point(187, 145)
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(883, 22)
        Me.Email.TabIndex = 89
        '
        'Telefone
        '
        Me.Telefone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Telefone.Location = New System.Drawing.Point(4, 145)
        Me.Telefone.Mask = "(99)9999999999"
        Me.Telefone.Name = "Telefone"
        Me.Telefone.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Telefone.Size = New System.Drawing.Size(148, 22)
        Me.Telefone.TabIndex = 87
        '
        'Cidade
        '
        Me.Cidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cidade.FormattingEnabled = True
        Me.Cidade.Location = New System.Drawing.Point(885, 95)
        Me.Cidade.Name = "Cidade"
        Me.Cidade.Size = New System.Drawing.Size(185, 23)
        Me.Cidade.TabIndex = 85
        '
        'Bairro
        '
        Me.Bairro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Bairro.Location = New System.Drawing.Point(657, 95)
        Me.Bairro.Name = "Bairro"
        Me.Bairro.Size = New System.Drawing.Size(213, 22)
        Me.Bairro.TabIndex = 83
        '
        'Complemento
        '
        Me.Complemento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Complemento.Location = New System.Drawing.Point(534, 95)
        Me.Complemento.Name = "Complemento"
        Me.Complemento.Size = New System.Drawing.Size(108, 22)
        Me.Complemento.TabIndex = 81
        '
        'Numero
        '
        Me.Numero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Numero.Location = New System.Drawing.Point(449, 95)
        Me.Numero.Name = "Numero"
        Me.Numero.Size = New System.Drawing.Size(79, 22)
        Me.Numero.TabIndex = 79
        '
        'Endereco
        '
        Me.Endereco.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Endereco.Location = New System.Drawing.Point(102, 95)
        Me.Endereco.Name = "Endereco"
        Me.Endereco.Size = New System.Drawing.Size(341, 22)
        Me.Endereco.TabIndex = 77
        '
        'CEP
        '
        Me.CEP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CEP.Location = New System.Drawing.Point(4, 95)
        Me.CEP.Mask = "99999-999"
        Me.CEP.Name = "CEP"
        Me.CEP.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.CEP.Size = New System.Drawing.Size(92, 22)
        Me.CEP.TabIndex = 75
        '
        'CPF
        '
        Me.CPF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CPF.Location = New System.Drawing.Point(885, 44)
        Me.CPF.Mask = "999,999,999-99"
        Me.CPF.Name = "CPF"
        Me.CPF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.CPF.Size = New System.Drawing.Size(185, 22)
        Me.CPF.TabIndex = 73
        '
        'CNPJ
        '
        Me.CNPJ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CNPJ.Location = New System.Drawing.Point(658, 43)
        Me.CNPJ.Mask = "99,999,999/9999-99"
        Me.CNPJ.Name = "CNPJ"
        Me.CNPJ.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.CNPJ.Size = New System.Drawing.Size(212, 22)
        Me.CNPJ.TabIndex = 71
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(184, 127)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(44, 15)
        Me.Label22.TabIndex = 90
        Me.Label22.Text = "Email"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(1, 126)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(63, 15)
        Me.Label21.TabIndex = 88
        Me.Label21.Text = "Telefone"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(1, 77)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(34, 15)
        Me.Label15.TabIndex = 76
        Me.Label15.Text = "CEP"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(99, 77)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(68, 15)
        Me.Label16.TabIndex = 78
        Me.Label16.Text = "Endereço"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(446, 77)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 15)
        Me.Label17.TabIndex = 80
        Me.Label17.Text = "Número"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(531, 77)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 15)
        Me.Label18.TabIndex = 82
        Me.Label18.Text = "Complemento"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(654, 77)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(46, 15)
        Me.Label19.TabIndex = 84
        Me.Label19.Text = "Bairro"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(882, 77)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(52, 15)
        Me.Label20.TabIndex = 86
        Me.Label20.Text = "Cidade"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(654, 25)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(42, 15)
        Me.Label13.TabIndex = 72
        Me.Label13.Text = "CNPJ"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(882, 25)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 15)
        Me.Label14.TabIndex = 74
        Me.Label14.Text = "CPF"
        '
        'DataCompetencia
        '
        Me.DataCompetencia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataCompetencia.Location = New System.Drawing.Point(883, 116)
        Me.DataCompetencia.Mask = "99/99/9999"
        Me.DataCompetencia.Name = "DataCompetencia"
        Me.DataCompetencia.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataCompetencia.Size = New System.Drawing.Size(90, 21)
        Me.DataCompetencia.TabIndex = 5
        Me.DataCompetencia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(880, 98)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(91, 15)
        Me.Label24.TabIndex = 86
        Me.Label24.Text = "Competência"
        '
        'NumeroNFSe
        '
        Me.NumeroNFSe.BackColor = System.Drawing.Color.White
        Me.NumeroNFSe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroNFSe.Enabled = False
        Me.NumeroNFSe.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroNFSe.Location = New System.Drawing.Point(12, 171)
        Me.NumeroNFSe.Name = "NumeroNFSe"
        Me.NumeroNFSe.ReadOnly = True
        Me.NumeroNFSe.Size = New System.Drawing.Size(139, 29)
        Me.NumeroNFSe.TabIndex = 6
        Me.NumeroNFSe.TabStop = False
        Me.NumeroNFSe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(154, 158)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(76, 15)
        Me.Label25.TabIndex = 88
        Me.Label25.Text = "Nº NDFS-e"
        '
        'FrmNFSe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1085, 720)
        Me.Controls.Add(Me.NumeroNFSe)
        Me.Controls.Add(Me.DataCompetencia)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PicConvenio)
        Me.Controls.Add(Me.OptConveniado)
        Me.Controls.Add(Me.NumeroNDFSe)
        Me.Controls.Add(Me.Serie)
        Me.Controls.Add(Me.ErroRetorno)
        Me.Controls.Add(Me.CodProduto)
        Me.Controls.Add(Me.ValorTotal)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CmdLancarServiço)
        Me.Controls.Add(Me.ValorServico)
        Me.Controls.Add(Me.CboProduto)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.ChaveAcessoDPS)
        Me.Controls.Add(Me.ChaveAcesso)
        Me.Controls.Add(Me.Hora)
        Me.Controls.Add(Me.Emissao)
        Me.Controls.Add(Me.NumeroNF)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Id)
        Me.Controls.Add(Me.CmdPesuisarNFSe)
        Me.Controls.Add(Me.CmdNovo)
        Me.Controls.Add(Me.CmdTransmitir)
        Me.Controls.Add(Me.CmdSalvar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label10)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "FrmNFSe"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nota Fiscal de Serviço Eletrônica (NFS-e)"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdPesuisarNFSe As Button
    Friend WithEvents CmdNovo As Button
    Friend WithEvents CmdTransmitir As Button
    Friend WithEvents CmdSalvar As Button
    Friend WithEvents Id As TextBox
    Friend WithEvents Status As TextBox
    Friend WithEvents ChaveAcessoDPS As TextBox
    Friend WithEvents ChaveAcesso As TextBox
    Friend WithEvents Hora As MaskedTextBox
    Friend WithEvents Emissao As MaskedTextBox
    Friend WithEvents NumeroNF As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Grid As DataGridView
    Friend WithEvents CboProduto As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents ValorServico As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents CmdLancarServiço As Button
    Friend WithEvents CboCliente As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ValorTotal As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents CmdConfiguracao As ToolStripMenuItem
    Friend WithEvents CodProduto As TextBox
    Friend WithEvents ErroRetorno As TextBox
    Friend WithEvents Serie As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents NumeroNDFSe As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents GCodProduto As DataGridViewTextBoxColumn
    Friend WithEvents GDescricao As DataGridViewTextBoxColumn
    Friend WithEvents GValor As DataGridViewTextBoxColumn
    Friend WithEvents GcTribNac As DataGridViewTextBoxColumn
    Friend WithEvents GcNBS As DataGridViewTextBoxColumn
    Friend WithEvents GAliqMun As DataGridViewTextBoxColumn
    Friend WithEvents CmdConfig As ToolStripMenuItem
    Friend WithEvents CancelarNFSeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OptConveniado As CheckBox
    Friend WithEvents PicConvenio As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CPF As MaskedTextBox
    Friend WithEvents CNPJ As MaskedTextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents CEP As MaskedTextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Complemento As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Numero As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Endereco As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Cidade As ComboBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Bairro As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Email As TextBox
    Friend WithEvents Telefone As MaskedTextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Estado As TextBox
    Friend WithEvents CodCidade As TextBox
    Friend WithEvents DataCompetencia As MaskedTextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents NumeroNFSe As TextBox
    Friend WithEvents Label25 As Label
End Class
