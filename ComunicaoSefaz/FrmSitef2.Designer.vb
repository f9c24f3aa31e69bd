<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSitef2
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
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.bkgInicioTef = New System.ComponentModel.BackgroundWorker()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.pnlQrCode = New System.Windows.Forms.Panel()
        Me.lblQrCode = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lBpIN = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LbPinpad = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TxtTipoMonetario = New System.Windows.Forms.TextBox()
        Me.TxtRetornoSitef = New System.Windows.Forms.Label()
        Me.pnlBody.SuspendLayout()
        Me.pnlQrCode.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bkgInicioTef
        '
        '
        'pnlBody
        '
        Me.pnlBody.Controls.Add(Me.pnlQrCode)
        Me.pnlBody.Controls.Add(Me.Label2)
        Me.pnlBody.Controls.Add(Me.Label1)
        Me.pnlBody.Controls.Add(Me.StatusStrip1)
        Me.pnlBody.Controls.Add(Me.TxtTipoMonetario)
        Me.pnlBody.Controls.Add(Me.TxtRetornoSitef)
        Me.pnlBody.Location = New System.Drawing.Point(2, 2)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(673, 432)
        Me.pnlBody.TabIndex = 21
        '
        'pnlQrCode
        '
        Me.pnlQrCode.Controls.Add(Me.lblQrCode)
        Me.pnlQrCode.Location = New System.Drawing.Point(171, 91)
        Me.pnlQrCode.Name = "pnlQrCode"
        Me.pnlQrCode.Size = New System.Drawing.Size(328, 303)
        Me.pnlQrCode.TabIndex = 29
        Me.pnlQrCode.Visible = False
        '
        'lblQrCode
        '
        Me.lblQrCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lblQrCode.Location = New System.Drawing.Point(3, 1)
        Me.lblQrCode.Name = "lblQrCode"
        Me.lblQrCode.Size = New System.Drawing.Size(325, 302)
        Me.lblQrCode.TabIndex = 4
        Me.lblQrCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 146)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(640, 43)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Mensagem TEF"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(628, 35)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "COMUNICAÇÃO SITEF"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lBpIN, Me.LbPinpad})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 397)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(673, 35)
        Me.StatusStrip1.TabIndex = 23
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lBpIN
        '
        Me.lBpIN.Font = New System.Drawing.Font("Segoe UI Semibold", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lBpIN.ForeColor = System.Drawing.Color.Black
        Me.lBpIN.Name = "lBpIN"
        Me.lBpIN.Size = New System.Drawing.Size(98, 30)
        Me.lBpIN.Text = "PINPAD: "
        Me.lBpIN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbPinpad
        '
        Me.LbPinpad.AutoSize = False
        Me.LbPinpad.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbPinpad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbPinpad.Name = "LbPinpad"
        Me.LbPinpad.Size = New System.Drawing.Size(550, 30)
        Me.LbPinpad.Text = "Verificando..."
        Me.LbPinpad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtTipoMonetario
        '
        Me.TxtTipoMonetario.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.TxtTipoMonetario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTipoMonetario.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTipoMonetario.Location = New System.Drawing.Point(12, 51)
        Me.TxtTipoMonetario.Name = "TxtTipoMonetario"
        Me.TxtTipoMonetario.ReadOnly = True
        Me.TxtTipoMonetario.Size = New System.Drawing.Size(654, 38)
        Me.TxtTipoMonetario.TabIndex = 25
        Me.TxtTipoMonetario.TabStop = False
        Me.TxtTipoMonetario.Text = "CARTÃO DE CRÉDITO"
        Me.TxtTipoMonetario.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtRetornoSitef
        '
        Me.TxtRetornoSitef.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRetornoSitef.Location = New System.Drawing.Point(7, 189)
        Me.TxtRetornoSitef.Name = "TxtRetornoSitef"
        Me.TxtRetornoSitef.Size = New System.Drawing.Size(661, 186)
        Me.TxtRetornoSitef.TabIndex = 27
        Me.TxtRetornoSitef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmSitef2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(685, 444)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBody)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSitef2"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlBody.ResumeLayout(False)
        Me.pnlBody.PerformLayout()
        Me.pnlQrCode.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Timer1 As Timer
    Friend WithEvents bkgInicioTef As System.ComponentModel.BackgroundWorker

    Friend WithEvents pnlBody As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lBpIN As ToolStripStatusLabel
    Friend WithEvents LbPinpad As ToolStripStatusLabel
    Friend WithEvents TxtTipoMonetario As TextBox
    Friend WithEvents TxtRetornoSitef As Label
    Friend WithEvents Label2 As Label
    Private WithEvents pnlQrCode As Panel
    Public WithEvents lblQrCode As Label
End Class
