<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCadastroNovoImposto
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
        Me.IBS = New System.Windows.Forms.TextBox()
        Me.CBS = New System.Windows.Forms.TextBox()
        Me.TxtIS = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LbCBS = New System.Windows.Forms.Label()
        Me.LbTxtIS = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ID = New System.Windows.Forms.Label()
        Me.Estado = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GridImpostos = New System.Windows.Forms.DataGridView()
        Me.Gr_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GR_UF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Grid_IBS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Grid_CBS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Grid_IS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Grid_Excluir = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Grid_Alterar = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.GridImpostos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'IBS
        '
        Me.IBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IBS.Location = New System.Drawing.Point(62, 103)
        Me.IBS.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.IBS.Name = "IBS"
        Me.IBS.Size = New System.Drawing.Size(76, 23)
        Me.IBS.TabIndex = 1
        Me.IBS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CBS
        '
        Me.CBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.CBS.Location = New System.Drawing.Point(62, 134)
        Me.CBS.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CBS.Name = "CBS"
        Me.CBS.Size = New System.Drawing.Size(76, 23)
        Me.CBS.TabIndex = 2
        Me.CBS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtIS
        '
        Me.TxtIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.TxtIS.Location = New System.Drawing.Point(62, 164)
        Me.TxtIS.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TxtIS.Name = "TxtIS"
        Me.TxtIS.Size = New System.Drawing.Size(76, 23)
        Me.TxtIS.TabIndex = 3
        Me.TxtIS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label1.Location = New System.Drawing.Point(11, 106)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "IBS"
        '
        'LbCBS
        '
        Me.LbCBS.AutoSize = True
        Me.LbCBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.LbCBS.Location = New System.Drawing.Point(11, 136)
        Me.LbCBS.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LbCBS.Name = "LbCBS"
        Me.LbCBS.Size = New System.Drawing.Size(35, 17)
        Me.LbCBS.TabIndex = 4
        Me.LbCBS.Text = "CBS"
        '
        'LbTxtIS
        '
        Me.LbTxtIS.AutoSize = True
        Me.LbTxtIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.LbTxtIS.Location = New System.Drawing.Point(11, 167)
        Me.LbTxtIS.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LbTxtIS.Name = "LbTxtIS"
        Me.LbTxtIS.Size = New System.Drawing.Size(20, 17)
        Me.LbTxtIS.TabIndex = 5
        Me.LbTxtIS.Text = "IS"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label4.Location = New System.Drawing.Point(155, 106)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(203, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Imposto sobre Bens e Serviços"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label5.Location = New System.Drawing.Point(155, 136)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(233, 17)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Contribuição sobre Bens e Serviços"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Label6.Location = New System.Drawing.Point(155, 167)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(111, 17)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Imposto Seletivo"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(9, 6)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(404, 37)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Novos Impostos (Reforma Tributária)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdSalvar
        '
        Me.CmdSalvar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdSalvar.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvar.ForeColor = System.Drawing.Color.White
        Me.CmdSalvar.Location = New System.Drawing.Point(404, 145)
        Me.CmdSalvar.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(160, 53)
        Me.CmdSalvar.TabIndex = 4
        Me.CmdSalvar.Text = "Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 50)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Código"
        '
        'ID
        '
        Me.ID.AutoSize = True
        Me.ID.Location = New System.Drawing.Point(62, 50)
        Me.ID.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(0, 13)
        Me.ID.TabIndex = 12
        '
        'Estado
        '
        Me.Estado.FormattingEnabled = True
        Me.Estado.Items.AddRange(New Object() {"AC", "AL", "AP", "AM", "BA", "CE", "DF", "ES", "GO", "MA", "MT", "MS", "MG", "PA", "PB", "PR", "PE", "PI", "RJ", "RN", "RS", "RO", "RR", "SC", "SP", "SE", "TO"})
        Me.Estado.Location = New System.Drawing.Point(63, 75)
        Me.Estado.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Estado.Name = "Estado"
        Me.Estado.Size = New System.Drawing.Size(74, 21)
        Me.Estado.TabIndex = 0
        Me.Estado.Text = "MG"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 77)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "UF"
        '
        'GridImpostos
        '
        Me.GridImpostos.AllowUserToAddRows = False
        Me.GridImpostos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridImpostos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Gr_ID, Me.GR_UF, Me.Grid_IBS, Me.Grid_CBS, Me.Grid_IS, Me.Grid_Excluir, Me.Grid_Alterar})
        Me.GridImpostos.Location = New System.Drawing.Point(11, 214)
        Me.GridImpostos.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GridImpostos.Name = "GridImpostos"
        Me.GridImpostos.RowTemplate.Height = 24
        Me.GridImpostos.Size = New System.Drawing.Size(748, 239)
        Me.GridImpostos.TabIndex = 15
        '
        'Gr_ID
        '
        Me.Gr_ID.DataPropertyName = "ID"
        Me.Gr_ID.HeaderText = "ID"
        Me.Gr_ID.Name = "Gr_ID"
        Me.Gr_ID.ReadOnly = True
        '
        'GR_UF
        '
        Me.GR_UF.DataPropertyName = "UF"
        Me.GR_UF.HeaderText = "UF"
        Me.GR_UF.Name = "GR_UF"
        Me.GR_UF.ReadOnly = True
        '
        'Grid_IBS
        '
        Me.Grid_IBS.DataPropertyName = "IBS"
        Me.Grid_IBS.HeaderText = "IBS"
        Me.Grid_IBS.Name = "Grid_IBS"
        Me.Grid_IBS.ReadOnly = True
        '
        'Grid_CBS
        '
        Me.Grid_CBS.DataPropertyName = "CBS"
        Me.Grid_CBS.HeaderText = "CBS"
        Me.Grid_CBS.Name = "Grid_CBS"
        Me.Grid_CBS.ReadOnly = True
        '
        'Grid_IS
        '
        Me.Grid_IS.DataPropertyName = "IS_"
        Me.Grid_IS.HeaderText = "IS"
        Me.Grid_IS.Name = "Grid_IS"
        Me.Grid_IS.ReadOnly = True
        '
        'Grid_Excluir
        '
        Me.Grid_Excluir.HeaderText = "Excluir"
        Me.Grid_Excluir.Name = "Grid_Excluir"
        Me.Grid_Excluir.ReadOnly = True
        Me.Grid_Excluir.Text = "Excluir"
        Me.Grid_Excluir.ToolTipText = "Exclui o imposto"
        Me.Grid_Excluir.UseColumnTextForButtonValue = True
        '
        'Grid_Alterar
        '
        Me.Grid_Alterar.HeaderText = ""
        Me.Grid_Alterar.Name = "Grid_Alterar"
        Me.Grid_Alterar.ReadOnly = True
        Me.Grid_Alterar.Text = "Alterar"
        Me.Grid_Alterar.ToolTipText = "Modifica os dados do Imposto"
        Me.Grid_Alterar.UseColumnTextForButtonValue = True
        '
        'FrmCadastroNovoImposto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(765, 462)
        Me.Controls.Add(Me.GridImpostos)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Estado)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmdSalvar)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LbTxtIS)
        Me.Controls.Add(Me.LbCBS)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtIS)
        Me.Controls.Add(Me.CBS)
        Me.Controls.Add(Me.IBS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCadastroNovoImposto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadsatro Aliquotas Imposto"
        CType(Me.GridImpostos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents IBS As TextBox
    Friend WithEvents CBS As TextBox
    Friend WithEvents TxtIS As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LbCBS As Label
    Friend WithEvents LbTxtIS As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents CmdSalvar As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents ID As Label
    Friend WithEvents Estado As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents GridImpostos As DataGridView
    Friend WithEvents Gr_ID As DataGridViewTextBoxColumn
    Friend WithEvents GR_UF As DataGridViewTextBoxColumn
    Friend WithEvents Grid_IBS As DataGridViewTextBoxColumn
    Friend WithEvents Grid_CBS As DataGridViewTextBoxColumn
    Friend WithEvents Grid_IS As DataGridViewTextBoxColumn
    Friend WithEvents Grid_Excluir As DataGridViewButtonColumn
    Friend WithEvents Grid_Alterar As DataGridViewButtonColumn
End Class
