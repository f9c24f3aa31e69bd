<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRecuperaXML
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
        Me.Inicio = New System.Windows.Forms.DateTimePicker()
        Me.Final = New System.Windows.Forms.DateTimePicker()
        Me.Periodo = New System.Windows.Forms.Label()
        Me.LocalArquivo = New System.Windows.Forms.TextBox()
        Me.CmlLocalizaPasta = New System.Windows.Forms.Button()
        Me.NotasEmitidas = New System.Windows.Forms.CheckBox()
        Me.NotasCanceladas = New System.Windows.Forms.CheckBox()
        Me.Inutilizados = New System.Windows.Forms.CheckBox()
        Me.ContigenciaNaoTransmitida = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.AbrePasta = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NFeEntrada = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Inicio
        '
        Me.Inicio.CustomFormat = "dd/MM/yy"
        Me.Inicio.Location = New System.Drawing.Point(13, 22)
        Me.Inicio.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.Inicio.Name = "Inicio"
        Me.Inicio.Size = New System.Drawing.Size(116, 20)
        Me.Inicio.TabIndex = 0
        '
        'Final
        '
        Me.Final.CustomFormat = "dd/MMyy"
        Me.Final.Location = New System.Drawing.Point(135, 22)
        Me.Final.MinDate = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.Final.Name = "Final"
        Me.Final.Size = New System.Drawing.Size(116, 20)
        Me.Final.TabIndex = 1
        '
        'Periodo
        '
        Me.Periodo.AutoSize = True
        Me.Periodo.Location = New System.Drawing.Point(13, 3)
        Me.Periodo.Name = "Periodo"
        Me.Periodo.Size = New System.Drawing.Size(45, 13)
        Me.Periodo.TabIndex = 2
        Me.Periodo.Text = "Período"
        '
        'LocalArquivo
        '
        Me.LocalArquivo.Location = New System.Drawing.Point(13, 63)
        Me.LocalArquivo.Name = "LocalArquivo"
        Me.LocalArquivo.Size = New System.Drawing.Size(238, 20)
        Me.LocalArquivo.TabIndex = 3
        '
        'CmlLocalizaPasta
        '
        Me.CmlLocalizaPasta.Location = New System.Drawing.Point(258, 59)
        Me.CmlLocalizaPasta.Name = "CmlLocalizaPasta"
        Me.CmlLocalizaPasta.Size = New System.Drawing.Size(26, 23)
        Me.CmlLocalizaPasta.TabIndex = 4
        Me.CmlLocalizaPasta.Text = "..."
        Me.CmlLocalizaPasta.UseVisualStyleBackColor = True
        '
        'NotasEmitidas
        '
        Me.NotasEmitidas.AutoSize = True
        Me.NotasEmitidas.Checked = True
        Me.NotasEmitidas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotasEmitidas.Location = New System.Drawing.Point(16, 100)
        Me.NotasEmitidas.Name = "NotasEmitidas"
        Me.NotasEmitidas.Size = New System.Drawing.Size(95, 17)
        Me.NotasEmitidas.TabIndex = 5
        Me.NotasEmitidas.Text = "NFCe Emitidas"
        Me.NotasEmitidas.UseVisualStyleBackColor = True
        '
        'NotasCanceladas
        '
        Me.NotasCanceladas.AutoSize = True
        Me.NotasCanceladas.Checked = True
        Me.NotasCanceladas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotasCanceladas.Location = New System.Drawing.Point(16, 123)
        Me.NotasCanceladas.Name = "NotasCanceladas"
        Me.NotasCanceladas.Size = New System.Drawing.Size(112, 17)
        Me.NotasCanceladas.TabIndex = 6
        Me.NotasCanceladas.Text = "NFCe Canceladas"
        Me.NotasCanceladas.UseVisualStyleBackColor = True
        '
        'Inutilizados
        '
        Me.Inutilizados.AutoSize = True
        Me.Inutilizados.Checked = True
        Me.Inutilizados.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Inutilizados.Location = New System.Drawing.Point(16, 146)
        Me.Inutilizados.Name = "Inutilizados"
        Me.Inutilizados.Size = New System.Drawing.Size(108, 17)
        Me.Inutilizados.TabIndex = 7
        Me.Inutilizados.Text = "NFCe Inutilizados"
        Me.Inutilizados.UseVisualStyleBackColor = True
        '
        'ContigenciaNaoTransmitida
        '
        Me.ContigenciaNaoTransmitida.AutoSize = True
        Me.ContigenciaNaoTransmitida.Location = New System.Drawing.Point(16, 169)
        Me.ContigenciaNaoTransmitida.Name = "ContigenciaNaoTransmitida"
        Me.ContigenciaNaoTransmitida.Size = New System.Drawing.Size(163, 17)
        Me.ContigenciaNaoTransmitida.TabIndex = 8
        Me.ContigenciaNaoTransmitida.Text = "NFCe Contigência não Trans"
        Me.ContigenciaNaoTransmitida.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Teal
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(299, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(94, 79)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Gerar Arquivos"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Local para Salvar"
        '
        'NFeEntrada
        '
        Me.NFeEntrada.AutoSize = True
        Me.NFeEntrada.Checked = True
        Me.NFeEntrada.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NFeEntrada.Location = New System.Drawing.Point(258, 100)
        Me.NFeEntrada.Name = "NFeEntrada"
        Me.NFeEntrada.Size = New System.Drawing.Size(86, 17)
        Me.NFeEntrada.TabIndex = 11
        Me.NFeEntrada.Text = "NFe Entrada"
        Me.NFeEntrada.UseVisualStyleBackColor = True
        '
        'FrmRecuperaXML
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(400, 198)
        Me.Controls.Add(Me.NFeEntrada)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ContigenciaNaoTransmitida)
        Me.Controls.Add(Me.Inutilizados)
        Me.Controls.Add(Me.NotasCanceladas)
        Me.Controls.Add(Me.NotasEmitidas)
        Me.Controls.Add(Me.CmlLocalizaPasta)
        Me.Controls.Add(Me.LocalArquivo)
        Me.Controls.Add(Me.Periodo)
        Me.Controls.Add(Me.Final)
        Me.Controls.Add(Me.Inicio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRecuperaXML"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recupera Arquivo XML - Enviar Contabilidade"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Inicio As DateTimePicker
    Friend WithEvents Final As DateTimePicker
    Friend WithEvents Periodo As Label
    Friend WithEvents LocalArquivo As TextBox
    Friend WithEvents CmlLocalizaPasta As Button
    Friend WithEvents NotasEmitidas As CheckBox
    Friend WithEvents NotasCanceladas As CheckBox
    Friend WithEvents Inutilizados As CheckBox
    Friend WithEvents ContigenciaNaoTransmitida As CheckBox
    Friend WithEvents Button1 As Button
    Friend WithEvents AbrePasta As FolderBrowserDialog
    Friend WithEvents Label1 As Label
    Friend WithEvents NFeEntrada As CheckBox
End Class
