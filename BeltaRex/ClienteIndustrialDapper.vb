' Reads and writes client records in the Cliente table and city records in the cidade table
' through Dapper, running every statement on the connection and transaction given to the
' constructor. Client searches build parameterized SQL, let Dapper map rows to Cliente, then pass
' them through CriaLista, which copies each row into a fresh object and fills fixed defaults. The
' public methods report failure through return values (Nothing, False, 0 or an empty string)
' instead of exceptions, and none of them commits or rolls back, so that is left to the owner of
' the transaction. Gravar chooses between Alterar and Incluir by checking whether the client code
' already exists.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Dapper
Imports BeltaRex.Percistencia

''' <summary>
''' Implements Icliente on top of AdoBase; the same connection and transaction are handed to the
''' base class and kept in private fields for the Dapper calls below.
''' </summary>
Public Class ClienteIndustrialDapper
    Inherits AdoBase
    Implements Icliente

    ''' <summary>
    ''' Shared by every method; all queries and updates pass _trans, so they see and join the
    ''' caller's uncommitted work.
    ''' </summary>
    Private _conn As SqlConnection
    Private _trans As SqlTransaction

    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Copies each Dapper-mapped row into a new Cliente, converting fields to strings and applying
    ''' fixed values: Suframa empty, Pais "BRASIL", CodigoIBGEPais "1058", NaoCobrarBoleto True. If
    ''' any row throws, for example a ToString call on a field that is Nothing, the catch drops the
    ''' rows already copied and returns Nothing, so callers get either the whole list or Nothing.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Cliente)) As List(Of Cliente)
        Dim listaResultado As List(Of Cliente) = New List(Of Cliente)()

        Try
            For Each par As Cliente In dados
                Dim novoCliente As Cliente = New Cliente()
                novoCliente.Codigo = CLng(par.Codigo)
                novoCliente.Nome = par.Nome.ToString()
                novoCliente.CNPJ = par.CNPJ.ToString()
                novoCliente.CPF = par.CPF.ToString()
                novoCliente.Bairro = par.Bairro.ToString()
                novoCliente.CEP = par.CEP.ToString()
                novoCliente.Estado = par.Estado.ToString()
                novoCliente.Numero = par.Numero.ToString()
                novoCliente.Endereco = par.Endereco.ToString()
                novoCliente.Complemento = par.Complemento.ToString()
                novoCliente.InscricaoEstaduas = par.InscricaoEstaduas.ToString()
                novoCliente.LimiteCredito = par.LimiteCredito.ToString()
                novoCliente.LimiteUtilizado = par.LimiteUtilizado.ToString()
                novoCliente.Telefone = par.Telefone.ToString()
                novoCliente.Email = par.Email.ToString()
                novoCliente.Suframa = ""
                novoCliente.Cidade = par.Cidade.ToString()
                novoCliente.Pais = "BRASIL"
                novoCliente.CodigoIBGEPais = "1058"
                ' Trimmed, case-insensitive comparison: a stored " 3 - não contribuinte " comes
                ' back as "9 - Não Contribuinte"; any other value, including an empty one, is
                ' copied unchanged.
                If par.TipoContribuinte.ToString().Trim().ToUpper() = "3 - Não Contribuinte".ToUpper Then
                    novoCliente.TipoContribuinte = "9 - Não Contribuinte"
                Else
                    novoCliente.TipoContribuinte = par.TipoContribuinte.ToString()
                End If
                novoCliente.InscricaoSuframa = par.InscricaoSuframa.ToString()
                novoCliente.InscricaoMunicipal = par.InscricaoMunicipal.ToString()
                novoCliente.EmailFinanceiro = par.EmailFinanceiro.ToString
                novoCliente.NaoCobrarBoleto = True

                'Campos obrigatórios
                If novoCliente.Pais Is Nothing OrElse novoCliente.Pais.Trim().Length = 0 Then novoCliente.Pais = "BRASIL"
                If novoCliente.CodigoIBGEPais Is Nothing OrElse novoCliente.CodigoIBGEPais.Trim().Length = 0 Then novoCliente.CodigoIBGEPais = "1058"

                listaResultado.Add(novoCliente)
            Next
        Catch ex As Exception
            listaResultado = Nothing
        End Try

        Return listaResultado
    End Function

    ''' <summary>
    ''' Adds ValorCredito to CreditoUtilizado in the database instead of overwriting it, so 150 used
    ''' plus 50 gives 200 and a negative value lowers the used credit. Returns True only when a
    ''' client with that Codigo exists and was updated; a missing code or any exception gives False.
    ''' </summary>
    Function AlteraCreditoCliente(ValorCredito As Single, Codigo As Long) As Boolean _
        Implements Icliente.AlteraCreditoCliente
        Dim sql As String
        Dim linhasAfetadas As Integer

        Try
            sql = "UPDATE Cliente SET CreditoUtilizado = CreditoUtilizado + @valor " &
                  "WHERE codigo = @codigo"

            linhasAfetadas = _conn.Execute(sql, New With {.valor = ValorCredito, .codigo = Codigo}, _trans)

            If linhasAfetadas > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills state and municipality codes into cidade from the Municipios table, matching on name
    ''' only. Cities with no matching municipality are left unchanged. CodigoIBGEEstado is written
    ''' as the first two digits of the municipality code. An exception stops the loop, but the
    ''' updates already made remain in the caller's transaction.
    ''' </summary>
    Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix

        Try
            ' Reset both at the end of the loop and in the catch, so an exception in a query or
            ' update still restores Cursors.Default.
            Cursor.Current = Cursors.WaitCursor

            Dim sql As String = "SELECT CodIGO, nome, estado FROM cidade ORDER BY CodIGO"

            ' Ordered by CodIGO, so when two cities share a name, FirstOrDefault below always picks
            ' the one with the lowest CodIGO.
            Dim listaCidades = _conn.Query(Of Cidade)(sql, transaction:=_trans).ToList()


            Dim sql_1 = "SELECT Municipio, [Unidade Federativa], [Codigo do Municipio] FROM Municipios ORDER BY Municipio"

            ' Returned as dynamic rows; Municipio is read by late binding, while the column names
            ' containing spaces are read through the row's string indexer below.
            Dim listaMunicipios = _conn.Query(sql_1, transaction:=_trans).ToList()


            ' One UPDATE is issued per matched municipality, each after a linear search of
            ' listaCidades.
            For Each item In listaMunicipios
                Dim nomeMunic = item.Municipio.ToString
                ' The match is case-insensitive through ToUpper but otherwise exact, so
                ' differences in accents or spacing leave a city unmatched. When Municipios holds
                ' the same name more than once, each occurrence matches the same city and the last
                ' one processed decides its stored state and codes.
                Dim encontrada = listaCidades.FirstOrDefault(Function(c) c.Nome.ToUpper() = nomeMunic.ToUpper)
                If encontrada IsNot Nothing Then
                    Dim sql_2 = "UPDATE cidade SET ESTADO = @estado, CodigoIBGEMunicipio = @codMun, " &
                        "CodigoIBGEEstado = @codUF WHERE CodIGO = @cod"
                    ' Example: a "Codigo do Municipio" of "1234567" stores CodigoIBGEMunicipio
                    ' "1234567" and CodigoIBGEEstado "12"; Left returns the whole string when it
                    ' has fewer than two characters.
                    _conn.Execute(sql_2, New With {.estado = item("Unidade Federativa").ToString(), .codMun = item("Codigo do Municipio").ToString, .codUF = Left(item("Codigo do Municipio").ToString, 2), .cod = encontrada.Codigo}, _trans)
                End If
            Next
            Cursor.Current = Cursors.Default

        Catch exc As Exception
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' CNPJ goes through ValidadorCNPJAlfanumerico.Normalizar before the exact cgc comparison, so
    ''' the stored value must be in that same normalized form to match. Returns an empty list when
    ''' nothing matches and Nothing on any exception, including one from Normalizar or CriaLista.
    ''' </summary>
    Public Function PesquisaCliente_CNPJ(ByVal CNPJ As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CNPJ

        Dim listaResultado As List(Of Cliente) = New List(Of Cliente)()
        Try
            CNPJ = ValidadorCNPJAlfanumerico.Normalizar(CNPJ)
            Dim Sql As String = "SELECT * FROM Cliente WHERE cgc = @cnpj"
            Dim registros = _conn.Query(Of Cliente)(Sql, New With {.cnpj = CNPJ}, transaction:=_trans).ToList()
            listaResultado = CriaLista(registros)
        Catch ex As Exception
            listaResultado = Nothing
        End Try

        Return listaResultado

    End Function

    ''' <summary>
    ''' Same flow as PesquisaCliente_CNPJ: exact query, mapping through CriaLista, an empty list
    ''' when no row has that Codigo and Nothing on failure.
    ''' </summary>
    Public Function PesquisaCliente_Codigo(ByVal Codigo As Long) As List(Of Cliente) Implements Icliente.PesquisaCliente_Codigo

        Dim listaResultado As List(Of Cliente) = New List(Of Cliente)()

        Try
            Dim Sql As String = "SELECT * FROM Cliente WHERE Codigo = @codigo"
            Dim registros = _conn.Query(Of Cliente)(Sql, New With {.Codigo = Codigo}, transaction:=_trans).ToList()
            listaResultado = CriaLista(registros)
        Catch ex As Exception
            listaResultado = Nothing
        End Try

        Return listaResultado

    End Function

    ''' <summary>
    ''' Returns a new empty list on every call without querying the database; callers cannot tell
    ''' this apart from a search with no matches.
    ''' </summary>
    Public Function PesquisaCliente_CodigoUsuario(ByVal Codigo As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        Return New List(Of Cliente)()
    End Function

    ''' <summary>
    ''' Prefix search: Nome "ABC" becomes LIKE 'ABC%', so a % or _ in the input acts as a wildcard,
    ''' and an empty Nome yields '%', matching every row whose RAZAOSOC is not NULL.
    ''' </summary>
    Public Function PesquisaCliente_Nome(ByVal Nome As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_Nome

        Dim listaResultado As List(Of Cliente) = New List(Of Cliente)()

        Try
            Dim Sql As String = "SELECT * FROM Cliente WHERE RAZAOSOC LIKE @nome"
            Dim registros = _conn.Query(Of Cliente)(Sql, New With {.nome = Nome & "%"}, transaction:=_trans).ToList()
            listaResultado = CriaLista(registros)
        Catch ex As Exception
            listaResultado = Nothing
        End Try

        Return listaResultado

    End Function

    ''' <summary>
    ''' CPF is compared exactly as given, with no normalization unlike the CNPJ search, so its
    ''' formatting must match what is stored.
    ''' </summary>
    Public Function PesquisaCliente_CPF(ByVal CPF As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CPF

        Dim listaResultado As List(Of Cliente) = New List(Of Cliente)()

        Try
            Dim Sql As String = "SELECT * FROM Cliente WHERE CPF = @cpf"
            Dim registros = _conn.Query(Of Cliente)(Sql, New With {.cpf = CPF}, transaction:=_trans).ToList()
            listaResultado = CriaLista(registros)
        Catch ex As Exception
            listaResultado = Nothing
        End Try

        Return listaResultado

    End Function

    ''' <summary>
    ''' Returns all clients sorted by RAZAOSOC; an exception on any single row in CriaLista makes
    ''' the whole result Nothing.
    ''' </summary>
    Public Function PesquisaCliente_Todos() As List(Of Cliente) Implements Icliente.PesquisaCliente_Todos

        Dim listaResultado As List(Of Cliente) = New List(Of Cliente)()

        Try
            Dim Sql As String = "SELECT * FROM Cliente ORDER BY RAZAOSOC"
            Dim registros = _conn.Query(Of Cliente)(Sql, transaction:=_trans).ToList()
            listaResultado = CriaLista(registros)
        Catch ex As Exception
            listaResultado = Nothing
        End Try

        Return listaResultado

    End Function

    ''' <summary>
    ''' Builds a SELECT on cidade from whichever filters are given, all joined with AND, and maps
    ''' each dynamic row by hand into a Cidade. A Codigo greater than zero adds an exact code
    ''' filter; zero or a negative value leaves it out.
    ''' </summary>
    Public Function Busca_Cidade(Codigo As Long, Optional Estado As String = "",
                             Optional Cidade As String = "",
                             Optional CodIbgeCidade As String = "") As List(Of Cidade) Implements Icliente.Busca_Cidade

        Dim listaResultado As List(Of Cidade) = New List(Of Cidade)

        Try
            Dim sql As String = ""
            Dim parametros As New Dictionary(Of String, Object)()

            If Codigo > 0 Then
                sql = "SELECT * FROM cidade WHERE CodIGO = @codigo"
                parametros.Add("codigo", Codigo)
            Else
                ' WHERE 1=1 lets every optional filter below start with " AND" whether or not the
                ' code filter was added. Example: Codigo 0, Estado "SP", Cidade "Cam" gives "...
                ' WHERE 1=1 AND estado LIKE @estado AND nome LIKE @cidade" with the values "SP%"
                ' and "Cam%".
                sql = "SELECT * FROM cidade WHERE 1=1"
            End If

            If Not String.IsNullOrEmpty(Estado) Then
                sql &= " AND estado LIKE @estado"
                parametros.Add("estado", Estado + "%")
            End If

            If Not String.IsNullOrEmpty(Cidade) Then
                sql &= " AND nome LIKE @cidade"
                parametros.Add("cidade", Cidade + "%")
            End If

            ' Unlike estado and nome, which are prefix matches, the IBGE code filter is an exact
            ' match.
            If Not String.IsNullOrEmpty(CodIbgeCidade) Then
                sql &= " AND CodigoIBGEMunicipio = @codIbgeCidade"
                parametros.Add("codIbgeCidade", CodIbgeCidade)
            End If

            ' Rows are dynamic and read by late binding below; if one of the columns used there is
            ' missing or NULL, the member access or the ToString on Nothing throws and the method
            ' returns Nothing instead of a partial list.
            Dim resultado = _conn.Query(sql, parametros, transaction:=_trans).ToList()

            For Each item In resultado
                Dim novaCidade As New Cidade()
                novaCidade.Codigo = CLng(item.CodIGO.ToString)
                novaCidade.Estado = item.Estado.ToString
                novaCidade.IBGECidade = item.CodigoIBGEMunicipio.ToString
                novaCidade.IBGEEstado = item.CodigoIBGEEstado.ToString
                novaCidade.Nome = item.nome.ToString
                listaResultado.Add(novaCidade)
            Next

        Catch ex As Exception
            listaResultado = Nothing
        End Try

        Return listaResultado

    End Function

    ''' <summary>
    ''' Inserts an active client (Ativo = 1); Codigo is not in the column list, so Cliente.Codigo is
    ''' ignored here. Nothing in TipoContribuinte becomes "1 - Contribuinte ICMS" and Nothing in the
    ''' other three optional fields becomes an empty string; If() replaces only Nothing, so an empty
    ''' string is stored as it is. Returns True when a row was inserted, False otherwise or on any
    ''' exception.
    ''' </summary>
    Function Incluir(cliente As Cliente) As Boolean Implements Icliente.Incluir

        Dim mp_sql As String
        Dim mp_ret As Boolean = False

        Try
            mp_sql = "INSERT INTO Cliente (RAZAOSOC, cgc, CPF, Bairro, Fone1, " &
                    "CEP, Estado, Numero, [End], Complemento, INSCEST, Email, Ativo, Cidade, " &
                    "TipoContribuinte, InscricaoSuframa, InscricaoMunicipal, EmailFinanceiro) " &
                    "VALUES (@nome, @cnpj, @cpf, @bairro, @fone1, @cep, @estado, @numero, " &
                    "@endereco, @complemento, @ie, @email, @ativo, @cidade, @tipoContribuinte, " &
                    "@inscricaoSuframa, @inscricaoMunicipal, @emailFinanceiro)"

            mp_ret = _conn.Execute(mp_sql, New With {
                                   .nome = cliente.Nome,
                                   .cnpj = cliente.CNPJ,
                                   .cpf = cliente.CPF,
                                   .bairro = cliente.Bairro,
                                    .fone1 = cliente.Telefone,
                                   .cep = cliente.CEP,
                                   .estado = cliente.Estado,
                                   .numero = cliente.Numero,
                                   .endereco = cliente.Endereco,
                                   .complemento = cliente.Complemento,
                                   .ie = cliente.InscricaoEstaduas,
                                   .email = cliente.Email,
                                   .ativo = 1,
                                    .cidade = cliente.Cidade,
                                    .tipoContribuinte = If(cliente.TipoContribuinte, "1 - Contribuinte ICMS"),
                                    .inscricaoSuframa = If(cliente.InscricaoSuframa, ""),
                                    .inscricaoMunicipal = If(cliente.InscricaoMunicipal, ""),
                                    .emailFinanceiro = If(cliente.EmailFinanceiro, "")
                                    }, _trans) > 0

        Catch exc As Exception
            mp_ret = False
        End Try

        Return mp_ret

    End Function

    ''' <summary>
    ''' Overwrites every listed column of the row whose Codigo equals cliente.Codigo, with the same
    ''' Nothing defaults as Incluir; Ativo is left as it is. Returns False when no row has that
    ''' Codigo or on any exception.
    ''' </summary>
    Function Alterar(cliente As Cliente) As Boolean Implements Icliente.Alterar

        Dim mp_sql As String
        Dim mp_ret As Boolean = False

        Try
            mp_sql = "UPDATE Cliente SET RAZAOSOC = @nome, cgc = @cnpj, CPF = @cpf, " &
                    "Bairro = @bairro, Fone1 = @fone1, CEP = @cep, Estado = @estado, Numero = @numero, " &
                    "[End] = @endereco, Complemento = @complemento, INSCEST = @ie, Email = @email, " &
                    "Cidade = @cidade, TipoContribuinte = @tipoContribuinte, " &
                    "InscricaoSuframa = @inscricaoSuframa, InscricaoMunicipal = @inscricaoMunicipal, " &
                    "EmailFinanceiro = @emailFinanceiro " &
                    "WHERE Codigo = @codigo"

            mp_ret = _conn.Execute(mp_sql, New With {
                .codigo = cliente.Codigo,
                .nome = cliente.Nome,
                .cnpj = cliente.CNPJ,
                .cpf = cliente.CPF,
                .bairro = cliente.Bairro,
                .fone1 = cliente.Telefone,
                .cep = cliente.CEP,
                .estado = cliente.Estado,
                .numero = cliente.Numero,
                .endereco = cliente.Endereco,
                .complemento = cliente.Complemento,
                .ie = cliente.InscricaoEstaduas,
                .email = cliente.Email,
                .cidade = cliente.Cidade,
                .tipoContribuinte = If(cliente.TipoContribuinte, "1 - Contribuinte ICMS"),
                .inscricaoSuframa = If(cliente.InscricaoSuframa, ""),
                .inscricaoMunicipal = If(cliente.InscricaoMunicipal, ""),
                .emailFinanceiro = If(cliente.EmailFinanceiro, "")
            }, _trans) > 0

        Catch exc As Exception
            mp_ret = False
        End Try

        Return mp_ret

    End Function

    ''' <summary>
    ''' The new code is the highest numeric CodIGO plus one, so a maximum of 57 gives 58, and it is
    ''' 1 when the table is empty because MAX returns NULL. Returns the new code as a string, or an
    ''' empty string when the insert affects no row or anything throws, including a CAST failure
    ''' when some CodIGO is not a valid integer.
    ''' </summary>
    Function IncluirCidade(cidade As Cidade) As String Implements Icliente.IncluirCidade

        Dim mp_sql As String
        Dim mp_ret As Boolean = False
        Dim maxCodigo As Integer?
        Dim novoCodigo As Integer
        Dim mp_codCidade As String = ""

        Try
            mp_sql = "SELECT MAX(CAST(CodIGO AS INT)) AS MaxCod FROM cidade"

            maxCodigo = _conn.QueryFirstOrDefault(Of Integer?)(mp_sql, transaction:=_trans)

            novoCodigo = If(maxCodigo IsNot Nothing, maxCodigo.Value + 1, 1)

            mp_sql = "INSERT INTO cidade (CodIGO, nome, estado, " &
                    "CodigoIBGEMunicipio, CodigoIBGEEstado) " &
                    "VALUES (@cod, @nome, @estado, " &
                    "@codigoIBGEMunicipio, @codigoIBGEEstado)"

            mp_ret = _conn.Execute(mp_sql, New With {
                                   .cod = novoCodigo,
                                   .nome = cidade.Nome,
                                   .estado = cidade.Estado,
                                   .codigoIBGEMunicipio = cidade.IBGECidade,
                                   .codigoIBGEEstado = cidade.IBGEEstado
                                   }, _trans) > 0

            If mp_ret Then
                mp_codCidade = novoCodigo.ToString()
            End If

        Catch exc As Exception
            mp_codCidade = ""
        End Try

        Return mp_codCidade
    End Function

    ''' <summary>
    ''' Inserts a reduced, active client record; INSCEST, TipoContribuinte and the Suframa and
    ''' municipal registration columns are not written. Returns the affected row count reported by
    ''' Execute, or 0 on any exception.
    ''' </summary>
    Function Gravar_DadosNF(ByVal Cliente As Cliente) As Integer Implements Icliente.Gravar_DadosNF

        Dim mp_ret As Integer = 0

        Try
            Dim mp_sql = "INSERT INTO Cliente (RAZAOSOC, cgc, CPF, Bairro, [End], CEP, " &
                    "Estado, Numero, Fone1, Email, Ativo, Cidade) " &
                    "VALUES (@nome, @cnpj, @cpf, @bairro, @endereco, @cep, @estado, @numero, " &
                    "@fone1, @email, @ativo, @cidade)"

            mp_ret = _conn.Execute(mp_sql, New With {
                                   .nome = Cliente.Nome,
                                   .cnpj = Cliente.CNPJ,
                                   .cpf = Cliente.CPF,
                                   .bairro = Cliente.Bairro,
                                   .endereco = Cliente.Endereco,
                                   .cep = Cliente.CEP,
                                   .estado = Cliente.Estado,
                                   .numero = Cliente.Numero,
                                   .fone1 = Cliente.Telefone,
                                   .email = Cliente.Email,
                                   .ativo = 1,
                                   .cidade = Cliente.Cidade
                                   }, _trans)

        Catch exc As Exception
            mp_ret = 0
        End Try

        Return mp_ret

    End Function

    ''' <summary>
    ''' Upsert by Codigo: a count above zero sends the client to Alterar, otherwise to Incluir.
    ''' Because Incluir does not insert Codigo, a newly stored client's code need not equal
    ''' Cliente.Codigo. Both callees catch their own exceptions, so the catch here handles only a
    ''' failure of the COUNT query.
    ''' </summary>
    Function Gravar(ByVal Cliente As Cliente) As Boolean Implements Icliente.Gravar

        Dim mp_ret As Boolean = False

        Try
            Dim existe As Integer
            Dim sql_1 = "SELECT COUNT(*) FROM Cliente WHERE Codigo = @codigo"

            existe = _conn.QueryFirstOrDefault(Of Integer)(sql_1, New With {.Codigo = Cliente.Codigo}, transaction:=_trans)

            If existe > 0 Then
                mp_ret = Alterar(Cliente)
            Else
                mp_ret = Incluir(Cliente)
            End If

        Catch exc As Exception
            mp_ret = False
        End Try

        Return mp_ret

    End Function

    ''' <summary>
    ''' Codigo arrives as a string and is converted with CLng; a non-numeric value such as "abc"
    ''' throws, is caught and returns False without touching the table, the same result as a code
    ''' with no matching row.
    ''' </summary>
    Function Excluir(ByVal Codigo As String) As Boolean Implements Icliente.Excluir

        Dim mp_ret As Boolean = False

        Try
            Dim mp_sql = "DELETE FROM Cliente WHERE Codigo = @codigo"

            mp_ret = _conn.Execute(mp_sql, New With {.Codigo = CLng(Codigo)}, transaction:=_trans) > 0

        Catch exc As Exception
            mp_ret = False
        End Try

        Return mp_ret

    End Function

    ''' <summary>
    ''' Assembles a filtered client search whose filters are all joined with AND. LcCabecalho takes
    ''' precedence over LcDadosCupom in choosing the column list; both narrow the columns read
    ''' before the rows pass through CriaLista.
    ''' </summary>
    Public Function Pesquisa(Optional ByVal IdCliente As String = "",
                               Optional ByVal Nome As String = "",
                               Optional ByVal Cnpj As String = "",
                               Optional ByVal CPF As String = "",
                               Optional ByVal QualquerParte As Boolean = False,
                               Optional ByVal Cidade As String = "",
                               Optional ByVal Bairro As String = "",
                               Optional ByVal Fantasia As String = "",
                               Optional ByVal LcCabecalho As Boolean = False,
                               Optional ByVal LcDadosCupom As Boolean = False) As List(Of Cliente) Implements Icliente.Pesquisa

        Dim listaResultado As List(Of Cliente) = New List(Of Cliente)
        Try
            Dim sql As String = ""
            Dim parametros As New Dictionary(Of String, Object)()

            If LcCabecalho Then
                sql = "SELECT Codigo, RAZAOSOC FROM Cliente WHERE 1=1"
            Else
                If LcDadosCupom Then
                    sql = "SELECT Codigo, RAZAOSOC, cgc, CPF, Bairro, CEP, Estado, Numero, [End], Cidade, Fone1, Email FROM Cliente WHERE 1=1"
                Else
                    sql = "SELECT * FROM Cliente WHERE 1=1"
                End If
            End If

            ' A non-numeric IdCliente is skipped silently instead of failing, so the search then
            ' runs without a code filter.
            If Not String.IsNullOrEmpty(IdCliente) AndAlso IsNumeric(IdCliente) Then
                sql &= " AND Codigo = @idCliente"
                parametros.Add("idCliente", CLng(IdCliente))
            End If

            ' QualquerParte switches between contains and prefix matching: Nome "SIL" gives
            ' "%SIL%" or "SIL%".
            If Not String.IsNullOrEmpty(Nome) Then
                If QualquerParte Then
                    sql &= " AND RAZAOSOC LIKE @nome"
                    parametros.Add("nome", "%" + Nome + "%")
                Else
                    sql &= " AND RAZAOSOC LIKE @nome"
                    parametros.Add("nome", Nome + "%")
                End If
            End If

            ' Normalized as in PesquisaCliente_CNPJ; CPF, Cidade and Bairro below are compared
            ' exactly as passed.
            If Not String.IsNullOrEmpty(Cnpj) Then
                Cnpj = ValidadorCNPJAlfanumerico.Normalizar(Cnpj)
                sql &= " AND cgc = @cnpj"
                parametros.Add("cnpj", Cnpj)
            End If

            If Not String.IsNullOrEmpty(CPF) Then
                sql &= " AND CPF = @cpf"
                parametros.Add("cpf", CPF)
            End If

            If Not String.IsNullOrEmpty(Cidade) Then
                sql &= " AND Cidade = @cidade"
                parametros.Add("cidade", Cidade)
            End If

            If Not String.IsNullOrEmpty(Bairro) Then
                sql &= " AND Bairro = @bairro"
                parametros.Add("bairro", Bairro)
            End If

            ' Appended after all filters so it stays at the end of the statement; with no filter
            ' set, every client is returned in RAZAOSOC order.
            sql &= " ORDER BY RAZAOSOC"

            Dim resultado = _conn.Query(Of Cliente)(sql, parametros, transaction:=_trans).ToList()
            listaResultado = CriaLista(resultado)

        Catch ex As Exception
            listaResultado = Nothing
        End Try

        Return listaResultado
    End Function

End Class
