<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelecionaNotaMDF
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Itens = New System.Windows.Forms.DataGridView()
        Me.Selecionar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumeroNota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TipoOperacao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Natureza = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Emissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdFiltrar = New System.Windows.Forms.Button()
        Me.TxtNumeroNota = New System.Windows.Forms.TextBox()
        Me.txtDataF = New System.Windows.Forms.MaskedTextBox()
        Me.TxtDatai = New System.Windows.Forms.MaskedTextBox()
        Me.TxtCliente = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        Me.SelTodas = New System.Windows.Forms.CheckBox()
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Itens
        '
        Me.Itens.BackgroundColor = System.Drawing.Color.White
        Me.Itens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Itens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Selecionar, Me.Codigo, Me.NumeroNota, Me.TipoOperacao, Me.Natureza, Me.TStatus, Me.Emissao, Me.Cliente, Me.Valor})
        Me.Itens.Location = New System.Drawing.Point(14, 87)
        Me.Itens.Name = "Itens"
        Me.Itens.RowHeadersWidth = 5
        Me.Itens.Size = New System.Drawing.Size(1132, 416)
        Me.Itens.TabIndex = 6
        '
        'Selecionar
        '
        Me.Selecionar.HeaderText = "Selecionar"
        Me.Selecionar.Name = "Selecionar"
        Me.Selecionar.Width = 90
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
        'NumeroNota
        '
        Me.NumeroNota.DataPropertyName = "NumeroNota"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NumeroNota.DefaultCellStyle = DataGridViewCellStyle2
        Me.NumeroNota.HeaderText = "Nº NF"
        Me.NumeroNota.Name = "NumeroNota"
        '
        'TipoOperacao
        '
        Me.TipoOperacao.DataPropertyName = "TipoOperacao"
        Me.TipoOperacao.HeaderText = "Operaçao"
        Me.TipoOperacao.Name = "TipoOperacao"
        Me.TipoOperacao.ReadOnly = True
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
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Emissao.DefaultCellStyle = DataGridViewCellStyle3
        Me.Emissao.HeaderText = "Emissão"
        Me.Emissao.Name = "Emissao"
        Me.Emissao.ReadOnly = True
        Me.Emissao.Width = 70
        '
        'Cliente
        '
        Me.Cliente.DataPropertyName = "NomeCliente"
        Me.Cliente.HeaderText = "Cliente"
        Me.Cliente.Name = "Cliente"
        Me.Cliente.ReadOnly = True
        Me.Cliente.Width = 400
        '
        'Valor
        '
        Me.Valor.DataPropertyName = "ValorNota"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.Valor.DefaultCellStyle = DataGridViewCellStyle4
        Me.Valor.HeaderText = "Valor"
        Me.Valor.Name = "Valor"
        Me.Valor.ReadOnly = True
        Me.Valor.Width = 90
        '
        'CmdFiltrar
        '
        Me.CmdFiltrar.Location = New System.Drawing.Point(615, 12)
        Me.CmdFiltrar.Name = "CmdFiltrar"
        Me.CmdFiltrar.Size = New System.Drawing.Size(113, 36)
        Me.CmdFiltrar.TabIndex = 24
        Me.CmdFiltrar.Text = "Filtrar"
        Me.CmdFiltrar.UseVisualStyleBackColor = True
        '
        'TxtNumeroNota
        '
        Me.TxtNumeroNota.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtNumeroNota.Location = New System.Drawing.Point(483, 28)
        Me.TxtNumeroNota.Name = "TxtNumeroNota"
        Me.TxtNumeroNota.Size = New System.Drawing.Size(126, 20)
        Me.TxtNumeroNota.TabIndex = 23
        '
        'txtDataF
        '
        Me.txtDataF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDataF.Location = New System.Drawing.Point(387, 28)
        Me.txtDataF.Mask = "99/99/99"
        Me.txtDataF.Name = "txtDataF"
        Me.txtDataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDataF.Size = New System.Drawing.Size(82, 20)
        Me.txtDataF.TabIndex = 22
        '
        'TxtDatai
        '
        Me.TxtDatai.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDatai.Location = New System.Drawing.Point(303, 28)
        Me.TxtDatai.Mask = "99/99/99"
        Me.TxtDatai.Name = "TxtDatai"
        Me.TxtDatai.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtDatai.Size = New System.Drawing.Size(82, 20)
        Me.TxtDatai.TabIndex = 21
        '
        'TxtCliente
        '
        Me.TxtCliente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCliente.Location = New System.Drawing.Point(14, 28)
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.Size = New System.Drawing.Size(284, 20)
        Me.TxtCliente.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Cliente"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(300, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Periodo Emissão"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(480, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Numero Nota"
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdConfirmar.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConfirmar.ForeColor = System.Drawing.Color.White
        Me.CmdConfirmar.Location = New System.Drawing.Point(909, 14)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(237, 36)
        Me.CmdConfirmar.TabIndex = 28
        Me.CmdConfirmar.Text = "Confirmar Seleção"
        Me.CmdConfirmar.UseVisualStyleBackColor = False
        '
        'SelTodas
        '
        Me.SelTodas.AutoSize = True
        Me.SelTodas.Location = New System.Drawing.Point(15, 64)
        Me.SelTodas.Name = "SelTodas"
        Me.SelTodas.Size = New System.Drawing.Size(154, 17)
        Me.SelTodas.TabIndex = 29
        Me.SelTodas.Text = "Selecionar Todas as Notas"
        Me.SelTodas.UseVisualStyleBackColor = True
        '
        'FrmSelecionaNotaMDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1153, 507)
        Me.Controls.Add(Me.SelTodas)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.CmdFiltrar)
        Me.Controls.Add(Me.TxtNumeroNota)
        Me.Controls.Add(Me.txtDataF)
        Me.Controls.Add(Me.TxtDatai)
        Me.Controls.Add(Me.TxtCliente)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Itens)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSelecionaNotaMDF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selecionar NFe para MDFe"
        CType(Me.Itens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Itens As DataGridView
    Friend WithEvents CmdFiltrar As Button
    Friend WithEvents TxtNumeroNota As TextBox
    Friend WithEvents txtDataF As MaskedTextBox
    Friend WithEvents TxtDatai As MaskedTextBox
    Friend WithEvents TxtCliente As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Selecionar As DataGridViewCheckBoxColumn
    Friend WithEvents Codigo As DataGridViewTextBoxColumn
    Friend WithEvents NumeroNota As DataGridViewTextBoxColumn
    Friend WithEvents TipoOperacao As DataGridViewTextBoxColumn
    Friend WithEvents Natureza As DataGridViewTextBoxColumn
    Friend WithEvents TStatus As DataGridViewTextBoxColumn
    Friend WithEvents Emissao As DataGridViewTextBoxColumn
    Friend WithEvents Cliente As DataGridViewTextBoxColumn
    Friend WithEvents Valor As DataGridViewTextBoxColumn
    Friend WithEvents CmdConfirmar As Button
    Friend WithEvents SelTodas As CheckBox
End Class
