<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmListaPedidoProducao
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
        Me.DataI = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataF = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumeroPedido = New System.Windows.Forms.TextBox()
        Me.CmdFiltro = New System.Windows.Forms.Button()
        Me.Itens = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GridItem = New System.Windows.Forms.DataGridView()
        Me.CmdFaturar = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Período"
        '
        'DataI
        '
        Me.DataI.Location = New System.Drawing.Point(70, 12)
        Me.DataI.Name = "DataI"
        Me.DataI.Size = New System.Drawing.Size(80, 20)
        Me.DataI.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(156, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "a"
        '
        'DataF
        '
        Me.DataF.Location = New System.Drawing.Point(172, 12)
        Me.DataF.Name = "DataF"
        Me.DataF.Size = New System.Drawing.Size(80, 20)
        Me.DataF.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(270, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Nº do pedido"
        '
        'NumeroPedido
        '
        Me.NumeroPedido.Location = New System.Drawing.Point(350, 12)
        Me.NumeroPedido.Name = "NumeroPedido"
        Me.NumeroPedido.Size = New System.Drawing.Size(100, 20)
        Me.NumeroPedido.Text = ""
        '
        'CmdFiltro
        '
        Me.CmdFiltro.Location = New System.Drawing.Point(470, 8)
        Me.CmdFiltro.Name = "CmdFiltro"
        Me.CmdFiltro.Size = New System.Drawing.Size(100, 28)
        Me.CmdFiltro.Text = "Pesquisar"
        Me.CmdFiltro.UseVisualStyleBackColor = True
        '
        'Itens
        '
        Me.Itens.Location = New System.Drawing.Point(12, 44)
        Me.Itens.Name = "Itens"
        Me.Itens.Size = New System.Drawing.Size(836, 250)
        Me.Itens.AllowUserToAddRows = False
        Me.Itens.AllowUserToDeleteRows = False
        Me.Itens.ReadOnly = True
        Me.Itens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Itens.MultiSelect = False
        Me.Itens.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 302)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Itens do pedido"
        '
        'GridItem
        '
        Me.GridItem.Location = New System.Drawing.Point(12, 320)
        Me.GridItem.Name = "GridItem"
        Me.GridItem.Size = New System.Drawing.Size(836, 180)
        Me.GridItem.AllowUserToAddRows = False
        Me.GridItem.AllowUserToDeleteRows = False
        Me.GridItem.ReadOnly = True
        Me.GridItem.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridItem.MultiSelect = False
        Me.GridItem.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'CmdFaturar
        '
        Me.CmdFaturar.Location = New System.Drawing.Point(628, 512)
        Me.CmdFaturar.Name = "CmdFaturar"
        Me.CmdFaturar.Size = New System.Drawing.Size(110, 32)
        Me.CmdFaturar.Text = "Faturar"
        Me.CmdFaturar.UseVisualStyleBackColor = True
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(748, 512)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(100, 32)
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'FrmListaPedidoProducao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 560)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataI)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataF)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumeroPedido)
        Me.Controls.Add(Me.CmdFiltro)
        Me.Controls.Add(Me.Itens)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GridItem)
        Me.Controls.Add(Me.CmdFaturar)
        Me.Controls.Add(Me.CmdFechar)
        Me.Name = "FrmListaPedidoProducao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pedidos de produção para faturar"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataI As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataF As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NumeroPedido As System.Windows.Forms.TextBox
    Friend WithEvents CmdFiltro As System.Windows.Forms.Button
    Friend WithEvents Itens As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GridItem As System.Windows.Forms.DataGridView
    Friend WithEvents CmdFaturar As System.Windows.Forms.Button
    Friend WithEvents CmdFechar As System.Windows.Forms.Button
End Class
