<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExibeRel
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
		Me.ReportViewer1 = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'ReportViewer1
        '
        Me.ReportViewer1.ActiveViewIndex = -1
        Me.ReportViewer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ReportViewer1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportViewer1.Location = New System.Drawing.Point(0, 0)
        Me.ReportViewer1.Name = "ReportViewer1"
        Me.ReportViewer1.ShowExportButton = False
        Me.ReportViewer1.ShowGroupTreeButton = False
        Me.ReportViewer1.ShowParameterPanelButton = False
        Me.ReportViewer1.ShowRefreshButton = False
        Me.ReportViewer1.ShowTextSearchButton = False
        Me.ReportViewer1.ShowZoomButton = False
        Me.ReportViewer1.Size = New System.Drawing.Size(439, 334)
        Me.ReportViewer1.TabIndex = 0
        Me.ReportViewer1.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
        '
        'ExibeRel
        '
        Me.ClientSize = New System.Drawing.Size(439, 334)
        Me.Controls.Add(Me.ReportViewer1)
        Me.Name = "ExibeRel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CrystalReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents ReportViewer1 As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
