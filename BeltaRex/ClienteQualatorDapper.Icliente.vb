Imports BeltaRex.Percistencia
Imports Dapper

''' <summary>
''' Icliente members of the QUALATOR edition. The table Cliente has the column names of
''' Percistencia.Cliente (CriaLista maps the rows by name), the table Cidade those of
''' Percistencia.Cidade. Every statement runs on the connection and transaction of the constructor.
''' </summary>
Partial Public Class ClienteQualatorDapper

    ''' <summary>
    ''' Each non-empty argument appends one AND condition and its named parameter to the base "WHERE
    ''' 1=1", so with every string left empty the whole table comes back ordered by Nome. The string
    ''' arguments must not be Nothing, since .Length is read on each of them. QualquerParte,
    ''' LcCabecalho and LcDadosCupom default to False, and the last two only choose the shape
    ''' CriaLista builds.
    ''' </summary>
    Public Function Pesquisa(Optional ByVal IdCliente As String = "", Optional ByVal Nome As String = "", Optional ByVal Cnpj As String = "", Optional ByVal CPF As String = "", Optional ByVal QualquerParte As Boolean = Nothing, Optional ByVal Cidade As String = "", Optional ByVal Bairro As String = "", Optional ByVal Fantasia As String = "", Optional LcCabecalho As Boolean = Nothing, Optional LcDadosCupom As Boolean = Nothing) As List(Of Cliente) Implements Icliente.Pesquisa
        Dim sql As String = "SELECT * FROM Cliente WHERE 1=1"
        Dim parametros As New DynamicParameters
        If IdCliente.Length > 0 Then sql &= " AND Codigo = @codigo" : parametros.Add("codigo", IdCliente)
        ' By default this is a prefix match; QualquerParte adds a leading wildcard. For example,
        ' "SILVA" becomes "SILVA%", or "%SILVA%" with QualquerParte.
        If Nome.Length > 0 Then sql &= " AND Nome LIKE @nome" : parametros.Add("nome", If(QualquerParte, "%", "") & Nome & "%")
        If Cnpj.Length > 0 Then sql &= " AND CNPJ = @cnpj" : parametros.Add("cnpj", Cnpj)
        If CPF.Length > 0 Then sql &= " AND CPF = @cpf" : parametros.Add("cpf", CPF)
        If Cidade.Length > 0 Then sql &= " AND Cidade = @cidade" : parametros.Add("cidade", Cidade)
        If Bairro.Length > 0 Then sql &= " AND Bairro = @bairro" : parametros.Add("bairro", Bairro)
        ' Fantasia is always a prefix match, because QualquerParte is not applied here.
        If Fantasia.Length > 0 Then sql &= " AND Fantasia LIKE @fantasia" : parametros.Add("fantasia", Fantasia & "%")
        sql &= " ORDER BY Nome"
        ' Dapper's default buffered query reads every row on this line. A SQL error therefore
        ' reaches the caller, while CriaLista's Catch only covers the copying.
        Return CriaLista(_conn.Query(Of Cliente)(sql, parametros, _trans), LcCabecalho, LcDadosCupom)
    End Function

    Public Function PesquisaCliente_Codigo(ByVal Codigo As Long) As List(Of Cliente) Implements Icliente.PesquisaCliente_Codigo
        ' The Long becomes text, so 0 turns into "0". That is non-empty, so it still filters on
        ' Codigo instead of returning every client.
        Return Pesquisa(IdCliente:=Codigo.ToString)
    End Function

    Public Function PesquisaCliente_CodigoUsuario(ByVal Codigo As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        ' The code is passed unchanged, so an empty string removes the filter and returns every
        ' client.
        Return Pesquisa(IdCliente:=Codigo)
    End Function

    Public Function PesquisaCliente_Nome(ByVal Nome As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_Nome
        ' QualquerParte stays False here, so this is a prefix match on Nome.
        Return Pesquisa(Nome:=Nome)
    End Function

    Public Function PesquisaCliente_CNPJ(ByVal CNPJ As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CNPJ
        Return Pesquisa(Cnpj:=CNPJ)
    End Function

    Public Function PesquisaCliente_CPF(ByVal CPF As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CPF
        Return Pesquisa(CPF:=CPF)
    End Function

    Public Function PesquisaCliente_Todos() As List(Of Cliente) Implements Icliente.PesquisaCliente_Todos
        ' With no filters and both shape flags False, every client comes back as a full record,
        ' ordered by Nome.
        Return Pesquisa()
    End Function

    ''' <summary>
    ''' Adds ValorCredito to the credit already used.
    ''' </summary>
    Public Function AlteraCreditoCliente(ByVal ValorCredito As Single, ByVal Codigo As Long) As Boolean Implements Icliente.AlteraCreditoCliente
        ' The value is added in the database instead of a total being written. For example, 50 on
        ' 200 already used stores 250, and a negative value lowers it. The result is False when no
        ' row has this Codigo.
        Return _conn.Execute("UPDATE Cliente SET LimiteUtilizado = LimiteUtilizado + @valor WHERE Codigo = @codigo", New With {.valor = ValorCredito, .codigo = Codigo}, _trans) > 0
    End Function

    ''' <summary>
    ''' A Codigo of 0 or less adds no code filter, and an empty string adds none for the other
    ''' arguments. Cidade is matched as a prefix of Nome.
    ''' </summary>
    Public Function Busca_Cidade(ByVal Codigo As Long, Optional ByVal Estado As String = "", Optional ByVal Cidade As String = "", Optional ByVal CodIbgeCidade As String = "") As List(Of Cidade) Implements Icliente.Busca_Cidade
        Dim sql As String = "SELECT * FROM Cidade WHERE 1=1"
        If Codigo > 0 Then sql &= " AND Codigo = @codigo"
        If Estado.Length > 0 Then sql &= " AND Estado = @estado"
        If Cidade.Length > 0 Then sql &= " AND Nome LIKE @nome"
        If CodIbgeCidade.Length > 0 Then sql &= " AND IBGECidade = @ibge"
        ' All four values are always passed, but only those named in the conditions above are used
        ' in the statement.
        Return _conn.Query(Of Cidade)(sql & " ORDER BY Nome", New With {.codigo = Codigo, .estado = Estado, .nome = Cidade & "%", .ibge = CodIbgeCidade}, _trans).ToList()
    End Function

    ''' <summary>
    ''' The city table of this edition is kept by hand; as in ClienteIndustrial there is nothing to
    ''' bring in line.
    ''' </summary>
    Public Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix
    End Sub

    Public Function Incluir(ByVal cliente As Cliente) As Boolean Implements Icliente.Incluir
        ' Codigo is not in the column list, so cliente.Codigo is not written. Dapper binds each
        ' @name to the property of cliente with that name.
        Dim sql As String = "INSERT INTO Cliente (Nome, CNPJ, CPF, Endereco, Numero, Complemento, Bairro, Cidade, CodCidade, Estado, CEP, InscricaoEstadual, rg, Fone1, Fone2, Fax, Email, Ativo, contato, Fantasia) " &
                            "VALUES (@Nome, @CNPJ, @CPF, @Endereco, @Numero, @Complemento, @Bairro, @Cidade, @CodCidade, @Estado, @CEP, @InscricaoEstadual, @rg, @Fone1, @Fone2, @Fax, @Email, @Ativo, @contato, @Fantasia)"
        Return _conn.Execute(sql, cliente, _trans) > 0
    End Function

    Public Function Alterar(ByVal cliente As Cliente) As Boolean Implements Icliente.Alterar
        ' The row is chosen by cliente.Codigo, so the result is False when no client has that
        ' code.
        Dim sql As String = "UPDATE Cliente SET Nome = @Nome, CNPJ = @CNPJ, CPF = @CPF, Endereco = @Endereco, Numero = @Numero, Complemento = @Complemento, Bairro = @Bairro, " &
                            "Cidade = @Cidade, CodCidade = @CodCidade, Estado = @Estado, CEP = @CEP, InscricaoEstadual = @InscricaoEstadual, rg = @rg, Fone1 = @Fone1, Fone2 = @Fone2, " &
                            "Fax = @Fax, Email = @Email, Ativo = @Ativo, contato = @contato, Fantasia = @Fantasia WHERE Codigo = @Codigo"
        Return _conn.Execute(sql, cliente, _trans) > 0
    End Function

    ''' <summary>
    ''' Updates the client when its Codigo exists, else inserts it.
    ''' </summary>
    Public Function Gravar(ByVal Cliente As Cliente) As Boolean Implements Icliente.Gravar
        ' The count and the following Alterar or Incluir run on the same connection and
        ' transaction. For example, a Codigo of 0 that is not in the table leads to an insert.
        Dim existe As Integer = _conn.QueryFirstOrDefault(Of Integer)("SELECT COUNT(*) FROM Cliente WHERE Codigo = @codigo", New With {.codigo = Cliente.Codigo}, _trans)
        Return If(existe > 0, Alterar(Cliente), Incluir(Cliente))
    End Function

    Public Function Excluir(ByVal Codigo As String) As Boolean Implements Icliente.Excluir
        ' The result is False when no row had this code.
        Return _conn.Execute("DELETE FROM Cliente WHERE Codigo = @codigo", New With {.codigo = Codigo}, _trans) > 0
    End Function

    ''' <summary>
    ''' Returns the new city's code as text.
    ''' </summary>
    Public Function IncluirCidade(ByVal cidade As Cidade) As String Implements Icliente.IncluirCidade
        _conn.Execute("INSERT INTO Cidade (Nome, Estado, IBGEEstado, IBGECidade) VALUES (@Nome, @Estado, @IBGEEstado, @IBGECidade)", cidade, _trans)
        ' The code returned is the largest Codigo in Cidade after the insert. It names the new row
        ' only if codes increase and no other row is inserted between the two statements.
        Return _conn.QueryFirstOrDefault(Of Long)("SELECT MAX(Codigo) FROM Cidade", Nothing, _trans).ToString
    End Function

    ''' <summary>
    ''' Inserts the client of an invoice and returns the number of rows written.
    ''' </summary>
    Public Function Gravar_DadosNF(ByVal Cliente As Cliente) As Integer Implements Icliente.Gravar_DadosNF
        ' This always inserts, even if the Codigo already exists, and maps the Boolean to 1 or 0.
        Return If(Incluir(Cliente), 1, 0)
    End Function
End Class
