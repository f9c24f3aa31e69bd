' Reads and writes client rows in tblCliente and city rows in alid005 through Dapper. Every
' statement runs on the connection and transaction given to the constructor, so committing or
' rolling back is left to whoever owns that transaction. Search methods build parameterized SQL,
' let Dapper fill Cliente objects, then pass them through CriaLista. CriaLista copies a narrow,
' medium or full set of fields, chosen by the header and receipt flags that Pesquisa also uses to
' pick its columns. Write methods fill defaults on the Cliente they receive, and Gravar chooses
' between Incluir and Alterar by counting rows with the client's code. Most methods catch
' exceptions and signal failure by returning Nothing, False, zero or an empty string instead of
' throwing.
Imports System.Windows.Forms
Imports Dapper
Imports BeltaRex.Percistencia

Public Class ClienteFenravanDapper
    Inherits AdoBase
    Implements Icliente

    ''' <summary>
    ''' Raised only from CriaLista when mapping a row fails, and it carries the exception message;
    ''' the other methods report failure only through their return value.
    ''' </summary>
    Public Event AdoCliente_Erro(Descricao As String)

    ''' <summary>
    ''' Backing value for NomeProjeto; the setter always copies it from UtilNFe.Gl_NomeProjeto
    ''' rather than from the value it was given.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Stored here as well as in the base class because each query below passes _trans explicitly,
    ''' which makes every read and write part of the caller's transaction.
    ''' </summary>
    Private _conn As IDbConnection
    Private _trans As IDbTransaction

    Public Sub New(conn As IDbConnection, trans As IDbTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Copies Dapper-filled clients into new Cliente objects. When LcCabecalho is set, only code
    ''' and name are filled. When only LcDadosCupom is set, the address, phone and person-type
    ''' fields are filled. Otherwise the full record is copied. Each field goes through ToString, so
    ''' a Nothing value throws; the catch then logs the error, raises AdoCliente_Erro and returns
    ''' the clients mapped before the failing row.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Cliente), Optional LcCabecalho As Boolean = False, Optional LcDadosCupom As Boolean = False) As List(Of Cliente)
        Dim Lista As New List(Of Cliente)
        Try
            For Each item In dados
                Dim Cliente As New Cliente
                If LcCabecalho Then
                    ' The code is round-tripped through CLng, so a code of "007" comes back as
                    ' "7", and a non-numeric code throws into the catch below.
                    Cliente.Codigo = CStr(CLng(item.Codigo))
                    Cliente.Nome = item.Nome.ToString
                ElseIf LcDadosCupom Then
                    Cliente.Codigo = CStr(CLng(item.Codigo))
                    Cliente.Nome = item.Nome.ToString
                    Cliente.CNPJ = item.CNPJ.ToString
                    Cliente.CPF = item.CPF.ToString
                    Cliente.Bairro = item.Bairro.ToString
                    Cliente.CEP = item.CEP.ToString
                    Cliente.Estado = item.Estado.ToString
                    Cliente.Numero = item.Numero.ToString
                    Cliente.Complemento = item.Complemento.ToString
                    Cliente.Endereco = item.Endereco.ToString
                    Cliente.Cidade = item.Cidade.ToString
                    Cliente.CodCidade = item.CodCidade.ToString
                    Cliente.Fone1 = item.Fone1.ToString
                    ' The type text is compared in upper case with Jurídico. Any other text,
                    ' including an empty one, marks the client as Fisico, so exactly one of the
                    ' two flags ends up True.
                    If item.TipoCliente.ToString.ToUpper = "Jurídico".ToUpper Then
                        Cliente.Juridico = True
                        Cliente.Fisico = False
                    Else
                        Cliente.Juridico = False
                        Cliente.Fisico = True
                    End If
                Else
                    Cliente.Codigo = CStr(CLng(item.Codigo))
                    Cliente.Nome = item.Nome.ToString
                    Cliente.CNPJ = item.CNPJ.ToString
                    Cliente.CPF = item.CPF.ToString
                    Cliente.Bairro = item.Bairro.ToString
                    Cliente.CEP = item.CEP.ToString
                    Cliente.Estado = item.Estado.ToString
                    Cliente.Numero = item.Numero.ToString
                    Cliente.Complemento = item.Complemento.ToString
                    Cliente.Endereco = item.Endereco.ToString
                    Cliente.InscricaoEstadual = item.InscricaoEstadual.ToString
                    Cliente.rg = item.rg.ToString
                    Cliente.Cidade = item.Cidade.ToString
                    Cliente.Fone1 = item.Fone1.ToString
                    Cliente.Fone2 = item.Fone2.ToString
                    Cliente.Fax = item.Fax.ToString
                    Cliente.Email = item.Email.ToString
                    ' CBool on the text accepts True or False and numeric text such as "1"; any
                    ' other text makes the conversion throw and ends the mapping through the
                    ' catch.
                    Cliente.Ativo = CBool(item.Ativo.ToString)
                    Cliente.contato = item.contato.ToString
                    Cliente.Fantasia = item.Fantasia.ToString
                    Cliente.CodCidade = item.CodCidade.ToString
                    Cliente.EnderecoC = item.EnderecoC.ToString
                    Cliente.BairroC = item.BairroC.ToString
                    Cliente.CidadeC = item.CidadeC.ToString
                    Cliente.UFC = item.UFC.ToString
                    Cliente.CepC = item.CepC.ToString
                    Cliente.NumeroC = ""
                    Cliente.EnderecoE = item.EnderecoE.ToString
                    Cliente.BairroE = item.BairroE.ToString
                    Cliente.CidadeE = item.CidadeE.ToString
                    Cliente.CepE = item.CepE.ToString
                    Cliente.UFE = item.UFE.ToString
                    Cliente.NumeroE = item.NumeroE.ToString
                    ' A non-numeric RInd, such as an empty text, falls back to 0 instead of
                    ' failing the conversion; RendaFamiliar below follows the same rule.
                    If IsNumeric(item.RInd.ToString) Then
                        Cliente.RInd = CSng(item.RInd.ToString)
                    Else
                        Cliente.RInd = 0
                    End If
                    If IsNumeric(item.RendaFamiliar.ToString) Then
                        Cliente.RendaFamiliar = CSng(item.RendaFamiliar.ToString)
                    Else
                        Cliente.RendaFamiliar = 0
                    End If
                    ' Same person-type rule as the receipt branch: only Jurídico, in any letter
                    ' case, sets Juridico.
                    If item.TipoCliente.ToString.ToUpper = "Jurídico".ToUpper Then
                        Cliente.Juridico = True
                        Cliente.Fisico = False
                    Else
                        Cliente.Juridico = False
                        Cliente.Fisico = True
                    End If
                End If
                Lista.Add(Cliente)
            Next
        Catch ex As Exception
            Dim erro As New DecisaoControleErros.ControleErro
            erro.ErroOcorrido("BeltaRex", "ClienteFenravanDapper", ex.Message, "", "CriarLista")
            RaiseEvent AdoCliente_Erro(ex.Message)
        End Try
        ' Reached on both the normal and the error path, so this method never throws and never
        ' returns Nothing; a mapping error in a caller still yields a partial or empty list.
        Return Lista
    End Function

    ''' <summary>
    ''' A non-blank value is upper-cased into UtilNFe.Gl_NomeProjeto, so "loja" becomes "LOJA". A
    ''' blank or Nothing value leaves that value as it was. Either way, the local field ends up
    ''' mirroring UtilNFe.Gl_NomeProjeto.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then UtilNFe.Gl_NomeProjeto = value.ToUpper
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Function AlteraCreditoCliente(ValorCredito As Single, Codigo As Long) As Boolean Implements Icliente.AlteraCreditoCliente
        Dim Flag As Boolean = False
        Try
            Flag = True
        Catch ex As Exception

        End Try
        Return Flag
    End Function

    ''' <summary>
    ''' Normalizes the CNPJ through ValidadorCNPJAlfanumerico before an exact match on the CGC
    ''' column, so a stored value in another form is not found. Returns an empty list when nothing
    ''' matches and Nothing when the query fails, so callers must test for both.
    ''' </summary>
    Public Function PesquisaCliente_CNPJ(CNPJ As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CNPJ
        Dim Lista As New List(Of Cliente)
        Try
            CNPJ = ValidadorCNPJAlfanumerico.Normalizar(CNPJ)
            Dim sql As String = "SELECT * FROM tblCliente WHERE CGC = @cnpj"
            Dim resultados = _conn.Query(Of Cliente)(sql, New With {.cnpj = CNPJ}, _trans).ToList()
            Lista = CriaLista(resultados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Exact match on CodCliente, with the same empty-list versus Nothing result as the CNPJ
    ''' search.
    ''' </summary>
    Public Function PesquisaCliente_Codigo(Codigo As Long) As List(Of Cliente) Implements Icliente.PesquisaCliente_Codigo
        Dim Lista As New List(Of Cliente)
        Try
            Dim sql As String = "SELECT * FROM tblCliente WHERE CodCliente = @codigo"
            Dim resultados = _conn.Query(Of Cliente)(sql, New With {.codigo = Codigo}, _trans).ToList()
            Lista = CriaLista(resultados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Filters by the CodUsuario column, not by the client code, and the text is matched exactly.
    ''' </summary>
    Public Function PesquisaCliente_CodigoUsuario(Codigo As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CodigoUsuario
        Dim Lista As New List(Of Cliente)
        Try
            Dim sql As String = "SELECT * FROM tblCliente WHERE CodUsuario = @codigo"
            Dim resultados = _conn.Query(Of Cliente)(sql, New With {.codigo = Codigo}, _trans).ToList()
            Lista = CriaLista(resultados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Prefix search: "Mar" is sent as "Mar%" and matches "Maria" and "Marcos". Any % or _ already
    ''' in Nome keeps its LIKE meaning. An empty Nome becomes "%" and returns every client.
    ''' </summary>
    Public Function PesquisaCliente_Nome(Nome As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_Nome
        Dim Lista As New List(Of Cliente)
        Try
            Dim sql As String = "SELECT * FROM tblCliente WHERE NomeCliente LIKE @nome"
            Dim resultados = _conn.Query(Of Cliente)(sql, New With {.nome = Nome & "%"}, _trans).ToList()
            Lista = CriaLista(resultados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' CPF is compared exactly as given, without the normalization applied to CNPJ, so a CPF stored
    ''' in a different format is not found.
    ''' </summary>
    Public Function PesquisaCliente_CPF(CPF As String) As List(Of Cliente) Implements Icliente.PesquisaCliente_CPF
        Dim Lista As New List(Of Cliente)
        Try
            Dim sql As String = "SELECT * FROM tblCliente WHERE CPF = @cpf"
            Dim resultados = _conn.Query(Of Cliente)(sql, New With {.cpf = CPF}, _trans).ToList()
            Lista = CriaLista(resultados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Returns the whole table ordered by name; the transaction is passed by named argument because
    ''' there is no parameter object.
    ''' </summary>
    Public Function PesquisaCliente_Todos() As List(Of Cliente) Implements Icliente.PesquisaCliente_Todos
        Dim Lista As New List(Of Cliente)
        Try
            Dim sql As String = "SELECT * FROM tblCliente ORDER BY NomeCliente"
            Dim resultados = _conn.Query(Of Cliente)(sql, transaction:=_trans).ToList()
            Lista = CriaLista(resultados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' A non-empty CodIbgeCidade is the only filter used and overrides every other argument.
    ''' Otherwise, Codigo filters only when it is above zero, and Estado and Cidade add prefix
    ''' matches. For example, Codigo 0, Estado "S" and Cidade "San" send estado LIKE 'S%' AND nome
    ''' LIKE 'San%'. With no filters every city is returned. Any error, including a Nothing column
    ''' hit by ToString, gives Nothing.
    ''' </summary>
    Public Function Busca_Cidade(Codigo As Long, Optional Estado As String = "", Optional Cidade As String = "", Optional CodIbgeCidade As String = "") As List(Of Percistencia.Cidade) Implements Icliente.Busca_Cidade
        Dim LcLista As New List(Of Percistencia.Cidade)
        Try
            ' WHERE 1=1 lets each optional filter be appended the same way, starting with AND.
            Dim sql As String = "SELECT cod, nome, estado, CodigoIBGEMunicipio, CodigoIBGEEstado FROM alid005 WHERE 1=1"
            Dim parameters As New Dictionary(Of String, Object)

            If Not String.IsNullOrEmpty(CodIbgeCidade) Then
                ' Código IBGE fornecido - busca específica
                sql &= " AND CodigoIBGEMunicipio = @codIbgeCidade"
                parameters.Add("codIbgeCidade", CodIbgeCidade)
            Else
                ' Busca tradicional por código, estado e cidade
                If Codigo > 0 Then
                    sql &= " AND cod = @codigo"
                    parameters.Add("codigo", Codigo)
                End If

                If Not String.IsNullOrEmpty(Estado) Then
                    sql &= " AND estado LIKE @estado"
                    parameters.Add("estado", Estado & "%")
                End If

                If Not String.IsNullOrEmpty(Cidade) Then
                    sql &= " AND nome LIKE @cidade"
                    parameters.Add("cidade", Cidade & "%")
                End If
            End If

            ' Query(Of Object) yields Dapper's dynamic rows, so the columns below are read
            ' late-bound by name, and a misspelled column fails only at run time.
            Dim resultados = _conn.Query(Of Object)(sql, parameters, _trans).ToList()

            For Each item In resultados
                Dim Cida As New Percistencia.Cidade
                ' cod is converted through its text to Long, so a non-numeric cod throws and the
                ' whole call returns Nothing.
                Cida.Codigo = CLng(item.cod.ToString())
                Cida.Nome = item.nome.ToString()
                Cida.Estado = item.estado.ToString()
                Cida.IBGECidade = item.CodigoIBGEMunicipio.ToString()
                Cida.IBGEEstado = item.CodigoIBGEEstado.ToString()
                LcLista.Add(Cida)
            Next
        Catch ex As Exception
            LcLista = Nothing
        End Try
        Return LcLista
    End Function
    ''' <summary>
    ''' Reconciles alid005 with the Municipios table. Each municipality either updates the first
    ''' matching alid005 row with its state and IBGE codes, or is inserted as a new row with the
    ''' next free cod. Runs inside _trans without committing and shows a wait cursor while working.
    ''' It reports the outcome in a message box instead of returning or throwing, and statements
    ''' executed before an error stay pending in the transaction.
    ''' </summary>
    Public Sub AcertaTbCidade_Selvinix() Implements Icliente.AcertaTbCidade_Selvinix
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Carrega todas as cidades da tbCidade (usando Object dinâmico)
            Dim sqlCidades As String = "SELECT cod, nome, estado FROM alid005 ORDER BY cod"
            ' Loaded once before the loop, so updates and inserts made below are not reflected in
            ' this list. Matching always sees the original estado values, and a municipality
            ' listed twice without a match is inserted twice.
            Dim cidades = _conn.Query(Of Object)(sqlCidades, transaction:=_trans).ToList()

            ' Carrega todas as cidades da tabela Municipios
            Dim sqlMunicipios As String = "SELECT Municipio, [Unidade Federativa], [Codigo do Municipio] FROM Municipios ORDER BY Municipio"
            Dim municipios = _conn.Query(Of Object)(sqlMunicipios, transaction:=_trans).ToList()

            For Each municipio In municipios
                Dim nomeMunicipio = municipio.Municipio.ToString()
                ' Column names containing spaces cannot be written as members, so they are read
                ' through the row's indexer by name.
                Dim ufMunicipio = municipio("Unidade Federativa").ToString()
                ' Matching uses the name and the state (or a city with no state yet), compared in
                ' upper case, and takes the first row in cod order.
                Dim cidadeEncontrada = cidades.FirstOrDefault(Function(c) c.nome.ToString().ToUpper = nomeMunicipio.ToUpper AndAlso (Convert.ToString(c.estado).Trim.Length = 0 OrElse Convert.ToString(c.estado).ToUpper = ufMunicipio.ToUpper))

                If cidadeEncontrada IsNot Nothing Then
                    ' Atualiza tbCidade com codigo e estado
                    Dim sqlUpdate As String = "UPDATE alid005 SET ESTADO = @estado, CodigoIBGEMunicipio = @codMun, CodigoIBGEEstado = @codUF WHERE cod = @cod"
                    ' codUF is the first two characters of the municipality code, so "1234567"
                    ' gives "12". ESTADO is overwritten with the municipality's UF, including rows
                    ' where it was blank.
                    _conn.Execute(sqlUpdate, New With {
                    .estado = municipio("Unidade Federativa").ToString(),
                    .codMun = municipio("Codigo do Municipio").ToString(),
                    .codUF = Left(municipio("Codigo do Municipio").ToString(), 2),
                    .cod = cidadeEncontrada.cod
                }, _trans)
                Else
                    ' Inclui nova cidade na tbCidade
                    Dim sqlMax As String = "SELECT MAX(CAST(cod AS INT)) FROM alid005"
                    ' MAX is queried again for each insert, so successive inserts in this loop get
                    ' consecutive codes, and an empty table starts at 1. A cod that cannot be cast
                    ' to INT makes this query fail and ends the run through the catch.
                    Dim maxCod = _conn.QueryFirstOrDefault(Of Integer?)(sqlMax, transaction:=_trans)
                    Dim novoCod = If(maxCod.HasValue, maxCod.Value + 1, 1)

                    Dim sqlInsert As String = "INSERT INTO alid005 (Estado, CodigoIBGEMunicipio, CodigoIBGEEstado, cod, Nome) VALUES (@estado, @codMun, @codUF, @cod, @nome)"
                    _conn.Execute(sqlInsert, New With {
                    .estado = municipio("Unidade Federativa").ToString(),
                    .codMun = municipio("Codigo do Municipio").ToString(),
                    .codUF = Left(municipio("Codigo do Municipio").ToString(), 2),
                    .cod = novoCod,
                    .nome = nomeMunicipio
                }, _trans)
                End If
            Next

            Cursor.Current = Cursors.Default
            MsgBox("Operação Terminada.", MsgBoxStyle.Information, "Aviso")
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Ocorreu o seguinte erro Acertando as Cidades:" & Chr(13) & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new client after writing defaults into the passed object itself, so the caller
    ''' afterwards sees the derived TipoContribuinte and the empty strings. No CodCliente is
    ''' supplied. Returns True when at least one row was inserted, and False on zero rows or any
    ''' exception.
    ''' </summary>
    Public Function Incluir(cliente As Cliente) As Boolean Implements Icliente.Incluir
        Dim Flag As Boolean = False
        Try
            ' Validações de referência
            If cliente.TipoContribuinte Is Nothing Then
                If cliente.InscricaoEstadual IsNot Nothing AndAlso cliente.InscricaoEstadual.Length > 0 Then
                    If cliente.InscricaoEstadual.LastIndexOf("ISENT") > -1 Then
                        cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
                    Else
                        cliente.TipoContribuinte = "1 - Contribuinte ICMS"
                    End If
                Else
                    cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
                End If
            End If

            ' These optional fields are turned from Nothing into empty text, so their columns
            ' receive an empty string instead of NULL; all other fields are sent as they are.
            If cliente.InscricaoSuframa Is Nothing Then cliente.InscricaoSuframa = ""
            If cliente.InscricaoMunicipal Is Nothing Then cliente.InscricaoMunicipal = ""
            If cliente.Complemento Is Nothing Then cliente.Complemento = ""
            If cliente.Email Is Nothing Then cliente.Email = ""
            If cliente.Fantasia Is Nothing Then cliente.Fantasia = ""
            If cliente.Fone2 Is Nothing Then cliente.Fone2 = ""

            Dim sql As String = "INSERT INTO tblCliente (NomeCliente, CGC, CPF, Rua, Numero, Bairro, Cidade, UF, CEP, Fone1, Fone2, " &
                           "IE, TipoCliente, Ativo, fantasia, email, CodCidade, complemento, Pais, CodigoIBGEPais, TipoContribuinte, " &
                           "InscricaoSuframa, InscricaoMunicipal) " &
                           "VALUES (@nome, @cnpj, @cpf, @endereco, @numero, @bairro, @cidade, @uf, @cep, @fone1, @fone2, " &
                           "@ie, @tipoCliente, @ativo, @fantasia, @email, @codCidade, @complemento, @pais, @codigoIBGEPais, " &
                           "@tipoContribuinte, @inscricaoSuframa, @inscricaoMunicipal)"
            ' Complemento is cut to 60 characters. Pais and CodigoIBGEPais fall back to BRASIL and
            ' 1058 only when they are Nothing, so an empty string is kept. Ativo is always written
            ' as 1, and TipoCliente is the text form of the Juridico flag.
            If _conn.Execute(sql, New With {
                .nome = cliente.Nome,
                .cnpj = cliente.CNPJ,
                .cpf = cliente.CPF,
                .endereco = cliente.Endereco,
                .numero = cliente.Numero,
                .bairro = cliente.Bairro,
                .cidade = cliente.Cidade,
                .uf = cliente.Estado,
                .cep = cliente.CEP,
                .fone1 = cliente.Fone1,
                .fone2 = cliente.Fone2,
                .ie = cliente.InscricaoEstadual,
                .tipoCliente = If(cliente.Juridico, "Jurídico", "Físico"),
                .ativo = 1,
                .fantasia = cliente.Fantasia,
                .email = cliente.Email,
                .codCidade = cliente.CodCidade,
                .complemento = Left(cliente.Complemento, 60),
                .pais = If(cliente.Pais, "BRASIL"),
                .codigoIBGEPais = If(cliente.CodigoIBGEPais, "1058"),
                .tipoContribuinte = cliente.TipoContribuinte,
                .inscricaoSuframa = cliente.InscricaoSuframa,
                .inscricaoMunicipal = cliente.InscricaoMunicipal
            }, _trans) > 0 Then
                Flag = True
            End If
        Catch ex As Exception
            Flag = False
        End Try
        Return Flag
    End Function

    ''' <summary>
    ''' Updates the row whose CodCliente equals cliente.Codigo, applying the same defaults and
    ''' changes to the passed object as Incluir. A code with no stored row affects nothing and
    ''' returns False.
    ''' </summary>
    Public Function Alterar(cliente As Cliente) As Boolean Implements Icliente.Alterar
        Dim Flag As Boolean = False
        Try
            ' Validações de referência
            If cliente.TipoContribuinte Is Nothing Then
                If cliente.InscricaoEstadual IsNot Nothing AndAlso cliente.InscricaoEstadual.Length > 0 Then
                    If cliente.InscricaoEstadual.LastIndexOf("ISENT") > -1 Then
                        cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
                    Else
                        cliente.TipoContribuinte = "1 - Contribuinte ICMS"
                    End If
                Else
                    cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
                End If
            End If

            If cliente.InscricaoSuframa Is Nothing Then cliente.InscricaoSuframa = ""
            If cliente.InscricaoMunicipal Is Nothing Then cliente.InscricaoMunicipal = ""
            If cliente.Complemento Is Nothing Then cliente.Complemento = ""
            If cliente.Email Is Nothing Then cliente.Email = ""
            If cliente.Fantasia Is Nothing Then cliente.Fantasia = ""
            If cliente.Fone2 Is Nothing Then cliente.Fone2 = ""

            Dim sql As String = "UPDATE tblCliente SET NomeCliente = @nome, CGC = @cnpj, CPF = @cpf, Rua = @endereco, Numero = @numero, " &
                           "Bairro = @bairro, Cidade = @cidade, UF = @uf, CEP = @cep, Fone1 = @fone1, Fone2 = @fone2, " &
                           "IE = @ie, TipoCliente = @tipoCliente, Ativo = @ativo, fantasia = @fantasia, email = @email, " &
                           "CodCidade = @codCidade, complemento = @complemento, Pais = @pais, CodigoIBGEPais = @codigoIBGEPais, " &
                           "TipoContribuinte = @tipoContribuinte, InscricaoSuframa = @inscricaoSuframa, InscricaoMunicipal = @inscricaoMunicipal " &
                           "WHERE CodCliente = @codigo"
            ' Ativo is written as 1 on every update, so saving an inactive client here makes it
            ' active again; Complemento is cut to 60 characters as in Incluir.
            If _conn.Execute(sql, New With {
                .codigo = cliente.Codigo,
                .nome = cliente.Nome,
                .cnpj = cliente.CNPJ,
                .cpf = cliente.CPF,
                .endereco = cliente.Endereco,
                .numero = cliente.Numero,
                .bairro = cliente.Bairro,
                .cidade = cliente.Cidade,
                .uf = cliente.Estado,
                .cep = cliente.CEP,
                .fone1 = cliente.Fone1,
                .fone2 = cliente.Fone2,
                .ie = cliente.InscricaoEstadual,
                .tipoCliente = If(cliente.Juridico, "Jurídico", "Físico"),
                .ativo = 1,
                .fantasia = cliente.Fantasia,
                .email = cliente.Email,
                .codCidade = cliente.CodCidade,
                .complemento = Left(cliente.Complemento, 60),
                .pais = If(cliente.Pais, "BRASIL"),
                .codigoIBGEPais = If(cliente.CodigoIBGEPais, "1058"),
                .tipoContribuinte = cliente.TipoContribuinte,
                .inscricaoSuframa = cliente.InscricaoSuframa,
                .inscricaoMunicipal = cliente.InscricaoMunicipal
            }, _trans) > 0 Then
                Flag = True
            End If
        Catch ex As Exception
            Flag = False
        End Try
        Return Flag
    End Function

    ''' <summary>
    ''' Inserts a city whose code is MAX(cod)+1 over alid005, read within the transaction: a highest
    ''' code of 57 gives 58, and an empty table gives 1. Returns the new code as text, or an empty
    ''' string when nothing was inserted or the statement failed.
    ''' </summary>
    Public Function IncluirCidade(cidade As Percistencia.Cidade) As String Implements Icliente.IncluirCidade
        Dim LcCodigo As String = ""
        Try
            ' Pega o próximo código disponível
            Dim sqlMax As String = "SELECT MAX(CAST(cod AS INT)) AS MaxCod FROM alid005"
            Dim maxCod = _conn.QueryFirstOrDefault(Of Integer?)(sqlMax, transaction:=_trans)
            Dim novoCod As Integer = If(maxCod.HasValue, maxCod.Value + 1, 1)

            Dim sql As String = "INSERT INTO Alid005 (Cod, Nome, Estado, CodigoIBGEMunicipio, CodigoIBGEEstado) VALUES (@cod, @nome, @estado, @codigoIBGEMunicipio, @codigoIBGEEstado)"
            If _conn.Execute(sql, New With {
                .cod = novoCod,
                .nome = cidade.Nome,
                .estado = cidade.Estado,
                .codigoIBGEMunicipio = cidade.IBGECidade,
                .codigoIBGEEstado = cidade.IBGEEstado
            }, _trans) > 0 Then
                LcCodigo = novoCod.ToString()
            End If
        Catch ex As Exception
            LcCodigo = ""
        End Try
        Return LcCodigo
    End Function

    ''' <summary>
    ''' Inserts a reduced client record with no defaults: Nothing fields are sent as NULL, and
    ''' Complemento is not truncated. Returns Dapper's affected-row count, normally 1, or 0 on
    ''' failure.
    ''' </summary>
    Public Function Gravar_DadosNF(Cliente As Cliente) As Integer Implements Icliente.Gravar_DadosNF
        Dim LcRetorno As Integer = 0
        Try
            Dim sql As String = "INSERT INTO tblCliente (NomeCliente, CGC, CPF, Bairro, Rua, CEP, UF, Numero, Complemento, codcidade, Cidade, Fone1, email, Ativo, TipoCliente) " &
                           "VALUES (@nome, @cnpj, @cpf, @bairro, @endereco, @cep, @uf, @numero, @complemento, @codCidade, @cidade, @fone1, @email, @ativo, @tipoCliente)"
            LcRetorno = _conn.Execute(sql, New With {
                .nome = Cliente.Nome,
                .cnpj = Cliente.CNPJ,
                .cpf = Cliente.CPF,
                .bairro = Cliente.Bairro,
                .endereco = Cliente.Endereco,
                .cep = Cliente.CEP,
                .uf = Cliente.Estado,
                .numero = Cliente.Numero,
                .complemento = Cliente.Complemento,
                .codCidade = Cliente.CodCidade,
                .cidade = Cliente.Cidade,
                .fone1 = Cliente.Fone1,
                .email = Cliente.Email,
                .ativo = 1,
                .tipoCliente = If(Cliente.Juridico, "Jurídico", "Físico")
            }, _trans)
        Catch ex As Exception
            LcRetorno = 0
        End Try
        Return LcRetorno
    End Function

    ''' <summary>
    ''' Saves by code: it counts rows with CodCliente equal to Codigo, then delegates to Alterar
    ''' when one exists and to Incluir otherwise. For example, code "15" with a stored row updates
    ''' that row, while a code with no row inserts a new client without using the given code.
    ''' </summary>
    Public Function Gravar(Cliente As Cliente) As Boolean Implements Icliente.Gravar
        Dim LcRetorno As Boolean = False
        Try
            If Cliente.TipoContribuinte Is Nothing Then
                If Cliente.InscricaoEstadual IsNot Nothing AndAlso Cliente.InscricaoEstadual.Length > 0 Then
                    If Cliente.InscricaoEstadual.LastIndexOf("ISENT") > -1 Then
                        Cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
                    Else
                        Cliente.TipoContribuinte = "1 - Contribuinte ICMS"
                    End If
                Else
                    Cliente.TipoContribuinte = "9 - Contribuinte isento de Inscrição"
                End If
            End If

            Dim sql As String = "SELECT COUNT(*) FROM tblCliente WHERE CodCliente = @codigo"
            Dim count = _conn.QueryFirstOrDefault(Of Integer)(sql, New With {.codigo = Cliente.Codigo}, _trans)

            If count > 0 Then
                LcRetorno = Alterar(Cliente)
            Else
                LcRetorno = Incluir(Cliente)
            End If
        Catch ex As Exception
            LcRetorno = False
        End Try
        Return LcRetorno
    End Function

    ''' <summary>
    ''' The code arrives as text and goes through CLng, so a non-numeric value throws inside the Try
    ''' and returns False, as does a code that matches no row.
    ''' </summary>
    Public Function Excluir(Codigo As String) As Boolean Implements Icliente.Excluir
        Dim Flag As Boolean = False
        Try
            Dim sql As String = "DELETE FROM tblCliente WHERE CodCliente = @codigo"
            If _conn.Execute(sql, New With {.codigo = CLng(Codigo)}, _trans) > 0 Then
                Flag = True
            End If
        Catch ex As Exception
            Flag = False
        End Try
        Return Flag
    End Function

    ''' <summary>
    ''' Builds one query from whichever filters are non-empty, all joined with AND after WHERE 1=1
    ''' and ordered by name; with no filters every client is returned.
    ''' </summary>
    Public Function Pesquisa(Optional IdCliente As String = "", Optional Nome As String = "", Optional Cnpj As String = "",
                         Optional CPF As String = "", Optional QualquerParte As Boolean = False,
                         Optional Cidade As String = "", Optional Bairro As String = "",
                         Optional Fantasia As String = "", Optional LcCabecalho As Boolean = False,
                         Optional LcDadosCupom As Boolean = False) As List(Of Cliente) Implements Icliente.Pesquisa
        Dim Lista As New List(Of Cliente)
        Try
            Dim sql As String = ""
            Dim parameters As New Dictionary(Of String, Object)

            ' LcCabecalho takes precedence over LcDadosCupom here, just as in CriaLista, which
            ' receives both flags at the end so that its copying follows the same mode.
            If LcCabecalho Then
                sql = "SELECT CodCliente, NomeCliente FROM tblCliente WHERE 1=1"
            ElseIf LcDadosCupom Then
                sql = "SELECT CodCliente, NomeCliente, CGC, CPF, Bairro, CEP, UF, Numero, Complemento, Rua, " &
                  "Cidade, CodCidade, Fone1, Email, TipoCliente FROM tblCliente WHERE 1=1"
            Else
                sql = "SELECT * FROM tblCliente WHERE 1=1"
            End If

            ' A non-numeric IdCliente is ignored rather than rejected, so the search runs without
            ' a code filter.
            If Not String.IsNullOrEmpty(IdCliente) AndAlso IsNumeric(IdCliente) Then
                sql &= " AND CodCliente = @idCliente"
                parameters.Add("idCliente", CLng(IdCliente))
            End If

            If Not String.IsNullOrEmpty(Nome) Then
                ' QualquerParte switches from a prefix match to a contains match, so "ana" becomes
                ' "%ana%" instead of "ana%".
                If QualquerParte Then
                    sql &= " AND NomeCliente LIKE @nome"
                    parameters.Add("nome", "%" & Nome & "%")
                Else
                    sql &= " AND NomeCliente LIKE @nome"
                    parameters.Add("nome", Nome & "%")
                End If
            End If

            If Not String.IsNullOrEmpty(Cnpj) Then
                ' Normalized the same way as in PesquisaCliente_CNPJ before the exact comparison
                ' on CGC.
                Cnpj = ValidadorCNPJAlfanumerico.Normalizar(Cnpj)
                sql &= " AND CGC = @cnpj"
                parameters.Add("cnpj", Cnpj)
            End If

            If Not String.IsNullOrEmpty(CPF) Then
                sql &= " AND CPF = @cpf"
                parameters.Add("cpf", CPF)
            End If

            ' Cidade and Bairro, like CPF, must match exactly, while Fantasia below is a prefix
            ' match.
            If Not String.IsNullOrEmpty(Cidade) Then
                sql &= " AND Cidade = @cidade"
                parameters.Add("cidade", Cidade)
            End If

            If Not String.IsNullOrEmpty(Bairro) Then
                sql &= " AND Bairro = @bairro"
                parameters.Add("bairro", Bairro)
            End If

            If Not String.IsNullOrEmpty(Fantasia) Then
                sql &= " AND fantasia LIKE @fantasia"
                parameters.Add("fantasia", Fantasia & "%")
            End If

            sql &= " ORDER BY NomeCliente"

            Dim resultados = _conn.Query(Of Cliente)(sql, parameters, _trans).ToList()
            ' Returns Nothing only when building or running the query throws; mapping errors
            ' inside CriaLista produce a partial list instead.
            Lista = CriaLista(resultados, LcCabecalho, LcDadosCupom)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

End Class
