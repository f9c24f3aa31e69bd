<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCancelaNFe
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCancelaNFe))
        Me.NumeroNota = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Chave = New System.Windows.Forms.TextBox()
        Me.CmdFiltrar = New System.Windows.Forms.Button()
        Me.Item = New System.Windows.Forms.DataGridView()
        Me.NF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Natureza = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ChaveAcesso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Protocolo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Emissao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NomeCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Valor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodigoCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdCancelar = New System.Windows.Forms.Button()
        Me.DataI = New System.Windows.Forms.MaskedTextBox()
        Me.DataF = New System.Windows.Forms.MaskedTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Cliente = New System.Windows.Forms.TextBox()
        Me.Justificativa = New System.Windows.Forms.TextBox()
        Me.c = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtChave = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtProtocolo = New System.Windows.Forms.TextBox()
        Me.CmdEnviaEmail = New System.Windows.Forms.Button()
        Me.Evento = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CmdConsultar = New System.Windows.Forms.Button()
        Me.CHContigencia = New System.Windows.Forms.CheckBox()
        Me.LblJustificativa = New System.Windows.Forms.Label()
        CType(Me.Item, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumeroNota
        '
        Me.NumeroNota.Location = New System.Drawing.Point(16, 31)
        Me.NumeroNota.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NumeroNota.Name = "NumeroNota"
        Me.NumeroNota.Size = New System.Drawing.Size(179, 22)
        Me.NumeroNota.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nº Nota"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(192, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Chave Aceso"
        '
        'Chave
        '
        Me.Chave.Location = New System.Drawing.Point(192, 31)
        Me.Chave.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Chave.Name = "Chave"
        Me.Chave.Size = New System.Drawing.Size(257, 22)
        Me.Chave.TabIndex = 2
        '
        'CmdFiltrar
        '
        Me.CmdFiltrar.Location = New System.Drawing.Point(1037, 31)
        Me.CmdFiltrar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdFiltrar.Name = "CmdFiltrar"
        Me.CmdFiltrar.Size = New System.Drawing.Size(91, 26)
        Me.CmdFiltrar.TabIndex = 6
        Me.CmdFiltrar.Text = "Filtrar"
        Me.CmdFiltrar.UseVisualStyleBackColor = True
        '
        'Item
        '
        Me.Item.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Item.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NF, Me.Status, Me.Codigo, Me.Natureza, Me.ChaveAcesso, Me.Protocolo, Me.Emissao, Me.NomeCliente, Me.Valor, Me.CodigoCliente})
        Me.Item.Location = New System.Drawing.Point(16, 64)
        Me.Item.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Item.Name = "Item"
        Me.Item.RowHeadersWidth = 5
        Me.Item.Size = New System.Drawing.Size(1423, 361)
        Me.Item.TabIndex = 7
        '
        'NF
        '
        Me.NF.DataPropertyName = "NumeroNota"
        Me.NF.HeaderText = "Nf"
        Me.NF.MinimumWidth = 6
        Me.NF.Name = "NF"
        Me.NF.ReadOnly = True
        Me.NF.Width = 125
        '
        'Status
        '
        Me.Status.DataPropertyName = "Status"
        Me.Status.HeaderText = "Status"
        Me.Status.MinimumWidth = 6
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Width = 125
        '
        'Codigo
        '
        Me.Codigo.DataPropertyName = "Codigo"
        Me.Codigo.HeaderText = "Codigo"
        Me.Codigo.MinimumWidth = 6
        Me.Codigo.Name = "Codigo"
        Me.Codigo.ReadOnly = True
        Me.Codigo.Visible = False
        Me.Codigo.Width = 125
        '
        'Natureza
        '
        Me.Natureza.DataPropertyName = "Natureza"
        Me.Natureza.HeaderText = "Natureza"
        Me.Natureza.MinimumWidth = 6
        Me.Natureza.Name = "Natureza"
        Me.Natureza.ReadOnly = True
        Me.Natureza.Width = 120
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.DataPropertyName = "ChaveAcesso"
        Me.ChaveAcesso.HeaderText = "Chave de acesso"
        Me.ChaveAcesso.MinimumWidth = 6
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.ReadOnly = True
        Me.ChaveAcesso.Width = 120
        '
        'Protocolo
        '
        Me.Protocolo.DataPropertyName = "Protocolo"
        Me.Protocolo.HeaderText = "Protocolo"
        Me.Protocolo.MinimumWidth = 6
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.ReadOnly = True
        Me.Protocolo.Width = 125
        '
        'Emissao
        '
        Me.Emissao.DataPropertyName = "Emissao"
        DataGridViewCellStyle1.Format = "d"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.Emissao.DefaultCellStyle = DataGridViewCellStyle1
        Me.Emissao.HeaderText = "Emissão"
        Me.Emissao.MinimumWidth = 6
        Me.Emissao.Name = "Emissao"
        Me.Emissao.ReadOnly = True
        Me.Emissao.Width = 125
        '
        'NomeCliente
        '
        Me.NomeCliente.DataPropertyName = "NomeCliente"
        Me.NomeCliente.HeaderText = "Cliente"
        Me.NomeCliente.MinimumWidth = 6
        Me.NomeCliente.Name = "NomeCliente"
        Me.NomeCliente.ReadOnly = True
        Me.NomeCliente.Width = 300
        '
        'Valor
        '
        Me.Valor.DataPropertyName = "ValorNota"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "C2"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.Valor.DefaultCellStyle = DataGridViewCellStyle2
        Me.Valor.HeaderText = "Valor"
        Me.Valor.MinimumWidth = 6
        Me.Valor.Name = "Valor"
        Me.Valor.ReadOnly = True
        Me.Valor.Width = 125
        '
        'CodigoCliente
        '
        Me.CodigoCliente.DataPropertyName = "Cliente"
        Me.CodigoCliente.HeaderText = "Codigo Cliente"
        Me.CodigoCliente.MinimumWidth = 6
        Me.CodigoCliente.Name = "CodigoCliente"
        Me.CodigoCliente.ReadOnly = True
        Me.CodigoCliente.Visible = False
        Me.CodigoCliente.Width = 125
        '
        'CmdCancelar
        '
        Me.CmdCancelar.Enabled = False
        Me.CmdCancelar.Location = New System.Drawing.Point(15, 554)
        Me.CmdCancelar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(156, 47)
        Me.CmdCancelar.TabIndex = 8
        Me.CmdCancelar.Text = "Cancelar a NFe"
        Me.CmdCancelar.UseVisualStyleBackColor = True
        '
        'DataI
        '
        Me.DataI.Location = New System.Drawing.Point(835, 32)
        Me.DataI.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataI.Mask = "99/99/99"
        Me.DataI.Name = "DataI"
        Me.DataI.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataI.Size = New System.Drawing.Size(99, 22)
        Me.DataI.TabIndex = 9
        '
        'DataF
        '
        Me.DataF.Location = New System.Drawing.Point(935, 32)
        Me.DataF.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataF.Mask = "99/99/99"
        Me.DataF.Name = "DataF"
        Me.DataF.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.DataF.Size = New System.Drawing.Size(99, 22)
        Me.DataF.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(819, 11)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Periodo de Emissão"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(447, 11)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Cliente"
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(447, 31)
        Me.Cliente.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(379, 22)
        Me.Cliente.TabIndex = 12
        '
        'Justificativa
        '
        Me.Justificativa.Location = New System.Drawing.Point(16, 432)
        Me.Justificativa.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Justificativa.Multiline = True
        Me.Justificativa.Name = "Justificativa"
        Me.Justificativa.Size = New System.Drawing.Size(1421, 85)
        Me.Justificativa.TabIndex = 14
        '
        'c
        '
        Me.c.Location = New System.Drawing.Point(528, 555)
        Me.c.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.c.Name = "c"
        Me.c.Size = New System.Drawing.Size(216, 47)
        Me.c.TabIndex = 15
        Me.c.Text = "Cancelar a NFe Somente no sistema"
        Me.c.UseVisualStyleBackColor = True
        Me.c.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(765, 558)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Chave Aceso"
        '
        'TxtChave
        '
        Me.TxtChave.Location = New System.Drawing.Point(765, 577)
        Me.TxtChave.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtChave.Name = "TxtChave"
        Me.TxtChave.Size = New System.Drawing.Size(407, 22)
        Me.TxtChave.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(1181, 556)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 16)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Protocolo"
        '
        'TxtProtocolo
        '
        Me.TxtProtocolo.Location = New System.Drawing.Point(1181, 576)
        Me.TxtProtocolo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtProtocolo.Name = "TxtProtocolo"
        Me.TxtProtocolo.Size = New System.Drawing.Size(257, 22)
        Me.TxtProtocolo.TabIndex = 18
        '
        'CmdEnviaEmail
        '
        Me.CmdEnviaEmail.Location = New System.Drawing.Point(353, 554)
        Me.CmdEnviaEmail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdEnviaEmail.Name = "CmdEnviaEmail"
        Me.CmdEnviaEmail.Size = New System.Drawing.Size(167, 44)
        Me.CmdEnviaEmail.TabIndex = 20
        Me.CmdEnviaEmail.Text = "Enviar Email"
        Me.CmdEnviaEmail.UseVisualStyleBackColor = True
        Me.CmdEnviaEmail.Visible = False
        '
        'Evento
        '
        Me.Evento.Location = New System.Drawing.Point(107, 526)
        Me.Evento.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Evento.Name = "Evento"
        Me.Evento.Size = New System.Drawing.Size(63, 22)
        Me.Evento.TabIndex = 21
        Me.Evento.Text = "1"
        Me.Evento.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 534)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 16)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Nº Evento"
        '
        'CmdConsultar
        '
        Me.CmdConsultar.Location = New System.Drawing.Point(179, 554)
        Me.CmdConsultar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmdConsultar.Name = "CmdConsultar"
        Me.CmdConsultar.Size = New System.Drawing.Size(167, 44)
        Me.CmdConsultar.TabIndex = 23
        Me.CmdConsultar.Text = "Consultar Cancelamento"
        Me.CmdConsultar.UseVisualStyleBackColor = True
        Me.CmdConsultar.Visible = False
        '
        'CHContigencia
        '
        Me.CHContigencia.AutoSize = True
        Me.CHContigencia.Location = New System.Drawing.Point(179, 528)
        Me.CHContigencia.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CHContigencia.Name = "CHContigencia"
        Me.CHContigencia.Size = New System.Drawing.Size(177, 20)
        Me.CHContigencia.TabIndex = 24
        Me.CHContigencia.Text = "Consulta em Contigência"
        Me.CHContigencia.UseVisualStyleBackColor = True
        '
        'LblJustificativa
        '
        Me.LblJustificativa.AutoSize = True
        Me.LblJustificativa.Location = New System.Drawing.Point(16, 411)
        Me.LblJustificativa.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblJustificativa.Name = "LblJustificativa"
        Me.LblJustificativa.Size = New System.Drawing.Size(83, 16)
        Me.LblJustificativa.TabIndex = 25
        Me.LblJustificativa.Text = "Justificativa"
        '
        'FrmCancelaNFe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1443, 606)
        Me.Controls.Add(Me.LblJustificativa)
        Me.Controls.Add(Me.CHContigencia)
        Me.Controls.Add(Me.CmdConsultar)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Evento)
        Me.Controls.Add(Me.CmdEnviaEmail)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtProtocolo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtChave)
        Me.Controls.Add(Me.c)
        Me.Controls.Add(Me.Justificativa)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Cliente)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.CmdCancelar)
        Me.Controls.Add(Me.Item)
        Me.Controls.Add(Me.CmdFiltrar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Chave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumeroNota)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.Name = "FrmCancelaNFe"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cancelar NFe"
        CType(Me.Item, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NumeroNota As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Chave As TextBox
    Friend WithEvents CmdFiltrar As Button
    Friend WithEvents Item As DataGridView
    Friend WithEvents CmdCancelar As Button
    Friend WithEvents DataI As MaskedTextBox
    Friend WithEvents DataF As MaskedTextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Cliente As TextBox
    Friend WithEvents Justificativa As TextBox
    Friend WithEvents c As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtChave As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TxtProtocolo As TextBox
    Friend WithEvents CmdEnviaEmail As Button
    Friend WithEvents Evento As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents CmdConsultar As Button
    Friend WithEvents NF As DataGridViewTextBoxColumn
    Friend WithEvents Status As DataGridViewTextBoxColumn
    Friend WithEvents Codigo As DataGridViewTextBoxColumn
    Friend WithEvents Natureza As DataGridViewTextBoxColumn
    Friend WithEvents ChaveAcesso As DataGridViewTextBoxColumn
    Friend WithEvents Protocolo As DataGridViewTextBoxColumn
    Friend WithEvents Emissao As DataGridViewTextBoxColumn
    Friend WithEvents NomeCliente As DataGridViewTextBoxColumn
    Friend WithEvents Valor As DataGridViewTextBoxColumn
    Friend WithEvents CodigoCliente As DataGridViewTextBoxColumn
    Friend WithEvents CHContigencia As CheckBox
    Friend WithEvents LblJustificativa As Label
End Class
