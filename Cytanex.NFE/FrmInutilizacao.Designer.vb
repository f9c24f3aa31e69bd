<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInutilizacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmInutilizacao))
        Me.Inicial = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Final = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Justificativa = New System.Windows.Forms.TextBox()
        Me.CmdConfirma = New System.Windows.Forms.Button()
        Me.CmdImprimir = New System.Windows.Forms.Button()
        Me.CmdSair = New System.Windows.Forms.Button()
        Me.RespostaSEFAZ = New System.Windows.Forms.Label()
        Me.TxtResposta = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtProtocolo = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Inicial
        '
        Me.Inicial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Inicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Inicial.Location = New System.Drawing.Point(8, 24)
        Me.Inicial.Name = "Inicial"
        Me.Inicial.Size = New System.Drawing.Size(150, 26)
        Me.Inicial.TabIndex = 0
        Me.Inicial.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(5, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nº Inicial"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(167, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Nº Final"
        '
        'Final
        '
        Me.Final.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Final.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Final.Location = New System.Drawing.Point(167, 24)
        Me.Final.Name = "Final"
        Me.Final.Size = New System.Drawing.Size(150, 26)
        Me.Final.TabIndex = 2
        Me.Final.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(5, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Justificativa"
        '
        'Justificativa
        '
        Me.Justificativa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Justificativa.Location = New System.Drawing.Point(8, 81)
        Me.Justificativa.Multiline = True
        Me.Justificativa.Name = "Justificativa"
        Me.Justificativa.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Justificativa.Size = New System.Drawing.Size(421, 118)
        Me.Justificativa.TabIndex = 4
        '
        'CmdConfirma
        '
        Me.CmdConfirma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CmdConfirma.Location = New System.Drawing.Point(11, 211)
        Me.CmdConfirma.Name = "CmdConfirma"
        Me.CmdConfirma.Size = New System.Drawing.Size(130, 36)
        Me.CmdConfirma.TabIndex = 6
        Me.CmdConfirma.Text = "Confirma"
        Me.CmdConfirma.UseVisualStyleBackColor = True
        '
        'CmdImprimir
        '
        Me.CmdImprimir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CmdImprimir.Location = New System.Drawing.Point(156, 211)
        Me.CmdImprimir.Name = "CmdImprimir"
        Me.CmdImprimir.Size = New System.Drawing.Size(130, 36)
        Me.CmdImprimir.TabIndex = 12
        Me.CmdImprimir.Text = "Imprimir"
        Me.CmdImprimir.UseVisualStyleBackColor = True
        '
        'CmdSair
        '
        Me.CmdSair.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CmdSair.Location = New System.Drawing.Point(301, 211)
        Me.CmdSair.Name = "CmdSair"
        Me.CmdSair.Size = New System.Drawing.Size(130, 36)
        Me.CmdSair.TabIndex = 7
        Me.CmdSair.Text = "Sair"
        Me.CmdSair.UseVisualStyleBackColor = True
        '
        'RespostaSEFAZ
        '
        Me.RespostaSEFAZ.AutoSize = True
        Me.RespostaSEFAZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.RespostaSEFAZ.Location = New System.Drawing.Point(8, 305)
        Me.RespostaSEFAZ.Name = "RespostaSEFAZ"
        Me.RespostaSEFAZ.Size = New System.Drawing.Size(82, 15)
        Me.RespostaSEFAZ.TabIndex = 11
        Me.RespostaSEFAZ.Text = "Justificativa"
        '
        'TxtResposta
        '
        Me.TxtResposta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtResposta.Location = New System.Drawing.Point(11, 321)
        Me.TxtResposta.Multiline = True
        Me.TxtResposta.Name = "TxtResposta"
        Me.TxtResposta.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtResposta.Size = New System.Drawing.Size(421, 118)
        Me.TxtResposta.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(8, 266)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 15)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Protocolo da SEFAZ"
        '
        'TxtProtocolo
        '
        Me.TxtProtocolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProtocolo.Location = New System.Drawing.Point(11, 282)
        Me.TxtProtocolo.Name = "TxtProtocolo"
        Me.TxtProtocolo.Size = New System.Drawing.Size(418, 20)
        Me.TxtProtocolo.TabIndex = 8
        '
        'FrmInutilizacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(446, 461)
        Me.Controls.Add(Me.RespostaSEFAZ)
        Me.Controls.Add(Me.TxtResposta)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtProtocolo)
        Me.Controls.Add(Me.CmdSair)
        Me.Controls.Add(Me.CmdImprimir)
        Me.Controls.Add(Me.CmdConfirma)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Justificativa)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Final)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Inicial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmInutilizacao"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inutilização de Nº da NFe"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Inicial As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Final As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Justificativa As TextBox
    Friend WithEvents CmdConfirma As Button
    Friend WithEvents CmdImprimir As Button
    Friend WithEvents CmdSair As Button
    Friend WithEvents RespostaSEFAZ As Label
    Friend WithEvents TxtResposta As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtProtocolo As TextBox
End Class
