''' <summary>
''' Employee register (tblfuncionario) over AdoFuncionario. Dates are typed as dd/MM/yy.
''' </summary>
Public Class FrmFuncionario
    Inherits FrmCadastro(Of Funcionario)
    ''' <summary>
    ''' Serves every operation of the employee window.
    ''' </summary>
    Dim Dao As New AdoFuncionario

    Public Sub New()
        MyBase.New("Cadastro de Funcionários", "CodFuncionario")
        Campo("NomeFunc", "Nome", 360)
        Campo("Funcao", "Função")
        Campo("CPF", "CPF", 120)
        Campo("RG", "RG", 120)
        Campo("NumCT", "Carteira de Trabalho", 120)
        ' DataNasci is a String in Funcionario, so the form passes the date as text (dd/MM/yy),
        ' not as a Date. The same holds for DataAdmissao and DataDemissao below.
        Campo("DataNasci", "Nascimento", 80)
        Campo("Naturalidade", "Naturalidade")
        Campo("FiliacaoPai", "Pai", 250)
        Campo("FiliacaoMae", "Mãe", 250)
        Campo("Rua", "Endereço", 360)
        Campo("Complemento", "Complemento")
        Campo("Bairro", "Bairro")
        Campo("Cidade", "Cidade")
        Campo("Estado", "UF", 40)
        Campo("CEP", "CEP", 90)
        Campo("Fone1", "Telefone", 120)
        Campo("Fone2", "Telefone 2", 120)
        Campo("DataAdmissao", "Admissão", 80)
        Campo("DataDemissao", "Demissão", 80)
        ' Salario and Inss are Double, while ValorDaComicao is Single. Keep these types when
        ' changing the fields.
        Campo("Salario", "Salário", 90)
        Campo("Inss", "INSS", 90)
        Campo("ValorDaComicao", "Comissão", 90)
        ' Ativo is a Boolean, so it takes no width, like the other Campo calls that give only a
        ' name and label.
        Campo("Ativo", "Ativo")
        Campo("Obs", "Observação", 360)
        Coluna("NomeFunc", "Nome", 260)
        Coluna("Funcao", "Função", 150)
        Coluna("Fone1", "Telefone", 120)
    End Sub

    Protected Overrides Function Listar() As IList
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As Funcionario) As Boolean
        Return Dao.Incluir(Registro)
    End Function
    Protected Overrides Function Alterar(Registro As Funcionario) As Boolean
        Return Dao.Alterar(Registro)
    End Function
    Protected Overrides Function Excluir(Registro As Funcionario) As Boolean
        ' Deletes by CodFuncionario, a Long in Funcionario.
        Return Dao.Excluir(Registro.CodFuncionario)
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            Return Dao.Erro
        End Get
    End Property
End Class
