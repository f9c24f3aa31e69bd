''' <summary>
''' Supplier register (tblFornecedor) over AdoFornecedor.
''' </summary>
Public Class FrmFornecedor
    Inherits FrmCadastro(Of Fornecedor)
    ''' <summary>
    ''' One AdoFornecedor instance serves list, include, alter and delete.
    ''' </summary>
    Dim Dao As New AdoFornecedor

    Public Sub New()
        ' The key passed to the base is CodFornecedor. No Campo is declared for it, so it is not
        ' among the edited fields.
        MyBase.New("Cadastro de Fornecedores", "CodFornecedor")
        Campo("RazaoSocial", "Razão Social", 360)
        Campo("Contato", "Contato")
        Campo("CGC", "CNPJ", 140)
        Campo("InscEst", "Inscrição Estadual", 140)
        Campo("Atividade", "Atividade")
        ' The Rua property appears under the label "Endereço". Use the property name when matching
        ' to the data.
        Campo("Rua", "Endereço", 360)
        Campo("Complemento", "Complemento")
        Campo("Bairro", "Bairro")
        Campo("Cidade", "Cidade")
        Campo("UF", "UF", 40)
        Campo("CEP", "CEP", 90)
        Campo("Fone1", "Telefone", 120)
        Campo("Fone2", "Telefone 2", 120)
        Campo("Fax", "Fax", 120)
        Campo("Email", "E-mail", 250)
        Campo("Obs", "Observação", 360)
        ' The list shows three columns: razão social, CNPJ (the CGC property) and city.
        Coluna("RazaoSocial", "Razão Social", 260)
        Coluna("CGC", "CNPJ", 130)
        Coluna("Cidade", "Cidade", 150)
    End Sub

    Protected Overrides Function Listar() As IList
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As Fornecedor) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As Fornecedor) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As Fornecedor) As Boolean
        ' The delete needs only CodFornecedor. The other fields of the record are ignored.
        Return Dao.Excluir(Registro.CodFornecedor)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            Return Dao.Erro
        End Get
    End Property
End Class
