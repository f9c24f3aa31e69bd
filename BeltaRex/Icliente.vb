' Customer contract with a combined Pesquisa and single-criterion searches, writes through Gravar,
' Incluir, Alterar and Gravar_DadosNF, credit updates, and city lookup and insertion.
Imports BeltaRex.Percistencia

Public Interface Icliente


    ''' <summary>
    ''' Every filter is optional: strings default to empty and the three Boolean flags become False
    ''' through Nothing, so an omitted flag is the same as passing False.
    ''' </summary>
    Function Pesquisa(Optional ByVal IdCliente As String = "", Optional ByVal Nome As String = "", Optional ByVal Cnpj As String = "", Optional ByVal CPF As String = "", Optional ByVal QualquerParte As Boolean = Nothing, Optional ByVal Cidade As String = "", Optional ByVal Bairro As String = "", Optional ByVal Fantasia As String = "", Optional LcCabecalho As Boolean = Nothing, Optional LcDadosCupom As Boolean = Nothing) As List(Of Cliente)

    Function Gravar(Cliente As Cliente) As Boolean

    Function Excluir(Codigo As String) As Boolean

    ''' <summary>
    ''' This search takes a Long code, while Pesquisa and Excluir take the id as a String.
    ''' </summary>
    Function PesquisaCliente_Codigo(ByVal Codigo As Long) As List(Of Cliente)
    Function PesquisaCliente_CodigoUsuario(ByVal Codigo As String) As List(Of Cliente)

    Function PesquisaCliente_Nome(ByVal Nome As String) As List(Of Cliente)

    Function PesquisaCliente_CNPJ(ByVal CNPJ As String) As List(Of Cliente)

    Function PesquisaCliente_CPF(ByVal CPF As String) As List(Of Cliente)

    Function PesquisaCliente_Todos() As List(Of Cliente)

    Function AlteraCreditoCliente(ByVal ValorCredito As Single, ByVal Codigo As Long) As Boolean
    Function Busca_Cidade(ByVal Codigo As Long, Optional ByVal Estado As String = "", Optional ByVal Cidade As String = "", Optional ByVal CodIbgeCidade As String = "") As List(Of Cidade)

    Sub AcertaTbCidade_Selvinix()

    Function Incluir(ByVal cliente As Cliente) As Boolean
    Function Alterar(ByVal cliente As Cliente) As Boolean

    ''' <summary>
    ''' Inserting a city returns a String, unlike the Boolean of the customer writes and the Integer
    ''' of Gravar_DadosNF.
    ''' </summary>
    Function IncluirCidade(ByVal cidade As Cidade) As String

    Function Gravar_DadosNF(ByVal Cliente As Cliente) As Integer

End Interface
