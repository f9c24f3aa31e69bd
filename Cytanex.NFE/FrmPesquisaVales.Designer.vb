<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPesquisaVales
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtCliente = New System.Windows.Forms.TextBox()
        Me.CodCliente = New System.Windows.Forms.TextBox()
        Me.TxtVales = New System.Windows.Forms.TextBox()
        Me.LbVales = New System.Windows.Forms.Label()
        Me.CmdFiltrar = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GrCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCodCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrNumero = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrEmissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrLancar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Cliente"
        '
        'TxtCliente
        '
        Me.TxtCliente.Location = New System.Drawing.Point(16, 30)
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.Size = New System.Drawing.Size(431, 20)
        Me.TxtCliente.TabIndex = 1
        '
        'CodCliente
        '
        Me.CodCliente.Location = New System.Drawing.Point(82, 6)
        Me.CodCliente.Name = "CodCliente"
        Me.CodCliente.Size = New System.Drawing.Size(44, 20)
        Me.CodCliente.TabIndex = 2
        Me.CodCliente.Visible = False
        '
        'TxtVales
        '
        Me.TxtVales.Location = New System.Drawing.Point(454, 29)
        Me.TxtVales.Name = "TxtVales"
        Me.TxtVales.Size = New System.Drawing.Size(223, 20)
        Me.TxtVales.TabIndex = 3
        '
        'LbVales
        '
        Me.LbVales.AutoSize = True
        Me.LbVales.Location = New System.Drawing.Point(454, 10)
        Me.LbVales.Name = "LbVales"
        Me.LbVales.Size = New System.Drawing.Size(43, 13)
        Me.LbVales.TabIndex = 4
        Me.LbVales.Text = "Nº Vale"
        '
        'CmdFiltrar
        '
        Me.CmdFiltrar.Location = New System.Drawing.Point(686, 26)
        Me.CmdFiltrar.Name = "CmdFiltrar"
        Me.CmdFiltrar.Size = New System.Drawing.Size(100, 23)
        Me.CmdFiltrar.TabIndex = 5
        Me.CmdFiltrar.Text = "Filtrar"
        Me.CmdFiltrar.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GrCodigo, Me.GrCodCliente, Me.GrNumero, Me.GrEmissao, Me.GrCliente, Me.GrValor, Me.GrLancar})
        Me.DataGridView1.Location = New System.Drawing.Point(16, 60)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(770, 359)
        Me.DataGridView1.TabIndex = 6
        '
        'GrCodigo
        '
        Me.GrCodigo.DataPropertyName = "Codigo"
        Me.GrCodigo.HeaderText = "Codigo"
        Me.GrCodigo.Name = "GrCodigo"
        Me.GrCodigo.Visible = False
        '
        'GrCodCliente
        '
        Me.GrCodCliente.DataPropertyName = "CodCliente"
        Me.GrCodCliente.HeaderText = "Codigo"
        Me.GrCodCliente.Name = "GrCodCliente"
        Me.GrCodCliente.Visible = False
        '
        'GrNumero
        '
        Me.GrNumero.DataPropertyName = "Numero"
        Me.GrNumero.HeaderText = "Vale"
        Me.GrNumero.Name = "GrNumero"
        Me.GrNumero.ReadOnly = True
        '
        'GrEmissao
        '
        Me.GrEmissao.DataPropertyName = "Emissao"
        Me.GrEmissao.HeaderText = "Emissão"
        Me.GrEmissao.Name = "GrEmissao"
        Me.GrEmissao.ReadOnly = True
        '
        'GrCliente
        '
        Me.GrCliente.DataPropertyName = "NomeCliente"
        Me.GrCliente.HeaderText = "Cliente"
        Me.GrCliente.Name = "GrCliente"
        Me.GrCliente.ReadOnly = True
        Me.GrCliente.Width = 300
        '
        'GrValor
        '
        Me.GrValor.DataPropertyName = "Valor"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "N2"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.GrValor.DefaultCellStyle = DataGridViewCellStyle1
        Me.GrValor.HeaderText = "Valor"
        Me.GrValor.Name = "GrValor"
        Me.GrValor.ReadOnly = True
        '
        'GrLancar
        '
        Me.GrLancar.HeaderText = "Lançar"
        Me.GrLancar.Name = "GrLancar"
        Me.GrLancar.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrLancar.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.Location = New System.Drawing.Point(16, 425)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(149, 41)
        Me.CmdConfirmar.TabIndex = 7
        Me.CmdConfirmar.Text = "Confirmar"
        Me.CmdConfirmar.UseVisualStyleBackColor = True
        '
        'FrmPesquisaVales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(794, 471)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.CmdFiltrar)
        Me.Controls.Add(Me.LbVales)
        Me.Controls.Add(Me.TxtVales)
        Me.Controls.Add(Me.CodCliente)
        Me.Controls.Add(Me.TxtCliente)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPesquisaVales"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmPesquisaVales"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents TxtCliente As TextBox
    Friend WithEvents CodCliente As TextBox
    Friend WithEvents TxtVales As TextBox
    Friend WithEvents LbVales As Label
    Friend WithEvents CmdFiltrar As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents CmdConfirmar As Button
    Friend WithEvents GrCodigo As DataGridViewTextBoxColumn
    Friend WithEvents GrCodCliente As DataGridViewTextBoxColumn
    Friend WithEvents GrNumero As DataGridViewTextBoxColumn
    Friend WithEvents GrEmissao As DataGridViewTextBoxColumn
    Friend WithEvents GrCliente As DataGridViewTextBoxColumn
    Friend WithEvents GrValor As DataGridViewTextBoxColumn
    Friend WithEvents GrLancar As DataGridViewCheckBoxColumn
End Class
