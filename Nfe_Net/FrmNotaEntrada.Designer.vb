<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNotaEntrada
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNotaEntrada))
        Me.CodNFE = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LbFinalizado = New System.Windows.Forms.Label()
        Me.DtEntrada = New System.Windows.Forms.MaskedTextBox()
        Me.DtEmissao = New System.Windows.Forms.MaskedTextBox()
        Me.CmdSair = New System.Windows.Forms.Button()
        Me.CmdExcluiNota = New System.Windows.Forms.Button()
        Me.CmdExcluiItem = New System.Windows.Forms.Button()
        Me.CmdPesquisa = New System.Windows.Forms.Button()
        Me.CmdNova = New System.Windows.Forms.Button()
        Me.CmdLancaFinaceiro = New System.Windows.Forms.Button()
        Me.CmdFinalizar = New System.Windows.Forms.Button()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.numeronota = New System.Windows.Forms.TextBox()
        Me.CboCST = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CboProduto = New System.Windows.Forms.ComboBox()
        Me.PrCompra = New System.Windows.Forms.TextBox()
        Me.Quantidade = New System.Windows.Forms.TextBox()
        Me.CodFabricante = New System.Windows.Forms.TextBox()
        Me.CodProduto = New System.Windows.Forms.TextBox()
        Me.CboFornecedor = New System.Windows.Forms.ComboBox()
        Me.CboEspecie = New System.Windows.Forms.ComboBox()
        Me.NCM = New System.Windows.Forms.TextBox()
        Me.PrCompTotal = New System.Windows.Forms.TextBox()
        Me.Modelo = New System.Windows.Forms.TextBox()
        Me.IPI = New System.Windows.Forms.TextBox()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.ICMS = New System.Windows.Forms.TextBox()
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Diferenca = New System.Windows.Forms.TextBox()
        Me.TotalNota = New System.Windows.Forms.TextBox()
        Me.Seguro = New System.Windows.Forms.TextBox()
        Me.OutrasDesp = New System.Windows.Forms.TextBox()
        Me.frete = New System.Windows.Forms.TextBox()
        Me.ValorIcmsSub = New System.Windows.Forms.TextBox()
        Me.BaseCalcICMSSub = New System.Windows.Forms.TextBox()
        Me.VlrIPI = New System.Windows.Forms.TextBox()
        Me.VlrIcms = New System.Windows.Forms.TextBox()
        Me.BaseCalcICMS = New System.Windows.Forms.TextBox()
        Me.VlrProdutos = New System.Windows.Forms.TextBox()
        Me.Serie = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ProtocoloAutorizacao = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gridprodutosnota = New System.Windows.Forms.DataGridView()
        Me.Item = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Produto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Quant_grid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Compra = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompraTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ICMS_grid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IPI_grid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CFOP_grid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CST_grid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NCM_grid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PrecoVenda = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodCompra = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdLancar = New System.Windows.Forms.Button()
        Me.Estoque = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.PrVenda = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CFOP = New System.Windows.Forms.TextBox()
        Me.Sintegra = New System.Windows.Forms.CheckBox()
        CType(Me.gridprodutosnota, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CodNFE
        '
        Me.CodNFE.BackColor = System.Drawing.Color.Lime
        Me.CodNFE.Location = New System.Drawing.Point(-1, 3)
        Me.CodNFE.MaxLength = 8
        Me.CodNFE.Name = "CodNFE"
        Me.CodNFE.Size = New System.Drawing.Size(53, 20)
        Me.CodNFE.TabIndex = 353
        Me.CodNFE.TabStop = False
        Me.CodNFE.Visible = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(-18, 91)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(1033, 13)
        Me.Label38.TabIndex = 347
        Me.Label38.Text = "___________________________________________________________________________________________________________________________________________________________________________"
        '
        'LbFinalizado
        '
        Me.LbFinalizado.AutoSize = True
        Me.LbFinalizado.Font = New System.Drawing.Font("Arial Black", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbFinalizado.Location = New System.Drawing.Point(712, 52)
        Me.LbFinalizado.Name = "LbFinalizado"
        Me.LbFinalizado.Size = New System.Drawing.Size(246, 38)
        Me.LbFinalizado.TabIndex = 346
        Me.LbFinalizado.Text = "Nota Finalizada"
        Me.LbFinalizado.Visible = False
        '
        'DtEntrada
        '
        Me.DtEntrada.Location = New System.Drawing.Point(176, 28)
        Me.DtEntrada.Mask = "00/00/00"
        Me.DtEntrada.Name = "DtEntrada"
        Me.DtEntrada.Size = New System.Drawing.Size(53, 20)
        Me.DtEntrada.TabIndex = 2
        '
        'DtEmissao
        '
        Me.DtEmissao.Location = New System.Drawing.Point(117, 29)
        Me.DtEmissao.Mask = "00/00/00"
        Me.DtEmissao.Name = "DtEmissao"
        Me.DtEmissao.Size = New System.Drawing.Size(53, 20)
        Me.DtEmissao.TabIndex = 1
        '
        'CmdSair
        '
        Me.CmdSair.Location = New System.Drawing.Point(884, 601)
        Me.CmdSair.Name = "CmdSair"
        Me.CmdSair.Size = New System.Drawing.Size(74, 35)
        Me.CmdSair.TabIndex = 44
        Me.CmdSair.TabStop = False
        Me.CmdSair.Text = "&Sair"
        Me.CmdSair.UseVisualStyleBackColor = True
        '
        'CmdExcluiNota
        '
        Me.CmdExcluiNota.Location = New System.Drawing.Point(379, 601)
        Me.CmdExcluiNota.Name = "CmdExcluiNota"
        Me.CmdExcluiNota.Size = New System.Drawing.Size(74, 35)
        Me.CmdExcluiNota.TabIndex = 43
        Me.CmdExcluiNota.TabStop = False
        Me.CmdExcluiNota.Text = "E&xcluir Nota"
        Me.CmdExcluiNota.UseVisualStyleBackColor = True
        '
        'CmdExcluiItem
        '
        Me.CmdExcluiItem.Enabled = False
        Me.CmdExcluiItem.Location = New System.Drawing.Point(877, 187)
        Me.CmdExcluiItem.Name = "CmdExcluiItem"
        Me.CmdExcluiItem.Size = New System.Drawing.Size(74, 35)
        Me.CmdExcluiItem.TabIndex = 24
        Me.CmdExcluiItem.TabStop = False
        Me.CmdExcluiItem.Text = "Excluir Ite&m"
        Me.CmdExcluiItem.UseVisualStyleBackColor = True
        '
        'CmdPesquisa
        '
        Me.CmdPesquisa.Location = New System.Drawing.Point(304, 601)
        Me.CmdPesquisa.Name = "CmdPesquisa"
        Me.CmdPesquisa.Size = New System.Drawing.Size(74, 35)
        Me.CmdPesquisa.TabIndex = 41
        Me.CmdPesquisa.TabStop = False
        Me.CmdPesquisa.Text = "Pe&squisar"
        Me.CmdPesquisa.UseVisualStyleBackColor = True
        '
        'CmdNova
        '
        Me.CmdNova.Location = New System.Drawing.Point(231, 601)
        Me.CmdNova.Name = "CmdNova"
        Me.CmdNova.Size = New System.Drawing.Size(74, 35)
        Me.CmdNova.TabIndex = 40
        Me.CmdNova.TabStop = False
        Me.CmdNova.Text = "&Nova"
        Me.CmdNova.UseVisualStyleBackColor = True
        '
        'CmdLancaFinaceiro
        '
        Me.CmdLancaFinaceiro.Location = New System.Drawing.Point(158, 601)
        Me.CmdLancaFinaceiro.Name = "CmdLancaFinaceiro"
        Me.CmdLancaFinaceiro.Size = New System.Drawing.Size(74, 35)
        Me.CmdLancaFinaceiro.TabIndex = 39
        Me.CmdLancaFinaceiro.TabStop = False
        Me.CmdLancaFinaceiro.Text = "&Lançar Financeiro"
        Me.CmdLancaFinaceiro.UseVisualStyleBackColor = True
        '
        'CmdFinalizar
        '
        Me.CmdFinalizar.Location = New System.Drawing.Point(85, 601)
        Me.CmdFinalizar.Name = "CmdFinalizar"
        Me.CmdFinalizar.Size = New System.Drawing.Size(74, 35)
        Me.CmdFinalizar.TabIndex = 38
        Me.CmdFinalizar.TabStop = False
        Me.CmdFinalizar.Text = "&Finalizar Nota"
        Me.CmdFinalizar.UseVisualStyleBackColor = True
        '
        'CmdSalvar
        '
        Me.CmdSalvar.Location = New System.Drawing.Point(12, 601)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(74, 35)
        Me.CmdSalvar.TabIndex = 37
        Me.CmdSalvar.TabStop = False
        Me.CmdSalvar.Text = "&Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = True
        '
        'numeronota
        '
        Me.numeronota.Location = New System.Drawing.Point(15, 29)
        Me.numeronota.MaxLength = 8
        Me.numeronota.Name = "numeronota"
        Me.numeronota.Size = New System.Drawing.Size(96, 20)
        Me.numeronota.TabIndex = 0
        '
        'CboCST
        '
        Me.CboCST.FormattingEnabled = True
        Me.CboCST.Location = New System.Drawing.Point(282, 201)
        Me.CboCST.Name = "CboCST"
        Me.CboCST.Size = New System.Drawing.Size(355, 21)
        Me.CboCST.TabIndex = 22
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(223, 184)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(35, 13)
        Me.Label17.TabIndex = 316
        Me.Label17.Text = "CFOP"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(186, 185)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(31, 13)
        Me.Label18.TabIndex = 315
        Me.Label18.Text = "% IPI"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(136, 185)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 13)
        Me.Label19.TabIndex = 314
        Me.Label19.Text = "% ICMS"
        '
        'CboProduto
        '
        Me.CboProduto.FormattingEnabled = True
        Me.CboProduto.Location = New System.Drawing.Point(226, 135)
        Me.CboProduto.Name = "CboProduto"
        Me.CboProduto.Size = New System.Drawing.Size(411, 21)
        Me.CboProduto.TabIndex = 12
        '
        'PrCompra
        '
        Me.PrCompra.Location = New System.Drawing.Point(738, 136)
        Me.PrCompra.MaxLength = 25
        Me.PrCompra.Name = "PrCompra"
        Me.PrCompra.Size = New System.Drawing.Size(56, 20)
        Me.PrCompra.TabIndex = 15
        '
        'Quantidade
        '
        Me.Quantidade.Location = New System.Drawing.Point(689, 136)
        Me.Quantidade.MaxLength = 25
        Me.Quantidade.Name = "Quantidade"
        Me.Quantidade.Size = New System.Drawing.Size(43, 20)
        Me.Quantidade.TabIndex = 14
        '
        'CodFabricante
        '
        Me.CodFabricante.Location = New System.Drawing.Point(62, 136)
        Me.CodFabricante.MaxLength = 30
        Me.CodFabricante.Name = "CodFabricante"
        Me.CodFabricante.Size = New System.Drawing.Size(160, 20)
        Me.CodFabricante.TabIndex = 11
        '
        'CodProduto
        '
        Me.CodProduto.Location = New System.Drawing.Point(15, 136)
        Me.CodProduto.MaxLength = 10
        Me.CodProduto.Name = "CodProduto"
        Me.CodProduto.Size = New System.Drawing.Size(45, 20)
        Me.CodProduto.TabIndex = 10
        '
        'CboFornecedor
        '
        Me.CboFornecedor.FormattingEnabled = True
        Me.CboFornecedor.Location = New System.Drawing.Point(81, 67)
        Me.CboFornecedor.Name = "CboFornecedor"
        Me.CboFornecedor.Size = New System.Drawing.Size(592, 21)
        Me.CboFornecedor.TabIndex = 9
        '
        'CboEspecie
        '
        Me.CboEspecie.FormattingEnabled = True
        Me.CboEspecie.Location = New System.Drawing.Point(235, 27)
        Me.CboEspecie.Name = "CboEspecie"
        Me.CboEspecie.Size = New System.Drawing.Size(150, 21)
        Me.CboEspecie.TabIndex = 3
        '
        'NCM
        '
        Me.NCM.Location = New System.Drawing.Point(12, 200)
        Me.NCM.MaxLength = 10
        Me.NCM.Name = "NCM"
        Me.NCM.Size = New System.Drawing.Size(121, 20)
        Me.NCM.TabIndex = 18
        '
        'PrCompTotal
        '
        Me.PrCompTotal.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PrCompTotal.Location = New System.Drawing.Point(800, 136)
        Me.PrCompTotal.Name = "PrCompTotal"
        Me.PrCompTotal.ReadOnly = True
        Me.PrCompTotal.Size = New System.Drawing.Size(89, 20)
        Me.PrCompTotal.TabIndex = 16
        Me.PrCompTotal.TabStop = False
        '
        'Modelo
        '
        Me.Modelo.Location = New System.Drawing.Point(910, 27)
        Me.Modelo.MaxLength = 50
        Me.Modelo.Name = "Modelo"
        Me.Modelo.Size = New System.Drawing.Size(41, 20)
        Me.Modelo.TabIndex = 7
        '
        'IPI
        '
        Me.IPI.Location = New System.Drawing.Point(186, 201)
        Me.IPI.MaxLength = 5
        Me.IPI.Name = "IPI"
        Me.IPI.Size = New System.Drawing.Size(34, 20)
        Me.IPI.TabIndex = 20
        '
        'CodFornecedor
        '
        Me.CodFornecedor.Location = New System.Drawing.Point(15, 68)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(58, 20)
        Me.CodFornecedor.TabIndex = 8
        '
        'ICMS
        '
        Me.ICMS.Location = New System.Drawing.Point(139, 201)
        Me.ICMS.MaxLength = 5
        Me.ICMS.Name = "ICMS"
        Me.ICMS.Size = New System.Drawing.Size(41, 20)
        Me.ICMS.TabIndex = 19
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.Location = New System.Drawing.Point(391, 27)
        Me.ChaveAcesso.MaxLength = 44
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.Size = New System.Drawing.Size(282, 20)
        Me.ChaveAcesso.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 13)
        Me.Label9.TabIndex = 313
        Me.Label9.Text = "Código"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 312
        Me.Label10.Text = "Fornecedor"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(909, 11)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 311
        Me.Label11.Text = "Modelo"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(682, 11)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 13)
        Me.Label12.TabIndex = 310
        Me.Label12.Text = "Protocolo Autorização"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(235, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 13)
        Me.Label13.TabIndex = 309
        Me.Label13.Text = "Espécie"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(171, 9)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 13)
        Me.Label14.TabIndex = 308
        Me.Label14.Text = "Entrada"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(113, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(46, 13)
        Me.Label15.TabIndex = 307
        Me.Label15.Text = "Emissão"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 9)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 13)
        Me.Label16.TabIndex = 306
        Me.Label16.Text = "Nº da Nota Fiscal"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(735, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 305
        Me.Label5.Text = "Pr. Compra"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(686, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 13)
        Me.Label6.TabIndex = 304
        Me.Label6.Text = "Quant"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(226, 119)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 303
        Me.Label7.Text = "Produto"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(59, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 13)
        Me.Label8.TabIndex = 302
        Me.Label8.Text = "Fab."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(279, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 301
        Me.Label3.Text = "CST"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(797, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 13)
        Me.Label4.TabIndex = 300
        Me.Label4.Text = "Pr. Compra Total"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 183)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 299
        Me.Label2.Text = "NCM"
        '
        'Diferenca
        '
        Me.Diferenca.Location = New System.Drawing.Point(550, 546)
        Me.Diferenca.Name = "Diferenca"
        Me.Diferenca.Size = New System.Drawing.Size(80, 20)
        Me.Diferenca.TabIndex = 32
        '
        'TotalNota
        '
        Me.TotalNota.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TotalNota.Location = New System.Drawing.Point(890, 546)
        Me.TotalNota.Name = "TotalNota"
        Me.TotalNota.ReadOnly = True
        Me.TotalNota.Size = New System.Drawing.Size(81, 20)
        Me.TotalNota.TabIndex = 36
        Me.TotalNota.TabStop = False
        '
        'Seguro
        '
        Me.Seguro.Location = New System.Drawing.Point(802, 546)
        Me.Seguro.Name = "Seguro"
        Me.Seguro.Size = New System.Drawing.Size(82, 20)
        Me.Seguro.TabIndex = 35
        '
        'OutrasDesp
        '
        Me.OutrasDesp.Location = New System.Drawing.Point(711, 546)
        Me.OutrasDesp.Name = "OutrasDesp"
        Me.OutrasDesp.Size = New System.Drawing.Size(85, 20)
        Me.OutrasDesp.TabIndex = 34
        '
        'frete
        '
        Me.frete.Location = New System.Drawing.Point(636, 546)
        Me.frete.Name = "frete"
        Me.frete.Size = New System.Drawing.Size(69, 20)
        Me.frete.TabIndex = 33
        '
        'ValorIcmsSub
        '
        Me.ValorIcmsSub.Location = New System.Drawing.Point(459, 546)
        Me.ValorIcmsSub.Name = "ValorIcmsSub"
        Me.ValorIcmsSub.Size = New System.Drawing.Size(86, 20)
        Me.ValorIcmsSub.TabIndex = 31
        '
        'BaseCalcICMSSub
        '
        Me.BaseCalcICMSSub.Location = New System.Drawing.Point(367, 546)
        Me.BaseCalcICMSSub.Name = "BaseCalcICMSSub"
        Me.BaseCalcICMSSub.Size = New System.Drawing.Size(86, 20)
        Me.BaseCalcICMSSub.TabIndex = 30
        '
        'VlrIPI
        '
        Me.VlrIPI.BackColor = System.Drawing.SystemColors.ControlLight
        Me.VlrIPI.Location = New System.Drawing.Point(279, 546)
        Me.VlrIPI.Name = "VlrIPI"
        Me.VlrIPI.ReadOnly = True
        Me.VlrIPI.Size = New System.Drawing.Size(82, 20)
        Me.VlrIPI.TabIndex = 29
        Me.VlrIPI.TabStop = False
        '
        'VlrIcms
        '
        Me.VlrIcms.BackColor = System.Drawing.SystemColors.ControlLight
        Me.VlrIcms.Location = New System.Drawing.Point(197, 546)
        Me.VlrIcms.Name = "VlrIcms"
        Me.VlrIcms.ReadOnly = True
        Me.VlrIcms.Size = New System.Drawing.Size(76, 20)
        Me.VlrIcms.TabIndex = 28
        Me.VlrIcms.TabStop = False
        '
        'BaseCalcICMS
        '
        Me.BaseCalcICMS.BackColor = System.Drawing.SystemColors.ControlLight
        Me.BaseCalcICMS.Location = New System.Drawing.Point(103, 546)
        Me.BaseCalcICMS.Name = "BaseCalcICMS"
        Me.BaseCalcICMS.ReadOnly = True
        Me.BaseCalcICMS.Size = New System.Drawing.Size(88, 20)
        Me.BaseCalcICMS.TabIndex = 27
        Me.BaseCalcICMS.TabStop = False
        '
        'VlrProdutos
        '
        Me.VlrProdutos.BackColor = System.Drawing.SystemColors.ControlLight
        Me.VlrProdutos.Location = New System.Drawing.Point(12, 546)
        Me.VlrProdutos.Name = "VlrProdutos"
        Me.VlrProdutos.ReadOnly = True
        Me.VlrProdutos.Size = New System.Drawing.Size(85, 20)
        Me.VlrProdutos.TabIndex = 26
        Me.VlrProdutos.TabStop = False
        '
        'Serie
        '
        Me.Serie.Location = New System.Drawing.Point(857, 27)
        Me.Serie.MaxLength = 50
        Me.Serie.Name = "Serie"
        Me.Serie.Size = New System.Drawing.Size(47, 20)
        Me.Serie.TabIndex = 6
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(853, 11)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(31, 13)
        Me.Label36.TabIndex = 330
        Me.Label36.Text = "Série"
        '
        'ProtocoloAutorizacao
        '
        Me.ProtocoloAutorizacao.Location = New System.Drawing.Point(680, 27)
        Me.ProtocoloAutorizacao.MaxLength = 70
        Me.ProtocoloAutorizacao.Name = "ProtocoloAutorizacao"
        Me.ProtocoloAutorizacao.Size = New System.Drawing.Size(171, 20)
        Me.ProtocoloAutorizacao.TabIndex = 5
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(387, 11)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(91, 13)
        Me.Label35.TabIndex = 329
        Me.Label35.Text = "Chave de Acesso"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(887, 530)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(57, 13)
        Me.Label30.TabIndex = 328
        Me.Label30.Text = "Valor Nota"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(705, 530)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(88, 13)
        Me.Label31.TabIndex = 327
        Me.Label31.Text = "Outras Despesas"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(803, 530)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(41, 13)
        Me.Label32.TabIndex = 326
        Me.Label32.Text = "Seguro"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(636, 530)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(31, 13)
        Me.Label26.TabIndex = 325
        Me.Label26.Text = "Frete"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(552, 530)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(58, 13)
        Me.Label27.TabIndex = 324
        Me.Label27.Text = "Difer.ICMS"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(456, 530)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(82, 13)
        Me.Label28.TabIndex = 323
        Me.Label28.Text = "Valor ICMS Sub"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(364, 530)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(83, 13)
        Me.Label29.TabIndex = 322
        Me.Label29.Text = "B Cal.ICMS Sub"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(277, 530)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(47, 13)
        Me.Label24.TabIndex = 321
        Me.Label24.Text = "Valor IPI"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(103, 530)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(77, 13)
        Me.Label25.TabIndex = 320
        Me.Label25.Text = "V.B.Calc ICMS"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(196, 530)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(60, 13)
        Me.Label23.TabIndex = 319
        Me.Label23.Text = "Valor ICMS"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 530)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 318
        Me.Label1.Text = "Valor Produtos"
        '
        'gridprodutosnota
        '
        Me.gridprodutosnota.AllowUserToAddRows = False
        Me.gridprodutosnota.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridprodutosnota.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Item, Me.Codigo, Me.Produto, Me.Quant_grid, Me.Compra, Me.CompraTotal, Me.ICMS_grid, Me.IPI_grid, Me.CFOP_grid, Me.CST_grid, Me.NCM_grid, Me.PrecoVenda, Me.CodCompra})
        Me.gridprodutosnota.GridColor = System.Drawing.SystemColors.Control
        Me.gridprodutosnota.Location = New System.Drawing.Point(14, 241)
        Me.gridprodutosnota.MultiSelect = False
        Me.gridprodutosnota.Name = "gridprodutosnota"
        Me.gridprodutosnota.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        Me.gridprodutosnota.RowHeadersVisible = False
        Me.gridprodutosnota.RowHeadersWidth = 10
        Me.gridprodutosnota.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridprodutosnota.Size = New System.Drawing.Size(944, 273)
        Me.gridprodutosnota.TabIndex = 25
        Me.gridprodutosnota.TabStop = False
        '
        'Item
        '
        Me.Item.DataPropertyName = "Item"
        Me.Item.HeaderText = "Item"
        Me.Item.MaxInputLength = 20
        Me.Item.Name = "Item"
        Me.Item.ReadOnly = True
        Me.Item.Width = 35
        '
        'Codigo
        '
        Me.Codigo.DataPropertyName = "CodMercadoria"
        Me.Codigo.HeaderText = "Código"
        Me.Codigo.MaxInputLength = 50
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        Me.Codigo.Width = 50
        '
        'Produto
        '
        Me.Produto.DataPropertyName = "DescMercadoria"
        Me.Produto.HeaderText = "Produto"
        Me.Produto.MaxInputLength = 250
        Me.Produto.Name = "Produto"
        Me.Produto.ReadOnly = True
        Me.Produto.Width = 400
        '
        'Quant_grid
        '
        Me.Quant_grid.DataPropertyName = "Quantidade"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.NullValue = "0"
        Me.Quant_grid.DefaultCellStyle = DataGridViewCellStyle1
        Me.Quant_grid.HeaderText = "Quant"
        Me.Quant_grid.MaxInputLength = 50
        Me.Quant_grid.Name = "Quant_grid"
        Me.Quant_grid.ReadOnly = True
        Me.Quant_grid.Width = 50
        '
        'Compra
        '
        Me.Compra.DataPropertyName = "ValorUnitario"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "C2"
        DataGridViewCellStyle2.NullValue = "0,00"
        Me.Compra.DefaultCellStyle = DataGridViewCellStyle2
        Me.Compra.HeaderText = "Pr. Compra"
        Me.Compra.MaxInputLength = 100
        Me.Compra.Name = "Compra"
        Me.Compra.ReadOnly = True
        Me.Compra.Width = 90
        '
        'CompraTotal
        '
        Me.CompraTotal.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "C2"
        DataGridViewCellStyle3.NullValue = "0,00"
        Me.CompraTotal.DefaultCellStyle = DataGridViewCellStyle3
        Me.CompraTotal.HeaderText = "Pr. C. Total"
        Me.CompraTotal.MaxInputLength = 100
        Me.CompraTotal.Name = "CompraTotal"
        Me.CompraTotal.ReadOnly = True
        Me.CompraTotal.Width = 90
        '
        'ICMS_grid
        '
        Me.ICMS_grid.DataPropertyName = "Icms"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.NullValue = "0"
        Me.ICMS_grid.DefaultCellStyle = DataGridViewCellStyle4
        Me.ICMS_grid.HeaderText = "ICMS"
        Me.ICMS_grid.MaxInputLength = 100
        Me.ICMS_grid.Name = "ICMS_grid"
        Me.ICMS_grid.ReadOnly = True
        Me.ICMS_grid.Width = 45
        '
        'IPI_grid
        '
        Me.IPI_grid.DataPropertyName = "Ipi"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = "0"
        Me.IPI_grid.DefaultCellStyle = DataGridViewCellStyle5
        Me.IPI_grid.HeaderText = "IPI"
        Me.IPI_grid.MaxInputLength = 100
        Me.IPI_grid.Name = "IPI_grid"
        Me.IPI_grid.ReadOnly = True
        Me.IPI_grid.Width = 40
        '
        'CFOP_grid
        '
        Me.CFOP_grid.DataPropertyName = "CFOP"
        Me.CFOP_grid.HeaderText = "CFOP"
        Me.CFOP_grid.MaxInputLength = 100
        Me.CFOP_grid.Name = "CFOP_grid"
        Me.CFOP_grid.ReadOnly = True
        Me.CFOP_grid.Width = 40
        '
        'CST_grid
        '
        Me.CST_grid.DataPropertyName = "Cst"
        Me.CST_grid.HeaderText = "CST"
        Me.CST_grid.MaxInputLength = 100
        Me.CST_grid.Name = "CST_grid"
        Me.CST_grid.ReadOnly = True
        Me.CST_grid.Width = 35
        '
        'NCM_grid
        '
        Me.NCM_grid.DataPropertyName = "NCM"
        Me.NCM_grid.HeaderText = "NCM"
        Me.NCM_grid.MaxInputLength = 50
        Me.NCM_grid.Name = "NCM_grid"
        Me.NCM_grid.ReadOnly = True
        Me.NCM_grid.Width = 50
        '
        'PrecoVenda
        '
        Me.PrecoVenda.DataPropertyName = "PrecoParaVenda"
        Me.PrecoVenda.HeaderText = "Preço Venda"
        Me.PrecoVenda.MaxInputLength = 20
        Me.PrecoVenda.Name = "PrecoVenda"
        Me.PrecoVenda.Width = 80
        '
        'CodCompra
        '
        Me.CodCompra.DataPropertyName = "CodCompra"
        Me.CodCompra.HeaderText = "CodCompra"
        Me.CodCompra.Name = "CodCompra"
        Me.CodCompra.ReadOnly = True
        Me.CodCompra.Visible = False
        '
        'CmdLancar
        '
        Me.CmdLancar.Location = New System.Drawing.Point(800, 186)
        Me.CmdLancar.Name = "CmdLancar"
        Me.CmdLancar.Size = New System.Drawing.Size(71, 36)
        Me.CmdLancar.TabIndex = 23
        Me.CmdLancar.Text = "&Lançar Item"
        Me.CmdLancar.UseVisualStyleBackColor = True
        '
        'Estoque
        '
        Me.Estoque.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Estoque.Location = New System.Drawing.Point(643, 136)
        Me.Estoque.Name = "Estoque"
        Me.Estoque.ReadOnly = True
        Me.Estoque.Size = New System.Drawing.Size(43, 20)
        Me.Estoque.TabIndex = 13
        Me.Estoque.TabStop = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(640, 121)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(46, 13)
        Me.Label21.TabIndex = 355
        Me.Label21.Text = "Estoque"
        '
        'PrVenda
        '
        Me.PrVenda.Location = New System.Drawing.Point(895, 136)
        Me.PrVenda.MaxLength = 25
        Me.PrVenda.Name = "PrVenda"
        Me.PrVenda.Size = New System.Drawing.Size(56, 20)
        Me.PrVenda.TabIndex = 17
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(892, 120)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(54, 13)
        Me.Label22.TabIndex = 357
        Me.Label22.Text = "Pr. Venda"
        '
        'CFOP
        '
        Me.CFOP.Location = New System.Drawing.Point(224, 201)
        Me.CFOP.MaxLength = 10
        Me.CFOP.Name = "CFOP"
        Me.CFOP.Size = New System.Drawing.Size(56, 20)
        Me.CFOP.TabIndex = 21
        '
        'Sintegra
        '
        Me.Sintegra.AutoSize = True
        Me.Sintegra.Location = New System.Drawing.Point(15, 572)
        Me.Sintegra.Name = "Sintegra"
        Me.Sintegra.Size = New System.Drawing.Size(133, 17)
        Me.Sintegra.TabIndex = 358
        Me.Sintegra.Text = "Gerar Arquivo Sintegra"
        Me.Sintegra.UseVisualStyleBackColor = True
        '
        'FrmNotaEntrada
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(967, 648)
        Me.Controls.Add(Me.Sintegra)
        Me.Controls.Add(Me.CFOP)
        Me.Controls.Add(Me.PrVenda)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Estoque)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.LbFinalizado)
        Me.Controls.Add(Me.DtEntrada)
        Me.Controls.Add(Me.DtEmissao)
        Me.Controls.Add(Me.CmdSair)
        Me.Controls.Add(Me.CmdExcluiNota)
        Me.Controls.Add(Me.CmdExcluiItem)
        Me.Controls.Add(Me.CmdPesquisa)
        Me.Controls.Add(Me.CmdNova)
        Me.Controls.Add(Me.CmdLancaFinaceiro)
        Me.Controls.Add(Me.CmdFinalizar)
        Me.Controls.Add(Me.CmdSalvar)
        Me.Controls.Add(Me.numeronota)
        Me.Controls.Add(Me.CboCST)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.CboProduto)
        Me.Controls.Add(Me.PrCompra)
        Me.Controls.Add(Me.Quantidade)
        Me.Controls.Add(Me.CodFabricante)
        Me.Controls.Add(Me.CodProduto)
        Me.Controls.Add(Me.CboFornecedor)
        Me.Controls.Add(Me.CboEspecie)
        Me.Controls.Add(Me.NCM)
        Me.Controls.Add(Me.PrCompTotal)
        Me.Controls.Add(Me.Modelo)
        Me.Controls.Add(Me.IPI)
        Me.Controls.Add(Me.CodFornecedor)
        Me.Controls.Add(Me.ICMS)
        Me.Controls.Add(Me.ChaveAcesso)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Diferenca)
        Me.Controls.Add(Me.TotalNota)
        Me.Controls.Add(Me.Seguro)
        Me.Controls.Add(Me.OutrasDesp)
        Me.Controls.Add(Me.frete)
        Me.Controls.Add(Me.ValorIcmsSub)
        Me.Controls.Add(Me.BaseCalcICMSSub)
        Me.Controls.Add(Me.VlrIPI)
        Me.Controls.Add(Me.VlrIcms)
        Me.Controls.Add(Me.BaseCalcICMS)
        Me.Controls.Add(Me.VlrProdutos)
        Me.Controls.Add(Me.Serie)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.ProtocoloAutorizacao)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gridprodutosnota)
        Me.Controls.Add(Me.CmdLancar)
        Me.Controls.Add(Me.CodNFE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmNotaEntrada"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nota Fiscal de Entrada"
        CType(Me.gridprodutosnota, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CodNFE As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents LbFinalizado As System.Windows.Forms.Label
    Friend WithEvents DtEntrada As System.Windows.Forms.MaskedTextBox
    Friend WithEvents DtEmissao As System.Windows.Forms.MaskedTextBox
    Friend WithEvents CmdSair As System.Windows.Forms.Button
    Friend WithEvents CmdExcluiNota As System.Windows.Forms.Button
    Friend WithEvents CmdExcluiItem As System.Windows.Forms.Button
    Friend WithEvents CmdPesquisa As System.Windows.Forms.Button
    Friend WithEvents CmdNova As System.Windows.Forms.Button
    Friend WithEvents CmdLancaFinaceiro As System.Windows.Forms.Button
    Friend WithEvents CmdFinalizar As System.Windows.Forms.Button
    Friend WithEvents CmdSalvar As System.Windows.Forms.Button
    Friend WithEvents numeronota As System.Windows.Forms.TextBox
    Friend WithEvents CboCST As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CboProduto As System.Windows.Forms.ComboBox
    Friend WithEvents PrCompra As System.Windows.Forms.TextBox
    Friend WithEvents Quantidade As System.Windows.Forms.TextBox
    Friend WithEvents CodFabricante As System.Windows.Forms.TextBox
    Friend WithEvents CodProduto As System.Windows.Forms.TextBox
    Friend WithEvents CboFornecedor As System.Windows.Forms.ComboBox
    Friend WithEvents CboEspecie As System.Windows.Forms.ComboBox
    Friend WithEvents NCM As System.Windows.Forms.TextBox
    Friend WithEvents PrCompTotal As System.Windows.Forms.TextBox
    Friend WithEvents Modelo As System.Windows.Forms.TextBox
    Friend WithEvents IPI As System.Windows.Forms.TextBox
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents ICMS As System.Windows.Forms.TextBox
    Friend WithEvents ChaveAcesso As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Diferenca As System.Windows.Forms.TextBox
    Friend WithEvents TotalNota As System.Windows.Forms.TextBox
    Friend WithEvents Seguro As System.Windows.Forms.TextBox
    Friend WithEvents OutrasDesp As System.Windows.Forms.TextBox
    Friend WithEvents frete As System.Windows.Forms.TextBox
    Friend WithEvents ValorIcmsSub As System.Windows.Forms.TextBox
    Friend WithEvents BaseCalcICMSSub As System.Windows.Forms.TextBox
    Friend WithEvents VlrIPI As System.Windows.Forms.TextBox
    Friend WithEvents VlrIcms As System.Windows.Forms.TextBox
    Friend WithEvents BaseCalcICMS As System.Windows.Forms.TextBox
    Friend WithEvents VlrProdutos As System.Windows.Forms.TextBox
    Friend WithEvents Serie As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ProtocoloAutorizacao As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gridprodutosnota As System.Windows.Forms.DataGridView
    Friend WithEvents CmdLancar As System.Windows.Forms.Button
    Friend WithEvents Estoque As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents PrVenda As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CFOP As System.Windows.Forms.TextBox
    Friend WithEvents Sintegra As System.Windows.Forms.CheckBox
    Friend WithEvents Item As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Codigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Produto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Quant_grid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Compra As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CompraTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ICMS_grid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IPI_grid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CFOP_grid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CST_grid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NCM_grid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PrecoVenda As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CodCompra As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
