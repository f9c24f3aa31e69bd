<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Config
    Inherits System.Windows.Forms.Form

    'Form esSobreescribe a aloja la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Senha = New System.Windows.Forms.TextBox()
        Me.Usuario = New System.Windows.Forms.TextBox()
        Me.BancoDados = New System.Windows.Forms.TextBox()
        Me.Servidor = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptFirebird = New System.Windows.Forms.RadioButton()
        Me.OptPAradox = New System.Windows.Forms.RadioButton()
        Me.OptSqlServer = New System.Windows.Forms.RadioButton()
        Me.OptMySql = New System.Windows.Forms.RadioButton()
        Me.OptAccess = New System.Windows.Forms.RadioButton()
        Me.Localizar = New System.Windows.Forms.OpenFileDialog()
        Me.CmdLocaliza = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Porta = New System.Windows.Forms.TextBox()
        Me.MSFB = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.OptDescrip = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdFechar
        '
        Me.CmdFechar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFechar.Location = New System.Drawing.Point(307, 260)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(150, 43)
        Me.CmdFechar.TabIndex = 7
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'CmdSalvar
        '
        Me.CmdSalvar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSalvar.Location = New System.Drawing.Point(307, 213)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(150, 41)
        Me.CmdSalvar.TabIndex = 6
        Me.CmdSalvar.Text = "Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 267)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Senha"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 218)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Usuario"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Banco de Dados"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 153)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Servidor"
        '
        'Senha
        '
        Me.Senha.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Senha.Location = New System.Drawing.Point(5, 283)
        Me.Senha.Name = "Senha"
        Me.Senha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Senha.Size = New System.Drawing.Size(283, 20)
        Me.Senha.TabIndex = 5
        Me.Senha.Text = "<SENHA>"
        '
        'Usuario
        '
        Me.Usuario.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Usuario.Location = New System.Drawing.Point(6, 234)
        Me.Usuario.Name = "Usuario"
        Me.Usuario.Size = New System.Drawing.Size(283, 20)
        Me.Usuario.TabIndex = 4
        Me.Usuario.Text = "sa"
        '
        'BancoDados
        '
        Me.BancoDados.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.BancoDados.Location = New System.Drawing.Point(6, 93)
        Me.BancoDados.Name = "BancoDados"
        Me.BancoDados.Size = New System.Drawing.Size(389, 20)
        Me.BancoDados.TabIndex = 1
        Me.BancoDados.Text = "FENRAVAN"
        '
        'Servidor
        '
        Me.Servidor.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Servidor.Location = New System.Drawing.Point(6, 169)
        Me.Servidor.Name = "Servidor"
        Me.Servidor.Size = New System.Drawing.Size(283, 20)
        Me.Servidor.TabIndex = 3
        Me.Servidor.Text = "."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptFirebird)
        Me.GroupBox1.Controls.Add(Me.OptPAradox)
        Me.GroupBox1.Controls.Add(Me.OptSqlServer)
        Me.GroupBox1.Controls.Add(Me.OptMySql)
        Me.GroupBox1.Controls.Add(Me.OptAccess)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 1)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(459, 45)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tipo do banco de Dados"
        '
        'OptFirebird
        '
        Me.OptFirebird.AutoSize = True
        Me.OptFirebird.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptFirebird.Location = New System.Drawing.Point(354, 20)
        Me.OptFirebird.Name = "OptFirebird"
        Me.OptFirebird.Size = New System.Drawing.Size(68, 17)
        Me.OptFirebird.TabIndex = 4
        Me.OptFirebird.Text = "FireBird"
        Me.OptFirebird.UseVisualStyleBackColor = True
        Me.OptFirebird.Visible = False
        '
        'OptPAradox
        '
        Me.OptPAradox.AutoSize = True
        Me.OptPAradox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptPAradox.Location = New System.Drawing.Point(266, 20)
        Me.OptPAradox.Name = "OptPAradox"
        Me.OptPAradox.Size = New System.Drawing.Size(71, 17)
        Me.OptPAradox.TabIndex = 3
        Me.OptPAradox.Text = "Paradox"
        Me.OptPAradox.UseVisualStyleBackColor = True
        '
        'OptSqlServer
        '
        Me.OptSqlServer.AutoSize = True
        Me.OptSqlServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSqlServer.Location = New System.Drawing.Point(165, 20)
        Me.OptSqlServer.Name = "OptSqlServer"
        Me.OptSqlServer.Size = New System.Drawing.Size(84, 17)
        Me.OptSqlServer.TabIndex = 2
        Me.OptSqlServer.Text = "Sql Server"
        Me.OptSqlServer.UseVisualStyleBackColor = True
        '
        'OptMySql
        '
        Me.OptMySql.AutoSize = True
        Me.OptMySql.Checked = True
        Me.OptMySql.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMySql.Location = New System.Drawing.Point(89, 20)
        Me.OptMySql.Name = "OptMySql"
        Me.OptMySql.Size = New System.Drawing.Size(59, 17)
        Me.OptMySql.TabIndex = 1
        Me.OptMySql.TabStop = True
        Me.OptMySql.Text = "MySql"
        Me.OptMySql.UseVisualStyleBackColor = True
        '
        'OptAccess
        '
        Me.OptAccess.AutoSize = True
        Me.OptAccess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAccess.Location = New System.Drawing.Point(6, 20)
        Me.OptAccess.Name = "OptAccess"
        Me.OptAccess.Size = New System.Drawing.Size(66, 17)
        Me.OptAccess.TabIndex = 0
        Me.OptAccess.Text = "Access"
        Me.OptAccess.UseVisualStyleBackColor = True
        '
        'Localizar
        '
        Me.Localizar.FileName = "OpenFileDialog1"
        '
        'CmdLocaliza
        '
        Me.CmdLocaliza.Location = New System.Drawing.Point(401, 93)
        Me.CmdLocaliza.Name = "CmdLocaliza"
        Me.CmdLocaliza.Size = New System.Drawing.Size(57, 20)
        Me.CmdLocaliza.TabIndex = 2
        Me.CmdLocaliza.Text = "..."
        Me.CmdLocaliza.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(292, 153)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Porta"
        '
        'Porta
        '
        Me.Porta.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Porta.Location = New System.Drawing.Point(295, 169)
        Me.Porta.Name = "Porta"
        Me.Porta.Size = New System.Drawing.Size(107, 20)
        Me.Porta.TabIndex = 20
        Me.Porta.Text = "1433"
        '
        'MSFB
        '
        Me.MSFB.AutoSize = True
        Me.MSFB.Location = New System.Drawing.Point(3, 192)
        Me.MSFB.Name = "MSFB"
        Me.MSFB.Size = New System.Drawing.Size(483, 13)
        Me.MSFB.TabIndex = 22
        Me.MSFB.Text = "Para base local, Deixe em branco, para Base no servidor informe o mome do servido" & _
    "r ex: SERVIDOR"
        Me.MSFB.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(483, 35)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Para base Local infome o caminho completo da Base ex: c:\base\base.fdb, para base" & _
    " no servidor informe o local da base no servidor ex: c:\baseserve\fire.fdb"
        Me.Label6.Visible = False
        '
        'OptDescrip
        '
        Me.OptDescrip.AutoSize = True
        Me.OptDescrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDescrip.Location = New System.Drawing.Point(312, 53)
        Me.OptDescrip.Name = "OptDescrip"
        Me.OptDescrip.Size = New System.Drawing.Size(147, 20)
        Me.OptDescrip.TabIndex = 24
        Me.OptDescrip.Text = "Descriptografado"
        Me.OptDescrip.UseVisualStyleBackColor = True
        '
        'Config
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(487, 315)
        Me.Controls.Add(Me.OptDescrip)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.MSFB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Porta)
        Me.Controls.Add(Me.CmdLocaliza)
        Me.Controls.Add(Me.CmdFechar)
        Me.Controls.Add(Me.CmdSalvar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Senha)
        Me.Controls.Add(Me.Usuario)
        Me.Controls.Add(Me.BancoDados)
        Me.Controls.Add(Me.Servidor)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Config"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração de Banco de Dados"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdFechar As System.Windows.Forms.Button
    Friend WithEvents CmdSalvar As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Senha As System.Windows.Forms.TextBox
    Friend WithEvents Usuario As System.Windows.Forms.TextBox
    Friend WithEvents BancoDados As System.Windows.Forms.TextBox
    Friend WithEvents Servidor As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptPAradox As System.Windows.Forms.RadioButton
    Friend WithEvents OptSqlServer As System.Windows.Forms.RadioButton
    Friend WithEvents OptMySql As System.Windows.Forms.RadioButton
    Friend WithEvents OptAccess As System.Windows.Forms.RadioButton
    Friend WithEvents Localizar As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CmdLocaliza As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Porta As System.Windows.Forms.TextBox
    Friend WithEvents OptFirebird As System.Windows.Forms.RadioButton
    Friend WithEvents MSFB As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents OptDescrip As System.Windows.Forms.CheckBox
End Class
