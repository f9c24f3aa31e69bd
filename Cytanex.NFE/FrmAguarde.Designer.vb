<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmAguarde
    Inherits System.Windows.Forms.Form

    Friend WithEvents LblTexto As System.Windows.Forms.Label
    Friend WithEvents Barra As System.Windows.Forms.ProgressBar

    'Form substitui o descarte para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Obrigatória para o Designer. Não modifique com o editor de código.
    Private components As System.ComponentModel.IContainer

    'Nota: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblTexto = New System.Windows.Forms.Label()
        Me.Barra = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'LblTexto
        '
        Me.LblTexto.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.LblTexto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.LblTexto.Location = New System.Drawing.Point(24, 20)
        Me.LblTexto.Name = "LblTexto"
        Me.LblTexto.Size = New System.Drawing.Size(352, 26)
        Me.LblTexto.Text = "Carregando a nota..."
        '
        'Barra
        '
        Me.Barra.Location = New System.Drawing.Point(24, 54)
        Me.Barra.MarqueeAnimationSpeed = 30
        Me.Barra.Name = "Barra"
        Me.Barra.Size = New System.Drawing.Size(352, 14)
        Me.Barra.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'FrmAguarde
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(400, 88)
        Me.ControlBox = False
        Me.Controls.Add(Me.Barra)
        Me.Controls.Add(Me.LblTexto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmAguarde"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub

End Class
