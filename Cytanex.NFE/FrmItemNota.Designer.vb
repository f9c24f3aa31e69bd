<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmItemNota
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PnlCampos = New System.Windows.Forms.FlowLayoutPanel()
        Me.PnlRodape = New System.Windows.Forms.Panel()
        Me.LbTotalItem = New System.Windows.Forms.Label()
        Me.LbOrigem = New System.Windows.Forms.Label()
        Me.ChkEditarCalculados = New System.Windows.Forms.CheckBox()
        Me.CmdRecalcular = New System.Windows.Forms.Button()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        Me.CmdCancelar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'PnlCampos
        '
        Me.PnlCampos.AutoScroll = True
        Me.PnlCampos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlCampos.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.PnlCampos.Name = "PnlCampos"
        Me.PnlCampos.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.PnlCampos.WrapContents = False
        '
        'PnlRodape
        '
        Me.PnlRodape.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlRodape.Name = "PnlRodape"
        Me.PnlRodape.Size = New System.Drawing.Size(940, 96)
        Me.PnlRodape.Controls.Add(Me.LbTotalItem)
        Me.PnlRodape.Controls.Add(Me.LbOrigem)
        Me.PnlRodape.Controls.Add(Me.ChkEditarCalculados)
        Me.PnlRodape.Controls.Add(Me.CmdRecalcular)
        Me.PnlRodape.Controls.Add(Me.CmdConfirmar)
        Me.PnlRodape.Controls.Add(Me.CmdCancelar)
        '
        'LbTotalItem
        '
        Me.LbTotalItem.AutoSize = True
        Me.LbTotalItem.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LbTotalItem.Location = New System.Drawing.Point(16, 10)
        Me.LbTotalItem.Name = "LbTotalItem"
        Me.LbTotalItem.Text = "Total do item: 0,00"
        '
        'LbOrigem
        '
        Me.LbOrigem.AutoSize = True
        Me.LbOrigem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.LbOrigem.Location = New System.Drawing.Point(16, 40)
        Me.LbOrigem.Name = "LbOrigem"
        Me.LbOrigem.Text = ""
        '
        'ChkEditarCalculados
        '
        Me.ChkEditarCalculados.AutoSize = True
        Me.ChkEditarCalculados.Location = New System.Drawing.Point(16, 64)
        Me.ChkEditarCalculados.Name = "ChkEditarCalculados"
        Me.ChkEditarCalculados.Text = "Permitir editar valores calculados"
        '
        'CmdRecalcular
        '
        Me.CmdRecalcular.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRecalcular.Name = "CmdRecalcular"
        Me.CmdRecalcular.Size = New System.Drawing.Size(120, 32)
        Me.CmdRecalcular.Text = "Recalcular"
        Me.CmdRecalcular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdRecalcular.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.CmdRecalcular.ForeColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.CmdRecalcular.Location = New System.Drawing.Point(560, 52)
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdConfirmar.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.CmdConfirmar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdConfirmar.ForeColor = System.Drawing.Color.White
        Me.CmdConfirmar.Location = New System.Drawing.Point(690, 52)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(120, 32)
        Me.CmdConfirmar.Text = "Confirmar"
        Me.CmdConfirmar.UseVisualStyleBackColor = False
        '
        'CmdCancelar
        '
        Me.CmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(100, 32)
        Me.CmdCancelar.Text = "Cancelar"
        Me.CmdCancelar.Location = New System.Drawing.Point(820, 52)
        '
        'FrmItemNota
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(940, 700)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "FrmItemNota"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Valores lançados do item"
        Me.Controls.Add(Me.PnlCampos)
        Me.Controls.Add(Me.PnlRodape)
        Me.CancelButton = Me.CmdCancelar
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PnlCampos As FlowLayoutPanel
    Friend WithEvents PnlRodape As Panel
    Friend WithEvents LbTotalItem As Label
    Friend WithEvents LbOrigem As Label
    Public WithEvents ChkEditarCalculados As CheckBox
    Friend WithEvents CmdRecalcular As Button
    Friend WithEvents CmdConfirmar As Button
    Friend WithEvents CmdCancelar As Button
End Class
