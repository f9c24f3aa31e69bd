<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExibeDanfe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmExibeDanfe))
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
        Me.Crystal.Size = New System.Drawing.Size(573, 456)
        Me.Crystal.TabIndex = 0
        Me.Crystal.ViewTimeSelectionFormula = ""
        '
        'FrmExibeDanfe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 456)
        Me.Controls.Add(Me.Crystal)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmExibeDanfe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Impressão do DANFE"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Crystal As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
