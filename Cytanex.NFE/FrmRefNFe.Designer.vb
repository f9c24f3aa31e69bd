<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRefNFe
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
        Me.Tipo = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ChaveAcesso = New System.Windows.Forms.TextBox()
        Me.CmdBuscar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Numero = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Serie = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Modelo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.UF = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MesAno = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CNPJ = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CPF = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.IE = New System.Windows.Forms.TextBox()
        Me.Isento = New System.Windows.Forms.CheckBox()
        Me.CmdIncluir = New System.Windows.Forms.Button()
        Me.CmdExcluir = New System.Windows.Forms.Button()
        Me.Grade = New System.Windows.Forms.DataGridView()
        Me.CmdConfirmar = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Tipo"
        '
        'Tipo
        '
        Me.Tipo.Location = New System.Drawing.Point(12, 30)
        Me.Tipo.Name = "Tipo"
        Me.Tipo.Size = New System.Drawing.Size(90, 21)
        Me.Tipo.Text = ""
        Me.Tipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Tipo.Items.AddRange(New Object() {"NFe", "NF", "NFP", "ECF"})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(110, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Chave de acesso"
        '
        'ChaveAcesso
        '
        Me.ChaveAcesso.Location = New System.Drawing.Point(110, 30)
        Me.ChaveAcesso.Name = "ChaveAcesso"
        Me.ChaveAcesso.Size = New System.Drawing.Size(330, 20)
        Me.ChaveAcesso.Text = ""
        Me.ChaveAcesso.MaxLength = 44
        '
        'CmdBuscar
        '
        Me.CmdBuscar.Location = New System.Drawing.Point(446, 26)
        Me.CmdBuscar.Name = "CmdBuscar"
        Me.CmdBuscar.Size = New System.Drawing.Size(160, 28)
        Me.CmdBuscar.Text = "Buscar nota de entrada"
        Me.CmdBuscar.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Número"
        '
        'Numero
        '
        Me.Numero.Location = New System.Drawing.Point(12, 78)
        Me.Numero.Name = "Numero"
        Me.Numero.Size = New System.Drawing.Size(90, 20)
        Me.Numero.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(110, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Série"
        '
        'Serie
        '
        Me.Serie.Location = New System.Drawing.Point(110, 78)
        Me.Serie.Name = "Serie"
        Me.Serie.Size = New System.Drawing.Size(50, 20)
        Me.Serie.Text = ""
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(168, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Modelo"
        '
        'Modelo
        '
        Me.Modelo.Location = New System.Drawing.Point(168, 78)
        Me.Modelo.Name = "Modelo"
        Me.Modelo.Size = New System.Drawing.Size(50, 20)
        Me.Modelo.Text = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(226, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "UF"
        '
        'UF
        '
        Me.UF.Location = New System.Drawing.Point(226, 78)
        Me.UF.Name = "UF"
        Me.UF.Size = New System.Drawing.Size(40, 20)
        Me.UF.Text = ""
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(274, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Mês/ano (AAMM)"
        '
        'MesAno
        '
        Me.MesAno.Location = New System.Drawing.Point(274, 78)
        Me.MesAno.Name = "MesAno"
        Me.MesAno.Size = New System.Drawing.Size(90, 20)
        Me.MesAno.Text = ""
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(372, 60)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "CNPJ"
        '
        'CNPJ
        '
        Me.CNPJ.Location = New System.Drawing.Point(372, 78)
        Me.CNPJ.Name = "CNPJ"
        Me.CNPJ.Size = New System.Drawing.Size(130, 20)
        Me.CNPJ.Text = ""
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(510, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "CPF"
        '
        'CPF
        '
        Me.CPF.Location = New System.Drawing.Point(510, 78)
        Me.CPF.Name = "CPF"
        Me.CPF.Size = New System.Drawing.Size(110, 20)
        Me.CPF.Text = ""
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(628, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Inscrição estadual"
        '
        'IE
        '
        Me.IE.Location = New System.Drawing.Point(628, 78)
        Me.IE.Name = "IE"
        Me.IE.Size = New System.Drawing.Size(110, 20)
        Me.IE.Text = ""
        '
        'Isento
        '
        Me.Isento.Location = New System.Drawing.Point(746, 78)
        Me.Isento.Name = "Isento"
        Me.Isento.Size = New System.Drawing.Size(70, 20)
        Me.Isento.Text = "Isento"
        '
        'CmdIncluir
        '
        Me.CmdIncluir.Location = New System.Drawing.Point(12, 110)
        Me.CmdIncluir.Name = "CmdIncluir"
        Me.CmdIncluir.Size = New System.Drawing.Size(100, 30)
        Me.CmdIncluir.Text = "Incluir"
        Me.CmdIncluir.UseVisualStyleBackColor = True
        '
        'CmdExcluir
        '
        Me.CmdExcluir.Location = New System.Drawing.Point(118, 110)
        Me.CmdExcluir.Name = "CmdExcluir"
        Me.CmdExcluir.Size = New System.Drawing.Size(100, 30)
        Me.CmdExcluir.Text = "Excluir"
        Me.CmdExcluir.UseVisualStyleBackColor = True
        '
        'Grade
        '
        Me.Grade.Location = New System.Drawing.Point(12, 148)
        Me.Grade.Name = "Grade"
        Me.Grade.Size = New System.Drawing.Size(836, 318)
        Me.Grade.AllowUserToAddRows = False
        Me.Grade.AllowUserToDeleteRows = False
        Me.Grade.ReadOnly = True
        Me.Grade.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grade.MultiSelect = False
        Me.Grade.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'CmdConfirmar
        '
        Me.CmdConfirmar.Location = New System.Drawing.Point(628, 476)
        Me.CmdConfirmar.Name = "CmdConfirmar"
        Me.CmdConfirmar.Size = New System.Drawing.Size(110, 32)
        Me.CmdConfirmar.Text = "Confirmar"
        Me.CmdConfirmar.UseVisualStyleBackColor = True
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(748, 476)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(100, 32)
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'FrmRefNFe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 520)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Tipo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ChaveAcesso)
        Me.Controls.Add(Me.CmdBuscar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Numero)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Serie)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Modelo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.UF)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.MesAno)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CNPJ)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CPF)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.IE)
        Me.Controls.Add(Me.Isento)
        Me.Controls.Add(Me.CmdIncluir)
        Me.Controls.Add(Me.CmdExcluir)
        Me.Controls.Add(Me.Grade)
        Me.Controls.Add(Me.CmdConfirmar)
        Me.Controls.Add(Me.CmdFechar)
        Me.Name = "FrmRefNFe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Documentos referenciados"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Tipo As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ChaveAcesso As System.Windows.Forms.TextBox
    Friend WithEvents CmdBuscar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Numero As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Serie As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Modelo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents UF As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MesAno As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CNPJ As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CPF As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents IE As System.Windows.Forms.TextBox
    Friend WithEvents Isento As System.Windows.Forms.CheckBox
    Friend WithEvents CmdIncluir As System.Windows.Forms.Button
    Friend WithEvents CmdExcluir As System.Windows.Forms.Button
    Friend WithEvents Grade As System.Windows.Forms.DataGridView
    Friend WithEvents CmdConfirmar As System.Windows.Forms.Button
    Friend WithEvents CmdFechar As System.Windows.Forms.Button
End Class
