<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfiguracao_Terminal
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboTipoPinpad = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PortaPinPad = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptConexaoAtiva = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TimeOutConexao = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TransacoesHabilitadas = New System.Windows.Forms.TextBox()
        Me.DataInicioTeste = New System.Windows.Forms.MaskedTextBox()
        Me.OptAmbienteTeste = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CboQRCode = New System.Windows.Forms.ComboBox()
        Me.OptDescontoSemAlterarPDV = New System.Windows.Forms.CheckBox()
        Me.OptHabilitarCodBarra = New System.Windows.Forms.CheckBox()
        Me.OptCDColetarPeloPinPad = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CboRecargaCelular = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.OptRecargaMulti = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.URLTLS = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Token = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.EnderecoProxy = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TipoProxy = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TipoComunicacaoExterna = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.MensagemPinPad = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CNPJSoftwareHouse = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CNPJEmpresa = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxtCodLoja = New System.Windows.Forms.TextBox()
        Me.Terminal = New System.Windows.Forms.ComboBox()
        Me.CmdSalvaConfig = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CboTipoPinpad)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PortaPinPad)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 203)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(232, 120)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PINPAD"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Tipo"
        '
        'CboTipoPinpad
        '
        Me.CboTipoPinpad.FormattingEnabled = True
        Me.CboTipoPinpad.Items.AddRange(New Object() {"Compartilhado"})
        Me.CboTipoPinpad.Location = New System.Drawing.Point(13, 37)
        Me.CboTipoPinpad.Name = "CboTipoPinpad"
        Me.CboTipoPinpad.Size = New System.Drawing.Size(201, 21)
        Me.CboTipoPinpad.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Porta"
        '
        'PortaPinPad
        '
        Me.PortaPinPad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PortaPinPad.Location = New System.Drawing.Point(13, 85)
        Me.PortaPinPad.Name = "PortaPinPad"
        Me.PortaPinPad.Size = New System.Drawing.Size(201, 20)
        Me.PortaPinPad.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OptConexaoAtiva)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TimeOutConexao)
        Me.GroupBox2.Location = New System.Drawing.Point(254, 203)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(162, 120)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "SITEF"
        '
        'OptConexaoAtiva
        '
        Me.OptConexaoAtiva.AutoSize = True
        Me.OptConexaoAtiva.Location = New System.Drawing.Point(13, 37)
        Me.OptConexaoAtiva.Name = "OptConexaoAtiva"
        Me.OptConexaoAtiva.Size = New System.Drawing.Size(136, 17)
        Me.OptConexaoAtiva.TabIndex = 0
        Me.OptConexaoAtiva.Text = "Mantem Conexão Ativa"
        Me.OptConexaoAtiva.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Tempo de Espera"
        '
        'TimeOutConexao
        '
        Me.TimeOutConexao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TimeOutConexao.Location = New System.Drawing.Point(13, 85)
        Me.TimeOutConexao.Name = "TimeOutConexao"
        Me.TimeOutConexao.Size = New System.Drawing.Size(136, 20)
        Me.TimeOutConexao.TabIndex = 1
        Me.TimeOutConexao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.TransacoesHabilitadas)
        Me.GroupBox3.Location = New System.Drawing.Point(423, 203)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(203, 120)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "GERAL"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(166, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Transações adicionais habilitadas"
        '
        'TransacoesHabilitadas
        '
        Me.TransacoesHabilitadas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TransacoesHabilitadas.Location = New System.Drawing.Point(13, 38)
        Me.TransacoesHabilitadas.Multiline = True
        Me.TransacoesHabilitadas.Name = "TransacoesHabilitadas"
        Me.TransacoesHabilitadas.Size = New System.Drawing.Size(172, 76)
        Me.TransacoesHabilitadas.TabIndex = 0
        '
        'DataInicioTeste
        '
        Me.DataInicioTeste.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataInicioTeste.Location = New System.Drawing.Point(533, 24)
        Me.DataInicioTeste.Mask = "99/99/9999"
        Me.DataInicioTeste.Name = "DataInicioTeste"
        Me.DataInicioTeste.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataInicioTeste.Size = New System.Drawing.Size(88, 20)
        Me.DataInicioTeste.TabIndex = 2
        '
        'OptAmbienteTeste
        '
        Me.OptAmbienteTeste.AutoSize = True
        Me.OptAmbienteTeste.Location = New System.Drawing.Point(390, 25)
        Me.OptAmbienteTeste.Name = "OptAmbienteTeste"
        Me.OptAmbienteTeste.Size = New System.Drawing.Size(133, 17)
        Me.OptAmbienteTeste.TabIndex = 1
        Me.OptAmbienteTeste.Text = "Em Ambiente de Teste"
        Me.OptAmbienteTeste.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.CboQRCode)
        Me.GroupBox4.Controls.Add(Me.OptDescontoSemAlterarPDV)
        Me.GroupBox4.Controls.Add(Me.OptHabilitarCodBarra)
        Me.GroupBox4.Controls.Add(Me.OptCDColetarPeloPinPad)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 329)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(400, 104)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "CARTEIRAS DIGITAIS"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(222, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(51, 13)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "QR-Code"
        '
        'CboQRCode
        '
        Me.CboQRCode.FormattingEnabled = True
        Me.CboQRCode.Items.AddRange(New Object() {"1-Na Tela", "2-PinPad"})
        Me.CboQRCode.Location = New System.Drawing.Point(225, 32)
        Me.CboQRCode.Name = "CboQRCode"
        Me.CboQRCode.Size = New System.Drawing.Size(162, 21)
        Me.CboQRCode.TabIndex = 3
        '
        'OptDescontoSemAlterarPDV
        '
        Me.OptDescontoSemAlterarPDV.AutoSize = True
        Me.OptDescontoSemAlterarPDV.Location = New System.Drawing.Point(13, 74)
        Me.OptDescontoSemAlterarPDV.Name = "OptDescontoSemAlterarPDV"
        Me.OptDescontoSemAlterarPDV.Size = New System.Drawing.Size(246, 17)
        Me.OptDescontoSemAlterarPDV.TabIndex = 2
        Me.OptDescontoSemAlterarPDV.Text = "Desconto do estabelecimento sem alterar PDV"
        Me.OptDescontoSemAlterarPDV.UseVisualStyleBackColor = True
        '
        'OptHabilitarCodBarra
        '
        Me.OptHabilitarCodBarra.AutoSize = True
        Me.OptHabilitarCodBarra.Location = New System.Drawing.Point(13, 49)
        Me.OptHabilitarCodBarra.Name = "OptHabilitarCodBarra"
        Me.OptHabilitarCodBarra.Size = New System.Drawing.Size(176, 17)
        Me.OptHabilitarCodBarra.TabIndex = 1
        Me.OptHabilitarCodBarra.Text = "Habilita leitura Código de Barras"
        Me.OptHabilitarCodBarra.UseVisualStyleBackColor = True
        '
        'OptCDColetarPeloPinPad
        '
        Me.OptCDColetarPeloPinPad.AutoSize = True
        Me.OptCDColetarPeloPinPad.Location = New System.Drawing.Point(13, 23)
        Me.OptCDColetarPeloPinPad.Name = "OptCDColetarPeloPinPad"
        Me.OptCDColetarPeloPinPad.Size = New System.Drawing.Size(173, 17)
        Me.OptCDColetarPeloPinPad.TabIndex = 0
        Me.OptCDColetarPeloPinPad.Text = "Deve coletar dado pelo Pinpad"
        Me.OptCDColetarPeloPinPad.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CboRecargaCelular)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.OptRecargaMulti)
        Me.GroupBox5.Location = New System.Drawing.Point(423, 329)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(203, 104)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "RECARGA CELULAR"
        '
        'CboRecargaCelular
        '
        Me.CboRecargaCelular.FormattingEnabled = True
        Me.CboRecargaCelular.Items.AddRange(New Object() {"0-Nao Solicita", "1-Pinpad", "2-PDV"})
        Me.CboRecargaCelular.Location = New System.Drawing.Point(13, 40)
        Me.CboRecargaCelular.Name = "CboRecargaCelular"
        Me.CboRecargaCelular.Size = New System.Drawing.Size(172, 21)
        Me.CboRecargaCelular.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Tipo de Confirmacao do Número"
        '
        'OptRecargaMulti
        '
        Me.OptRecargaMulti.AutoSize = True
        Me.OptRecargaMulti.Location = New System.Drawing.Point(13, 74)
        Me.OptRecargaMulti.Name = "OptRecargaMulti"
        Me.OptRecargaMulti.Size = New System.Drawing.Size(163, 17)
        Me.OptRecargaMulti.TabIndex = 1
        Me.OptRecargaMulti.Text = "Recarga Multiconcessionaria"
        Me.OptRecargaMulti.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.URLTLS)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.Token)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.EnderecoProxy)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.TipoProxy)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.TipoComunicacaoExterna)
        Me.GroupBox6.Location = New System.Drawing.Point(16, 445)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(610, 129)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "CONFIGURAÇÃO TLS"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(316, 77)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "URL TLS"
        '
        'URLTLS
        '
        Me.URLTLS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.URLTLS.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.URLTLS.Location = New System.Drawing.Point(319, 93)
        Me.URLTLS.Name = "URLTLS"
        Me.URLTLS.Size = New System.Drawing.Size(273, 26)
        Me.URLTLS.TabIndex = 4
        Me.URLTLS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Token Registro"
        '
        'Token
        '
        Me.Token.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Token.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Token.Location = New System.Drawing.Point(13, 93)
        Me.Token.Name = "Token"
        Me.Token.Size = New System.Drawing.Size(300, 26)
        Me.Token.TabIndex = 3
        Me.Token.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(316, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Gwp Endereço Proxy"
        '
        'EnderecoProxy
        '
        Me.EnderecoProxy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EnderecoProxy.Location = New System.Drawing.Point(319, 43)
        Me.EnderecoProxy.Name = "EnderecoProxy"
        Me.EnderecoProxy.Size = New System.Drawing.Size(273, 20)
        Me.EnderecoProxy.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(163, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Gwp Tipo Proxy"
        '
        'TipoProxy
        '
        Me.TipoProxy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TipoProxy.Location = New System.Drawing.Point(166, 43)
        Me.TipoProxy.Name = "TipoProxy"
        Me.TipoProxy.Size = New System.Drawing.Size(147, 20)
        Me.TipoProxy.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Tipo de Comunicacao Externa"
        '
        'TipoComunicacaoExterna
        '
        Me.TipoComunicacaoExterna.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TipoComunicacaoExterna.Location = New System.Drawing.Point(13, 43)
        Me.TipoComunicacaoExterna.Name = "TipoComunicacaoExterna"
        Me.TipoComunicacaoExterna.Size = New System.Drawing.Size(147, 20)
        Me.TipoComunicacaoExterna.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Controls.Add(Me.MensagemPinPad)
        Me.GroupBox7.Controls.Add(Me.Label16)
        Me.GroupBox7.Controls.Add(Me.CNPJSoftwareHouse)
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.CNPJEmpresa)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.TxtCodLoja)
        Me.GroupBox7.Location = New System.Drawing.Point(16, 68)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(610, 129)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "TERMINAL"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(11, 68)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(148, 15)
        Me.Label17.TabIndex = 21
        Me.Label17.Text = "Mensagem no PinPad"
        '
        'MensagemPinPad
        '
        Me.MensagemPinPad.BackColor = System.Drawing.Color.White
        Me.MensagemPinPad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MensagemPinPad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MensagemPinPad.Location = New System.Drawing.Point(13, 84)
        Me.MensagemPinPad.Multiline = True
        Me.MensagemPinPad.Name = "MensagemPinPad"
        Me.MensagemPinPad.Size = New System.Drawing.Size(579, 36)
        Me.MensagemPinPad.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(372, 21)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(147, 15)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "CNPJ Software House"
        '
        'CNPJSoftwareHouse
        '
        Me.CNPJSoftwareHouse.BackColor = System.Drawing.Color.White
        Me.CNPJSoftwareHouse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CNPJSoftwareHouse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNPJSoftwareHouse.Location = New System.Drawing.Point(375, 37)
        Me.CNPJSoftwareHouse.MaxLength = 14
        Me.CNPJSoftwareHouse.Name = "CNPJSoftwareHouse"
        Me.CNPJSoftwareHouse.Size = New System.Drawing.Size(217, 26)
        Me.CNPJSoftwareHouse.TabIndex = 2
        Me.CNPJSoftwareHouse.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(143, 21)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(103, 15)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "CNPJ Empresa"
        '
        'CNPJEmpresa
        '
        Me.CNPJEmpresa.BackColor = System.Drawing.Color.White
        Me.CNPJEmpresa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CNPJEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNPJEmpresa.Location = New System.Drawing.Point(146, 37)
        Me.CNPJEmpresa.MaxLength = 14
        Me.CNPJEmpresa.Name = "CNPJEmpresa"
        Me.CNPJEmpresa.Size = New System.Drawing.Size(218, 26)
        Me.CNPJEmpresa.TabIndex = 1
        Me.CNPJEmpresa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(103, -26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 15)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Terminal"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(10, 21)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 15)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Código da Loja"
        '
        'TxtCodLoja
        '
        Me.TxtCodLoja.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCodLoja.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCodLoja.Location = New System.Drawing.Point(13, 37)
        Me.TxtCodLoja.MaxLength = 8
        Me.TxtCodLoja.Name = "TxtCodLoja"
        Me.TxtCodLoja.Size = New System.Drawing.Size(122, 26)
        Me.TxtCodLoja.TabIndex = 0
        Me.TxtCodLoja.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Terminal
        '
        Me.Terminal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Terminal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Terminal.FormattingEnabled = True
        Me.Terminal.Items.AddRange(New Object() {"PV000001", "PV000002", "PV000003", "PV000004", "PV000005", "PV000006", "PV000007", "PV000008", "PV000009", "PV000010", "PV000011", "PV000012", "PV000013", "PV000014", "PV000015", "PV000016", "PV000017", "PV000018", "PV000019"})
        Me.Terminal.Location = New System.Drawing.Point(16, 24)
        Me.Terminal.Name = "Terminal"
        Me.Terminal.Size = New System.Drawing.Size(152, 28)
        Me.Terminal.TabIndex = 0
        '
        'CmdSalvaConfig
        '
        Me.CmdSalvaConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.CmdSalvaConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvaConfig.Location = New System.Drawing.Point(362, 590)
        Me.CmdSalvaConfig.Name = "CmdSalvaConfig"
        Me.CmdSalvaConfig.Size = New System.Drawing.Size(264, 41)
        Me.CmdSalvaConfig.TabIndex = 10
        Me.CmdSalvaConfig.Text = "&Salvar"
        Me.CmdSalvaConfig.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(13, 6)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 15)
        Me.Label18.TabIndex = 16
        Me.Label18.Text = "Terminal"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(530, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Início Amb. Teste"
        '
        'FrmConfiguracao_Terminal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(645, 639)
        Me.Controls.Add(Me.DataInicioTeste)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CmdSalvaConfig)
        Me.Controls.Add(Me.OptAmbienteTeste)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Terminal)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConfiguracao_Terminal"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração Terminal"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CboTipoPinpad As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PortaPinPad As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents OptConexaoAtiva As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TimeOutConexao As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents OptAmbienteTeste As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TransacoesHabilitadas As System.Windows.Forms.TextBox
    Friend WithEvents DataInicioTeste As System.Windows.Forms.MaskedTextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents OptDescontoSemAlterarPDV As System.Windows.Forms.CheckBox
    Friend WithEvents OptHabilitarCodBarra As System.Windows.Forms.CheckBox
    Friend WithEvents OptCDColetarPeloPinPad As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CboRecargaCelular As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents OptRecargaMulti As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents URLTLS As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Token As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents EnderecoProxy As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TipoProxy As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TipoComunicacaoExterna As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Terminal As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxtCodLoja As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CboQRCode As System.Windows.Forms.ComboBox
    Friend WithEvents CmdSalvaConfig As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CNPJEmpresa As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CNPJSoftwareHouse As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents MensagemPinPad As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
