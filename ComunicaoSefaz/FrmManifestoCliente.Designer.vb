<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmManifestoCliente
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.txtChave = New System.Windows.Forms.TextBox()
        Me.CbCodigo = New System.Windows.Forms.ComboBox()
        Me.txtJustificativa = New System.Windows.Forms.TextBox()
        Me.CmdManifestar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtEvento = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Resposta = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtChave
        '
        Me.txtChave.Location = New System.Drawing.Point(26, 55)
        Me.txtChave.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtChave.Name = "txtChave"
        Me.txtChave.Size = New System.Drawing.Size(294, 20)
        Me.txtChave.TabIndex = 0
        '
        'CbCodigo
        '
        Me.CbCodigo.FormattingEnabled = True
        Me.CbCodigo.Items.AddRange(New Object() {"210200 – Confirmacao da Operacao", "210210 – Ciencia da Operacao", "210220 – Desconhecimento da Operacao", "210240 – Operacao nao Realizada"})
        Me.CbCodigo.Location = New System.Drawing.Point(322, 54)
        Me.CbCodigo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CbCodigo.Name = "CbCodigo"
        Me.CbCodigo.Size = New System.Drawing.Size(240, 21)
        Me.CbCodigo.TabIndex = 1
        '
        'txtJustificativa
        '
        Me.txtJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJustificativa.Location = New System.Drawing.Point(26, 108)
        Me.txtJustificativa.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtJustificativa.Multiline = True
        Me.txtJustificativa.Name = "txtJustificativa"
        Me.txtJustificativa.Size = New System.Drawing.Size(631, 80)
        Me.txtJustificativa.TabIndex = 2
        Me.txtJustificativa.Text = "A Mercadoria da nota fiscal referenciada nao chegou."
        '
        'CmdManifestar
        '
        Me.CmdManifestar.Location = New System.Drawing.Point(26, 206)
        Me.CmdManifestar.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CmdManifestar.Name = "CmdManifestar"
        Me.CmdManifestar.Size = New System.Drawing.Size(201, 60)
        Me.CmdManifestar.TabIndex = 3
        Me.CmdManifestar.Text = "Manifestar"
        Me.CmdManifestar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 37)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Chave de Acesso"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(322, 36)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Código Manifesto"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 90)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Justificativa"
        '
        'txtEvento
        '
        Me.txtEvento.Location = New System.Drawing.Point(566, 54)
        Me.txtEvento.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtEvento.Name = "txtEvento"
        Me.txtEvento.Size = New System.Drawing.Size(90, 20)
        Me.txtEvento.TabIndex = 7
        Me.txtEvento.Text = "1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(566, 37)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Nº Evento"
        '
        'Resposta
        '
        Me.Resposta.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Resposta.Location = New System.Drawing.Point(26, 305)
        Me.Resposta.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Resposta.Multiline = True
        Me.Resposta.Name = "Resposta"
        Me.Resposta.Size = New System.Drawing.Size(642, 88)
        Me.Resposta.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 278)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Resposta"
        '
        'FrmManifestoCliente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(747, 401)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Resposta)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtEvento)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdManifestar)
        Me.Controls.Add(Me.txtJustificativa)
        Me.Controls.Add(Me.CbCodigo)
        Me.Controls.Add(Me.txtChave)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "FrmManifestoCliente"
        Me.Text = "Manifestação Nota Recebida"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtChave As TextBox
    Friend WithEvents CbCodigo As ComboBox
    Friend WithEvents txtJustificativa As TextBox
    Friend WithEvents CmdManifestar As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txtEvento As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Resposta As TextBox
    Friend WithEvents Label5 As Label
End Class
