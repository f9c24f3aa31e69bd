<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMostraConfDifal
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EmitenteSimples = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ConsumidorFinal = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SistemaGeraDifal = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ClienteOutroEstado = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.EntregaNoEstado = New System.Windows.Forms.Label()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Emitente no Simples Nacional"
        '
        'EmitenteSimples
        '
        Me.EmitenteSimples.AutoSize = True
        Me.EmitenteSimples.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.EmitenteSimples.Location = New System.Drawing.Point(300, 20)
        Me.EmitenteSimples.Name = "EmitenteSimples"
        Me.EmitenteSimples.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Cliente consumidor final (não contribuinte)"
        '
        'ConsumidorFinal
        '
        Me.ConsumidorFinal.AutoSize = True
        Me.ConsumidorFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ConsumidorFinal.Location = New System.Drawing.Point(300, 52)
        Me.ConsumidorFinal.Name = "ConsumidorFinal"
        Me.ConsumidorFinal.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Sistema configurado para calcular o DIFAL"
        '
        'SistemaGeraDifal
        '
        Me.SistemaGeraDifal.AutoSize = True
        Me.SistemaGeraDifal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.SistemaGeraDifal.Location = New System.Drawing.Point(300, 84)
        Me.SistemaGeraDifal.Name = "SistemaGeraDifal"
        Me.SistemaGeraDifal.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Cliente em outro estado"
        '
        'ClienteOutroEstado
        '
        Me.ClienteOutroEstado.AutoSize = True
        Me.ClienteOutroEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ClienteOutroEstado.Location = New System.Drawing.Point(300, 116)
        Me.ClienteOutroEstado.Name = "ClienteOutroEstado"
        Me.ClienteOutroEstado.Text = ""
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 148)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Entrega em outro estado"
        '
        'EntregaNoEstado
        '
        Me.EntregaNoEstado.AutoSize = True
        Me.EntregaNoEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.EntregaNoEstado.Location = New System.Drawing.Point(300, 148)
        Me.EntregaNoEstado.Name = "EntregaNoEstado"
        Me.EntregaNoEstado.Text = ""
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(316, 190)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(100, 30)
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'FrmMostraConfDifal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 232)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.EmitenteSimples)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ConsumidorFinal)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SistemaGeraDifal)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ClienteOutroEstado)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.EntregaNoEstado)
        Me.Controls.Add(Me.CmdFechar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMostraConfDifal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Condições do DIFAL"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EmitenteSimples As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ConsumidorFinal As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SistemaGeraDifal As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ClienteOutroEstado As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents EntregaNoEstado As System.Windows.Forms.Label
    Friend WithEvents CmdFechar As System.Windows.Forms.Button
End Class
