<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRelNFSaida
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRelNFSaida))
        Me.CmdVisualisar = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.CboCliente = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataI = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumNFE = New System.Windows.Forms.TextBox()
        Me.DataF = New System.Windows.Forms.DateTimePicker()
        Me.NFE = New System.Windows.Forms.RadioButton()
        Me.ResumirProdutos = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Cancelada = New System.Windows.Forms.RadioButton()
        Me.Transmitida = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdVisualisar
        '
        Me.CmdVisualisar.Location = New System.Drawing.Point(22, 196)
        Me.CmdVisualisar.Name = "CmdVisualisar"
        Me.CmdVisualisar.Size = New System.Drawing.Size(121, 39)
        Me.CmdVisualisar.TabIndex = 8
        Me.CmdVisualisar.Text = "&Gerar Relatório"
        Me.CmdVisualisar.UseVisualStyleBackColor = True
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(261, 196)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(121, 39)
        Me.CmdFechar.TabIndex = 9
        Me.CmdFechar.Text = "&Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'CboCliente
        '
        Me.CboCliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCliente.FormattingEnabled = True
        Me.CboCliente.Location = New System.Drawing.Point(22, 78)
        Me.CboCliente.Name = "CboCliente"
        Me.CboCliente.Size = New System.Drawing.Size(360, 21)
        Me.CboCliente.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Numero da NF"
        '
        'DataI
        '
        Me.DataI.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataI.Location = New System.Drawing.Point(204, 33)
        Me.DataI.MaxDate = New Date(2030, 12, 31, 0, 0, 0, 0)
        Me.DataI.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.DataI.Name = "DataI"
        Me.DataI.Size = New System.Drawing.Size(86, 20)
        Me.DataI.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(201, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Período"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Cliente"
        '
        'NumNFE
        '
        Me.NumNFE.Location = New System.Drawing.Point(22, 34)
        Me.NumNFE.Name = "NumNFE"
        Me.NumNFE.Size = New System.Drawing.Size(127, 20)
        Me.NumNFE.TabIndex = 0
        '
        'DataF
        '
        Me.DataF.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataF.Location = New System.Drawing.Point(296, 33)
        Me.DataF.MaxDate = New Date(2030, 12, 31, 0, 0, 0, 0)
        Me.DataF.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.DataF.Name = "DataF"
        Me.DataF.Size = New System.Drawing.Size(86, 20)
        Me.DataF.TabIndex = 2
        '
        'NFE
        '
        Me.NFE.AutoSize = True
        Me.NFE.Checked = True
        Me.NFE.Location = New System.Drawing.Point(261, 116)
        Me.NFE.Name = "NFE"
        Me.NFE.Size = New System.Drawing.Size(95, 17)
        Me.NFE.TabIndex = 21
        Me.NFE.TabStop = True
        Me.NFE.Text = "Exibir Impostos"
        Me.NFE.UseVisualStyleBackColor = True
        '
        'ResumirProdutos
        '
        Me.ResumirProdutos.AutoSize = True
        Me.ResumirProdutos.Location = New System.Drawing.Point(261, 149)
        Me.ResumirProdutos.Name = "ResumirProdutos"
        Me.ResumirProdutos.Size = New System.Drawing.Size(108, 17)
        Me.ResumirProdutos.TabIndex = 22
        Me.ResumirProdutos.Text = "Resumir Produtos"
        Me.ResumirProdutos.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Cancelada)
        Me.GroupBox1.Controls.Add(Me.Transmitida)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 105)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(179, 85)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Status"
        '
        'Cancelada
        '
        Me.Cancelada.AutoSize = True
        Me.Cancelada.Location = New System.Drawing.Point(17, 54)
        Me.Cancelada.Name = "Cancelada"
        Me.Cancelada.Size = New System.Drawing.Size(76, 17)
        Me.Cancelada.TabIndex = 24
        Me.Cancelada.Text = "Cancelada"
        Me.Cancelada.UseVisualStyleBackColor = True
        '
        'Transmitida
        '
        Me.Transmitida.AutoSize = True
        Me.Transmitida.Checked = True
        Me.Transmitida.Location = New System.Drawing.Point(17, 22)
        Me.Transmitida.Name = "Transmitida"
        Me.Transmitida.Size = New System.Drawing.Size(79, 17)
        Me.Transmitida.TabIndex = 23
        Me.Transmitida.TabStop = True
        Me.Transmitida.Text = "Transmitida"
        Me.Transmitida.UseVisualStyleBackColor = True
        '
        'FrmRelNFSaida
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(394, 247)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ResumirProdutos)
        Me.Controls.Add(Me.NFE)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.NumNFE)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CboCliente)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.CmdVisualisar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRelNFSaida"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relatório de Nota Fiscal de Saida"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdVisualisar As Button
    Friend WithEvents CmdFechar As Button
    Friend WithEvents CboCliente As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DataI As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents NumNFE As TextBox
    Friend WithEvents DataF As DateTimePicker
    Friend WithEvents NFE As RadioButton
    Friend WithEvents ResumirProdutos As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Cancelada As RadioButton
    Friend WithEvents Transmitida As RadioButton
End Class
