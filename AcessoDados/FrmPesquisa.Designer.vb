Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPesquisa
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CmdSeguinte = New System.Windows.Forms.Button()
        Me.CmdAnterior = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptIgual = New System.Windows.Forms.RadioButton()
        Me.OptQualquerParte = New System.Windows.Forms.RadioButton()
        Me.OptInicio = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CampoPesquisa = New System.Windows.Forms.ComboBox()
        Me.Valor = New System.Windows.Forms.MaskedTextBox()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.CmdPrimeiro = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdSeguinte
        '
        Me.CmdSeguinte.Location = New System.Drawing.Point(203, 101)
        Me.CmdSeguinte.Name = "CmdSeguinte"
        Me.CmdSeguinte.Size = New System.Drawing.Size(92, 29)
        Me.CmdSeguinte.TabIndex = 5
        Me.CmdSeguinte.Text = "Seguinte"
        Me.CmdSeguinte.UseVisualStyleBackColor = True
        '
        'CmdAnterior
        '
        Me.CmdAnterior.Location = New System.Drawing.Point(105, 101)
        Me.CmdAnterior.Name = "CmdAnterior"
        Me.CmdAnterior.Size = New System.Drawing.Size(92, 29)
        Me.CmdAnterior.TabIndex = 4
        Me.CmdAnterior.Text = "Anterior"
        Me.CmdAnterior.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptIgual)
        Me.GroupBox1.Controls.Add(Me.OptQualquerParte)
        Me.GroupBox1.Controls.Add(Me.OptInicio)
        Me.GroupBox1.Location = New System.Drawing.Point(285, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 86)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Forma de Pesquisa"
        '
        'OptIgual
        '
        Me.OptIgual.AutoSize = True
        Me.OptIgual.Location = New System.Drawing.Point(7, 61)
        Me.OptIgual.Name = "OptIgual"
        Me.OptIgual.Size = New System.Drawing.Size(126, 17)
        Me.OptIgual.TabIndex = 2
        Me.OptIgual.Text = "Exatamente igual "
        Me.OptIgual.UseVisualStyleBackColor = True
        '
        'OptQualquerParte
        '
        Me.OptQualquerParte.AutoSize = True
        Me.OptQualquerParte.Location = New System.Drawing.Point(7, 40)
        Me.OptQualquerParte.Name = "OptQualquerParte"
        Me.OptQualquerParte.Size = New System.Drawing.Size(168, 17)
        Me.OptQualquerParte.TabIndex = 1
        Me.OptQualquerParte.Text = "Qualquer parte do campo"
        Me.OptQualquerParte.UseVisualStyleBackColor = True
        '
        'OptInicio
        '
        Me.OptInicio.AutoSize = True
        Me.OptInicio.Checked = True
        Me.OptInicio.Location = New System.Drawing.Point(7, 17)
        Me.OptInicio.Name = "OptInicio"
        Me.OptInicio.Size = New System.Drawing.Size(134, 17)
        Me.OptInicio.TabIndex = 0
        Me.OptInicio.TabStop = True
        Me.OptInicio.Text = "No inicio do campo"
        Me.OptInicio.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Valor a pesquisar"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Campo a pesquisar"
        '
        'CampoPesquisa
        '
        Me.CampoPesquisa.AllowDrop = True
        Me.CampoPesquisa.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CampoPesquisa.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CampoPesquisa.FormattingEnabled = True
        Me.CampoPesquisa.Location = New System.Drawing.Point(7, 21)
        Me.CampoPesquisa.Name = "CampoPesquisa"
        Me.CampoPesquisa.Size = New System.Drawing.Size(272, 21)
        Me.CampoPesquisa.TabIndex = 0
        '
        'Valor
        '
        Me.Valor.Location = New System.Drawing.Point(7, 66)
        Me.Valor.Name = "Valor"
        Me.Valor.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.Valor.Size = New System.Drawing.Size(272, 20)
        Me.Valor.TabIndex = 1
        '
        'CmdFechar
        '
        Me.CmdFechar.BackColor = System.Drawing.Color.FromArgb(CType(CType(154, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.CmdFechar.Location = New System.Drawing.Point(319, 101)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(150, 29)
        Me.CmdFechar.TabIndex = 6
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = False
        '
        'CmdPrimeiro
        '
        Me.CmdPrimeiro.Location = New System.Drawing.Point(7, 101)
        Me.CmdPrimeiro.Name = "CmdPrimeiro"
        Me.CmdPrimeiro.Size = New System.Drawing.Size(92, 29)
        Me.CmdPrimeiro.TabIndex = 3
        Me.CmdPrimeiro.Text = "Primeiro"
        Me.CmdPrimeiro.UseVisualStyleBackColor = True
        '
        'FrmPesquisa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(154, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(473, 132)
        Me.Controls.Add(Me.CmdSeguinte)
        Me.Controls.Add(Me.CmdAnterior)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CampoPesquisa)
        Me.Controls.Add(Me.Valor)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.CmdPrimeiro)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "FrmPesquisa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmPesquisa"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdSeguinte As Button
    Friend WithEvents CmdAnterior As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents OptIgual As RadioButton
    Friend WithEvents OptQualquerParte As RadioButton
    Friend WithEvents OptInicio As RadioButton
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents CampoPesquisa As ComboBox
    Friend WithEvents Valor As MaskedTextBox
    Friend WithEvents CmdFechar As Button
    Friend WithEvents CmdPrimeiro As Button
End Class
