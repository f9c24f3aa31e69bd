<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDadosTransp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    ''' <summary>
    ''' The controls are only created and named here; LeiauteTela.Aplicar arranges them from
    ''' LeiauteDadosTransp.Mapa when the window loads.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.CodTransp = New System.Windows.Forms.TextBox()
        Me.cnpj = New System.Windows.Forms.TextBox()
        Me.inscricao = New System.Windows.Forms.TextBox()
        Me.endereco = New System.Windows.Forms.TextBox()
        Me.municipio = New System.Windows.Forms.TextBox()
        Me.uf = New System.Windows.Forms.TextBox()
        Me.Placa = New System.Windows.Forms.TextBox()
        Me.UFVeiculo = New System.Windows.Forms.TextBox()
        Me.RNTC = New System.Windows.Forms.TextBox()
        Me.volume = New System.Windows.Forms.TextBox()
        Me.Especie = New System.Windows.Forms.TextBox()
        Me.Peso = New System.Windows.Forms.TextBox()
        Me.Recebedor = New System.Windows.Forms.TextBox()
        Me.CNPJ_Recebedor = New System.Windows.Forms.TextBox()
        Me.IE_REcebedor = New System.Windows.Forms.TextBox()
        Me.Endereco_Recebedor = New System.Windows.Forms.TextBox()
        Me.Numero_Recebedor = New System.Windows.Forms.TextBox()
        Me.Complemento_Recebedor = New System.Windows.Forms.TextBox()
        Me.Recebedor_Bairro = New System.Windows.Forms.TextBox()
        Me.CEP_Recebedor = New System.Windows.Forms.TextBox()
        Me.Recebedor_UF = New System.Windows.Forms.TextBox()
        Me.Fone_Recebedor = New System.Windows.Forms.TextBox()
        Me.Email_Recebedor = New System.Windows.Forms.TextBox()
        Me.UfEmbarque = New System.Windows.Forms.TextBox()
        Me.LocalEmbarque = New System.Windows.Forms.TextBox()
        Me.EnderecoEntrega = New System.Windows.Forms.TextBox()
        Me.OrdemCompra = New System.Windows.Forms.TextBox()
        Me.TotalNFe = New System.Windows.Forms.TextBox()
        Me.Parcelas = New System.Windows.Forms.TextBox()
        Me.Informacoes = New System.Windows.Forms.TextBox()
        Me.DataContigencia = New System.Windows.Forms.TextBox()
        Me.HoraContigencia = New System.Windows.Forms.TextBox()
        Me.Justificativa = New System.Windows.Forms.TextBox()
        Me.Dias1 = New System.Windows.Forms.TextBox()
        Me.Dias2 = New System.Windows.Forms.TextBox()
        Me.Dias3 = New System.Windows.Forms.TextBox()
        Me.dias4 = New System.Windows.Forms.TextBox()
        Me.dias5 = New System.Windows.Forms.TextBox()
        Me.dias6 = New System.Windows.Forms.TextBox()
        Me.dias7 = New System.Windows.Forms.TextBox()
        Me.dias8 = New System.Windows.Forms.TextBox()
        Me.dias9 = New System.Windows.Forms.TextBox()
        Me.dias10 = New System.Windows.Forms.TextBox()
        Me.Vencimento1 = New System.Windows.Forms.TextBox()
        Me.Vencimento2 = New System.Windows.Forms.TextBox()
        Me.Vencimento3 = New System.Windows.Forms.TextBox()
        Me.Vencimento4 = New System.Windows.Forms.TextBox()
        Me.Vencimento5 = New System.Windows.Forms.TextBox()
        Me.Vencimento6 = New System.Windows.Forms.TextBox()
        Me.Vencimento7 = New System.Windows.Forms.TextBox()
        Me.Vencimento8 = New System.Windows.Forms.TextBox()
        Me.Vencimento9 = New System.Windows.Forms.TextBox()
        Me.Vencimento10 = New System.Windows.Forms.TextBox()
        Me.Valor1 = New System.Windows.Forms.TextBox()
        Me.Valor2 = New System.Windows.Forms.TextBox()
        Me.Valor3 = New System.Windows.Forms.TextBox()
        Me.valor4 = New System.Windows.Forms.TextBox()
        Me.valor5 = New System.Windows.Forms.TextBox()
        Me.valor6 = New System.Windows.Forms.TextBox()
        Me.valor7 = New System.Windows.Forms.TextBox()
        Me.valor8 = New System.Windows.Forms.TextBox()
        Me.valor9 = New System.Windows.Forms.TextBox()
        Me.valor10 = New System.Windows.Forms.TextBox()
        Me.ArquivoContigencia = New System.Windows.Forms.TextBox()
        Me.CHComplementar = New System.Windows.Forms.TextBox()
        Me.TipoBaixa = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.TextBox()
        Me.VlSemDesconto = New System.Windows.Forms.TextBox()
        Me.VlIcmsdoDesconto = New System.Windows.Forms.TextBox()
        Me.Transportadora = New System.Windows.Forms.ComboBox()
        Me.tipo = New System.Windows.Forms.ComboBox()
        Me.CondPag = New System.Windows.Forms.ComboBox()
        Me.FormaPag = New System.Windows.Forms.ComboBox()
        Me.CboCidade = New System.Windows.Forms.ComboBox()
        Me.Operadora = New System.Windows.Forms.ComboBox()
        Me.Bandeira = New System.Windows.Forms.ComboBox()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        Me.CmdSoGravar = New System.Windows.Forms.Button()
        Me.CmdVisualizarDanfe = New System.Windows.Forms.Button()
        Me.CmdRecibo = New System.Windows.Forms.Button()
        Me.CmdEmiteBoleto = New System.Windows.Forms.Button()
        Me.CmdEspelho = New System.Windows.Forms.Button()
        Me.CmdEmail = New System.Windows.Forms.Button()
        Me.CmdCancelar = New System.Windows.Forms.Button()
        Me.CmdTransmiteContigencia = New System.Windows.Forms.Button()
        Me.btnEscolherInformacoes = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Label1"
        Me.Label2.AutoSize = True
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Label2"
        Me.Label3.AutoSize = True
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Label3"
        Me.Label4.AutoSize = True
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Label4"
        Me.Label5.AutoSize = True
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Label5"
        Me.Label6.AutoSize = True
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Label6"
        Me.Label7.AutoSize = True
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Label7"
        Me.Label8.AutoSize = True
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Label8"
        Me.Label9.AutoSize = True
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Label9"
        Me.Label10.AutoSize = True
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Label10"
        Me.Label11.AutoSize = True
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Label11"
        Me.Label12.AutoSize = True
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Label12"
        Me.Label13.AutoSize = True
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Label13"
        Me.Label14.AutoSize = True
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Label14"
        Me.Label15.AutoSize = True
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Label15"
        Me.Label16.AutoSize = True
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Label16"
        Me.Label17.AutoSize = True
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Label17"
        Me.Label18.AutoSize = True
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Label18"
        Me.Label19.AutoSize = True
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Label19"
        Me.Label20.AutoSize = True
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Label20"
        Me.Label21.AutoSize = True
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "Label21"
        Me.Label22.AutoSize = True
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Label22"
        Me.Label23.AutoSize = True
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Label23"
        Me.Label24.AutoSize = True
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "Label24"
        Me.Label25.AutoSize = True
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "Label25"
        Me.Label26.AutoSize = True
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Label26"
        Me.Label27.AutoSize = True
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Label27"
        Me.Label28.AutoSize = True
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Label28"
        Me.Label29.AutoSize = True
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "Label29"
        Me.Label30.AutoSize = True
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Label30"
        Me.Label31.AutoSize = True
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "Label31"
        Me.Label32.AutoSize = True
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Label32"
        Me.Label33.AutoSize = True
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "Label33"
        Me.Label34.AutoSize = True
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Label34"
        Me.Label35.AutoSize = True
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Label35"
        Me.Label36.AutoSize = True
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "Label36"
        Me.Label37.AutoSize = True
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Label37"
        Me.Label38.AutoSize = True
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Label38"
        Me.Label39.AutoSize = True
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "Label39"
        Me.Label40.AutoSize = True
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "Label40"
        Me.Label41.AutoSize = True
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "Label41"
        Me.Label42.AutoSize = True
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "Label42"
        Me.Label43.AutoSize = True
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "Label43"
        Me.Label44.AutoSize = True
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "Label44"
        Me.Label45.AutoSize = True
        Me.Label45.Name = "Label45"
        Me.Label45.Text = "Label45"
        Me.Label46.AutoSize = True
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "Label46"
        Me.CodTransp.Name = "CodTransp"
        Me.CodTransp.Size = New System.Drawing.Size(100, 20)
        Me.cnpj.Name = "cnpj"
        Me.cnpj.Size = New System.Drawing.Size(100, 20)
        Me.inscricao.Name = "inscricao"
        Me.inscricao.Size = New System.Drawing.Size(100, 20)
        Me.endereco.Name = "endereco"
        Me.endereco.Size = New System.Drawing.Size(100, 20)
        Me.municipio.Name = "municipio"
        Me.municipio.Size = New System.Drawing.Size(100, 20)
        Me.uf.Name = "uf"
        Me.uf.Size = New System.Drawing.Size(100, 20)
        Me.Placa.Name = "Placa"
        Me.Placa.Size = New System.Drawing.Size(100, 20)
        Me.UFVeiculo.Name = "UFVeiculo"
        Me.UFVeiculo.Size = New System.Drawing.Size(100, 20)
        Me.RNTC.Name = "RNTC"
        Me.RNTC.Size = New System.Drawing.Size(100, 20)
        Me.volume.Name = "volume"
        Me.volume.Size = New System.Drawing.Size(100, 20)
        Me.Especie.Name = "Especie"
        Me.Especie.Size = New System.Drawing.Size(100, 20)
        Me.Peso.Name = "Peso"
        Me.Peso.Size = New System.Drawing.Size(100, 20)
        Me.Recebedor.Name = "Recebedor"
        Me.Recebedor.Size = New System.Drawing.Size(100, 20)
        Me.CNPJ_Recebedor.Name = "CNPJ_Recebedor"
        Me.CNPJ_Recebedor.Size = New System.Drawing.Size(100, 20)
        Me.IE_REcebedor.Name = "IE_REcebedor"
        Me.IE_REcebedor.Size = New System.Drawing.Size(100, 20)
        Me.Endereco_Recebedor.Name = "Endereco_Recebedor"
        Me.Endereco_Recebedor.Size = New System.Drawing.Size(100, 20)
        Me.Numero_Recebedor.Name = "Numero_Recebedor"
        Me.Numero_Recebedor.Size = New System.Drawing.Size(100, 20)
        Me.Complemento_Recebedor.Name = "Complemento_Recebedor"
        Me.Complemento_Recebedor.Size = New System.Drawing.Size(100, 20)
        Me.Recebedor_Bairro.Name = "Recebedor_Bairro"
        Me.Recebedor_Bairro.Size = New System.Drawing.Size(100, 20)
        Me.CEP_Recebedor.Name = "CEP_Recebedor"
        Me.CEP_Recebedor.Size = New System.Drawing.Size(100, 20)
        Me.Recebedor_UF.Name = "Recebedor_UF"
        Me.Recebedor_UF.Size = New System.Drawing.Size(100, 20)
        Me.Fone_Recebedor.Name = "Fone_Recebedor"
        Me.Fone_Recebedor.Size = New System.Drawing.Size(100, 20)
        Me.Email_Recebedor.Name = "Email_Recebedor"
        Me.Email_Recebedor.Size = New System.Drawing.Size(100, 20)
        Me.UfEmbarque.Name = "UfEmbarque"
        Me.UfEmbarque.Size = New System.Drawing.Size(100, 20)
        Me.LocalEmbarque.Name = "LocalEmbarque"
        Me.LocalEmbarque.Size = New System.Drawing.Size(100, 20)
        Me.EnderecoEntrega.Name = "EnderecoEntrega"
        Me.EnderecoEntrega.Size = New System.Drawing.Size(100, 20)
        Me.OrdemCompra.Name = "OrdemCompra"
        Me.OrdemCompra.Size = New System.Drawing.Size(100, 20)
        Me.TotalNFe.Name = "TotalNFe"
        Me.TotalNFe.Size = New System.Drawing.Size(100, 20)
        Me.Parcelas.Name = "Parcelas"
        Me.Parcelas.Size = New System.Drawing.Size(100, 20)
        Me.Informacoes.Name = "Informacoes"
        Me.Informacoes.Size = New System.Drawing.Size(100, 20)
        Me.DataContigencia.Name = "DataContigencia"
        Me.DataContigencia.Size = New System.Drawing.Size(100, 20)
        Me.HoraContigencia.Name = "HoraContigencia"
        Me.HoraContigencia.Size = New System.Drawing.Size(100, 20)
        Me.Justificativa.Name = "Justificativa"
        Me.Justificativa.Size = New System.Drawing.Size(100, 20)
        Me.Dias1.Name = "Dias1"
        Me.Dias1.Size = New System.Drawing.Size(100, 20)
        Me.Dias2.Name = "Dias2"
        Me.Dias2.Size = New System.Drawing.Size(100, 20)
        Me.Dias3.Name = "Dias3"
        Me.Dias3.Size = New System.Drawing.Size(100, 20)
        Me.dias4.Name = "dias4"
        Me.dias4.Size = New System.Drawing.Size(100, 20)
        Me.dias5.Name = "dias5"
        Me.dias5.Size = New System.Drawing.Size(100, 20)
        Me.dias6.Name = "dias6"
        Me.dias6.Size = New System.Drawing.Size(100, 20)
        Me.dias7.Name = "dias7"
        Me.dias7.Size = New System.Drawing.Size(100, 20)
        Me.dias8.Name = "dias8"
        Me.dias8.Size = New System.Drawing.Size(100, 20)
        Me.dias9.Name = "dias9"
        Me.dias9.Size = New System.Drawing.Size(100, 20)
        Me.dias10.Name = "dias10"
        Me.dias10.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento1.Name = "Vencimento1"
        Me.Vencimento1.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento2.Name = "Vencimento2"
        Me.Vencimento2.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento3.Name = "Vencimento3"
        Me.Vencimento3.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento4.Name = "Vencimento4"
        Me.Vencimento4.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento5.Name = "Vencimento5"
        Me.Vencimento5.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento6.Name = "Vencimento6"
        Me.Vencimento6.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento7.Name = "Vencimento7"
        Me.Vencimento7.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento8.Name = "Vencimento8"
        Me.Vencimento8.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento9.Name = "Vencimento9"
        Me.Vencimento9.Size = New System.Drawing.Size(100, 20)
        Me.Vencimento10.Name = "Vencimento10"
        Me.Vencimento10.Size = New System.Drawing.Size(100, 20)
        Me.Valor1.Name = "Valor1"
        Me.Valor1.Size = New System.Drawing.Size(100, 20)
        Me.Valor2.Name = "Valor2"
        Me.Valor2.Size = New System.Drawing.Size(100, 20)
        Me.Valor3.Name = "Valor3"
        Me.Valor3.Size = New System.Drawing.Size(100, 20)
        Me.valor4.Name = "valor4"
        Me.valor4.Size = New System.Drawing.Size(100, 20)
        Me.valor5.Name = "valor5"
        Me.valor5.Size = New System.Drawing.Size(100, 20)
        Me.valor6.Name = "valor6"
        Me.valor6.Size = New System.Drawing.Size(100, 20)
        Me.valor7.Name = "valor7"
        Me.valor7.Size = New System.Drawing.Size(100, 20)
        Me.valor8.Name = "valor8"
        Me.valor8.Size = New System.Drawing.Size(100, 20)
        Me.valor9.Name = "valor9"
        Me.valor9.Size = New System.Drawing.Size(100, 20)
        Me.valor10.Name = "valor10"
        Me.valor10.Size = New System.Drawing.Size(100, 20)
        Me.ArquivoContigencia.Name = "ArquivoContigencia"
        Me.ArquivoContigencia.Size = New System.Drawing.Size(100, 20)
        Me.CHComplementar.Name = "CHComplementar"
        Me.CHComplementar.Size = New System.Drawing.Size(100, 20)
        Me.TipoBaixa.Name = "TipoBaixa"
        Me.TipoBaixa.Size = New System.Drawing.Size(100, 20)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 20)
        Me.VlSemDesconto.Name = "VlSemDesconto"
        Me.VlSemDesconto.Size = New System.Drawing.Size(100, 20)
        Me.VlIcmsdoDesconto.Name = "VlIcmsdoDesconto"
        Me.VlIcmsdoDesconto.Size = New System.Drawing.Size(100, 20)
        Me.Informacoes.Multiline = True
        Me.Informacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Informacoes.Size = New System.Drawing.Size(400, 80)
        Me.TotalNFe.ReadOnly = True
        Me.Transportadora.Name = "Transportadora"
        Me.Transportadora.Size = New System.Drawing.Size(150, 21)
        Me.tipo.Name = "tipo"
        Me.tipo.Size = New System.Drawing.Size(150, 21)
        Me.CondPag.Name = "CondPag"
        Me.CondPag.Size = New System.Drawing.Size(150, 21)
        Me.FormaPag.Name = "FormaPag"
        Me.FormaPag.Size = New System.Drawing.Size(150, 21)
        Me.CboCidade.Name = "CboCidade"
        Me.CboCidade.Size = New System.Drawing.Size(150, 21)
        Me.Operadora.Name = "Operadora"
        Me.Operadora.Size = New System.Drawing.Size(150, 21)
        Me.Bandeira.Name = "Bandeira"
        Me.Bandeira.Size = New System.Drawing.Size(150, 21)
        Me.tipo.Items.AddRange(New Object() {"0- EMITENTE", "1 - DESTINATARIO", "2 - TERCEIROS", "3 - PROPRIO REMETENTE", "4 - PROPRIO DESTINATARIO", "9 - SEM FRETE"})
        Me.CondPag.Items.AddRange(New Object() {"0 - A Vista", "1 - A Prazo"})
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(140, 30)
        Me.CmdConfirmar.Text = "Transmitir a nota"
        Me.CmdConfirmar.UseVisualStyleBackColor = True
        Me.CmdSoGravar.Name = "CmdSoGravar"
        Me.CmdSoGravar.Size = New System.Drawing.Size(140, 30)
        Me.CmdSoGravar.Text = "Só gravar a NF"
        Me.CmdSoGravar.UseVisualStyleBackColor = True
        Me.CmdVisualizarDanfe.Name = "CmdVisualizarDanfe"
        Me.CmdVisualizarDanfe.Size = New System.Drawing.Size(140, 30)
        Me.CmdVisualizarDanfe.Text = "Visualizar DANFE"
        Me.CmdVisualizarDanfe.UseVisualStyleBackColor = True
        Me.CmdRecibo.Name = "CmdRecibo"
        Me.CmdRecibo.Size = New System.Drawing.Size(140, 30)
        Me.CmdRecibo.Text = "Emitir recibo"
        Me.CmdRecibo.UseVisualStyleBackColor = True
        Me.CmdEmiteBoleto.Name = "CmdEmiteBoleto"
        Me.CmdEmiteBoleto.Size = New System.Drawing.Size(140, 30)
        Me.CmdEmiteBoleto.Text = "Emitir boleto"
        Me.CmdEmiteBoleto.UseVisualStyleBackColor = True
        Me.CmdEspelho.Name = "CmdEspelho"
        Me.CmdEspelho.Size = New System.Drawing.Size(140, 30)
        Me.CmdEspelho.Text = "Espelho da NF-e"
        Me.CmdEspelho.UseVisualStyleBackColor = True
        Me.CmdEmail.Name = "CmdEmail"
        Me.CmdEmail.Size = New System.Drawing.Size(140, 30)
        Me.CmdEmail.Text = "Enviar e-mail"
        Me.CmdEmail.UseVisualStyleBackColor = True
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(140, 30)
        Me.CmdCancelar.Text = "Cancelar"
        Me.CmdCancelar.UseVisualStyleBackColor = True
        Me.CmdTransmiteContigencia.Name = "CmdTransmiteContigencia"
        Me.CmdTransmiteContigencia.Size = New System.Drawing.Size(140, 30)
        Me.CmdTransmiteContigencia.Text = "Transmitir contingência"
        Me.CmdTransmiteContigencia.UseVisualStyleBackColor = True
        Me.btnEscolherInformacoes.Name = "btnEscolherInformacoes"
        Me.btnEscolherInformacoes.Size = New System.Drawing.Size(140, 30)
        Me.btnEscolherInformacoes.Text = "Selecionar…"
        Me.btnEscolherInformacoes.UseVisualStyleBackColor = True
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 30)
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FRMDadosTransp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1400, 860)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.CodTransp)
        Me.Controls.Add(Me.cnpj)
        Me.Controls.Add(Me.inscricao)
        Me.Controls.Add(Me.endereco)
        Me.Controls.Add(Me.municipio)
        Me.Controls.Add(Me.uf)
        Me.Controls.Add(Me.Placa)
        Me.Controls.Add(Me.UFVeiculo)
        Me.Controls.Add(Me.RNTC)
        Me.Controls.Add(Me.volume)
        Me.Controls.Add(Me.Especie)
        Me.Controls.Add(Me.Peso)
        Me.Controls.Add(Me.Recebedor)
        Me.Controls.Add(Me.CNPJ_Recebedor)
        Me.Controls.Add(Me.IE_REcebedor)
        Me.Controls.Add(Me.Endereco_Recebedor)
        Me.Controls.Add(Me.Numero_Recebedor)
        Me.Controls.Add(Me.Complemento_Recebedor)
        Me.Controls.Add(Me.Recebedor_Bairro)
        Me.Controls.Add(Me.CEP_Recebedor)
        Me.Controls.Add(Me.Recebedor_UF)
        Me.Controls.Add(Me.Fone_Recebedor)
        Me.Controls.Add(Me.Email_Recebedor)
        Me.Controls.Add(Me.UfEmbarque)
        Me.Controls.Add(Me.LocalEmbarque)
        Me.Controls.Add(Me.EnderecoEntrega)
        Me.Controls.Add(Me.OrdemCompra)
        Me.Controls.Add(Me.TotalNFe)
        Me.Controls.Add(Me.Parcelas)
        Me.Controls.Add(Me.Informacoes)
        Me.Controls.Add(Me.DataContigencia)
        Me.Controls.Add(Me.HoraContigencia)
        Me.Controls.Add(Me.Justificativa)
        Me.Controls.Add(Me.Dias1)
        Me.Controls.Add(Me.Dias2)
        Me.Controls.Add(Me.Dias3)
        Me.Controls.Add(Me.dias4)
        Me.Controls.Add(Me.dias5)
        Me.Controls.Add(Me.dias6)
        Me.Controls.Add(Me.dias7)
        Me.Controls.Add(Me.dias8)
        Me.Controls.Add(Me.dias9)
        Me.Controls.Add(Me.dias10)
        Me.Controls.Add(Me.Vencimento1)
        Me.Controls.Add(Me.Vencimento2)
        Me.Controls.Add(Me.Vencimento3)
        Me.Controls.Add(Me.Vencimento4)
        Me.Controls.Add(Me.Vencimento5)
        Me.Controls.Add(Me.Vencimento6)
        Me.Controls.Add(Me.Vencimento7)
        Me.Controls.Add(Me.Vencimento8)
        Me.Controls.Add(Me.Vencimento9)
        Me.Controls.Add(Me.Vencimento10)
        Me.Controls.Add(Me.Valor1)
        Me.Controls.Add(Me.Valor2)
        Me.Controls.Add(Me.Valor3)
        Me.Controls.Add(Me.valor4)
        Me.Controls.Add(Me.valor5)
        Me.Controls.Add(Me.valor6)
        Me.Controls.Add(Me.valor7)
        Me.Controls.Add(Me.valor8)
        Me.Controls.Add(Me.valor9)
        Me.Controls.Add(Me.valor10)
        Me.Controls.Add(Me.ArquivoContigencia)
        Me.Controls.Add(Me.CHComplementar)
        Me.Controls.Add(Me.TipoBaixa)
        Me.Controls.Add(Me.Fornecedor)
        Me.Controls.Add(Me.VlSemDesconto)
        Me.Controls.Add(Me.VlIcmsdoDesconto)
        Me.Controls.Add(Me.Transportadora)
        Me.Controls.Add(Me.tipo)
        Me.Controls.Add(Me.CondPag)
        Me.Controls.Add(Me.FormaPag)
        Me.Controls.Add(Me.CboCidade)
        Me.Controls.Add(Me.Operadora)
        Me.Controls.Add(Me.Bandeira)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.CmdSoGravar)
        Me.Controls.Add(Me.CmdVisualizarDanfe)
        Me.Controls.Add(Me.CmdRecibo)
        Me.Controls.Add(Me.CmdEmiteBoleto)
        Me.Controls.Add(Me.CmdEspelho)
        Me.Controls.Add(Me.CmdEmail)
        Me.Controls.Add(Me.CmdCancelar)
        Me.Controls.Add(Me.CmdTransmiteContigencia)
        Me.Controls.Add(Me.btnEscolherInformacoes)
        Me.Controls.Add(Me.Button1)
        Me.KeyPreview = True
        Me.Name = "FRMDadosTransp"
        Me.Text = "Dados para finalizar a NF-e"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents CodTransp As System.Windows.Forms.TextBox
    Friend WithEvents cnpj As System.Windows.Forms.TextBox
    Friend WithEvents inscricao As System.Windows.Forms.TextBox
    Friend WithEvents endereco As System.Windows.Forms.TextBox
    Friend WithEvents municipio As System.Windows.Forms.TextBox
    Friend WithEvents uf As System.Windows.Forms.TextBox
    Friend WithEvents Placa As System.Windows.Forms.TextBox
    Friend WithEvents UFVeiculo As System.Windows.Forms.TextBox
    Friend WithEvents RNTC As System.Windows.Forms.TextBox
    Friend WithEvents volume As System.Windows.Forms.TextBox
    Friend WithEvents Especie As System.Windows.Forms.TextBox
    Friend WithEvents Peso As System.Windows.Forms.TextBox
    Friend WithEvents Recebedor As System.Windows.Forms.TextBox
    Friend WithEvents CNPJ_Recebedor As System.Windows.Forms.TextBox
    Friend WithEvents IE_REcebedor As System.Windows.Forms.TextBox
    Friend WithEvents Endereco_Recebedor As System.Windows.Forms.TextBox
    Friend WithEvents Numero_Recebedor As System.Windows.Forms.TextBox
    Friend WithEvents Complemento_Recebedor As System.Windows.Forms.TextBox
    Friend WithEvents Recebedor_Bairro As System.Windows.Forms.TextBox
    Friend WithEvents CEP_Recebedor As System.Windows.Forms.TextBox
    Friend WithEvents Recebedor_UF As System.Windows.Forms.TextBox
    Friend WithEvents Fone_Recebedor As System.Windows.Forms.TextBox
    Friend WithEvents Email_Recebedor As System.Windows.Forms.TextBox
    Friend WithEvents UfEmbarque As System.Windows.Forms.TextBox
    Friend WithEvents LocalEmbarque As System.Windows.Forms.TextBox
    Friend WithEvents EnderecoEntrega As System.Windows.Forms.TextBox
    Friend WithEvents OrdemCompra As System.Windows.Forms.TextBox
    Friend WithEvents TotalNFe As System.Windows.Forms.TextBox
    Friend WithEvents Parcelas As System.Windows.Forms.TextBox
    Friend WithEvents Informacoes As System.Windows.Forms.TextBox
    Friend WithEvents DataContigencia As System.Windows.Forms.TextBox
    Friend WithEvents HoraContigencia As System.Windows.Forms.TextBox
    Friend WithEvents Justificativa As System.Windows.Forms.TextBox
    Friend WithEvents Dias1 As System.Windows.Forms.TextBox
    Friend WithEvents Dias2 As System.Windows.Forms.TextBox
    Friend WithEvents Dias3 As System.Windows.Forms.TextBox
    Friend WithEvents dias4 As System.Windows.Forms.TextBox
    Friend WithEvents dias5 As System.Windows.Forms.TextBox
    Friend WithEvents dias6 As System.Windows.Forms.TextBox
    Friend WithEvents dias7 As System.Windows.Forms.TextBox
    Friend WithEvents dias8 As System.Windows.Forms.TextBox
    Friend WithEvents dias9 As System.Windows.Forms.TextBox
    Friend WithEvents dias10 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento1 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento2 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento3 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento4 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento5 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento6 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento7 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento8 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento9 As System.Windows.Forms.TextBox
    Friend WithEvents Vencimento10 As System.Windows.Forms.TextBox
    Friend WithEvents Valor1 As System.Windows.Forms.TextBox
    Friend WithEvents Valor2 As System.Windows.Forms.TextBox
    Friend WithEvents Valor3 As System.Windows.Forms.TextBox
    Friend WithEvents valor4 As System.Windows.Forms.TextBox
    Friend WithEvents valor5 As System.Windows.Forms.TextBox
    Friend WithEvents valor6 As System.Windows.Forms.TextBox
    Friend WithEvents valor7 As System.Windows.Forms.TextBox
    Friend WithEvents valor8 As System.Windows.Forms.TextBox
    Friend WithEvents valor9 As System.Windows.Forms.TextBox
    Friend WithEvents valor10 As System.Windows.Forms.TextBox
    Friend WithEvents ArquivoContigencia As System.Windows.Forms.TextBox
    Friend WithEvents CHComplementar As System.Windows.Forms.TextBox
    Friend WithEvents TipoBaixa As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.TextBox
    Friend WithEvents VlSemDesconto As System.Windows.Forms.TextBox
    Friend WithEvents VlIcmsdoDesconto As System.Windows.Forms.TextBox
    Friend WithEvents Transportadora As System.Windows.Forms.ComboBox
    Friend WithEvents tipo As System.Windows.Forms.ComboBox
    Friend WithEvents CondPag As System.Windows.Forms.ComboBox
    Friend WithEvents FormaPag As System.Windows.Forms.ComboBox
    Friend WithEvents CboCidade As System.Windows.Forms.ComboBox
    Friend WithEvents Operadora As System.Windows.Forms.ComboBox
    Friend WithEvents Bandeira As System.Windows.Forms.ComboBox
    Friend WithEvents CmdConfirmar As System.Windows.Forms.Button
    Friend WithEvents CmdSoGravar As System.Windows.Forms.Button
    Friend WithEvents CmdVisualizarDanfe As System.Windows.Forms.Button
    Friend WithEvents CmdRecibo As System.Windows.Forms.Button
    Friend WithEvents CmdEmiteBoleto As System.Windows.Forms.Button
    Friend WithEvents CmdEspelho As System.Windows.Forms.Button
    Friend WithEvents CmdEmail As System.Windows.Forms.Button
    Friend WithEvents CmdCancelar As System.Windows.Forms.Button
    Friend WithEvents CmdTransmiteContigencia As System.Windows.Forms.Button
    Friend WithEvents btnEscolherInformacoes As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
