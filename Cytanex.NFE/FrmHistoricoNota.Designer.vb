<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHistoricoNota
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
        Me.DataGrid = New System.Windows.Forms.DataGridView()
        Me.GRCodigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrNf = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrChave = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrRetorno = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrLiberado = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CmdFiltrar = New System.Windows.Forms.Button()
        Me.Nfe = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Chave = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cliente = New System.Windows.Forms.TextBox()
        Me.DataI = New System.Windows.Forms.MaskedTextBox()
        Me.DataF = New System.Windows.Forms.MaskedTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmdConsultar = New System.Windows.Forms.Button()
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGrid
        '
        Me.DataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GRCodigo, Me.GrNf, Me.GrData, Me.GrCliente, Me.GrChave, Me.GrRetorno, Me.GrLiberado})
        Me.DataGrid.Location = New System.Drawing.Point(12, 73)
        Me.DataGrid.Name = "DataGrid"
        Me.DataGrid.Size = New System.Drawing.Size(1117, 436)
        Me.DataGrid.TabIndex = 0
        '
        'GRCodigo
        '
        Me.GRCodigo.DataPropertyName = "Codigo"
        Me.GRCodigo.HeaderText = "Codigo"
        Me.GRCodigo.Name = "GRCodigo"
        Me.GRCodigo.ReadOnly = True
        Me.GRCodigo.Width = 50
        '
        'GrNf
        '
        Me.GrNf.DataPropertyName = "NF"
        Me.GrNf.HeaderText = "NFe"
        Me.GrNf.Name = "GrNf"
        Me.GrNf.ReadOnly = True
        '
        'GrData
        '
        Me.GrData.DataPropertyName = "Data"
        Me.GrData.HeaderText = "Emissão"
        Me.GrData.Name = "GrData"
        Me.GrData.ReadOnly = True
        '
        'GrCliente
        '
        Me.GrCliente.DataPropertyName = "Cliente"
        Me.GrCliente.HeaderText = "Cliente"
        Me.GrCliente.Name = "GrCliente"
        Me.GrCliente.ReadOnly = True
        Me.GrCliente.Width = 300
        '
        'GrChave
        '
        Me.GrChave.DataPropertyName = "ChaveAcesso"
        Me.GrChave.HeaderText = "Chave de Acesso"
        Me.GrChave.Name = "GrChave"
        Me.GrChave.ReadOnly = True
        Me.GrChave.Width = 200
        '
        'GrRetorno
        '
        Me.GrRetorno.DataPropertyName = "Retorno"
        Me.GrRetorno.HeaderText = "Retorno"
        Me.GrRetorno.Name = "GrRetorno"
        Me.GrRetorno.ReadOnly = True
        Me.GrRetorno.Width = 200
        '
        'GrLiberado
        '
        Me.GrLiberado.DataPropertyName = "libera"
        Me.GrLiberado.HeaderText = "Confirmado"
        Me.GrLiberado.Name = "GrLiberado"
        Me.GrLiberado.ReadOnly = True
        '
        'CmdFiltrar
        '
        Me.CmdFiltrar.Location = New System.Drawing.Point(874, 28)
        Me.CmdFiltrar.Name = "CmdFiltrar"
        Me.CmdFiltrar.Size = New System.Drawing.Size(102, 25)
        Me.CmdFiltrar.TabIndex = 1
        Me.CmdFiltrar.Text = "Filtrar NFe"
        Me.CmdFiltrar.UseVisualStyleBackColor = True
        '
        'Nfe
        '
        Me.Nfe.Location = New System.Drawing.Point(12, 33)
        Me.Nfe.Name = "Nfe"
        Me.Nfe.Size = New System.Drawing.Size(100, 20)
        Me.Nfe.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Nº NFe"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(120, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Chave de Acesso"
        '
        'Chave
        '
        Me.Chave.Location = New System.Drawing.Point(118, 33)
        Me.Chave.Name = "Chave"
        Me.Chave.Size = New System.Drawing.Size(274, 20)
        Me.Chave.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(400, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Cliente"
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(398, 33)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(228, 20)
        Me.Cliente.TabIndex = 6
        '
        'DataI
        '
        Me.DataI.Location = New System.Drawing.Point(647, 29)
        Me.DataI.Mask = "99/99/99"
        Me.DataI.Name = "DataI"
        Me.DataI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataI.Size = New System.Drawing.Size(64, 20)
        Me.DataI.TabIndex = 8
        '
        'DataF
        '
        Me.DataF.Location = New System.Drawing.Point(717, 28)
        Me.DataF.Mask = "99/99/99"
        Me.DataF.Name = "DataF"
        Me.DataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataF.Size = New System.Drawing.Size(64, 20)
        Me.DataF.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(644, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Periodo de Emissão"
        '
        'CmdConsultar
        '
        Me.CmdConsultar.Location = New System.Drawing.Point(12, 515)
        Me.CmdConsultar.Name = "CmdConsultar"
        Me.CmdConsultar.Size = New System.Drawing.Size(113, 37)
        Me.CmdConsultar.TabIndex = 11
        Me.CmdConsultar.Text = "Consultar Nfe"
        Me.CmdConsultar.UseVisualStyleBackColor = True
        '
        'FrmHistoricoNota
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1136, 560)
        Me.Controls.Add(Me.CmdConsultar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Cliente)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Chave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Nfe)
        Me.Controls.Add(Me.CmdFiltrar)
        Me.Controls.Add(Me.DataGrid)
        Me.Name = "FrmHistoricoNota"
        Me.Text = "Historico Emissão NFE"
        CType(Me.DataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGrid As DataGridView
    Friend WithEvents CmdFiltrar As Button
    Friend WithEvents Nfe As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Chave As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Cliente As TextBox
    Friend WithEvents DataI As MaskedTextBox
    Friend WithEvents DataF As MaskedTextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents GRCodigo As DataGridViewTextBoxColumn
    Friend WithEvents GrNf As DataGridViewTextBoxColumn
    Friend WithEvents GrData As DataGridViewTextBoxColumn
    Friend WithEvents GrCliente As DataGridViewTextBoxColumn
    Friend WithEvents GrChave As DataGridViewTextBoxColumn
    Friend WithEvents GrRetorno As DataGridViewTextBoxColumn
    Friend WithEvents GrLiberado As DataGridViewCheckBoxColumn
    Friend WithEvents CmdConsultar As Button
End Class
