<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPequisaNFe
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
        Me.NumeroNF = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Cliente = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.EmissaoI = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EmissaoF = New System.Windows.Forms.MaskedTextBox()
        Me.CmdPesquisarNFe = New System.Windows.Forms.Button()
        Me.GridNFe = New System.Windows.Forms.DataGridView()
        Me.GSelecao = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GNumeroNF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GEmissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GChaveAcesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCidade = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GUF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        CType(Me.GridNFe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumeroNF
        '
        Me.NumeroNF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroNF.Location = New System.Drawing.Point(9, 29)
        Me.NumeroNF.Name = "NumeroNF"
        Me.NumeroNF.Size = New System.Drawing.Size(125, 21)
        Me.NumeroNF.TabIndex = 36
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(6, 9)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(57, 15)
        Me.Label26.TabIndex = 37
        Me.Label26.Text = "Nº NF-e"
        '
        'Cliente
        '
        Me.Cliente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Cliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cliente.Location = New System.Drawing.Point(333, 29)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(445, 21)
        Me.Cliente.TabIndex = 34
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(330, 9)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(52, 15)
        Me.Label27.TabIndex = 35
        Me.Label27.Text = "Cliente"
        '
        'EmissaoI
        '
        Me.EmissaoI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EmissaoI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmissaoI.Location = New System.Drawing.Point(150, 29)
        Me.EmissaoI.Mask = "99/99/9999"
        Me.EmissaoI.Name = "EmissaoI"
        Me.EmissaoI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.EmissaoI.Size = New System.Drawing.Size(81, 21)
        Me.EmissaoI.TabIndex = 38
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(147, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 15)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Período Emissão"
        '
        'EmissaoF
        '
        Me.EmissaoF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EmissaoF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmissaoF.Location = New System.Drawing.Point(233, 29)
        Me.EmissaoF.Mask = "99/99/9999"
        Me.EmissaoF.Name = "EmissaoF"
        Me.EmissaoF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.EmissaoF.Size = New System.Drawing.Size(81, 21)
        Me.EmissaoF.TabIndex = 40
        '
        'CmdPesquisarNFe
        '
        Me.CmdPesquisarNFe.BackColor = System.Drawing.Color.PeachPuff
        Me.CmdPesquisarNFe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPesquisarNFe.Location = New System.Drawing.Point(793, 14)
        Me.CmdPesquisarNFe.Name = "CmdPesquisarNFe"
        Me.CmdPesquisarNFe.Size = New System.Drawing.Size(130, 37)
        Me.CmdPesquisarNFe.TabIndex = 41
        Me.CmdPesquisarNFe.Text = "Pesquisar"
        Me.CmdPesquisarNFe.UseVisualStyleBackColor = False
        '
        'GridNFe
        '
        Me.GridNFe.AllowUserToAddRows = False
        Me.GridNFe.AllowUserToDeleteRows = False
        Me.GridNFe.BackgroundColor = System.Drawing.Color.White
        Me.GridNFe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridNFe.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GSelecao, Me.GNumeroNF, Me.GEmissao, Me.GValor, Me.GChaveAcesso, Me.GCliente, Me.GCidade, Me.GUF, Me.GId})
        Me.GridNFe.Location = New System.Drawing.Point(9, 62)
        Me.GridNFe.Name = "GridNFe"
        Me.GridNFe.RowHeadersWidth = 8
        Me.GridNFe.Size = New System.Drawing.Size(914, 450)
        Me.GridNFe.TabIndex = 42
        '
        'GSelecao
        '
        Me.GSelecao.HeaderText = "S/N"
        Me.GSelecao.Name = "GSelecao"
        Me.GSelecao.Width = 30
        '
        'GNumeroNF
        '
        Me.GNumeroNF.DataPropertyName = "NumeroNF"
        Me.GNumeroNF.HeaderText = "Nº NF-e"
        Me.GNumeroNF.Name = "GNumeroNF"
        Me.GNumeroNF.ReadOnly = True
        Me.GNumeroNF.Width = 70
        '
        'GEmissao
        '
        Me.GEmissao.DataPropertyName = "Emissao"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.Format = "d"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.GEmissao.DefaultCellStyle = DataGridViewCellStyle1
        Me.GEmissao.HeaderText = "Emissão"
        Me.GEmissao.Name = "GEmissao"
        Me.GEmissao.ReadOnly = True
        Me.GEmissao.Width = 70
        '
        'GValor
        '
        Me.GValor.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N2"
        DataGridViewCellStyle2.NullValue = "0"
        Me.GValor.DefaultCellStyle = DataGridViewCellStyle2
        Me.GValor.HeaderText = "Valor"
        Me.GValor.Name = "GValor"
        Me.GValor.ReadOnly = True
        Me.GValor.Width = 80
        '
        'GChaveAcesso
        '
        Me.GChaveAcesso.DataPropertyName = "ChaveAcesso"
        Me.GChaveAcesso.HeaderText = "Chave de Acesso"
        Me.GChaveAcesso.Name = "GChaveAcesso"
        Me.GChaveAcesso.ReadOnly = True
        Me.GChaveAcesso.Width = 280
        '
        'GCliente
        '
        Me.GCliente.DataPropertyName = "NomeCliente"
        Me.GCliente.HeaderText = "Cliente"
        Me.GCliente.Name = "GCliente"
        Me.GCliente.ReadOnly = True
        Me.GCliente.Width = 250
        '
        'GCidade
        '
        Me.GCidade.DataPropertyName = "Cidade"
        Me.GCidade.HeaderText = "Cidade"
        Me.GCidade.Name = "GCidade"
        Me.GCidade.ReadOnly = True
        Me.GCidade.Width = 180
        '
        'GUF
        '
        Me.GUF.DataPropertyName = "UF"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GUF.DefaultCellStyle = DataGridViewCellStyle3
        Me.GUF.HeaderText = "UF"
        Me.GUF.Name = "GUF"
        Me.GUF.ReadOnly = True
        Me.GUF.Width = 40
        '
        'GId
        '
        Me.GId.DataPropertyName = "Id"
        Me.GId.HeaderText = "Id"
        Me.GId.Name = "GId"
        Me.GId.Visible = False
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.BackColor = System.Drawing.Color.LightBlue
        Me.CmdConfirmar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConfirmar.Location = New System.Drawing.Point(730, 519)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(193, 47)
        Me.CmdConfirmar.TabIndex = 43
        Me.CmdConfirmar.Text = "&Confirmar"
        Me.CmdConfirmar.UseVisualStyleBackColor = False
        '
        'FrmPequisaNFe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(933, 577)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.GridNFe)
        Me.Controls.Add(Me.CmdPesquisarNFe)
        Me.Controls.Add(Me.EmissaoF)
        Me.Controls.Add(Me.EmissaoI)
        Me.Controls.Add(Me.NumeroNF)
        Me.Controls.Add(Me.Cliente)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label27)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPequisaNFe"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pesquisar NF-e"
        CType(Me.GridNFe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NumeroNF As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Cliente As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents EmissaoI As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EmissaoF As System.Windows.Forms.MaskedTextBox
    Friend WithEvents CmdPesquisarNFe As System.Windows.Forms.Button
    Friend WithEvents GridNFe As DataGridView
    Friend WithEvents CmdConfirmar As Button
    Friend WithEvents GSelecao As DataGridViewCheckBoxColumn
    Friend WithEvents GNumeroNF As DataGridViewTextBoxColumn
    Friend WithEvents GEmissao As DataGridViewTextBoxColumn
    Friend WithEvents GValor As DataGridViewTextBoxColumn
    Friend WithEvents GChaveAcesso As DataGridViewTextBoxColumn
    Friend WithEvents GCliente As DataGridViewTextBoxColumn
    Friend WithEvents GCidade As DataGridViewTextBoxColumn
    Friend WithEvents GUF As DataGridViewTextBoxColumn
    Friend WithEvents GId As DataGridViewTextBoxColumn
End Class
