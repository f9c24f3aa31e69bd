''' <summary>
''' Customer register (tblCliente) over AdoCliente. New(codigo) opens with that customer loaded.
''' </summary>
Public Class FrmCliente
    Inherits FrmCadastro(Of cliente)
    Dim Dao As New AdoCliente

    Public Sub New()
        MyBase.New("Cadastro de Clientes", "Codigo")
        Campo("Nome", "Nome", 360)
        Campo("fantasia", "Fantasia", 360)
        Campo("TipoCliente", "Tipo", {"Físico", "Jurídico"})
        ' AdoCliente reads the CNPJ of a Jurídico into CPF, so one field holds either document.
        Campo("CPF", "CPF/CNPJ", 140)
        Campo("InscricaoEstadual", "Inscrição Estadual", 140)
        Campo("TipoContribuinte", "Tipo Contribuinte", 60)
        Campo("Endereco", "Endereço", 360)
        Campo("Numero", "Número", 80)
        Campo("Complemento", "Complemento")
        Campo("Bairro", "Bairro")
        Campo("Cidade", "Cidade")
        Campo("CodCidade", "Código Cidade", 80)
        Campo("Estado", "UF", 40)
        Campo("CEP", "CEP", 90)
        Campo("fone1", "Telefone", 120)
        Campo("Email", "E-mail", 250)
        Campo("EmailFinanceiro", "E-mail Financeiro", 250)
        Coluna("Nome", "Nome", 260)
        Coluna("CPF", "CPF/CNPJ", 130)
        Coluna("Cidade", "Cidade", 150)
    End Sub

    Public Sub New(codigo As String)
        Me.New()
        If IsNumeric(codigo) Then
            Atual = Dao.Lista(CInt(codigo)).FirstOrDefault()
        End If
    End Sub

    ''' <summary>
    ''' The text of a TextBoxCNPJ without its placeholder, which the box writes into Text while
    ''' empty: "" when the text is the placeholder.
    ''' </summary>
    Public Shared Function CnpjSemPlaceholder(texto As String, placeholder As String) As String
        If String.IsNullOrEmpty(texto) OrElse (Not String.IsNullOrEmpty(placeholder) AndAlso texto = placeholder) Then Return ""
        Return texto.Trim
    End Function

    ''' <summary>
    ''' The message for a record that was not saved: the DAO's error, else the data access error.
    ''' </summary>
    Public Shared Function MensagemErroSalvar(daoErro As String, acessoErro As String) As String
        Dim Detalhe As String = If(String.IsNullOrEmpty(daoErro), acessoErro, daoErro)
        Return "Não foi possível salvar o registro." & If(String.IsNullOrEmpty(Detalhe), "", vbCrLf & vbCrLf & Detalhe)
    End Function

    ''' <summary>
    ''' AdoCliente writes CNPJ to cgc and CPF to cpf: the document goes to the one of its type.
    ''' </summary>
    Private Function Documento(Registro As cliente) As cliente
        If cliente.TipoPessoa(Registro.TipoCliente) = "Jurídico" Then
            Registro.CNPJ = Registro.CPF
            Registro.CPF = ""
        Else
            Registro.CNPJ = ""
        End If
        Return Registro
    End Function

    Protected Overrides Function Listar() As IList
        Return Dao.Lista()
    End Function
    Protected Overrides Function Incluir(Registro As cliente) As Boolean
        Return Dao.Incluir(Documento(Registro))
    End Function
    Protected Overrides Function Alterar(Registro As cliente) As Boolean
        Return Dao.Alterar(Documento(Registro))
    End Function
    Protected Overrides Function Excluir(Registro As cliente) As Boolean
        Return Dao.Excluir(CInt(Registro.Codigo))
    End Function
    Protected Overrides ReadOnly Property ErroDao As String
        Get
            Return Dao.Erro
        End Get
    End Property
End Class
