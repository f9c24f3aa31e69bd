<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListaNotaEntrada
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListaNotaEntrada))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CmdFiltrar = New System.Windows.Forms.Button()
        Me.DataF = New System.Windows.Forms.MaskedTextBox()
        Me.DataI = New System.Windows.Forms.MaskedTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Fornecedor = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NFe = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GridNota = New System.Windows.Forms.DataGridView()
        Me.SelecionaNF = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CodNfe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumNFE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Emissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Entrada = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NomeFornecedor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ChaveAcesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodFornecedor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridItens = New System.Windows.Forms.DataGridView()
        Me.SelecionarIterm = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodigoPesquisa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Quantidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        Me.CmdMostraItem = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GridNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridItens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmdFiltrar)
        Me.GroupBox1.Controls.Add(Me.DataF)
        Me.GroupBox1.Controls.Add(Me.DataI)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Fornecedor)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.NFe)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(947, 57)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filtro"
        '
        'CmdFiltrar
        '
        Me.CmdFiltrar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdFiltrar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmdFiltrar.Location = New System.Drawing.Point(808, 9)
        Me.CmdFiltrar.Name = "CmdFiltrar"
        Me.CmdFiltrar.Size = New System.Drawing.Size(133, 31)
        Me.CmdFiltrar.TabIndex = 7
        Me.CmdFiltrar.Text = "Filtrar"
        Me.CmdFiltrar.UseVisualStyleBackColor = False
        '
        'DataF
        '
        Me.DataF.Location = New System.Drawing.Point(135, 19)
        Me.DataF.Mask = "99/99/99"
        Me.DataF.Name = "DataF"
        Me.DataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataF.Size = New System.Drawing.Size(72, 20)
        Me.DataF.TabIndex = 6
        '
        'DataI
        '
        Me.DataI.Location = New System.Drawing.Point(57, 19)
        Me.DataI.Mask = "99/99/99"
        Me.DataI.Name = "DataI"
        Me.DataI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataI.Size = New System.Drawing.Size(72, 20)
        Me.DataI.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Periodo"
        '
        'Fornecedor
        '
        Me.Fornecedor.FormattingEnabled = True
        Me.Fornecedor.Location = New System.Drawing.Point(415, 19)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(367, 21)
        Me.Fornecedor.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(348, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Fornecedor"
        '
        'NFe
        '
        Me.NFe.Location = New System.Drawing.Point(251, 20)
        Me.NFe.Name = "NFe"
        Me.NFe.Size = New System.Drawing.Size(95, 20)
        Me.NFe.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(218, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "NFe"
        '
        'GridNota
        '
        Me.GridNota.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridNota.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SelecionaNF, Me.CodNfe, Me.NumNFE, Me.Emissao, Me.Entrada, Me.NomeFornecedor, Me.ChaveAcesso, Me.Valor, Me.CodFornecedor})
        Me.GridNota.Location = New System.Drawing.Point(12, 75)
        Me.GridNota.Name = "GridNota"
        Me.GridNota.Size = New System.Drawing.Size(945, 159)
        Me.GridNota.TabIndex = 1
        '
        'SelecionaNF
        '
        Me.SelecionaNF.HeaderText = "Selecionar"
        Me.SelecionaNF.Name = "SelecionaNF"
        Me.SelecionaNF.Width = 80
        '
        'CodNfe
        '
        Me.CodNfe.DataPropertyName = "CodNFE"
        Me.CodNfe.HeaderText = "ID"
        Me.CodNfe.Name = "CodNfe"
        Me.CodNfe.Visible = False
        '
        'NumNFE
        '
        Me.NumNFE.DataPropertyName = "NumNFE"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NumNFE.DefaultCellStyle = DataGridViewCellStyle1
        Me.NumNFE.HeaderText = "NFe"
        Me.NumNFE.Name = "NumNFE"
        Me.NumNFE.ReadOnly = True
        '
        'Emissao
        '
        Me.Emissao.DataPropertyName = "Emissao"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Emissao.DefaultCellStyle = DataGridViewCellStyle2
        Me.Emissao.HeaderText = "Emissao"
        Me.Emissao.Name = "Emissao"
        Me.Emissao.ReadOnly = True
        '
        'Entrada
        '
        Me.Entrada.DataPropertyName = "Entrada"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Entrada.DefaultCellStyle = DataGridViewCellStyle3
        Me.Entrada.HeaderText = "Entrada"
        Me.Entrada.Name = "Entrada"
        Me.Entrada.ReadOnly = True
        '
        'NomeFornecedor
        '
        Me.NomeFornecedor.DataPropertyName = "Fornecedor"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.NomeFornecedor.DefaultCellStyle = DataGridViewCellStyle4
        Me.NomeFornecedor.HeaderText = "Fornecedor"
        Me.NomeFornecedor.Name = "NomeFornecedor"
        Me.NomeFornecedor.ReadOnly = True
        Me.NomeFornecedor.Width = 200
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.DataPropertyName = "ChaveAcesso"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.ChaveAcesso.DefaultCellStyle = DataGridViewCellStyle5
        Me.ChaveAcesso.HeaderText = "Chave"
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.ReadOnly = True
        Me.ChaveAcesso.Width = 200
        '
        'Valor
        '
        Me.Valor.DataPropertyName = "TTotalNFE"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.NullValue = "0"
        Me.Valor.DefaultCellStyle = DataGridViewCellStyle6
        Me.Valor.HeaderText = "Total"
        Me.Valor.Name = "Valor"
        Me.Valor.ReadOnly = True
        '
        'CodFornecedor
        '
        Me.CodFornecedor.DataPropertyName = "CodFornecedor"
        Me.CodFornecedor.HeaderText = "CodFornecedor"
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Visible = False
        '
        'GridItens
        '
        Me.GridItens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridItens.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SelecionarIterm, Me.Codigo, Me.CodigoPesquisa, Me.Nome, Me.Quantidade, Me.ValorUnit, Me.ValorTotal})
        Me.GridItens.Location = New System.Drawing.Point(12, 280)
        Me.GridItens.Name = "GridItens"
        Me.GridItens.Size = New System.Drawing.Size(945, 171)
        Me.GridItens.TabIndex = 2
        '
        'SelecionarIterm
        '
        Me.SelecionarIterm.HeaderText = "Selecionar"
        Me.SelecionarIterm.Name = "SelecionarIterm"
        '
        'Codigo
        '
        Me.Codigo.DataPropertyName = "CodMercadoria"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Codigo.DefaultCellStyle = DataGridViewCellStyle7
        Me.Codigo.HeaderText = "Auto"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Codigo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Codigo.Visible = False
        '
        'CodigoPesquisa
        '
        Me.CodigoPesquisa.DataPropertyName = "CodPesquisa"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CodigoPesquisa.DefaultCellStyle = DataGridViewCellStyle8
        Me.CodigoPesquisa.HeaderText = "Codigo"
        Me.CodigoPesquisa.Name = "CodigoPesquisa"
        Me.CodigoPesquisa.ReadOnly = True
        Me.CodigoPesquisa.Width = 200
        '
        'Nome
        '
        Me.Nome.DataPropertyName = "Descricao"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Nome.DefaultCellStyle = DataGridViewCellStyle9
        Me.Nome.HeaderText = "Nome"
        Me.Nome.Name = "Nome"
        Me.Nome.ReadOnly = True
        Me.Nome.Width = 270
        '
        'Quantidade
        '
        Me.Quantidade.DataPropertyName = "Quantidade"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.Format = "N0"
        DataGridViewCellStyle10.NullValue = "0"
        Me.Quantidade.DefaultCellStyle = DataGridViewCellStyle10
        Me.Quantidade.HeaderText = "Quantidade"
        Me.Quantidade.Name = "Quantidade"
        Me.Quantidade.ReadOnly = True
        '
        'ValorUnit
        '
        Me.ValorUnit.DataPropertyName = "ValorUnitario"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "N2"
        DataGridViewCellStyle11.NullValue = "0"
        Me.ValorUnit.DefaultCellStyle = DataGridViewCellStyle11
        Me.ValorUnit.HeaderText = "Unitario"
        Me.ValorUnit.Name = "ValorUnit"
        Me.ValorUnit.ReadOnly = True
        '
        'ValorTotal
        '
        Me.ValorTotal.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.Format = "N2"
        DataGridViewCellStyle12.NullValue = "0"
        Me.ValorTotal.DefaultCellStyle = DataGridViewCellStyle12
        Me.ValorTotal.HeaderText = "Total"
        Me.ValorTotal.Name = "ValorTotal"
        Me.ValorTotal.ReadOnly = True
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdConfirmar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmdConfirmar.Location = New System.Drawing.Point(12, 458)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(133, 31)
        Me.CmdConfirmar.TabIndex = 8
        Me.CmdConfirmar.Text = "Confirmar"
        Me.CmdConfirmar.UseVisualStyleBackColor = False
        '
        'CmdMostraItem
        '
        Me.CmdMostraItem.Location = New System.Drawing.Point(12, 238)
        Me.CmdMostraItem.Name = "CmdMostraItem"
        Me.CmdMostraItem.Size = New System.Drawing.Size(160, 38)
        Me.CmdMostraItem.TabIndex = 9
        Me.CmdMostraItem.Text = "Mostrar Itens"
        Me.CmdMostraItem.UseVisualStyleBackColor = True
        '
        'ListaNotaEntrada
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(969, 493)
        Me.Controls.Add(Me.CmdMostraItem)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.GridItens)
        Me.Controls.Add(Me.GridNota)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ListaNotaEntrada"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lista nota Fiscal de Entrada"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GridNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CmdFiltrar As Button
    Friend WithEvents DataF As MaskedTextBox
    Friend WithEvents DataI As MaskedTextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Fornecedor As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents NFe As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GridNota As DataGridView
    Friend WithEvents GridItens As DataGridView
    Friend WithEvents CmdConfirmar As Button
    Friend WithEvents CmdMostraItem As Button
    Friend WithEvents SelecionaNF As DataGridViewCheckBoxColumn
    Friend WithEvents CodNfe As DataGridViewTextBoxColumn
    Friend WithEvents NumNFE As DataGridViewTextBoxColumn
    Friend WithEvents Emissao As DataGridViewTextBoxColumn
    Friend WithEvents Entrada As DataGridViewTextBoxColumn
    Friend WithEvents NomeFornecedor As DataGridViewTextBoxColumn
    Friend WithEvents ChaveAcesso As DataGridViewTextBoxColumn
    Friend WithEvents Valor As DataGridViewTextBoxColumn
    Friend WithEvents CodFornecedor As DataGridViewTextBoxColumn
    Friend WithEvents SelecionarIterm As DataGridViewCheckBoxColumn
    Friend WithEvents Codigo As DataGridViewTextBoxColumn
    Friend WithEvents CodigoPesquisa As DataGridViewTextBoxColumn
    Friend WithEvents Nome As DataGridViewTextBoxColumn
    Friend WithEvents Quantidade As DataGridViewTextBoxColumn
    Friend WithEvents ValorUnit As DataGridViewTextBoxColumn
    Friend WithEvents ValorTotal As DataGridViewTextBoxColumn
End Class
