<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")>
Partial Class FrmCertificadoValidade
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
        Me.LbValidade = New System.Windows.Forms.Label()
        Me.LbResto = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CertificandoFind = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CertificandoFind.SuspendLayout()
        Me.SuspendLayout()
        '
        'LbValidade
        '
        Me.LbValidade.BackColor = System.Drawing.Color.Transparent
        Me.LbValidade.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbValidade.ForeColor = System.Drawing.Color.Red
        Me.LbValidade.Location = New System.Drawing.Point(112, 168)
        Me.LbValidade.Name = "LbValidade"
        Me.LbValidade.Size = New System.Drawing.Size(232, 30)
        Me.LbValidade.TabIndex = 1
        Me.LbValidade.Text = "12/04/2019 09:12:56"
        Me.LbValidade.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbResto
        '
        Me.LbResto.BackColor = System.Drawing.Color.Transparent
        Me.LbResto.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbResto.ForeColor = System.Drawing.Color.Red
        Me.LbResto.Location = New System.Drawing.Point(112, 198)
        Me.LbResto.Name = "LbResto"
        Me.LbResto.Size = New System.Drawing.Size(230, 22)
        Me.LbResto.TabIndex = 2
        Me.LbResto.Text = "3651 dias"
        Me.LbResto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(17, 102)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(136, 33)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Digital"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(67, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(197, 37)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Certificado"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 198)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 22)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Restam:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(8, 173)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 22)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "Validade:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CertificandoFind
        '
        Me.CertificandoFind.BackgroundImage = My.Resources.Resources.Certificado
        Me.CertificandoFind.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CertificandoFind.Controls.Add(Me.Label3)
        Me.CertificandoFind.Controls.Add(Me.Label4)
        Me.CertificandoFind.Location = New System.Drawing.Point(12, 12)
        Me.CertificandoFind.Name = "CertificandoFind"
        Me.CertificandoFind.Size = New System.Drawing.Size(332, 153)
        Me.CertificandoFind.TabIndex = 45
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 26.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 41)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Digital"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Times New Roman", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(87, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 33)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Certificado"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmCertificadoValidade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(356, 228)
        Me.Controls.Add(Me.CertificandoFind)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LbValidade)
        Me.Controls.Add(Me.LbResto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCertificadoValidade"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Validade do Certificado Digital"
        Me.CertificandoFind.ResumeLayout(False)
        Me.CertificandoFind.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LbValidade As Label
    Friend WithEvents LbResto As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents CertificandoFind As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
End Class
