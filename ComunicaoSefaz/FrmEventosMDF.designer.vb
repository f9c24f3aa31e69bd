<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEventosMDF
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.CmdEncerar = New System.Windows.Forms.Button()
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumeroMDFe = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumeroEvento = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DataEncerramento = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ProtocoloMDFe = New System.Windows.Forms.TextBox()
        Me.Evento = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UFEnc = New System.Windows.Forms.ComboBox()
        Me.CidadeEnc = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Status = New System.Windows.Forms.TextBox()
        Me.Protocolo = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Justificativa = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CmdEncerar
        '
        Me.CmdEncerar.BackColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.CmdEncerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEncerar.Location = New System.Drawing.Point(11, 313)
        Me.CmdEncerar.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CmdEncerar.Name = "CmdEncerar"
        Me.CmdEncerar.Size = New System.Drawing.Size(271, 87)
        Me.CmdEncerar.TabIndex = 8
        Me.CmdEncerar.Text = "&Confirmar"
        Me.CmdEncerar.UseVisualStyleBackColor = False
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.BackColor = System.Drawing.Color.White
        Me.ChaveAcesso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChaveAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChaveAcesso.Location = New System.Drawing.Point(113, 32)
        Me.ChaveAcesso.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.Size = New System.Drawing.Size(379, 24)
        Me.ChaveAcesso.TabIndex = 1
        Me.ChaveAcesso.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(131, 16)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Chave Acesso"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 16)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Número MDFe"
        '
        'NumeroMDFe
        '
        Me.NumeroMDFe.BackColor = System.Drawing.Color.White
        Me.NumeroMDFe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroMDFe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroMDFe.Location = New System.Drawing.Point(11, 32)
        Me.NumeroMDFe.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.NumeroMDFe.Name = "NumeroMDFe"
        Me.NumeroMDFe.Size = New System.Drawing.Size(97, 24)
        Me.NumeroMDFe.TabIndex = 0
        Me.NumeroMDFe.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 146)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Numero Evento"
        '
        'NumeroEvento
        '
        Me.NumeroEvento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroEvento.Location = New System.Drawing.Point(11, 162)
        Me.NumeroEvento.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.NumeroEvento.Name = "NumeroEvento"
        Me.NumeroEvento.Size = New System.Drawing.Size(89, 20)
        Me.NumeroEvento.TabIndex = 4
        Me.NumeroEvento.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(103, 146)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Município Encerramento"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(372, 146)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Data Encerramento"
        '
        'DataEncerramento
        '
        Me.DataEncerramento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataEncerramento.Location = New System.Drawing.Point(375, 162)
        Me.DataEncerramento.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DataEncerramento.Name = "DataEncerramento"
        Me.DataEncerramento.Size = New System.Drawing.Size(105, 20)
        Me.DataEncerramento.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(506, 16)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Protocolo MDFe"
        '
        'ProtocoloMDFe
        '
        Me.ProtocoloMDFe.BackColor = System.Drawing.Color.White
        Me.ProtocoloMDFe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ProtocoloMDFe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProtocoloMDFe.Location = New System.Drawing.Point(499, 32)
        Me.ProtocoloMDFe.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProtocoloMDFe.Name = "ProtocoloMDFe"
        Me.ProtocoloMDFe.Size = New System.Drawing.Size(141, 24)
        Me.ProtocoloMDFe.TabIndex = 2
        Me.ProtocoloMDFe.TabStop = False
        '
        'Evento
        '
        Me.Evento.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Evento.FormattingEnabled = True
        Me.Evento.Items.AddRange(New Object() {"110111 - Cancelamento", "110112 - Encerramento", "110114 - Inclusão de Condutor"})
        Me.Evento.Location = New System.Drawing.Point(11, 95)
        Me.Evento.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Evento.Name = "Evento"
        Me.Evento.Size = New System.Drawing.Size(467, 26)
        Me.Evento.TabIndex = 3
        Me.Evento.Text = "110112 - Encerramento"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 80)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Evento"
        '
        'UFEnc
        '
        Me.UFEnc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UFEnc.FormattingEnabled = True
        Me.UFEnc.Items.AddRange(New Object() {"", "AC", "AL", "AM", "AP", "BA", "CE", "DF", "ES", "GO", "MA", "MG", "MS", "MT", "PA", "PB", "PE", "PI", "PR", "RJ", "RN", "RO", "RR", "RS", "SC", "SE", "SP", "TO"})
        Me.UFEnc.Location = New System.Drawing.Point(318, 162)
        Me.UFEnc.Name = "UFEnc"
        Me.UFEnc.Size = New System.Drawing.Size(50, 21)
        Me.UFEnc.TabIndex = 6
        Me.UFEnc.Text = "MG"
        '
        'CidadeEnc
        '
        Me.CidadeEnc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CidadeEnc.FormattingEnabled = True
        Me.CidadeEnc.Location = New System.Drawing.Point(105, 162)
        Me.CidadeEnc.Name = "CidadeEnc"
        Me.CidadeEnc.Size = New System.Drawing.Size(206, 21)
        Me.CidadeEnc.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(315, 146)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "UF Encerr."
        '
        'Status
        '
        Me.Status.BackColor = System.Drawing.Color.White
        Me.Status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Status.Location = New System.Drawing.Point(304, 375)
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Size = New System.Drawing.Size(337, 21)
        Me.Status.TabIndex = 46
        Me.Status.Text = "Em Lançamento"
        Me.Status.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Protocolo
        '
        Me.Protocolo.BackColor = System.Drawing.Color.White
        Me.Protocolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Protocolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Protocolo.Location = New System.Drawing.Point(304, 331)
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.ReadOnly = True
        Me.Protocolo.Size = New System.Drawing.Size(138, 21)
        Me.Protocolo.TabIndex = 45
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(301, 313)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(135, 15)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "Protocolo do Evento"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(302, 357)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 15)
        Me.Label10.TabIndex = 48
        Me.Label10.Text = "Status do Evento"
        '
        'Justificativa
        '
        Me.Justificativa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Justificativa.Location = New System.Drawing.Point(11, 206)
        Me.Justificativa.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Justificativa.Multiline = True
        Me.Justificativa.Name = "Justificativa"
        Me.Justificativa.Size = New System.Drawing.Size(629, 98)
        Me.Justificativa.TabIndex = 49
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 190)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(62, 13)
        Me.Label11.TabIndex = 50
        Me.Label11.Text = "Justificativa"
        '
        'FrmEventosMDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(656, 415)
        Me.Controls.Add(Me.Justificativa)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.Protocolo)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.UFEnc)
        Me.Controls.Add(Me.CidadeEnc)
        Me.Controls.Add(Me.Evento)
        Me.Controls.Add(Me.ProtocoloMDFe)
        Me.Controls.Add(Me.DataEncerramento)
        Me.Controls.Add(Me.NumeroEvento)
        Me.Controls.Add(Me.NumeroMDFe)
        Me.Controls.Add(Me.ChaveAcesso)
        Me.Controls.Add(Me.CmdEncerar)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label11)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmEventosMDF"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Eventos da MDF-e"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdEncerar As Button
    Friend WithEvents ChaveAcesso As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents NumeroMDFe As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents NumeroEvento As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents DataEncerramento As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents ProtocoloMDFe As TextBox
    Friend WithEvents Evento As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents UFEnc As ComboBox
    Friend WithEvents CidadeEnc As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Status As TextBox
    Friend WithEvents Protocolo As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Justificativa As TextBox
    Friend WithEvents Label11 As Label
End Class
