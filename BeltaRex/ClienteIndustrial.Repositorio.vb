Imports BeltaRex.Percistencia

''' <summary>
''' Icliente members of the FABRICA edition that the first half does not hold: each runs
''' ClienteIndustrialDapper (tables Cliente and cidade) on this class's connection.
''' </summary>
Partial Public Class ClienteIndustrial

    ''' <summary>
    ''' Runs InciciaAcessoBase before ClAcesso.AbreConexao is used, then builds a fresh
    ''' ClienteIndustrialDapper on that connection with no transaction (Nothing). Every member below
    ''' calls this anew, so separate calls never share one repository or transaction.
    ''' </summary>
    Private Function Repositorio() As ClienteIndustrialDapper
        InciciaAcessoBase()
        Return New ClienteIndustrialDapper(ClAcesso.AbreConexao(), Nothing)
    End Function

    ''' <summary>
    ''' Arguments pass through in the same order; an Optional Boolean defaulted to Nothing is False
    ''' in VB, so QualquerParte, LcCabecalho and LcDadosCupom are off unless given.
    ''' </summary>
    Public Function Pesquisa(Optional ByVal IdCliente As String = "", Optional ByVal Nome As String = "", Optional ByVal Cnpj As String = "", Optional ByVal CPF As String = "", Optional ByVal QualquerParte As Boolean = Nothing, Optional ByVal Cidade As String = "", Optional ByVal Bairro As String = "", Optional ByVal Fantasia As String = "", Optional LcCabecalho As Boolean = Nothing, Optional LcDadosCupom As Boolean = Nothing) As List(Of Cliente) Implements Icliente.Pesquisa
        Return Repositorio().Pesquisa(IdCliente, Nome, Cnpj, CPF, QualquerParte, Cidade, Bairro, Fantasia, LcCabecalho, LcDadosCupom)
    End Function

    ''' <summary>
    ''' Gravar, Excluir, Incluir and Alterar return the repository's Boolean unchanged, with no
    ''' extra checks here.
    ''' </summary>
    Public Function Gravar(Cliente As Cliente) As Boolean Implements Icliente.Gravar
        Return Repositorio().Gravar(Cliente)
    End Function

    Public Function Excluir(Codigo As String) As Boolean Implements Icliente.Excluir
        Return Repositorio().Excluir(Codigo)
    End Function

    Public Function Incluir(ByVal cliente As Cliente) As Boolean Implements Icliente.Incluir
        Return Repositorio().Incluir(cliente)
    End Function

    Public Function Alterar(ByVal cliente As Cliente) As Boolean Implements Icliente.Alterar
        Return Repositorio().Alterar(cliente)
    End Function

    ''' <summary>
    ''' The String result of IncluirCidade and the Integer result of Gravar_DadosNF are likewise
    ''' passed back as the repository returns them.
    ''' </summary>
    Public Function IncluirCidade(ByVal cidade As Cidade) As String Implements Icliente.IncluirCidade
        Return Repositorio().IncluirCidade(cidade)
    End Function

    Public Function Gravar_DadosNF(ByVal Cliente As Cliente) As Integer Implements Icliente.Gravar_DadosNF
        Return Repositorio().Gravar_DadosNF(Cliente)
    End Function
End Class
