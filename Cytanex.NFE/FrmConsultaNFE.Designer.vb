<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmConsultaNFE
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Chave = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Protocolo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MSG = New System.Windows.Forms.TextBox()
        Me.CmdConsultar = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CodigoResposta = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DataProtocolo = New System.Windows.Forms.TextBox()
        Me.CmdCancelar = New System.Windows.Forms.Button()
        Me.CmdRecuperaXML = New System.Windows.Forms.Button()
        Me.Relogio = New System.Windows.Forms.Timer(Me.components)
        Me.Cliente = New System.Windows.Forms.TextBox()
        Me.DataNota = New System.Windows.Forms.TextBox()
        Me.NumeroNota = New System.Windows.Forms.TextBox()
        Me.CHContigencia = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Chave
        '
        Me.Chave.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Chave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chave.Location = New System.Drawing.Point(12, 37)
        Me.Chave.Name = "Chave"
        Me.Chave.Size = New System.Drawing.Size(380, 20)
        Me.Chave.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Chave de Acesso"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 149)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Protocolo"
        '
        'Protocolo
        '
        Me.Protocolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Protocolo.Location = New System.Drawing.Point(12, 164)
        Me.Protocolo.Name = "Protocolo"
        Me.Protocolo.Size = New System.Drawing.Size(281, 20)
        Me.Protocolo.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 199)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Resposta"
        '
        'MSG
        '
        Me.MSG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MSG.Location = New System.Drawing.Point(12, 215)
        Me.MSG.Multiline = True
        Me.MSG.Name = "MSG"
        Me.MSG.Size = New System.Drawing.Size(491, 100)
        Me.MSG.TabIndex = 4
        '
        'CmdConsultar
        '
        Me.CmdConsultar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConsultar.Location = New System.Drawing.Point(402, 32)
        Me.CmdConsultar.Name = "CmdConsultar"
        Me.CmdConsultar.Size = New System.Drawing.Size(101, 27)
        Me.CmdConsultar.TabIndex = 6
        Me.CmdConsultar.Text = "Consultar"
        Me.CmdConsultar.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Resposta SEFAZ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Codigo da Resposta"
        '
        'CodigoResposta
        '
        Me.CodigoResposta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CodigoResposta.Location = New System.Drawing.Point(12, 123)
        Me.CodigoResposta.Name = "CodigoResposta"
        Me.CodigoResposta.Size = New System.Drawing.Size(103, 20)
        Me.CodigoResposta.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(299, 146)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Data do Protocolo"
        '
        'DataProtocolo
        '
        Me.DataProtocolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataProtocolo.Location = New System.Drawing.Point(299, 164)
        Me.DataProtocolo.Name = "DataProtocolo"
        Me.DataProtocolo.Size = New System.Drawing.Size(203, 20)
        Me.DataProtocolo.TabIndex = 10
        '
        'CmdCancelar
        '
        Me.CmdCancelar.Location = New System.Drawing.Point(401, 113)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(101, 26)
        Me.CmdCancelar.TabIndex = 12
        Me.CmdCancelar.Text = "Cancelar NFE"
        Me.CmdCancelar.UseVisualStyleBackColor = True
        '
        'CmdRecuperaXML
        '
        Me.CmdRecuperaXML.Enabled = False
        Me.CmdRecuperaXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdRecuperaXML.Location = New System.Drawing.Point(403, 62)
        Me.CmdRecuperaXML.Name = "CmdRecuperaXML"
        Me.CmdRecuperaXML.Size = New System.Drawing.Size(100, 45)
        Me.CmdRecuperaXML.TabIndex = 13
        Me.CmdRecuperaXML.Text = "Recuperar XML"
        Me.CmdRecuperaXML.UseVisualStyleBackColor = True
        '
        'Cliente
        '
        Me.Cliente.Location = New System.Drawing.Point(99, 8)
        Me.Cliente.Name = "Cliente"
        Me.Cliente.Size = New System.Drawing.Size(298, 20)
        Me.Cliente.TabIndex = 14
        Me.Cliente.Visible = False
        '
        'DataNota
        '
        Me.DataNota.Location = New System.Drawing.Point(403, 8)
        Me.DataNota.Name = "DataNota"
        Me.DataNota.Size = New System.Drawing.Size(100, 20)
        Me.DataNota.TabIndex = 15
        Me.DataNota.Visible = False
        '
        'NumeroNota
        '
        Me.NumeroNota.Location = New System.Drawing.Point(256, 11)
        Me.NumeroNota.Name = "NumeroNota"
        Me.NumeroNota.Size = New System.Drawing.Size(100, 20)
        Me.NumeroNota.TabIndex = 16
        Me.NumeroNota.Visible = False
        '
        'CHContigencia
        '
        Me.CHContigencia.AutoSize = True
        Me.CHContigencia.Location = New System.Drawing.Point(15, 62)
        Me.CHContigencia.Name = "CHContigencia"
        Me.CHContigencia.Size = New System.Drawing.Size(143, 17)
        Me.CHContigencia.TabIndex = 17
        Me.CHContigencia.Text = "Consulta em Contigência"
        Me.CHContigencia.UseVisualStyleBackColor = True
        '
        'FrmConsultaNFE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(515, 320)
        Me.Controls.Add(Me.CHContigencia)
        Me.Controls.Add(Me.NumeroNota)
        Me.Controls.Add(Me.DataNota)
        Me.Controls.Add(Me.Cliente)
        Me.Controls.Add(Me.CmdRecuperaXML)
        Me.Controls.Add(Me.CmdCancelar)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.DataProtocolo)
        Me.Controls.Add(Me.CodigoResposta)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmdConsultar)
        Me.Controls.Add(Me.MSG)
        Me.Controls.Add(Me.Protocolo)
        Me.Controls.Add(Me.Chave)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConsultaNFE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Consulta NFE na SEFAZ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Chave As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Protocolo As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents MSG As TextBox
    Friend WithEvents CmdConsultar As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents CodigoResposta As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents DataProtocolo As TextBox
    Friend WithEvents CmdCancelar As Button
    Friend WithEvents CmdRecuperaXML As Button
    Friend WithEvents Relogio As Timer
    Friend WithEvents Cliente As TextBox
    Friend WithEvents DataNota As TextBox
    Friend WithEvents NumeroNota As TextBox
    Friend WithEvents CHContigencia As CheckBox
End Class
