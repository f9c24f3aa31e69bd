<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPesquisaPedidoLajes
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Pedido = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Item = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NomeProduto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Quantidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorUnitario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Selecionar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.TxCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxNome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Unidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClassificacaoFiscal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PrQuantidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PrUnitario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PrTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Marcar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        Me.Produto = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdSair = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nº Pedido"
        '
        'Pedido
        '
        Me.Pedido.Location = New System.Drawing.Point(74, 13)
        Me.Pedido.Name = "Pedido"
        Me.Pedido.Size = New System.Drawing.Size(100, 20)
        Me.Pedido.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Item, Me.Codigo, Me.NomeProduto, Me.Quantidade, Me.ValorUnitario, Me.ValorTotal, Me.Selecionar})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 39)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 5
        Me.DataGridView1.Size = New System.Drawing.Size(936, 212)
        Me.DataGridView1.TabIndex = 2
        '
        'Item
        '
        Me.Item.DataPropertyName = "Item"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Item.DefaultCellStyle = DataGridViewCellStyle1
        Me.Item.HeaderText = "Item"
        Me.Item.Name = "Item"
        Me.Item.ReadOnly = True
        Me.Item.Width = 50
        '
        'Codigo
        '
        Me.Codigo.DataPropertyName = "Codigo"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Codigo.DefaultCellStyle = DataGridViewCellStyle2
        Me.Codigo.HeaderText = "Codigo"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        Me.Codigo.Width = 60
        '
        'NomeProduto
        '
        Me.NomeProduto.DataPropertyName = "NomeProduto"
        Me.NomeProduto.HeaderText = "Produto"
        Me.NomeProduto.Name = "NomeProduto"
        Me.NomeProduto.ReadOnly = True
        Me.NomeProduto.Width = 480
        '
        'Quantidade
        '
        Me.Quantidade.DataPropertyName = "Quantidade"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.Format = "N0"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.Quantidade.DefaultCellStyle = DataGridViewCellStyle3
        Me.Quantidade.HeaderText = "Quantidade"
        Me.Quantidade.Name = "Quantidade"
        Me.Quantidade.ReadOnly = True
        Me.Quantidade.Width = 80
        '
        'ValorUnitario
        '
        Me.ValorUnitario.DataPropertyName = "ValorUnitario"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.ValorUnitario.DefaultCellStyle = DataGridViewCellStyle4
        Me.ValorUnitario.HeaderText = "Unitario"
        Me.ValorUnitario.Name = "ValorUnitario"
        Me.ValorUnitario.ReadOnly = True
        Me.ValorUnitario.Width = 90
        '
        'ValorTotal
        '
        Me.ValorTotal.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.ValorTotal.DefaultCellStyle = DataGridViewCellStyle5
        Me.ValorTotal.HeaderText = "Total"
        Me.ValorTotal.Name = "ValorTotal"
        Me.ValorTotal.ReadOnly = True
        Me.ValorTotal.Width = 90
        '
        'Selecionar
        '
        Me.Selecionar.HeaderText = "Selecionar"
        Me.Selecionar.Name = "Selecionar"
        Me.Selecionar.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Selecionar.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Selecionar.Width = 65
        '
        'DataGridView2
        '
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TxCodigo, Me.TxNome, Me.Unidade, Me.ClassificacaoFiscal, Me.PrQuantidade, Me.PrUnitario, Me.PrTotal, Me.Marcar})
        Me.DataGridView2.Location = New System.Drawing.Point(16, 280)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersWidth = 5
        Me.DataGridView2.Size = New System.Drawing.Size(934, 184)
        Me.DataGridView2.TabIndex = 3
        '
        'TxCodigo
        '
        Me.TxCodigo.DataPropertyName = "Codigo"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TxCodigo.DefaultCellStyle = DataGridViewCellStyle6
        Me.TxCodigo.Frozen = True
        Me.TxCodigo.HeaderText = "Codigo"
        Me.TxCodigo.Name = "TxCodigo"
        Me.TxCodigo.ReadOnly = True
        Me.TxCodigo.Width = 60
        '
        'TxNome
        '
        Me.TxNome.DataPropertyName = "Nome"
        Me.TxNome.Frozen = True
        Me.TxNome.HeaderText = "Produto"
        Me.TxNome.Name = "TxNome"
        Me.TxNome.ReadOnly = True
        Me.TxNome.Width = 390
        '
        'Unidade
        '
        Me.Unidade.DataPropertyName = "Unidade"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Unidade.DefaultCellStyle = DataGridViewCellStyle7
        Me.Unidade.Frozen = True
        Me.Unidade.HeaderText = "Unidade"
        Me.Unidade.Name = "Unidade"
        Me.Unidade.ReadOnly = True
        Me.Unidade.Width = 50
        '
        'ClassificacaoFiscal
        '
        Me.ClassificacaoFiscal.DataPropertyName = "ClassificacaoFiscal"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.ClassificacaoFiscal.DefaultCellStyle = DataGridViewCellStyle8
        Me.ClassificacaoFiscal.Frozen = True
        Me.ClassificacaoFiscal.HeaderText = "NCM"
        Me.ClassificacaoFiscal.Name = "ClassificacaoFiscal"
        Me.ClassificacaoFiscal.ReadOnly = True
        Me.ClassificacaoFiscal.Width = 80
        '
        'PrQuantidade
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N4"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.PrQuantidade.DefaultCellStyle = DataGridViewCellStyle9
        Me.PrQuantidade.HeaderText = "QTD"
        Me.PrQuantidade.Name = "PrQuantidade"
        Me.PrQuantidade.Width = 80
        '
        'PrUnitario
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "N4"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.PrUnitario.DefaultCellStyle = DataGridViewCellStyle10
        Me.PrUnitario.HeaderText = "VL.Unitario"
        Me.PrUnitario.Name = "PrUnitario"
        '
        'PrTotal
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "N4"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.PrTotal.DefaultCellStyle = DataGridViewCellStyle11
        Me.PrTotal.HeaderText = "VL Total"
        Me.PrTotal.Name = "PrTotal"
        '
        'Marcar
        '
        Me.Marcar.HeaderText = "Marcar"
        Me.Marcar.Name = "Marcar"
        Me.Marcar.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Marcar.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Marcar.Width = 50
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.Location = New System.Drawing.Point(16, 469)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(133, 46)
        Me.CmdConfirmar.TabIndex = 4
        Me.CmdConfirmar.Text = "Confirmar"
        Me.CmdConfirmar.UseVisualStyleBackColor = True
        '
        'Produto
        '
        Me.Produto.Location = New System.Drawing.Point(74, 257)
        Me.Produto.Name = "Produto"
        Me.Produto.Size = New System.Drawing.Size(347, 20)
        Me.Produto.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 264)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Produto"
        '
        'CmdSair
        '
        Me.CmdSair.Location = New System.Drawing.Point(155, 470)
        Me.CmdSair.Name = "CmdSair"
        Me.CmdSair.Size = New System.Drawing.Size(133, 46)
        Me.CmdSair.TabIndex = 7
        Me.CmdSair.Text = "Fechar"
        Me.CmdSair.UseVisualStyleBackColor = True
        '
        'FrmPesquisaPedidoLajes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(953, 527)
        Me.Controls.Add(Me.CmdSair)
        Me.Controls.Add(Me.Produto)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Pedido)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmPesquisaPedidoLajes"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pesquisa Pedido"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Pedido As TextBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents CmdConfirmar As Button
    Friend WithEvents Produto As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents CmdSair As Button
    Friend WithEvents Item As DataGridViewTextBoxColumn
    Friend WithEvents Codigo As DataGridViewTextBoxColumn
    Friend WithEvents NomeProduto As DataGridViewTextBoxColumn
    Friend WithEvents Quantidade As DataGridViewTextBoxColumn
    Friend WithEvents ValorUnitario As DataGridViewTextBoxColumn
    Friend WithEvents ValorTotal As DataGridViewTextBoxColumn
    Friend WithEvents Selecionar As DataGridViewCheckBoxColumn
    Friend WithEvents TxCodigo As DataGridViewTextBoxColumn
    Friend WithEvents TxNome As DataGridViewTextBoxColumn
    Friend WithEvents Unidade As DataGridViewTextBoxColumn
    Friend WithEvents ClassificacaoFiscal As DataGridViewTextBoxColumn
    Friend WithEvents PrQuantidade As DataGridViewTextBoxColumn
    Friend WithEvents PrUnitario As DataGridViewTextBoxColumn
    Friend WithEvents PrTotal As DataGridViewTextBoxColumn
    Friend WithEvents Marcar As DataGridViewCheckBoxColumn
End Class
