<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExportaXMLsaida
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Pasta = New System.Windows.Forms.TextBox()
        Me.CmdLocalizaPasta = New System.Windows.Forms.Button()
        Me.DataI = New System.Windows.Forms.DateTimePicker()
        Me.DataF = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NFe = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Cliente = New System.Windows.Forms.TextBox()
        Me.CmdFiltrar = New System.Windows.Forms.Button()
        Me.Itens = New System.Windows.Forms.DataGridView()
        Me.NumeroNota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Natureza = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Emissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.XML = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Exporta = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CmdExportar = New System.Windows.Forms.Button()
        Me.Pastas = New System.Windows.Forms.FolderBrowserDialog()
        Me.CmdSelecionarTodos = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LbPosicao = New System.Windows.Forms.Label()
        Me.Per = New System.Windows.Forms.Label()
        Me.ChkAgrupa = New System.Windows.Forms.CheckBox()
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Pasta para Salvar os XML's"
        '
        'Pasta
        '
        Me.Pasta.Location = New System.Drawing.Point(12, 40)
        Me.Pasta.Name = "Pasta"
        Me.Pasta.Size = New System.Drawing.Size(603, 20)
        Me.Pasta.TabIndex = 1
        '
        'CmdLocalizaPasta
        '
        Me.CmdLocalizaPasta.Location = New System.Drawing.Point(621, 40)
        Me.CmdLocalizaPasta.Name = "CmdLocalizaPasta"
        Me.CmdLocalizaPasta.Size = New System.Drawing.Size(49, 23)
        Me.CmdLocalizaPasta.TabIndex = 2
        Me.CmdLocalizaPasta.Text = "..."
        Me.CmdLocalizaPasta.UseVisualStyleBackColor = True
        '
        'DataI
        '
        Me.DataI.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataI.Location = New System.Drawing.Point(13, 83)
        Me.DataI.Name = "DataI"
        Me.DataI.Size = New System.Drawing.Size(94, 20)
        Me.DataI.TabIndex = 3
        Me.DataI.Value = New Date(2016, 12, 26, 16, 15, 26, 0)
        '
        'DataF
        '
        Me.DataF.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataF.Location = New System.Drawing.Point(113, 83)
        Me.DataF.Name = "DataF"
        Me.DataF.Size = New System.Drawing.Size(94, 20)
        Me.DataF.TabIndex = 4
        Me.DataF.Value = New Date(2016, 12, 26, 16, 15, 26, 0)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Período"
        '
        'NFe
        '
        Me.NFe.Location = New System.Drawing.Point(213, 83)
        Me.NFe.Name = "NFe"
        Me.NFe.Size = New System.Drawing.Size(107, 20)
        Me.NFe.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(210, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Nº NFe"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(323, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Cliente"
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(326, 83)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(289, 20)
        Me.Cliente.TabIndex = 8
        '
        'CmdFiltrar
        '
        Me.CmdFiltrar.Location = New System.Drawing.Point(804, 68)
        Me.CmdFiltrar.Name = "CmdFiltrar"
        Me.CmdFiltrar.Size = New System.Drawing.Size(142, 35)
        Me.CmdFiltrar.TabIndex = 10
        Me.CmdFiltrar.Text = "Filtrar"
        Me.CmdFiltrar.UseVisualStyleBackColor = True
        '
        'Itens
        '
        Me.Itens.BackgroundColor = System.Drawing.Color.White
        Me.Itens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Itens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NumeroNota, Me.Codigo, Me.Natureza, Me.TStatus, Me.Emissao, Me.DataGridViewTextBoxColumn1, Me.XML, Me.Valor, Me.Exporta})
        Me.Itens.Location = New System.Drawing.Point(11, 109)
        Me.Itens.Name = "Itens"
        Me.Itens.RowHeadersWidth = 5
        Me.Itens.Size = New System.Drawing.Size(1096, 294)
        Me.Itens.TabIndex = 11
        '
        'NumeroNota
        '
        Me.NumeroNota.DataPropertyName = "NumeroNota"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NumeroNota.DefaultCellStyle = DataGridViewCellStyle1
        Me.NumeroNota.HeaderText = "Nº NF"
        Me.NumeroNota.Name = "NumeroNota"
        '
        'Codigo
        '
        Me.Codigo.DataPropertyName = "Codigo"
        Me.Codigo.HeaderText = "Código"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        Me.Codigo.Visible = False
        Me.Codigo.Width = 80
        '
        'Natureza
        '
        Me.Natureza.DataPropertyName = "Natureza"
        Me.Natureza.HeaderText = "Natureza"
        Me.Natureza.Name = "Natureza"
        Me.Natureza.ReadOnly = True
        '
        'TStatus
        '
        Me.TStatus.DataPropertyName = "Status"
        Me.TStatus.HeaderText = "Status"
        Me.TStatus.Name = "TStatus"
        Me.TStatus.ReadOnly = True
        Me.TStatus.Width = 150
        '
        'Emissao
        '
        Me.Emissao.DataPropertyName = "Emissao"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Emissao.DefaultCellStyle = DataGridViewCellStyle2
        Me.Emissao.HeaderText = "Emissão"
        Me.Emissao.Name = "Emissao"
        Me.Emissao.ReadOnly = True
        Me.Emissao.Width = 70
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "NomeCliente"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Cliente"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 300
        '
        'XML
        '
        Me.XML.DataPropertyName = "ChaveAcesso"
        Me.XML.HeaderText = "XML"
        Me.XML.Name = "XML"
        Me.XML.ReadOnly = True
        Me.XML.Width = 180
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
        'Exporta
        '
        Me.Exporta.DataPropertyName = "Eletronica"
        Me.Exporta.HeaderText = "Recuperar"
        Me.Exporta.Name = "Exporta"
        Me.Exporta.Width = 80
        '
        'CmdExportar
        '
        Me.CmdExportar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdExportar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdExportar.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExportar.ForeColor = System.Drawing.Color.White
        Me.CmdExportar.Location = New System.Drawing.Point(11, 417)
        Me.CmdExportar.Name = "CmdExportar"
        Me.CmdExportar.Size = New System.Drawing.Size(194, 41)
        Me.CmdExportar.TabIndex = 12
        Me.CmdExportar.Text = "Exportar"
        Me.CmdExportar.UseVisualStyleBackColor = False
        '
        'CmdSelecionarTodos
        '
        Me.CmdSelecionarTodos.Location = New System.Drawing.Point(952, 67)
        Me.CmdSelecionarTodos.Name = "CmdSelecionarTodos"
        Me.CmdSelecionarTodos.Size = New System.Drawing.Size(155, 35)
        Me.CmdSelecionarTodos.TabIndex = 13
        Me.CmdSelecionarTodos.Text = "Marcar/Desmarcar Todos"
        Me.CmdSelecionarTodos.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(213, 435)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(812, 23)
        Me.ProgressBar1.TabIndex = 14
        '
        'LbPosicao
        '
        Me.LbPosicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbPosicao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbPosicao.Location = New System.Drawing.Point(213, 406)
        Me.LbPosicao.Name = "LbPosicao"
        Me.LbPosicao.Size = New System.Drawing.Size(812, 23)
        Me.LbPosicao.TabIndex = 15
        '
        'Per
        '
        Me.Per.AutoSize = True
        Me.Per.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Per.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Per.Location = New System.Drawing.Point(1030, 436)
        Me.Per.Name = "Per"
        Me.Per.Size = New System.Drawing.Size(0, 17)
        Me.Per.TabIndex = 16
        '
        'ChkAgrupa
        '
        Me.ChkAgrupa.AutoSize = True
        Me.ChkAgrupa.Checked = True
        Me.ChkAgrupa.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAgrupa.Location = New System.Drawing.Point(621, 85)
        Me.ChkAgrupa.Name = "ChkAgrupa"
        Me.ChkAgrupa.Size = New System.Drawing.Size(177, 17)
        Me.ChkAgrupa.TabIndex = 17
        Me.ChkAgrupa.Text = "Separa por os Arquivos por Mês"
        Me.ChkAgrupa.UseVisualStyleBackColor = True
        '
        'FrmExportaXMLsaida
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1112, 467)
        Me.Controls.Add(Me.ChkAgrupa)
        Me.Controls.Add(Me.Per)
        Me.Controls.Add(Me.LbPosicao)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.CmdSelecionarTodos)
        Me.Controls.Add(Me.CmdExportar)
        Me.Controls.Add(Me.Itens)
        Me.Controls.Add(Me.CmdFiltrar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Cliente)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NFe)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.CmdLocalizaPasta)
        Me.Controls.Add(Me.Pasta)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmExportaXMLsaida"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Exporta arquivos XML"
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Pasta As TextBox
    Friend WithEvents CmdLocalizaPasta As Button
    Friend WithEvents DataI As DateTimePicker
    Friend WithEvents DataF As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents NFe As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Cliente As TextBox
    Friend WithEvents CmdFiltrar As Button
    Friend WithEvents Itens As DataGridView
    Friend WithEvents CmdExportar As Button
    Friend WithEvents Pastas As FolderBrowserDialog
    Friend WithEvents CmdSelecionarTodos As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents LbPosicao As Label
    Friend WithEvents Per As Label
    Friend WithEvents NumeroNota As DataGridViewTextBoxColumn
    Friend WithEvents Codigo As DataGridViewTextBoxColumn
    Friend WithEvents Natureza As DataGridViewTextBoxColumn
    Friend WithEvents TStatus As DataGridViewTextBoxColumn
    Friend WithEvents Emissao As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents XML As DataGridViewTextBoxColumn
    Friend WithEvents Valor As DataGridViewTextBoxColumn
    Friend WithEvents Exporta As DataGridViewCheckBoxColumn
    Friend WithEvents ChkAgrupa As CheckBox
End Class
