<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRelNFE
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRelNFE))
        Me.CmdVisualisar = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.CboFornecedor = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CFOPNota = New System.Windows.Forms.TextBox()
        Me.DataI = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumNFE = New System.Windows.Forms.TextBox()
        Me.DataF = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CboEspecie = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptTodos = New System.Windows.Forms.RadioButton()
        Me.OptFinalizado = New System.Windows.Forms.RadioButton()
        Me.OptAberto = New System.Windows.Forms.RadioButton()
        Me.Detalhe = New System.Windows.Forms.RadioButton()
        Me.ResumirProduto = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdVisualisar
        '
        Me.CmdVisualisar.Location = New System.Drawing.Point(22, 256)
        Me.CmdVisualisar.Name = "CmdVisualisar"
        Me.CmdVisualisar.Size = New System.Drawing.Size(121, 39)
        Me.CmdVisualisar.TabIndex = 8
        Me.CmdVisualisar.Text = "&Gerar Relatório"
        Me.CmdVisualisar.UseVisualStyleBackColor = True
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(266, 256)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(121, 39)
        Me.CmdFechar.TabIndex = 9
        Me.CmdFechar.Text = "&Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'CboFornecedor
        '
        Me.CboFornecedor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboFornecedor.FormattingEnabled = True
        Me.CboFornecedor.Location = New System.Drawing.Point(22, 89)
        Me.CboFornecedor.Name = "CboFornecedor"
        Me.CboFornecedor.Size = New System.Drawing.Size(360, 21)
        Me.CboFornecedor.TabIndex = 3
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
        'CFOPNota
        '
        Me.CFOPNota.Location = New System.Drawing.Point(22, 192)
        Me.CFOPNota.Name = "CFOPNota"
        Me.CFOPNota.Size = New System.Drawing.Size(100, 20)
        Me.CFOPNota.TabIndex = 5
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
        Me.Label3.Location = New System.Drawing.Point(19, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Fornecedor"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "CFOP"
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
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Espécie"
        '
        'CboEspecie
        '
        Me.CboEspecie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboEspecie.FormattingEnabled = True
        Me.CboEspecie.Location = New System.Drawing.Point(22, 140)
        Me.CboEspecie.Name = "CboEspecie"
        Me.CboEspecie.Size = New System.Drawing.Size(360, 21)
        Me.CboEspecie.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptTodos)
        Me.GroupBox1.Controls.Add(Me.OptFinalizado)
        Me.GroupBox1.Controls.Add(Me.OptAberto)
        Me.GroupBox1.Location = New System.Drawing.Point(144, 174)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(238, 47)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Status"
        Me.GroupBox1.Visible = False
        '
        'OptTodos
        '
        Me.OptTodos.AutoSize = True
        Me.OptTodos.Location = New System.Drawing.Point(171, 18)
        Me.OptTodos.Name = "OptTodos"
        Me.OptTodos.Size = New System.Drawing.Size(55, 17)
        Me.OptTodos.TabIndex = 2
        Me.OptTodos.TabStop = True
        Me.OptTodos.Text = "Todos"
        Me.OptTodos.UseVisualStyleBackColor = True
        Me.OptTodos.Visible = False
        '
        'OptFinalizado
        '
        Me.OptFinalizado.AutoSize = True
        Me.OptFinalizado.Location = New System.Drawing.Point(80, 19)
        Me.OptFinalizado.Name = "OptFinalizado"
        Me.OptFinalizado.Size = New System.Drawing.Size(72, 17)
        Me.OptFinalizado.TabIndex = 1
        Me.OptFinalizado.TabStop = True
        Me.OptFinalizado.Text = "Finalizado"
        Me.OptFinalizado.UseVisualStyleBackColor = True
        Me.OptFinalizado.Visible = False
        '
        'OptAberto
        '
        Me.OptAberto.AutoSize = True
        Me.OptAberto.Location = New System.Drawing.Point(6, 19)
        Me.OptAberto.Name = "OptAberto"
        Me.OptAberto.Size = New System.Drawing.Size(56, 17)
        Me.OptAberto.TabIndex = 0
        Me.OptAberto.TabStop = True
        Me.OptAberto.Text = "Aberto"
        Me.OptAberto.UseVisualStyleBackColor = True
        Me.OptAberto.Visible = False
        '
        'Detalhe
        '
        Me.Detalhe.AutoSize = True
        Me.Detalhe.Checked = True
        Me.Detalhe.Location = New System.Drawing.Point(22, 226)
        Me.Detalhe.Name = "Detalhe"
        Me.Detalhe.Size = New System.Drawing.Size(132, 17)
        Me.Detalhe.TabIndex = 23
        Me.Detalhe.TabStop = True
        Me.Detalhe.Text = "Detalhamento da Nota"
        Me.Detalhe.UseVisualStyleBackColor = True
        '
        'ResumirProduto
        '
        Me.ResumirProduto.AutoSize = True
        Me.ResumirProduto.Location = New System.Drawing.Point(266, 226)
        Me.ResumirProduto.Name = "ResumirProduto"
        Me.ResumirProduto.Size = New System.Drawing.Size(103, 17)
        Me.ResumirProduto.TabIndex = 24
        Me.ResumirProduto.Text = "Resumir Produto"
        Me.ResumirProduto.UseVisualStyleBackColor = True
        '
        'FrmRelNFE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 311)
        Me.Controls.Add(Me.ResumirProduto)
        Me.Controls.Add(Me.Detalhe)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CboEspecie)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.NumNFE)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.CFOPNota)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CboFornecedor)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.CmdVisualisar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRelNFE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relatório de Nota Fiscal de Entrada"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdVisualisar As Button
    Friend WithEvents CmdFechar As Button
    Friend WithEvents CboFornecedor As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CFOPNota As TextBox
    Friend WithEvents DataI As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents NumNFE As TextBox
    Friend WithEvents DataF As DateTimePicker
    Friend WithEvents Label5 As Label
    Friend WithEvents CboEspecie As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents OptTodos As RadioButton
    Friend WithEvents OptFinalizado As RadioButton
    Friend WithEvents OptAberto As RadioButton
    Friend WithEvents Detalhe As RadioButton
    Friend WithEvents ResumirProduto As RadioButton
End Class
