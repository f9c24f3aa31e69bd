Imports AcessoDados
Imports BeltaRex.Percistencia

''' <summary>
''' Icliente members of the SELVINIX edition that the first half does not hold: each runs
''' ClienteSelvinixDapper (tables Alid001 and Alid005) on the Access base of this class and closes
''' that instance afterwards, as the first half does.
''' </summary>
Partial Public Class ClienteSelvinix

    ''' <summary>
    ''' Each call builds a new ClienteSelvinixDapper with no transaction on the base connection and
    ''' runs Acao. The Finally then closes the named instance whether Acao returns or throws, and
    ''' the exception still reaches the caller. Acao's result must already be complete when it
    ''' returns, since the connection is closed afterwards.
    ''' </summary>
    Private Function ComRepositorio(Of T)(Acao As Func(Of ClienteSelvinixDapper, T)) As T
        Try
            Return Acao(New ClienteSelvinixDapper(InciciaAcessoBase().ConexaoBase, Nothing))
        Finally
            AcessoDadosST.FechaInstancia(NomeInstancia)
        End Try
    End Function

    Public Function Pesquisa(Optional ByVal IdCliente As String = "", Optional ByVal Nome As String = "", Optional ByVal Cnpj As String = "", Optional ByVal CPF As String = "", Optional ByVal QualquerParte As Boolean = Nothing, Optional ByVal Cidade As String = "", Optional ByVal Bairro As String = "", Optional ByVal Fantasia As String = "", Optional LcCabecalho As Boolean = Nothing, Optional LcDadosCupom As Boolean = Nothing) As List(Of Cliente) Implements Icliente.Pesquisa
        ' The arguments are passed by position, so their order must match
        ' ClienteSelvinixDapper.Pesquisa.
        Return ComRepositorio(Function(r) r.Pesquisa(IdCliente, Nome, Cnpj, CPF, QualquerParte, Cidade, Bairro, Fantasia, LcCabecalho, LcDadosCupom))
    End Function

    Public Function Gravar(Cliente As Cliente) As Boolean Implements Icliente.Gravar
        ' Gravar's count and the insert or update that follows share the one connection opened for
        ' this call.
        Return ComRepositorio(Function(r) r.Gravar(Cliente))
    End Function

    Public Function Excluir(Codigo As String) As Boolean Implements Icliente.Excluir
        Return ComRepositorio(Function(r) r.Excluir(Codigo))
    End Function

    Public Function Incluir(ByVal cliente As Cliente) As Boolean Implements Icliente.Incluir
        Return ComRepositorio(Function(r) r.Incluir(cliente))
    End Function

    Public Function Alterar(ByVal cliente As Cliente) As Boolean Implements Icliente.Alterar
        Return ComRepositorio(Function(r) r.Alterar(cliente))
    End Function

    Public Function IncluirCidade(ByVal cidade As Cidade) As String Implements Icliente.IncluirCidade
        Return ComRepositorio(Function(r) r.IncluirCidade(cidade))
    End Function

    Public Function Gravar_DadosNF(ByVal Cliente As Cliente) As Integer Implements Icliente.Gravar_DadosNF
        ' As with Gravar, the insert and its row count come from a single repository, and the
        ' instance is closed afterwards.
        Return ComRepositorio(Function(r) r.Gravar_DadosNF(Cliente))
    End Function
End Class
