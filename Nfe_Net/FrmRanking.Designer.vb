<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRanking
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
        Me.DataF = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataI = New System.Windows.Forms.DateTimePicker()
        Me.CboCliente = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Valor = New System.Windows.Forms.RadioButton()
        Me.QTD = New System.Windows.Forms.RadioButton()
        Me.CmdGerarRelatorio = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataF
        '
        Me.DataF.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataF.Location = New System.Drawing.Point(109, 26)
        Me.DataF.MaxDate = New Date(2030, 12, 31, 0, 0, 0, 0)
        Me.DataF.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.DataF.Name = "DataF"
        Me.DataF.Size = New System.Drawing.Size(86, 20)
        Me.DataF.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Cliente"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Período"
        '
        'DataI
        '
        Me.DataI.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataI.Location = New System.Drawing.Point(17, 26)
        Me.DataI.MaxDate = New Date(2030, 12, 31, 0, 0, 0, 0)
        Me.DataI.MinDate = New Date(1990, 1, 1, 0, 0, 0, 0)
        Me.DataI.Name = "DataI"
        Me.DataI.Size = New System.Drawing.Size(86, 20)
        Me.DataI.TabIndex = 16
        '
        'CboCliente
        '
        Me.CboCliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCliente.FormattingEnabled = True
        Me.CboCliente.Location = New System.Drawing.Point(17, 74)
        Me.CboCliente.Name = "CboCliente"
        Me.CboCliente.Size = New System.Drawing.Size(360, 21)
        Me.CboCliente.TabIndex = 18
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Valor)
        Me.GroupBox1.Controls.Add(Me.QTD)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 101)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(237, 61)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ranking por"
        '
        'Valor
        '
        Me.Valor.AutoSize = True
        Me.Valor.Location = New System.Drawing.Point(126, 28)
        Me.Valor.Name = "Valor"
        Me.Valor.Size = New System.Drawing.Size(82, 17)
        Me.Valor.TabIndex = 1
        Me.Valor.Text = "Valor venda"
        Me.Valor.UseVisualStyleBackColor = True
        '
        'QTD
        '
        Me.QTD.AutoSize = True
        Me.QTD.Checked = True
        Me.QTD.Location = New System.Drawing.Point(21, 28)
        Me.QTD.Name = "QTD"
        Me.QTD.Size = New System.Drawing.Size(80, 17)
        Me.QTD.TabIndex = 0
        Me.QTD.TabStop = True
        Me.QTD.Text = "Quantidade"
        Me.QTD.UseVisualStyleBackColor = True
        '
        'CmdGerarRelatorio
        '
        Me.CmdGerarRelatorio.Location = New System.Drawing.Point(269, 111)
        Me.CmdGerarRelatorio.Name = "CmdGerarRelatorio"
        Me.CmdGerarRelatorio.Size = New System.Drawing.Size(107, 50)
        Me.CmdGerarRelatorio.TabIndex = 22
        Me.CmdGerarRelatorio.Text = "Gerar Relatório"
        Me.CmdGerarRelatorio.UseVisualStyleBackColor = True
        '
        'FrmRanking
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(389, 181)
        Me.Controls.Add(Me.CmdGerarRelatorio)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.CboCliente)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRanking"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ranking Produto"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataF As DateTimePicker
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents DataI As DateTimePicker
    Friend WithEvents CboCliente As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Valor As RadioButton
    Friend WithEvents QTD As RadioButton
    Friend WithEvents CmdGerarRelatorio As Button
End Class
