<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalcularDigito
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
        Me.NossoNumero = New System.Windows.Forms.TextBox()
        Me.Digito = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdCalcular = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'NossoNumero
        '
        Me.NossoNumero.Location = New System.Drawing.Point(30, 59)
        Me.NossoNumero.Name = "NossoNumero"
        Me.NossoNumero.Size = New System.Drawing.Size(229, 22)
        Me.NossoNumero.TabIndex = 0
        '
        'Digito
        '
        Me.Digito.Location = New System.Drawing.Point(265, 59)
        Me.Digito.Name = "Digito"
        Me.Digito.Size = New System.Drawing.Size(100, 22)
        Me.Digito.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Nosso Numero"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(265, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Digito"
        '
        'CmdCalcular
        '
        Me.CmdCalcular.Location = New System.Drawing.Point(373, 37)
        Me.CmdCalcular.Name = "CmdCalcular"
        Me.CmdCalcular.Size = New System.Drawing.Size(100, 43)
        Me.CmdCalcular.TabIndex = 4
        Me.CmdCalcular.Text = "Calcular"
        Me.CmdCalcular.UseVisualStyleBackColor = True
        '
        'CalcularDigito
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 108)
        Me.Controls.Add(Me.CmdCalcular)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Digito)
        Me.Controls.Add(Me.NossoNumero)
        Me.Name = "CalcularDigito"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calcular Digito"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NossoNumero As TextBox
    Friend WithEvents Digito As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents CmdCalcular As Button
End Class
