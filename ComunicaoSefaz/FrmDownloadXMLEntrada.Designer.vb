<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDownloadXMLEntrada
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
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LbCaracteres = New System.Windows.Forms.Label()
        Me.LbResposta = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChaveAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChaveAcesso.Location = New System.Drawing.Point(12, 38)
        Me.ChaveAcesso.MaxLength = 44
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.Size = New System.Drawing.Size(511, 29)
        Me.ChaveAcesso.TabIndex = 0
        Me.ChaveAcesso.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.CmdConfirmar.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConfirmar.Location = New System.Drawing.Point(12, 86)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(511, 55)
        Me.CmdConfirmar.TabIndex = 1
        Me.CmdConfirmar.Text = "CONFIRMAR"
        Me.CmdConfirmar.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Chave de Acesso"
        '
        'LbCaracteres
        '
        Me.LbCaracteres.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbCaracteres.ForeColor = System.Drawing.Color.White
        Me.LbCaracteres.Location = New System.Drawing.Point(375, 9)
        Me.LbCaracteres.Name = "LbCaracteres"
        Me.LbCaracteres.Size = New System.Drawing.Size(148, 20)
        Me.LbCaracteres.TabIndex = 4
        Me.LbCaracteres.Text = "0"
        Me.LbCaracteres.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbResposta
        '
        Me.LbResposta.BackColor = System.Drawing.Color.Black
        Me.LbResposta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbResposta.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbResposta.ForeColor = System.Drawing.Color.Red
        Me.LbResposta.Location = New System.Drawing.Point(1, 154)
        Me.LbResposta.Name = "LbResposta"
        Me.LbResposta.Size = New System.Drawing.Size(535, 46)
        Me.LbResposta.TabIndex = 5
        Me.LbResposta.Text = "Resposta de Comunicação SEFAZ"
        Me.LbResposta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmDownloadXMLEntrada
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(535, 203)
        Me.Controls.Add(Me.LbResposta)
        Me.Controls.Add(Me.LbCaracteres)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.ChaveAcesso)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDownloadXMLEntrada"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Download XML"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ChaveAcesso As TextBox
    Friend WithEvents CmdConfirmar As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents LbCaracteres As Label
    Friend WithEvents LbResposta As Label
End Class
