<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPequisaNDFe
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
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.NumeroNF = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.EmissaoI = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EmissaoF = New System.Windows.Forms.MaskedTextBox()
        Me.CmdPesquisarNFe = New System.Windows.Forms.Button()
        Me.GridNFe = New System.Windows.Forms.DataGridView()
        Me.GNumeroNF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GEmissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GChaveAcesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GValor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GCidadeD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GId = New System.Windows.Forms.DataGridViewTextBoxColumn()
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
        Me.Label26.Size = New System.Drawing.Size(69, 15)
        Me.Label26.TabIndex = 37
        Me.Label26.Text = "Nº MDF-e"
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
        Me.CmdPesquisarNFe.Location = New System.Drawing.Point(330, 14)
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
        Me.GridNFe.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GNumeroNF, Me.GEmissao, Me.GChaveAcesso, Me.GStatus, Me.GValor, Me.GCidadeD, Me.GId})
        Me.GridNFe.Location = New System.Drawing.Point(9, 62)
        Me.GridNFe.Name = "GridNFe"
        Me.GridNFe.RowHeadersWidth = 8
        Me.GridNFe.Size = New System.Drawing.Size(914, 503)
        Me.GridNFe.TabIndex = 42
        '
        'GNumeroNF
        '
        Me.GNumeroNF.DataPropertyName = "NumeroNF"
        Me.GNumeroNF.HeaderText = "Nº NDF-e"
        Me.GNumeroNF.MinimumWidth = 6
        Me.GNumeroNF.Name = "GNumeroNF"
        Me.GNumeroNF.ReadOnly = True
        Me.GNumeroNF.Width = 80
        '
        'GEmissao
        '
        Me.GEmissao.DataPropertyName = "Emissao"
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle25.Format = "d"
        DataGridViewCellStyle25.NullValue = Nothing
        Me.GEmissao.DefaultCellStyle = DataGridViewCellStyle25
        Me.GEmissao.HeaderText = "Emissão"
        Me.GEmissao.MinimumWidth = 6
        Me.GEmissao.Name = "GEmissao"
        Me.GEmissao.ReadOnly = True
        Me.GEmissao.Width = 70
        '
        'GChaveAcesso
        '
        Me.GChaveAcesso.DataPropertyName = "ChaveAcesso"
        Me.GChaveAcesso.HeaderText = "Chave de Acesso"
        Me.GChaveAcesso.MinimumWidth = 6
        Me.GChaveAcesso.Name = "GChaveAcesso"
        Me.GChaveAcesso.ReadOnly = True
        Me.GChaveAcesso.Width = 280
        '
        'GStatus
        '
        Me.GStatus.DataPropertyName = "Status"
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.GStatus.DefaultCellStyle = DataGridViewCellStyle26
        Me.GStatus.HeaderText = "Status"
        Me.GStatus.MinimumWidth = 6
        Me.GStatus.Name = "GStatus"
        Me.GStatus.ReadOnly = True
        Me.GStatus.Width = 180
        '
        'GValor
        '
        Me.GValor.DataPropertyName = "ValorTotal"
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle27.Format = "N2"
        DataGridViewCellStyle27.NullValue = "0"
        Me.GValor.DefaultCellStyle = DataGridViewCellStyle27
        Me.GValor.HeaderText = "Valor"
        Me.GValor.MinimumWidth = 6
        Me.GValor.Name = "GValor"
        Me.GValor.ReadOnly = True
        Me.GValor.Width = 90
        '
        'GCidadeD
        '
        Me.GCidadeD.DataPropertyName = "CidadeDestino"
        Me.GCidadeD.HeaderText = "Destino"
        Me.GCidadeD.MinimumWidth = 6
        Me.GCidadeD.Name = "GCidadeD"
        Me.GCidadeD.ReadOnly = True
        Me.GCidadeD.Width = 180
        '
        'GId
        '
        Me.GId.DataPropertyName = "Id"
        Me.GId.HeaderText = "Id"
        Me.GId.MinimumWidth = 6
        Me.GId.Name = "GId"
        Me.GId.Visible = False
        Me.GId.Width = 125
        '
        'FrmPequisaNDFe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(935, 577)
        Me.Controls.Add(Me.GridNFe)
        Me.Controls.Add(Me.CmdPesquisarNFe)
        Me.Controls.Add(Me.EmissaoF)
        Me.Controls.Add(Me.EmissaoI)
        Me.Controls.Add(Me.NumeroNF)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPequisaNDFe"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pesquisar MDF-e"
        CType(Me.GridNFe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NumeroNF As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents EmissaoI As MaskedTextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents EmissaoF As MaskedTextBox
    Friend WithEvents CmdPesquisarNFe As Button
    Friend WithEvents GridNFe As DataGridView
    Friend WithEvents GNumeroNF As DataGridViewTextBoxColumn
    Friend WithEvents GEmissao As DataGridViewTextBoxColumn
    Friend WithEvents GChaveAcesso As DataGridViewTextBoxColumn
    Friend WithEvents GStatus As DataGridViewTextBoxColumn
    Friend WithEvents GValor As DataGridViewTextBoxColumn
    Friend WithEvents GCidadeD As DataGridViewTextBoxColumn
    Friend WithEvents GId As DataGridViewTextBoxColumn
End Class
