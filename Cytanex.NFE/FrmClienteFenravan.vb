Imports BeltaRex

''' <summary>
''' The customer's record as FENRAVAN opens it from the invoice window ("Ver cadastro do
''' cliente"): the main data of the customer, which can be corrected and saved.
''' </summary>
Public Class FrmClienteFenravan
    ''' <summary>
    ''' The DAO is created as each instance is constructed, so it takes the project name and system
    ''' from UtilNFe as they stand at that moment. Those settings must be in place before the form
    ''' is created.
    ''' </summary>
    Private Dao As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
    ''' <summary>
    ''' Stays Nothing when the code matches no record. CmdSalvar_Click checks for that case.
    ''' </summary>
    Private Cliente As Percistencia.Cliente

    ''' <summary>
    ''' CLng throws on an empty or non-numeric code. When the search finds several records, only the
    ''' first is shown. When it finds none, every box stays blank.
    ''' </summary>
    Public Sub New(Codigo As String)
        InitializeComponent()
        Dim Lista = Dao.PesquisaCliente_Codigo(CLng(Codigo))
        If Lista IsNot Nothing AndAlso Lista.Count > 0 Then
            Cliente = Lista(0)
            Mostra()
        End If
    End Sub

    Private Sub Mostra()
        TxtCodigo.Text = Cliente.Codigo
        TxtNome.Text = Cliente.Nome
        TxtFantasia.Text = Cliente.Fantasia
        TxtCNPJ.Text = Cliente.CNPJ
        TxtCPF.Text = Cliente.CPF
        ' The box is filled from InscricaoEstaduas. On save, its text goes to both
        ' InscricaoEstaduas and InscricaoEstadual.
        TxtInscricaoEstadual.Text = Cliente.InscricaoEstaduas
        TxtEndereco.Text = Cliente.Endereco
        TxtNumero.Text = Cliente.Numero
        TxtComplemento.Text = Cliente.Complemento
        TxtBairro.Text = Cliente.Bairro
        TxtCidade.Text = Cliente.Cidade
        TxtEstado.Text = Cliente.Estado
        TxtCEP.Text = Cliente.CEP
        TxtTelefone.Text = Cliente.Telefone
        TxtEmail.Text = Cliente.Email
        TxtEmailFinanceiro.Text = Cliente.EmailFinanceiro
    End Sub

    Private Sub CmdSalvar_Click(sender As Object, e As EventArgs) Handles CmdSalvar.Click
        If Cliente Is Nothing Then
            MsgBox("Cliente não encontrado no cadastro.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        ' TxtCodigo is never read back, so the record keeps the code it was loaded with.
        Cliente.Nome = TxtNome.Text
        Cliente.Fantasia = TxtFantasia.Text
        Cliente.CNPJ = TxtCNPJ.Text
        Cliente.CPF = TxtCPF.Text
        Cliente.InscricaoEstaduas = TxtInscricaoEstadual.Text
        Cliente.InscricaoEstadual = TxtInscricaoEstadual.Text
        Cliente.Endereco = TxtEndereco.Text
        Cliente.Numero = TxtNumero.Text
        Cliente.Complemento = TxtComplemento.Text
        Cliente.Bairro = TxtBairro.Text
        Cliente.Cidade = TxtCidade.Text
        Cliente.Estado = TxtEstado.Text
        Cliente.CEP = TxtCEP.Text
        Cliente.Telefone = TxtTelefone.Text
        Cliente.Email = TxtEmail.Text
        Cliente.EmailFinanceiro = TxtEmailFinanceiro.Text
        ' The Cliente object already holds the edits even when Alterar returns False. The window
        ' then stays open with the typed values, so the user can try again.
        If Dao.Alterar(Cliente) Then
            MsgBox("Registro Salvo com sucesso", MsgBoxStyle.Information, "Aviso")
            Me.Close()
        Else
            MsgBox("Erro Salvando o Registro", MsgBoxStyle.Information, "Aviso")
        End If
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Me.Close()
    End Sub
End Class
