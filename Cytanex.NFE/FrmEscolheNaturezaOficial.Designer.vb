<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEscolheNaturezaOficial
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
        Me.Pesquisa = New System.Windows.Forms.TextBox()
        Me.Grade = New System.Windows.Forms.DataGridView()
        Me.CmdEscolher = New System.Windows.Forms.Button()
        Me.CmdCancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Pesquisar"
        '
        'Pesquisa
        '
        Me.Pesquisa.Location = New System.Drawing.Point(80, 12)
        Me.Pesquisa.Name = "Pesquisa"
        Me.Pesquisa.Size = New System.Drawing.Size(400, 20)
        Me.Pesquisa.Text = ""
        '
        'Grade
        '
        Me.Grade.Location = New System.Drawing.Point(12, 42)
        Me.Grade.Name = "Grade"
        Me.Grade.Size = New System.Drawing.Size(736, 384)
        Me.Grade.AllowUserToAddRows = False
        Me.Grade.AllowUserToDeleteRows = False
        Me.Grade.ReadOnly = True
        Me.Grade.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grade.AutoGenerateColumns = False
        Me.Grade.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'CmdEscolher
        '
        Me.CmdEscolher.Location = New System.Drawing.Point(528, 436)
        Me.CmdEscolher.Name = "CmdEscolher"
        Me.CmdEscolher.Size = New System.Drawing.Size(110, 32)
        Me.CmdEscolher.Text = "Escolher"
        Me.CmdEscolher.UseVisualStyleBackColor = True
        Me.CmdEscolher.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'CmdCancelar
        '
        Me.CmdCancelar.Location = New System.Drawing.Point(648, 436)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(100, 32)
        Me.CmdCancelar.Text = "Cancelar"
        Me.CmdCancelar.UseVisualStyleBackColor = True
        Me.CmdCancelar.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'FrmEscolheNaturezaOficial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 480)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Pesquisa)
        Me.Controls.Add(Me.Grade)
        Me.Controls.Add(Me.CmdEscolher)
        Me.Controls.Add(Me.CmdCancelar)
        Me.Name = "FrmEscolheNaturezaOficial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Naturezas de operação da tabela oficial"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Pesquisa As System.Windows.Forms.TextBox
    Friend WithEvents Grade As System.Windows.Forms.DataGridView
    Friend WithEvents CmdEscolher As System.Windows.Forms.Button
    Friend WithEvents CmdCancelar As System.Windows.Forms.Button
End Class
