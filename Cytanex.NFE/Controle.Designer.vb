<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Controle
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CrystalReport = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'CrystalReport
        '
        Me.CrystalReport.ActiveViewIndex = -1
        Me.CrystalReport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrystalReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.CrystalReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CrystalReport.Location = New System.Drawing.Point(0, 0)
        Me.CrystalReport.Name = "CrystalReport"
        Me.CrystalReport.Size = New System.Drawing.Size(416, 355)
        Me.CrystalReport.TabIndex = 0
        Me.CrystalReport.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
        '
        'Controle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 355)
        Me.Controls.Add(Me.CrystalReport)
        Me.Name = "Controle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Visualização do Relatorio"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CrystalReport As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
