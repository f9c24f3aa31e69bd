<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Visualizar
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
        Me.Crystal = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'Crystal
        '
        Me.Crystal.ActiveViewIndex = -1
        Me.Crystal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Crystal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Crystal.Location = New System.Drawing.Point(0, 0)
        Me.Crystal.Name = "Crystal"
        Me.Crystal.SelectionFormula = ""
        Me.Crystal.Size = New System.Drawing.Size(286, 266)
        Me.Crystal.TabIndex = 0
        Me.Crystal.ViewTimeSelectionFormula = ""
        '
        'Visualizar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(286, 266)
        Me.Controls.Add(Me.Crystal)
        Me.Name = "Visualizar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Visualizar"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Crystal As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
