<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmListaArquivoContigencia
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Arquivos = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'Arquivos
        '
        Me.Arquivos.FormattingEnabled = True
        Me.Arquivos.Location = New System.Drawing.Point(12, 28)
        Me.Arquivos.Name = "Arquivos"
        Me.Arquivos.Size = New System.Drawing.Size(461, 381)
        Me.Arquivos.TabIndex = 0
        '
        'FrmListaArquivoContigencia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(486, 443)
        Me.Controls.Add(Me.Arquivos)
        Me.Name = "FrmListaArquivoContigencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Arquivos XML em Contigencia"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Arquivos As ListBox
End Class
