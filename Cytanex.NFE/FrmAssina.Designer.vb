<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAssina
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
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DataProtocolo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CodigoResposta = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmdConsultar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MSG = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Protocolo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Chave = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtProtocolo = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Arquivo = New System.Windows.Forms.TextBox()
        Me.CmdBuscar = New System.Windows.Forms.Button()
        Me.Abrir = New System.Windows.Forms.OpenFileDialog()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DigVal = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Ambiente = New System.Windows.Forms.TextBox()
        Me.CmdAcertaProtocolo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(310, 206)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Data do Protocolo"
        '
        'DataProtocolo
        '
        Me.DataProtocolo.Location = New System.Drawing.Point(310, 222)
        Me.DataProtocolo.Name = "DataProtocolo"
        Me.DataProtocolo.Size = New System.Drawing.Size(204, 20)
        Me.DataProtocolo.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 167)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Codigo da Resposta"
        '
        'CodigoResposta
        '
        Me.CodigoResposta.Location = New System.Drawing.Point(23, 183)
        Me.CodigoResposta.Name = "CodigoResposta"
        Me.CodigoResposta.Size = New System.Drawing.Size(103, 20)
        Me.CodigoResposta.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 142)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Resposta SEFAZ"
        '
        'CmdConsultar
        '
        Me.CmdConsultar.Location = New System.Drawing.Point(413, 97)
        Me.CmdConsultar.Name = "CmdConsultar"
        Me.CmdConsultar.Size = New System.Drawing.Size(101, 22)
        Me.CmdConsultar.TabIndex = 19
        Me.CmdConsultar.Text = "Assinar XML"
        Me.CmdConsultar.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 324)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Resposta"
        '
        'MSG
        '
        Me.MSG.Location = New System.Drawing.Point(26, 340)
        Me.MSG.Multiline = True
        Me.MSG.Name = "MSG"
        Me.MSG.Size = New System.Drawing.Size(488, 100)
        Me.MSG.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 206)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Protocolo"
        '
        'Protocolo
        '
        Me.Protocolo.Location = New System.Drawing.Point(23, 222)
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.Size = New System.Drawing.Size(281, 20)
        Me.Protocolo.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Chave de Acesso"
        '
        'Chave
        '
        Me.Chave.Location = New System.Drawing.Point(23, 97)
        Me.Chave.Name = "Chave"
        Me.Chave.Size = New System.Drawing.Size(301, 20)
        Me.Chave.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(23, 248)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Protocolo"
        '
        'TxtProtocolo
        '
        Me.TxtProtocolo.Location = New System.Drawing.Point(23, 264)
        Me.TxtProtocolo.Name = "TxtProtocolo"
        Me.TxtProtocolo.Size = New System.Drawing.Size(281, 20)
        Me.TxtProtocolo.TabIndex = 26
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Arquivo XML"
        '
        'Arquivo
        '
        Me.Arquivo.Location = New System.Drawing.Point(23, 38)
        Me.Arquivo.Name = "Arquivo"
        Me.Arquivo.Size = New System.Drawing.Size(394, 20)
        Me.Arquivo.TabIndex = 28
        '
        'CmdBuscar
        '
        Me.CmdBuscar.Location = New System.Drawing.Point(438, 38)
        Me.CmdBuscar.Name = "CmdBuscar"
        Me.CmdBuscar.Size = New System.Drawing.Size(75, 23)
        Me.CmdBuscar.TabIndex = 30
        Me.CmdBuscar.Text = "..."
        Me.CmdBuscar.UseVisualStyleBackColor = True
        '
        'Abrir
        '
        Me.Abrir.FileName = "OpenFileDialog1"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(309, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 13)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Chava Validadora"
        '
        'DigVal
        '
        Me.DigVal.Location = New System.Drawing.Point(309, 264)
        Me.DigVal.Name = "DigVal"
        Me.DigVal.Size = New System.Drawing.Size(204, 20)
        Me.DigVal.TabIndex = 31
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(201, 167)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Ambiente de Transmissão"
        '
        'Ambiente
        '
        Me.Ambiente.Location = New System.Drawing.Point(201, 183)
        Me.Ambiente.Name = "Ambiente"
        Me.Ambiente.Size = New System.Drawing.Size(103, 20)
        Me.Ambiente.TabIndex = 33
        '
        'CmdAcertaProtocolo
        '
        Me.CmdAcertaProtocolo.Location = New System.Drawing.Point(413, 126)
        Me.CmdAcertaProtocolo.Name = "CmdAcertaProtocolo"
        Me.CmdAcertaProtocolo.Size = New System.Drawing.Size(100, 23)
        Me.CmdAcertaProtocolo.TabIndex = 35
        Me.CmdAcertaProtocolo.Text = "Acertar Protocolo"
        Me.CmdAcertaProtocolo.UseVisualStyleBackColor = True
        Me.CmdAcertaProtocolo.Visible = False
        '
        'FrmAssina
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(623, 501)
        Me.Controls.Add(Me.CmdAcertaProtocolo)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Ambiente)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.DigVal)
        Me.Controls.Add(Me.CmdBuscar)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Arquivo)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtProtocolo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.DataProtocolo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CodigoResposta)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmdConsultar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.MSG)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Protocolo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Chave)
        Me.Name = "FrmAssina"
        Me.Text = "Assinar XML"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label6 As Label
    Friend WithEvents DataProtocolo As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents CodigoResposta As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents CmdConsultar As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents MSG As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Protocolo As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Chave As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TxtProtocolo As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Arquivo As TextBox
    Friend WithEvents CmdBuscar As Button
    Friend WithEvents Abrir As OpenFileDialog
    Friend WithEvents Label9 As Label
    Friend WithEvents DigVal As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Ambiente As TextBox
    Friend WithEvents CmdAcertaProtocolo As Button
End Class
