<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportaXML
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
        Me.Pasta = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdAbrePasta = New System.Windows.Forms.Button()
        Me.AbrePasta = New System.Windows.Forms.FolderBrowserDialog()
        Me.Arquivo = New System.Windows.Forms.CheckedListBox()
        Me.CmdSelecionarTodos = New System.Windows.Forms.Button()
        Me.CmdDesmarca = New System.Windows.Forms.Button()
        Me.Erros = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdImportar = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TipoCodigo = New System.Windows.Forms.CheckBox()
        Me.ExcluirNotaExistente = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Pasta
        '
        Me.Pasta.Location = New System.Drawing.Point(22, 33)
        Me.Pasta.Name = "Pasta"
        Me.Pasta.Size = New System.Drawing.Size(585, 20)
        Me.Pasta.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Pasta Origem XML"
        '
        'CmdAbrePasta
        '
        Me.CmdAbrePasta.Location = New System.Drawing.Point(623, 30)
        Me.CmdAbrePasta.Name = "CmdAbrePasta"
        Me.CmdAbrePasta.Size = New System.Drawing.Size(75, 23)
        Me.CmdAbrePasta.TabIndex = 2
        Me.CmdAbrePasta.Text = "..."
        Me.CmdAbrePasta.UseVisualStyleBackColor = True
        '
        'Arquivo
        '
        Me.Arquivo.FormattingEnabled = True
        Me.Arquivo.Location = New System.Drawing.Point(21, 102)
        Me.Arquivo.Name = "Arquivo"
        Me.Arquivo.Size = New System.Drawing.Size(585, 349)
        Me.Arquivo.TabIndex = 3
        '
        'CmdSelecionarTodos
        '
        Me.CmdSelecionarTodos.Location = New System.Drawing.Point(612, 78)
        Me.CmdSelecionarTodos.Name = "CmdSelecionarTodos"
        Me.CmdSelecionarTodos.Size = New System.Drawing.Size(121, 24)
        Me.CmdSelecionarTodos.TabIndex = 4
        Me.CmdSelecionarTodos.Text = "Selectionar Todos"
        Me.CmdSelecionarTodos.UseVisualStyleBackColor = True
        '
        'CmdDesmarca
        '
        Me.CmdDesmarca.Location = New System.Drawing.Point(612, 108)
        Me.CmdDesmarca.Name = "CmdDesmarca"
        Me.CmdDesmarca.Size = New System.Drawing.Size(121, 24)
        Me.CmdDesmarca.TabIndex = 5
        Me.CmdDesmarca.Text = "Desmarcar Todos"
        Me.CmdDesmarca.UseVisualStyleBackColor = True
        '
        'Erros
        '
        Me.Erros.FormattingEnabled = True
        Me.Erros.Location = New System.Drawing.Point(22, 489)
        Me.Erros.Name = "Erros"
        Me.Erros.Size = New System.Drawing.Size(584, 69)
        Me.Erros.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 473)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Erro(s) encontrado(s)"
        '
        'CmdImportar
        '
        Me.CmdImportar.Location = New System.Drawing.Point(614, 147)
        Me.CmdImportar.Name = "CmdImportar"
        Me.CmdImportar.Size = New System.Drawing.Size(119, 98)
        Me.CmdImportar.TabIndex = 8
        Me.CmdImportar.Text = "Importar XML"
        Me.CmdImportar.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(22, 78)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(585, 23)
        Me.ProgressBar1.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(23, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(224, 20)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "0 Arquivo(s) Encontrado(s)"
        '
        'TipoCodigo
        '
        Me.TipoCodigo.AutoSize = True
        Me.TipoCodigo.Location = New System.Drawing.Point(444, 13)
        Me.TipoCodigo.Name = "TipoCodigo"
        Me.TipoCodigo.Size = New System.Drawing.Size(143, 17)
        Me.TipoCodigo.TabIndex = 11
        Me.TipoCodigo.Text = "Não usar Codigo Manual"
        Me.TipoCodigo.UseVisualStyleBackColor = True
        Me.TipoCodigo.Visible = False
        '
        'ExcluirNotaExistente
        '
        Me.ExcluirNotaExistente.AutoSize = True
        Me.ExcluirNotaExistente.Location = New System.Drawing.Point(266, 11)
        Me.ExcluirNotaExistente.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ExcluirNotaExistente.Name = "ExcluirNotaExistente"
        Me.ExcluirNotaExistente.Size = New System.Drawing.Size(138, 17)
        Me.ExcluirNotaExistente.TabIndex = 12
        Me.ExcluirNotaExistente.Text = "Se a Nota Existir, Exclui"
        Me.ExcluirNotaExistente.UseVisualStyleBackColor = True
        '
        'ImportaXML
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(146, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(739, 570)
        Me.Controls.Add(Me.ExcluirNotaExistente)
        Me.Controls.Add(Me.TipoCodigo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.CmdImportar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Erros)
        Me.Controls.Add(Me.CmdDesmarca)
        Me.Controls.Add(Me.CmdSelecionarTodos)
        Me.Controls.Add(Me.Arquivo)
        Me.Controls.Add(Me.CmdAbrePasta)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Pasta)
        Me.Name = "ImportaXML"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importação Arquivo XML"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Pasta As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CmdAbrePasta As Button
    Friend WithEvents AbrePasta As FolderBrowserDialog
    Friend WithEvents Arquivo As CheckedListBox
    Friend WithEvents CmdSelecionarTodos As Button
    Friend WithEvents CmdDesmarca As Button
    Friend WithEvents Erros As ListBox
    Friend WithEvents Label2 As Label
    Friend WithEvents CmdImportar As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Label3 As Label
    Friend WithEvents TipoCodigo As CheckBox
    Friend WithEvents ExcluirNotaExistente As CheckBox
End Class
