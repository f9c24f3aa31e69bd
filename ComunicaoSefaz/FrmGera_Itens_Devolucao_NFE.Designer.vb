<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmGera_Itens_Devolucao_NFE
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
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdBuscaXML = New System.Windows.Forms.Button()
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Fantasia = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Fone = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CEP = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.UF = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Cidade = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Bairro = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Complemento = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Numero = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Rua = New System.Windows.Forms.TextBox()
        Me.IE = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CNPJ = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Razao = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumeroNF = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GridN = New System.Windows.Forms.DataGridView()
        Me.OptSelecao = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCodigoProduto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GDescricao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GUnidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GQuantidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValorUnitario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValorTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GNCM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCest = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCFOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCST_ICMS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GModBC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GpRedBC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GBaseICMS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GAliquotaICMS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValorICMS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GModBCST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GBaseICMSST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GpMVAST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GAliquotaICMSST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValorICMSST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValorIPI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.OptTodos = New System.Windows.Forms.CheckBox()
        Me.GridD = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCodMercadoria = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescricaoMercadoria = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IdImposto = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GDCSTPisCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GAliquotaPis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GAliquotaCofins = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        Me.LbVincular = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GridN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(241, 20)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Chave de Acesso ou Nº NF-e"
        '
        'CmdBuscaXML
        '
        Me.CmdBuscaXML.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.CmdBuscaXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBuscaXML.Location = New System.Drawing.Point(530, 30)
        Me.CmdBuscaXML.Name = "CmdBuscaXML"
        Me.CmdBuscaXML.Size = New System.Drawing.Size(117, 29)
        Me.CmdBuscaXML.TabIndex = 4
        Me.CmdBuscaXML.Text = "Bucar XML"
        Me.CmdBuscaXML.UseVisualStyleBackColor = False
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChaveAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChaveAcesso.Location = New System.Drawing.Point(12, 30)
        Me.ChaveAcesso.MaxLength = 44
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.Size = New System.Drawing.Size(511, 29)
        Me.ChaveAcesso.TabIndex = 3
        Me.ChaveAcesso.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Fantasia)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Fone)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.CEP)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.UF)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Cidade)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Bairro)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Complemento)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Numero)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Rua)
        Me.GroupBox1.Controls.Add(Me.IE)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.CNPJ)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Razao)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 76)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1152, 109)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dados do Fornecedor"
        '
        'Fantasia
        '
        Me.Fantasia.BackColor = System.Drawing.Color.White
        Me.Fantasia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fantasia.Location = New System.Drawing.Point(427, 37)
        Me.Fantasia.Name = "Fantasia"
        Me.Fantasia.ReadOnly = True
        Me.Fantasia.Size = New System.Drawing.Size(333, 21)
        Me.Fantasia.TabIndex = 24
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(424, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 15)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Fantasia"
        '
        'Fone
        '
        Me.Fone.BackColor = System.Drawing.Color.White
        Me.Fone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Fone.Location = New System.Drawing.Point(1035, 79)
        Me.Fone.Name = "Fone"
        Me.Fone.ReadOnly = True
        Me.Fone.Size = New System.Drawing.Size(111, 21)
        Me.Fone.TabIndex = 22
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(1032, 61)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 15)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Telefone"
        '
        'CEP
        '
        Me.CEP.BackColor = System.Drawing.Color.White
        Me.CEP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CEP.Location = New System.Drawing.Point(955, 79)
        Me.CEP.Name = "CEP"
        Me.CEP.ReadOnly = True
        Me.CEP.Size = New System.Drawing.Size(74, 21)
        Me.CEP.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(952, 61)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 15)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "CEP"
        '
        'UF
        '
        Me.UF.BackColor = System.Drawing.Color.White
        Me.UF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UF.Location = New System.Drawing.Point(913, 79)
        Me.UF.Name = "UF"
        Me.UF.ReadOnly = True
        Me.UF.Size = New System.Drawing.Size(36, 21)
        Me.UF.TabIndex = 18
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(910, 61)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 15)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "UF"
        '
        'Cidade
        '
        Me.Cidade.BackColor = System.Drawing.Color.White
        Me.Cidade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Cidade.Location = New System.Drawing.Point(718, 79)
        Me.Cidade.Name = "Cidade"
        Me.Cidade.ReadOnly = True
        Me.Cidade.Size = New System.Drawing.Size(189, 21)
        Me.Cidade.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(715, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 15)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Cidade"
        '
        'Bairro
        '
        Me.Bairro.BackColor = System.Drawing.Color.White
        Me.Bairro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Bairro.Location = New System.Drawing.Point(529, 79)
        Me.Bairro.Name = "Bairro"
        Me.Bairro.ReadOnly = True
        Me.Bairro.Size = New System.Drawing.Size(183, 21)
        Me.Bairro.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(526, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 15)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Bairro"
        '
        'Complemento
        '
        Me.Complemento.BackColor = System.Drawing.Color.White
        Me.Complemento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Complemento.Location = New System.Drawing.Point(427, 79)
        Me.Complemento.Name = "Complemento"
        Me.Complemento.ReadOnly = True
        Me.Complemento.Size = New System.Drawing.Size(96, 21)
        Me.Complemento.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(424, 61)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 15)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Complemento"
        '
        'Numero
        '
        Me.Numero.BackColor = System.Drawing.Color.White
        Me.Numero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Numero.Location = New System.Drawing.Point(336, 79)
        Me.Numero.Name = "Numero"
        Me.Numero.ReadOnly = True
        Me.Numero.Size = New System.Drawing.Size(85, 21)
        Me.Numero.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(333, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 15)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Nº"
        '
        'Rua
        '
        Me.Rua.BackColor = System.Drawing.Color.White
        Me.Rua.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Rua.Location = New System.Drawing.Point(13, 79)
        Me.Rua.Name = "Rua"
        Me.Rua.ReadOnly = True
        Me.Rua.Size = New System.Drawing.Size(317, 21)
        Me.Rua.TabIndex = 8
        '
        'IE
        '
        Me.IE.BackColor = System.Drawing.Color.White
        Me.IE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IE.Location = New System.Drawing.Point(955, 37)
        Me.IE.Name = "IE"
        Me.IE.ReadOnly = True
        Me.IE.Size = New System.Drawing.Size(189, 21)
        Me.IE.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(952, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Inscrição Estadual"
        '
        'CNPJ
        '
        Me.CNPJ.BackColor = System.Drawing.Color.White
        Me.CNPJ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CNPJ.Location = New System.Drawing.Point(766, 37)
        Me.CNPJ.Name = "CNPJ"
        Me.CNPJ.ReadOnly = True
        Me.CNPJ.Size = New System.Drawing.Size(183, 21)
        Me.CNPJ.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Logradouro"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(763, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "CNPJ"
        '
        'Razao
        '
        Me.Razao.BackColor = System.Drawing.Color.White
        Me.Razao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Razao.Location = New System.Drawing.Point(13, 37)
        Me.Razao.Name = "Razao"
        Me.Razao.ReadOnly = True
        Me.Razao.Size = New System.Drawing.Size(408, 21)
        Me.Razao.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Razão Social"
        '
        'NumeroNF
        '
        Me.NumeroNF.BackColor = System.Drawing.Color.White
        Me.NumeroNF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroNF.Location = New System.Drawing.Point(997, 30)
        Me.NumeroNF.MaxLength = 44
        Me.NumeroNF.Name = "NumeroNF"
        Me.NumeroNF.ReadOnly = True
        Me.NumeroNF.Size = New System.Drawing.Size(166, 29)
        Me.NumeroNF.TabIndex = 7
        Me.NumeroNF.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(993, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 20)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Nº  N.F"
        '
        'GridN
        '
        Me.GridN.AllowUserToAddRows = False
        Me.GridN.AllowUserToDeleteRows = False
        Me.GridN.BackgroundColor = System.Drawing.Color.White
        Me.GridN.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OptSelecao, Me.GItem, Me.GCodigoProduto, Me.GDescricao, Me.GUnidade, Me.GQuantidade, Me.GValorUnitario, Me.GValorTotal, Me.GNCM, Me.GCest, Me.GCFOP, Me.GCST_ICMS, Me.GModBC, Me.GpRedBC, Me.GBaseICMS, Me.GAliquotaICMS, Me.GValorICMS, Me.GModBCST, Me.GBaseICMSST, Me.GpMVAST, Me.GAliquotaICMSST, Me.GValorICMSST, Me.GValorIPI})
        Me.GridN.Location = New System.Drawing.Point(11, 215)
        Me.GridN.Name = "GridN"
        Me.GridN.RowHeadersWidth = 8
        Me.GridN.Size = New System.Drawing.Size(1152, 268)
        Me.GridN.TabIndex = 9
        '
        'OptSelecao
        '
        Me.OptSelecao.DataPropertyName = "OptSelecao"
        Me.OptSelecao.Frozen = True
        Me.OptSelecao.HeaderText = "S/N"
        Me.OptSelecao.Name = "OptSelecao"
        Me.OptSelecao.Width = 35
        '
        'GItem
        '
        Me.GItem.DataPropertyName = "NumeroItem"
        Me.GItem.Frozen = True
        Me.GItem.HeaderText = "Item"
        Me.GItem.Name = "GItem"
        Me.GItem.ReadOnly = True
        Me.GItem.Width = 40
        '
        'GCodigoProduto
        '
        Me.GCodigoProduto.DataPropertyName = "CodigoProduto"
        Me.GCodigoProduto.Frozen = True
        Me.GCodigoProduto.HeaderText = "Código"
        Me.GCodigoProduto.Name = "GCodigoProduto"
        Me.GCodigoProduto.ReadOnly = True
        Me.GCodigoProduto.Width = 80
        '
        'GDescricao
        '
        Me.GDescricao.DataPropertyName = "Descricao"
        Me.GDescricao.Frozen = True
        Me.GDescricao.HeaderText = "Descrição"
        Me.GDescricao.Name = "GDescricao"
        Me.GDescricao.ReadOnly = True
        Me.GDescricao.Width = 300
        '
        'GUnidade
        '
        Me.GUnidade.DataPropertyName = "Unidade"
        Me.GUnidade.HeaderText = "UN"
        Me.GUnidade.Name = "GUnidade"
        Me.GUnidade.ReadOnly = True
        Me.GUnidade.Width = 40
        '
        'GQuantidade
        '
        Me.GQuantidade.DataPropertyName = "Quantidade"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "N2"
        DataGridViewCellStyle1.NullValue = "0"
        Me.GQuantidade.DefaultCellStyle = DataGridViewCellStyle1
        Me.GQuantidade.HeaderText = "Quant"
        Me.GQuantidade.Name = "GQuantidade"
        Me.GQuantidade.ReadOnly = True
        Me.GQuantidade.Width = 80
        '
        'GValorUnitario
        '
        Me.GValorUnitario.DataPropertyName = "ValorUnitario"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N4"
        DataGridViewCellStyle2.NullValue = "0"
        Me.GValorUnitario.DefaultCellStyle = DataGridViewCellStyle2
        Me.GValorUnitario.HeaderText = "V.Unit"
        Me.GValorUnitario.Name = "GValorUnitario"
        Me.GValorUnitario.ReadOnly = True
        Me.GValorUnitario.Width = 90
        '
        'GValorTotal
        '
        Me.GValorTotal.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.NullValue = "0"
        Me.GValorTotal.DefaultCellStyle = DataGridViewCellStyle3
        Me.GValorTotal.HeaderText = "V.Total"
        Me.GValorTotal.Name = "GValorTotal"
        Me.GValorTotal.ReadOnly = True
        Me.GValorTotal.Width = 90
        '
        'GNCM
        '
        Me.GNCM.DataPropertyName = "NCM"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GNCM.DefaultCellStyle = DataGridViewCellStyle4
        Me.GNCM.HeaderText = "NCM"
        Me.GNCM.Name = "GNCM"
        Me.GNCM.ReadOnly = True
        Me.GNCM.Width = 70
        '
        'GCest
        '
        Me.GCest.DataPropertyName = "CEST"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GCest.DefaultCellStyle = DataGridViewCellStyle5
        Me.GCest.HeaderText = "CEST"
        Me.GCest.Name = "GCest"
        Me.GCest.ReadOnly = True
        Me.GCest.Width = 70
        '
        'GCFOP
        '
        Me.GCFOP.DataPropertyName = "CFOP"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GCFOP.DefaultCellStyle = DataGridViewCellStyle6
        Me.GCFOP.HeaderText = "CFOP"
        Me.GCFOP.Name = "GCFOP"
        Me.GCFOP.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GCFOP.Width = 50
        '
        'GCST_ICMS
        '
        Me.GCST_ICMS.DataPropertyName = "CST_ICMS"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GCST_ICMS.DefaultCellStyle = DataGridViewCellStyle7
        Me.GCST_ICMS.HeaderText = "CST"
        Me.GCST_ICMS.Name = "GCST_ICMS"
        Me.GCST_ICMS.ReadOnly = True
        Me.GCST_ICMS.Width = 40
        '
        'GModBC
        '
        Me.GModBC.DataPropertyName = "ModBC"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GModBC.DefaultCellStyle = DataGridViewCellStyle8
        Me.GModBC.HeaderText = "Mod.BC"
        Me.GModBC.Name = "GModBC"
        Me.GModBC.ReadOnly = True
        Me.GModBC.Width = 60
        '
        'GpRedBC
        '
        Me.GpRedBC.DataPropertyName = "pRedBC"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.Format = "N3"
        DataGridViewCellStyle9.NullValue = "0"
        Me.GpRedBC.DefaultCellStyle = DataGridViewCellStyle9
        Me.GpRedBC.HeaderText = "% Red.ICMS"
        Me.GpRedBC.Name = "GpRedBC"
        Me.GpRedBC.ReadOnly = True
        Me.GpRedBC.Width = 80
        '
        'GBaseICMS
        '
        Me.GBaseICMS.DataPropertyName = "BaseICMS"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "N2"
        DataGridViewCellStyle10.NullValue = "0"
        Me.GBaseICMS.DefaultCellStyle = DataGridViewCellStyle10
        Me.GBaseICMS.HeaderText = "B.C.ICMS"
        Me.GBaseICMS.Name = "GBaseICMS"
        Me.GBaseICMS.ReadOnly = True
        Me.GBaseICMS.Width = 90
        '
        'GAliquotaICMS
        '
        Me.GAliquotaICMS.DataPropertyName = "AliquotaICMS"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.Format = "N3"
        DataGridViewCellStyle11.NullValue = "0"
        Me.GAliquotaICMS.DefaultCellStyle = DataGridViewCellStyle11
        Me.GAliquotaICMS.HeaderText = "% ICMS"
        Me.GAliquotaICMS.Name = "GAliquotaICMS"
        Me.GAliquotaICMS.ReadOnly = True
        Me.GAliquotaICMS.Width = 60
        '
        'GValorICMS
        '
        Me.GValorICMS.DataPropertyName = "ValorICMS"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "N2"
        DataGridViewCellStyle12.NullValue = "0"
        Me.GValorICMS.DefaultCellStyle = DataGridViewCellStyle12
        Me.GValorICMS.HeaderText = "V.ICMS"
        Me.GValorICMS.Name = "GValorICMS"
        Me.GValorICMS.ReadOnly = True
        Me.GValorICMS.Width = 90
        '
        'GModBCST
        '
        Me.GModBCST.DataPropertyName = "ModBCST"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GModBCST.DefaultCellStyle = DataGridViewCellStyle13
        Me.GModBCST.HeaderText = "Mod.BC.ST"
        Me.GModBCST.Name = "GModBCST"
        Me.GModBCST.ReadOnly = True
        Me.GModBCST.Width = 70
        '
        'GBaseICMSST
        '
        Me.GBaseICMSST.DataPropertyName = "BaseICMSST"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = "N2"
        DataGridViewCellStyle14.NullValue = "0"
        Me.GBaseICMSST.DefaultCellStyle = DataGridViewCellStyle14
        Me.GBaseICMSST.HeaderText = "BC.ICMS.ST"
        Me.GBaseICMSST.Name = "GBaseICMSST"
        Me.GBaseICMSST.ReadOnly = True
        Me.GBaseICMSST.Width = 90
        '
        'GpMVAST
        '
        Me.GpMVAST.DataPropertyName = "pMVAST"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.Format = "N3"
        DataGridViewCellStyle15.NullValue = "0"
        Me.GpMVAST.DefaultCellStyle = DataGridViewCellStyle15
        Me.GpMVAST.HeaderText = "MVA"
        Me.GpMVAST.Name = "GpMVAST"
        Me.GpMVAST.ReadOnly = True
        Me.GpMVAST.Width = 60
        '
        'GAliquotaICMSST
        '
        Me.GAliquotaICMSST.DataPropertyName = "AliquotaICMSST"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle16.Format = "N3"
        DataGridViewCellStyle16.NullValue = "0"
        Me.GAliquotaICMSST.DefaultCellStyle = DataGridViewCellStyle16
        Me.GAliquotaICMSST.HeaderText = "% ICMS.ST"
        Me.GAliquotaICMSST.Name = "GAliquotaICMSST"
        Me.GAliquotaICMSST.ReadOnly = True
        Me.GAliquotaICMSST.Width = 70
        '
        'GValorICMSST
        '
        Me.GValorICMSST.DataPropertyName = "ValorICMSST"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Format = "N2"
        DataGridViewCellStyle17.NullValue = "0"
        Me.GValorICMSST.DefaultCellStyle = DataGridViewCellStyle17
        Me.GValorICMSST.HeaderText = "V.ICMS.ST"
        Me.GValorICMSST.Name = "GValorICMSST"
        Me.GValorICMSST.ReadOnly = True
        Me.GValorICMSST.Width = 90
        '
        'GValorIPI
        '
        Me.GValorIPI.DataPropertyName = "ValorIPI"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Format = "N2"
        DataGridViewCellStyle18.NullValue = "0"
        Me.GValorIPI.DefaultCellStyle = DataGridViewCellStyle18
        Me.GValorIPI.HeaderText = "V.IPI"
        Me.GValorIPI.Name = "GValorIPI"
        Me.GValorIPI.ReadOnly = True
        Me.GValorIPI.Width = 70
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(10, 195)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(123, 16)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "ITENS DA NOTA"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(9, 501)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(173, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "ITENS DA DEVOLUÇÃO"
        '
        'OptTodos
        '
        Me.OptTodos.AutoSize = True
        Me.OptTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptTodos.Location = New System.Drawing.Point(202, 194)
        Me.OptTodos.Name = "OptTodos"
        Me.OptTodos.Size = New System.Drawing.Size(65, 19)
        Me.OptTodos.TabIndex = 13
        Me.OptTodos.Text = "Todos"
        Me.OptTodos.UseVisualStyleBackColor = True
        '
        'GridD
        '
        Me.GridD.AllowUserToAddRows = False
        Me.GridD.AllowUserToDeleteRows = False
        Me.GridD.BackgroundColor = System.Drawing.Color.White
        Me.GridD.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.GCodMercadoria, Me.DescricaoMercadoria, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.IdImposto, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22, Me.GDCSTPisCofins, Me.GAliquotaPis, Me.GAliquotaCofins})
        Me.GridD.Location = New System.Drawing.Point(11, 520)
        Me.GridD.Name = "GridD"
        Me.GridD.RowHeadersWidth = 8
        Me.GridD.Size = New System.Drawing.Size(1152, 189)
        Me.GridD.TabIndex = 14
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "NumeroItem"
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "Item"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "CodigoProduto"
        Me.DataGridViewTextBoxColumn2.Frozen = True
        Me.DataGridViewTextBoxColumn2.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Visible = False
        Me.DataGridViewTextBoxColumn2.Width = 80
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Descricao"
        Me.DataGridViewTextBoxColumn3.Frozen = True
        Me.DataGridViewTextBoxColumn3.HeaderText = "Descrição"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 170
        '
        'GCodMercadoria
        '
        Me.GCodMercadoria.DataPropertyName = "CodMercadoria"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GCodMercadoria.DefaultCellStyle = DataGridViewCellStyle19
        Me.GCodMercadoria.Frozen = True
        Me.GCodMercadoria.HeaderText = "Código"
        Me.GCodMercadoria.Name = "GCodMercadoria"
        Me.GCodMercadoria.Width = 70
        '
        'DescricaoMercadoria
        '
        Me.DescricaoMercadoria.DataPropertyName = "DescricaoMercadoria"
        Me.DescricaoMercadoria.Frozen = True
        Me.DescricaoMercadoria.HeaderText = "Descrição"
        Me.DescricaoMercadoria.Name = "DescricaoMercadoria"
        Me.DescricaoMercadoria.ReadOnly = True
        Me.DescricaoMercadoria.Width = 300
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Unidade"
        Me.DataGridViewTextBoxColumn4.HeaderText = "UN"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 40
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "Quantidade"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle20.Format = "N2"
        DataGridViewCellStyle20.NullValue = "0"
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridViewTextBoxColumn5.HeaderText = "Quant"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 80
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "ValorUnitario"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.Format = "N4"
        DataGridViewCellStyle21.NullValue = "0"
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridViewTextBoxColumn6.HeaderText = "V.Unit"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 90
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.Format = "N2"
        DataGridViewCellStyle22.NullValue = "0"
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridViewTextBoxColumn7.HeaderText = "V.Total"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 90
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "NCM"
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle23
        Me.DataGridViewTextBoxColumn8.HeaderText = "NCM"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 70
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "CEST"
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn9.DefaultCellStyle = DataGridViewCellStyle24
        Me.DataGridViewTextBoxColumn9.HeaderText = "CEST"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.Width = 70
        '
        'IdImposto
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.IdImposto.DefaultCellStyle = DataGridViewCellStyle25
        Me.IdImposto.FillWeight = 70.0!
        Me.IdImposto.HeaderText = "CFOP"
        Me.IdImposto.Name = "IdImposto"
        Me.IdImposto.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.IdImposto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.IdImposto.Width = 70
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "CST_ICMS"
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewTextBoxColumn11.DefaultCellStyle = DataGridViewCellStyle26
        Me.DataGridViewTextBoxColumn11.HeaderText = "CST"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.Width = 40
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "ModBC"
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle27.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewTextBoxColumn12.DefaultCellStyle = DataGridViewCellStyle27
        Me.DataGridViewTextBoxColumn12.HeaderText = "Mod.BC"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.Width = 60
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "pRedBC"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle28.Format = "N3"
        DataGridViewCellStyle28.NullValue = "0"
        Me.DataGridViewTextBoxColumn13.DefaultCellStyle = DataGridViewCellStyle28
        Me.DataGridViewTextBoxColumn13.HeaderText = "% Red.ICMS"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.Width = 80
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "BaseICMS"
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle29.Format = "N2"
        DataGridViewCellStyle29.NullValue = "0"
        Me.DataGridViewTextBoxColumn14.DefaultCellStyle = DataGridViewCellStyle29
        Me.DataGridViewTextBoxColumn14.HeaderText = "B.C.ICMS"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.Width = 90
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "AliquotaICMS"
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle30.Format = "N3"
        DataGridViewCellStyle30.NullValue = "0"
        Me.DataGridViewTextBoxColumn15.DefaultCellStyle = DataGridViewCellStyle30
        Me.DataGridViewTextBoxColumn15.HeaderText = "% ICMS"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.Width = 60
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "ValorICMS"
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle31.Format = "N2"
        DataGridViewCellStyle31.NullValue = "0"
        Me.DataGridViewTextBoxColumn16.DefaultCellStyle = DataGridViewCellStyle31
        Me.DataGridViewTextBoxColumn16.HeaderText = "V.ICMS"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        Me.DataGridViewTextBoxColumn16.Width = 90
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.DataPropertyName = "ModBCST"
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn17.DefaultCellStyle = DataGridViewCellStyle32
        Me.DataGridViewTextBoxColumn17.HeaderText = "Mod.BC.ST"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        Me.DataGridViewTextBoxColumn17.Width = 70
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.DataPropertyName = "BaseICMSST"
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle33.Format = "N2"
        DataGridViewCellStyle33.NullValue = "0"
        Me.DataGridViewTextBoxColumn18.DefaultCellStyle = DataGridViewCellStyle33
        Me.DataGridViewTextBoxColumn18.HeaderText = "BC.ICMS.ST"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        Me.DataGridViewTextBoxColumn18.Width = 90
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.DataPropertyName = "pMVAST"
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle34.Format = "N3"
        DataGridViewCellStyle34.NullValue = "0"
        Me.DataGridViewTextBoxColumn19.DefaultCellStyle = DataGridViewCellStyle34
        Me.DataGridViewTextBoxColumn19.HeaderText = "MVA"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.ReadOnly = True
        Me.DataGridViewTextBoxColumn19.Width = 60
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.DataPropertyName = "AliquotaICMSST"
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle35.Format = "N3"
        DataGridViewCellStyle35.NullValue = "0"
        Me.DataGridViewTextBoxColumn20.DefaultCellStyle = DataGridViewCellStyle35
        Me.DataGridViewTextBoxColumn20.HeaderText = "% ICMS.ST"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.ReadOnly = True
        Me.DataGridViewTextBoxColumn20.Width = 70
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.DataPropertyName = "ValorICMSST"
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle36.Format = "N2"
        DataGridViewCellStyle36.NullValue = "0"
        Me.DataGridViewTextBoxColumn21.DefaultCellStyle = DataGridViewCellStyle36
        Me.DataGridViewTextBoxColumn21.HeaderText = "V.ICMS.ST"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        Me.DataGridViewTextBoxColumn21.Width = 90
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.DataPropertyName = "ValorIPI"
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle37.Format = "N2"
        DataGridViewCellStyle37.NullValue = "0"
        Me.DataGridViewTextBoxColumn22.DefaultCellStyle = DataGridViewCellStyle37
        Me.DataGridViewTextBoxColumn22.HeaderText = "V.IPI"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.ReadOnly = True
        Me.DataGridViewTextBoxColumn22.Width = 70
        '
        'GDCSTPisCofins
        '
        Me.GDCSTPisCofins.DataPropertyName = "CST_PisCofins"
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle38.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GDCSTPisCofins.DefaultCellStyle = DataGridViewCellStyle38
        Me.GDCSTPisCofins.HeaderText = "CST PIS Cofins"
        Me.GDCSTPisCofins.Name = "GDCSTPisCofins"
        Me.GDCSTPisCofins.Width = 90
        '
        'GAliquotaPis
        '
        Me.GAliquotaPis.DataPropertyName = "Pis"
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle39.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle39.Format = "N2"
        DataGridViewCellStyle39.NullValue = "0"
        Me.GAliquotaPis.DefaultCellStyle = DataGridViewCellStyle39
        Me.GAliquotaPis.HeaderText = "% Pis"
        Me.GAliquotaPis.Name = "GAliquotaPis"
        Me.GAliquotaPis.Width = 50
        '
        'GAliquotaCofins
        '
        Me.GAliquotaCofins.DataPropertyName = "Cofins"
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle40.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle40.Format = "N2"
        DataGridViewCellStyle40.NullValue = "0"
        Me.GAliquotaCofins.DefaultCellStyle = DataGridViewCellStyle40
        Me.GAliquotaCofins.HeaderText = "% Cofins"
        Me.GAliquotaCofins.Name = "GAliquotaCofins"
        Me.GAliquotaCofins.Width = 60
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.CmdConfirmar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConfirmar.Location = New System.Drawing.Point(11, 715)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(234, 39)
        Me.CmdConfirmar.TabIndex = 15
        Me.CmdConfirmar.Text = "CONFIMAR ITENS"
        Me.CmdConfirmar.UseVisualStyleBackColor = False
        '
        'LbVincular
        '
        Me.LbVincular.AutoSize = True
        Me.LbVincular.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbVincular.ForeColor = System.Drawing.Color.Red
        Me.LbVincular.Location = New System.Drawing.Point(231, 503)
        Me.LbVincular.Name = "LbVincular"
        Me.LbVincular.Size = New System.Drawing.Size(640, 16)
        Me.LbVincular.TabIndex = 16
        Me.LbVincular.Text = "ATENÇÃO!!!  Há Produto(s) não vinculado(s). Digite o código do Produto para a vin" & _
    "culação."
        Me.LbVincular.Visible = False
        '
        'FrmGera_Itens_Devolucao_NFE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(183, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1169, 756)
        Me.Controls.Add(Me.LbVincular)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.GridD)
        Me.Controls.Add(Me.GridN)
        Me.Controls.Add(Me.NumeroNF)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdBuscaXML)
        Me.Controls.Add(Me.ChaveAcesso)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.OptTodos)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label13)
        Me.MaximizeBox = False
        Me.Name = "FrmGera_Itens_Devolucao_NFE"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gera dados para Devolução NF-e"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GridN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdBuscaXML As System.Windows.Forms.Button
    Friend WithEvents ChaveAcesso As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Razao As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Fone As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CEP As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents UF As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Cidade As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Bairro As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Complemento As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Numero As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Rua As System.Windows.Forms.TextBox
    Friend WithEvents IE As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CNPJ As System.Windows.Forms.TextBox
    Friend WithEvents NumeroNF As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GridN As System.Windows.Forms.DataGridView
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents OptTodos As System.Windows.Forms.CheckBox
    Friend WithEvents GridD As System.Windows.Forms.DataGridView
    Friend WithEvents CmdConfirmar As System.Windows.Forms.Button
    Friend WithEvents Fantasia As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LbVincular As System.Windows.Forms.Label
    Friend WithEvents OptSelecao As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GCodigoProduto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GDescricao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GUnidade As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GQuantidade As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GValorUnitario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GValorTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GNCM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GCest As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GCFOP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GCST_ICMS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GModBC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GpRedBC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GBaseICMS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GAliquotaICMS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GValorICMS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GModBCST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GBaseICMSST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GpMVAST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GAliquotaICMSST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GValorICMSST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GValorIPI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GCodMercadoria As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescricaoMercadoria As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdImposto As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GDCSTPisCofins As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GAliquotaPis As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GAliquotaCofins As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
