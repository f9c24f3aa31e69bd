<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmClienteFenravan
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
        Me.LbCodigo = New System.Windows.Forms.Label()
        Me.TxtCodigo = New System.Windows.Forms.TextBox()
        Me.LbNome = New System.Windows.Forms.Label()
        Me.TxtNome = New System.Windows.Forms.TextBox()
        Me.LbFantasia = New System.Windows.Forms.Label()
        Me.TxtFantasia = New System.Windows.Forms.TextBox()
        Me.LbCNPJ = New System.Windows.Forms.Label()
        Me.TxtCNPJ = New System.Windows.Forms.TextBox()
        Me.LbCPF = New System.Windows.Forms.Label()
        Me.TxtCPF = New System.Windows.Forms.TextBox()
        Me.LbInscricaoEstadual = New System.Windows.Forms.Label()
        Me.TxtInscricaoEstadual = New System.Windows.Forms.TextBox()
        Me.LbEndereco = New System.Windows.Forms.Label()
        Me.TxtEndereco = New System.Windows.Forms.TextBox()
        Me.LbNumero = New System.Windows.Forms.Label()
        Me.TxtNumero = New System.Windows.Forms.TextBox()
        Me.LbComplemento = New System.Windows.Forms.Label()
        Me.TxtComplemento = New System.Windows.Forms.TextBox()
        Me.LbBairro = New System.Windows.Forms.Label()
        Me.TxtBairro = New System.Windows.Forms.TextBox()
        Me.LbCidade = New System.Windows.Forms.Label()
        Me.TxtCidade = New System.Windows.Forms.TextBox()
        Me.LbEstado = New System.Windows.Forms.Label()
        Me.TxtEstado = New System.Windows.Forms.TextBox()
        Me.LbCEP = New System.Windows.Forms.Label()
        Me.TxtCEP = New System.Windows.Forms.TextBox()
        Me.LbTelefone = New System.Windows.Forms.Label()
        Me.TxtTelefone = New System.Windows.Forms.TextBox()
        Me.LbEmail = New System.Windows.Forms.Label()
        Me.TxtEmail = New System.Windows.Forms.TextBox()
        Me.LbEmailFinanceiro = New System.Windows.Forms.Label()
        Me.TxtEmailFinanceiro = New System.Windows.Forms.TextBox()
        Me.CmdSalvar = New System.Windows.Forms.Button()
        Me.CmdFechar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LbCodigo
        '
        Me.LbCodigo.AutoSize = True
        Me.LbCodigo.Location = New System.Drawing.Point(12, 15)
        Me.LbCodigo.Name = "LbCodigo"
        Me.LbCodigo.Text = "Código"
        '
        'TxtCodigo
        '
        Me.TxtCodigo.Location = New System.Drawing.Point(140, 12)
        Me.TxtCodigo.Name = "TxtCodigo"
        Me.TxtCodigo.Size = New System.Drawing.Size(360, 20)
        Me.TxtCodigo.Text = ""
        Me.TxtCodigo.ReadOnly = True
        '
        'LbNome
        '
        Me.LbNome.AutoSize = True
        Me.LbNome.Location = New System.Drawing.Point(12, 43)
        Me.LbNome.Name = "LbNome"
        Me.LbNome.Text = "Nome"
        '
        'TxtNome
        '
        Me.TxtNome.Location = New System.Drawing.Point(140, 40)
        Me.TxtNome.Name = "TxtNome"
        Me.TxtNome.Size = New System.Drawing.Size(360, 20)
        Me.TxtNome.Text = ""
        '
        'LbFantasia
        '
        Me.LbFantasia.AutoSize = True
        Me.LbFantasia.Location = New System.Drawing.Point(12, 71)
        Me.LbFantasia.Name = "LbFantasia"
        Me.LbFantasia.Text = "Fantasia"
        '
        'TxtFantasia
        '
        Me.TxtFantasia.Location = New System.Drawing.Point(140, 68)
        Me.TxtFantasia.Name = "TxtFantasia"
        Me.TxtFantasia.Size = New System.Drawing.Size(360, 20)
        Me.TxtFantasia.Text = ""
        '
        'LbCNPJ
        '
        Me.LbCNPJ.AutoSize = True
        Me.LbCNPJ.Location = New System.Drawing.Point(12, 99)
        Me.LbCNPJ.Name = "LbCNPJ"
        Me.LbCNPJ.Text = "CNPJ"
        '
        'TxtCNPJ
        '
        Me.TxtCNPJ.Location = New System.Drawing.Point(140, 96)
        Me.TxtCNPJ.Name = "TxtCNPJ"
        Me.TxtCNPJ.Size = New System.Drawing.Size(360, 20)
        Me.TxtCNPJ.Text = ""
        '
        'LbCPF
        '
        Me.LbCPF.AutoSize = True
        Me.LbCPF.Location = New System.Drawing.Point(12, 127)
        Me.LbCPF.Name = "LbCPF"
        Me.LbCPF.Text = "CPF"
        '
        'TxtCPF
        '
        Me.TxtCPF.Location = New System.Drawing.Point(140, 124)
        Me.TxtCPF.Name = "TxtCPF"
        Me.TxtCPF.Size = New System.Drawing.Size(360, 20)
        Me.TxtCPF.Text = ""
        '
        'LbInscricaoEstadual
        '
        Me.LbInscricaoEstadual.AutoSize = True
        Me.LbInscricaoEstadual.Location = New System.Drawing.Point(12, 155)
        Me.LbInscricaoEstadual.Name = "LbInscricaoEstadual"
        Me.LbInscricaoEstadual.Text = "Inscrição estadual"
        '
        'TxtInscricaoEstadual
        '
        Me.TxtInscricaoEstadual.Location = New System.Drawing.Point(140, 152)
        Me.TxtInscricaoEstadual.Name = "TxtInscricaoEstadual"
        Me.TxtInscricaoEstadual.Size = New System.Drawing.Size(360, 20)
        Me.TxtInscricaoEstadual.Text = ""
        '
        'LbEndereco
        '
        Me.LbEndereco.AutoSize = True
        Me.LbEndereco.Location = New System.Drawing.Point(12, 183)
        Me.LbEndereco.Name = "LbEndereco"
        Me.LbEndereco.Text = "Endereço"
        '
        'TxtEndereco
        '
        Me.TxtEndereco.Location = New System.Drawing.Point(140, 180)
        Me.TxtEndereco.Name = "TxtEndereco"
        Me.TxtEndereco.Size = New System.Drawing.Size(360, 20)
        Me.TxtEndereco.Text = ""
        '
        'LbNumero
        '
        Me.LbNumero.AutoSize = True
        Me.LbNumero.Location = New System.Drawing.Point(12, 211)
        Me.LbNumero.Name = "LbNumero"
        Me.LbNumero.Text = "Número"
        '
        'TxtNumero
        '
        Me.TxtNumero.Location = New System.Drawing.Point(140, 208)
        Me.TxtNumero.Name = "TxtNumero"
        Me.TxtNumero.Size = New System.Drawing.Size(360, 20)
        Me.TxtNumero.Text = ""
        '
        'LbComplemento
        '
        Me.LbComplemento.AutoSize = True
        Me.LbComplemento.Location = New System.Drawing.Point(12, 239)
        Me.LbComplemento.Name = "LbComplemento"
        Me.LbComplemento.Text = "Complemento"
        '
        'TxtComplemento
        '
        Me.TxtComplemento.Location = New System.Drawing.Point(140, 236)
        Me.TxtComplemento.Name = "TxtComplemento"
        Me.TxtComplemento.Size = New System.Drawing.Size(360, 20)
        Me.TxtComplemento.Text = ""
        '
        'LbBairro
        '
        Me.LbBairro.AutoSize = True
        Me.LbBairro.Location = New System.Drawing.Point(12, 267)
        Me.LbBairro.Name = "LbBairro"
        Me.LbBairro.Text = "Bairro"
        '
        'TxtBairro
        '
        Me.TxtBairro.Location = New System.Drawing.Point(140, 264)
        Me.TxtBairro.Name = "TxtBairro"
        Me.TxtBairro.Size = New System.Drawing.Size(360, 20)
        Me.TxtBairro.Text = ""
        '
        'LbCidade
        '
        Me.LbCidade.AutoSize = True
        Me.LbCidade.Location = New System.Drawing.Point(12, 295)
        Me.LbCidade.Name = "LbCidade"
        Me.LbCidade.Text = "Cidade"
        '
        'TxtCidade
        '
        Me.TxtCidade.Location = New System.Drawing.Point(140, 292)
        Me.TxtCidade.Name = "TxtCidade"
        Me.TxtCidade.Size = New System.Drawing.Size(360, 20)
        Me.TxtCidade.Text = ""
        '
        'LbEstado
        '
        Me.LbEstado.AutoSize = True
        Me.LbEstado.Location = New System.Drawing.Point(12, 323)
        Me.LbEstado.Name = "LbEstado"
        Me.LbEstado.Text = "UF"
        '
        'TxtEstado
        '
        Me.TxtEstado.Location = New System.Drawing.Point(140, 320)
        Me.TxtEstado.Name = "TxtEstado"
        Me.TxtEstado.Size = New System.Drawing.Size(360, 20)
        Me.TxtEstado.Text = ""
        '
        'LbCEP
        '
        Me.LbCEP.AutoSize = True
        Me.LbCEP.Location = New System.Drawing.Point(12, 351)
        Me.LbCEP.Name = "LbCEP"
        Me.LbCEP.Text = "CEP"
        '
        'TxtCEP
        '
        Me.TxtCEP.Location = New System.Drawing.Point(140, 348)
        Me.TxtCEP.Name = "TxtCEP"
        Me.TxtCEP.Size = New System.Drawing.Size(360, 20)
        Me.TxtCEP.Text = ""
        '
        'LbTelefone
        '
        Me.LbTelefone.AutoSize = True
        Me.LbTelefone.Location = New System.Drawing.Point(12, 379)
        Me.LbTelefone.Name = "LbTelefone"
        Me.LbTelefone.Text = "Telefone"
        '
        'TxtTelefone
        '
        Me.TxtTelefone.Location = New System.Drawing.Point(140, 376)
        Me.TxtTelefone.Name = "TxtTelefone"
        Me.TxtTelefone.Size = New System.Drawing.Size(360, 20)
        Me.TxtTelefone.Text = ""
        '
        'LbEmail
        '
        Me.LbEmail.AutoSize = True
        Me.LbEmail.Location = New System.Drawing.Point(12, 407)
        Me.LbEmail.Name = "LbEmail"
        Me.LbEmail.Text = "E-mail"
        '
        'TxtEmail
        '
        Me.TxtEmail.Location = New System.Drawing.Point(140, 404)
        Me.TxtEmail.Name = "TxtEmail"
        Me.TxtEmail.Size = New System.Drawing.Size(360, 20)
        Me.TxtEmail.Text = ""
        '
        'LbEmailFinanceiro
        '
        Me.LbEmailFinanceiro.AutoSize = True
        Me.LbEmailFinanceiro.Location = New System.Drawing.Point(12, 435)
        Me.LbEmailFinanceiro.Name = "LbEmailFinanceiro"
        Me.LbEmailFinanceiro.Text = "E-mail financeiro"
        '
        'TxtEmailFinanceiro
        '
        Me.TxtEmailFinanceiro.Location = New System.Drawing.Point(140, 432)
        Me.TxtEmailFinanceiro.Name = "TxtEmailFinanceiro"
        Me.TxtEmailFinanceiro.Size = New System.Drawing.Size(360, 20)
        Me.TxtEmailFinanceiro.Text = ""
        '
        'CmdSalvar
        '
        Me.CmdSalvar.Location = New System.Drawing.Point(290, 468)
        Me.CmdSalvar.Name = "CmdSalvar"
        Me.CmdSalvar.Size = New System.Drawing.Size(100, 32)
        Me.CmdSalvar.Text = "Salvar"
        Me.CmdSalvar.UseVisualStyleBackColor = True
        '
        'CmdFechar
        '
        Me.CmdFechar.Location = New System.Drawing.Point(400, 468)
        Me.CmdFechar.Name = "CmdFechar"
        Me.CmdFechar.Size = New System.Drawing.Size(100, 32)
        Me.CmdFechar.Text = "Fechar"
        Me.CmdFechar.UseVisualStyleBackColor = True
        '
        'FrmClienteFenravan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 512)
        Me.Controls.Add(Me.LbCodigo)
        Me.Controls.Add(Me.TxtCodigo)
        Me.Controls.Add(Me.LbNome)
        Me.Controls.Add(Me.TxtNome)
        Me.Controls.Add(Me.LbFantasia)
        Me.Controls.Add(Me.TxtFantasia)
        Me.Controls.Add(Me.LbCNPJ)
        Me.Controls.Add(Me.TxtCNPJ)
        Me.Controls.Add(Me.LbCPF)
        Me.Controls.Add(Me.TxtCPF)
        Me.Controls.Add(Me.LbInscricaoEstadual)
        Me.Controls.Add(Me.TxtInscricaoEstadual)
        Me.Controls.Add(Me.LbEndereco)
        Me.Controls.Add(Me.TxtEndereco)
        Me.Controls.Add(Me.LbNumero)
        Me.Controls.Add(Me.TxtNumero)
        Me.Controls.Add(Me.LbComplemento)
        Me.Controls.Add(Me.TxtComplemento)
        Me.Controls.Add(Me.LbBairro)
        Me.Controls.Add(Me.TxtBairro)
        Me.Controls.Add(Me.LbCidade)
        Me.Controls.Add(Me.TxtCidade)
        Me.Controls.Add(Me.LbEstado)
        Me.Controls.Add(Me.TxtEstado)
        Me.Controls.Add(Me.LbCEP)
        Me.Controls.Add(Me.TxtCEP)
        Me.Controls.Add(Me.LbTelefone)
        Me.Controls.Add(Me.TxtTelefone)
        Me.Controls.Add(Me.LbEmail)
        Me.Controls.Add(Me.TxtEmail)
        Me.Controls.Add(Me.LbEmailFinanceiro)
        Me.Controls.Add(Me.TxtEmailFinanceiro)
        Me.Controls.Add(Me.CmdSalvar)
        Me.Controls.Add(Me.CmdFechar)
        Me.Name = "FrmClienteFenravan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cadastro do cliente"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LbCodigo As System.Windows.Forms.Label
    Friend WithEvents TxtCodigo As System.Windows.Forms.TextBox
    Friend WithEvents LbNome As System.Windows.Forms.Label
    Friend WithEvents TxtNome As System.Windows.Forms.TextBox
    Friend WithEvents LbFantasia As System.Windows.Forms.Label
    Friend WithEvents TxtFantasia As System.Windows.Forms.TextBox
    Friend WithEvents LbCNPJ As System.Windows.Forms.Label
    Friend WithEvents TxtCNPJ As System.Windows.Forms.TextBox
    Friend WithEvents LbCPF As System.Windows.Forms.Label
    Friend WithEvents TxtCPF As System.Windows.Forms.TextBox
    Friend WithEvents LbInscricaoEstadual As System.Windows.Forms.Label
    Friend WithEvents TxtInscricaoEstadual As System.Windows.Forms.TextBox
    Friend WithEvents LbEndereco As System.Windows.Forms.Label
    Friend WithEvents TxtEndereco As System.Windows.Forms.TextBox
    Friend WithEvents LbNumero As System.Windows.Forms.Label
    Friend WithEvents TxtNumero As System.Windows.Forms.TextBox
    Friend WithEvents LbComplemento As System.Windows.Forms.Label
    Friend WithEvents TxtComplemento As System.Windows.Forms.TextBox
    Friend WithEvents LbBairro As System.Windows.Forms.Label
    Friend WithEvents TxtBairro As System.Windows.Forms.TextBox
    Friend WithEvents LbCidade As System.Windows.Forms.Label
    Friend WithEvents TxtCidade As System.Windows.Forms.TextBox
    Friend WithEvents LbEstado As System.Windows.Forms.Label
    Friend WithEvents TxtEstado As System.Windows.Forms.TextBox
    Friend WithEvents LbCEP As System.Windows.Forms.Label
    Friend WithEvents TxtCEP As System.Windows.Forms.TextBox
    Friend WithEvents LbTelefone As System.Windows.Forms.Label
    Friend WithEvents TxtTelefone As System.Windows.Forms.TextBox
    Friend WithEvents LbEmail As System.Windows.Forms.Label
    Friend WithEvents TxtEmail As System.Windows.Forms.TextBox
    Friend WithEvents LbEmailFinanceiro As System.Windows.Forms.Label
    Friend WithEvents TxtEmailFinanceiro As System.Windows.Forms.TextBox
    Friend WithEvents CmdSalvar As System.Windows.Forms.Button
    Friend WithEvents CmdFechar As System.Windows.Forms.Button
End Class
