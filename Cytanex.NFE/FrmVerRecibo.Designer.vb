<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmVerRecibo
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
        Me.MSGErros = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'MSGErros
        '
        Me.MSGErros.Location = New System.Drawing.Point(3, 5)
        Me.MSGErros.Name = "MSGErros"
        Me.MSGErros.Size = New System.Drawing.Size(833, 443)
        Me.MSGErros.TabIndex = 0
        Me.MSGErros.Text = ""
        '
        'FrmVerRecibo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 450)
        Me.Controls.Add(Me.MSGErros)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmVerRecibo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Resposta da SEFAZ"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MSGErros As System.Windows.Forms.RichTextBox
End Class
