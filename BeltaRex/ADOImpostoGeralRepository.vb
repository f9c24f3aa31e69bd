' Stores and reads the tax rule rows of the ImpostoGeral table on Access, MySQL or SQL Server
' through the generic ADO.NET interfaces. The repository either opens its own connection through
' AcessoDadosST, and then owns and disposes it, or works on a connection supplied by the caller.
' Reads pass through Consulta into a DataTable and MapRow, while Salvar normalizes the entity,
' checks it against the whole current table, then inserts or updates it and fetches the new Id.
' All SQL is written with @name placeholders, and CriaComando rewrites them to positional "?"
' markers only for Access. UltimoIdInserido must run right after the INSERT on the same
' connection.
Imports System.Text.RegularExpressions
Imports AcessoDados.AcessoDadosST

Public Class ADOImpostoGeralRepository
    Implements IImpostoGeral
    Implements IDisposable

    ''' <summary>
    ''' Normalized names of the supported databases; _tipoBanco always holds one of them and selects
    ''' the SQL dialect, the identity query and the parameter style.
    ''' </summary>
    Private Const BancoAccess As String = "ACCESS"
    Private Const BancoMySql As String = "MYSQL"
    Private Const BancoSqlServer As String = "SQLSERVER"

    ''' <summary>
    ''' Shared by ListarTodos and ObterPorId; MapRow reads columns by name, so their order here does
    ''' not matter.
    ''' </summary>
    Private Const Colunas As String =
         "Id, CFOP, Abrangencia, TipoCliente, CfopNaoContribuinte, CST, OrigemProduto, " &
        "AliquotaIcms, ReducaoBase, ModalidadeBc, ModalidadeBcSt, Mva, AliquotaIcmsSt, ReducaoBaseSt, " &
        "CstIpi, AliquotaIpi, CstPisCofins, AliquotaPis, AliquotaCofins, InformacaoComplementar, " &
        "Ativo, DataAlteracao"

    ''' <summary>
    ''' Id is left out because each dialect generates it (COUNTER, AUTO_INCREMENT, IDENTITY); Salvar
    ''' reads it back with UltimoIdInserido.
    ''' </summary>
    Private Const SqlInserir As String =
         "INSERT INTO ImpostoGeral (CFOP, Abrangencia, TipoCliente, CfopNaoContribuinte, " &
        "CST, OrigemProduto, AliquotaIcms, ReducaoBase, ModalidadeBc, ModalidadeBcSt, Mva, " &
        "AliquotaIcmsSt, ReducaoBaseSt, CstIpi, AliquotaIpi, CstPisCofins, AliquotaPis, " &
        "AliquotaCofins, InformacaoComplementar, Ativo, DataAlteracao) " &
        "VALUES (@CFOP, @Abrangencia, @TipoCliente, @CfopNaoContribuinte, @CST, @OrigemProduto, " &
        "@AliquotaIcms, @ReducaoBase, @ModalidadeBc, @ModalidadeBcSt, @Mva, @AliquotaIcmsSt, " &
        "@ReducaoBaseSt, @CstIpi, @AliquotaIpi, @CstPisCofins, @AliquotaPis, @AliquotaCofins, " &
        "@InformacaoComplementar, @Ativo, @DataAlteracao)"

    Private Const SqlAtualizar As String =
         "UPDATE ImpostoGeral SET " &
        "CFOP = @CFOP, Abrangencia = @Abrangencia, TipoCliente = @TipoCliente, " &
        "CfopNaoContribuinte = @CfopNaoContribuinte, CST = @CST, OrigemProduto = @OrigemProduto, " &
        "AliquotaIcms = @AliquotaIcms, ReducaoBase = @ReducaoBase, ModalidadeBc = @ModalidadeBc, " &
        "ModalidadeBcSt = @ModalidadeBcSt, Mva = @Mva, AliquotaIcmsSt = @AliquotaIcmsSt, " &
        "ReducaoBaseSt = @ReducaoBaseSt, CstIpi = @CstIpi, AliquotaIpi = @AliquotaIpi, " &
        "CstPisCofins = @CstPisCofins, AliquotaPis = @AliquotaPis, AliquotaCofins = @AliquotaCofins, " &
        "InformacaoComplementar = @InformacaoComplementar, Ativo = @Ativo, " &
        "DataAlteracao = @DataAlteracao " &
        "WHERE Id = @Id"

    ''' <summary>
    ''' Access stores the rates as DOUBLE, which is why AdicionaParametro converts Decimal values to
    ''' Double for this database; the text sizes match the limits in Normaliza.
    ''' </summary>
    Private Const CriaAccess As String =
         "CREATE TABLE ImpostoGeral (" &
        "Id COUNTER CONSTRAINT PK_ImpostoGeral PRIMARY KEY, " &
        "CFOP TEXT(4), Abrangencia TEXT(10), TipoCliente TEXT(20), CfopNaoContribuinte TEXT(4), " &
        "CST TEXT(3), OrigemProduto TEXT(1), AliquotaIcms DOUBLE, ReducaoBase DOUBLE, " &
        "ModalidadeBc TEXT(50), ModalidadeBcSt TEXT(50), Mva DOUBLE, AliquotaIcmsSt DOUBLE, " &
        "ReducaoBaseSt DOUBLE, CstIpi TEXT(2), AliquotaIpi DOUBLE, CstPisCofins TEXT(2), " &
        "AliquotaPis DOUBLE, AliquotaCofins DOUBLE, InformacaoComplementar TEXT(250), " &
        "Ativo YESNO, DataAlteracao DATETIME" &
        ")"

    ''' <summary>
    ''' DECIMAL(9,4) keeps four decimal places and at most five integer digits, so the largest rate
    ''' is 99999.9999.
    ''' </summary>
    Private Const CriaMySql As String =
         "CREATE TABLE ImpostoGeral (" &
        "Id INT AUTO_INCREMENT PRIMARY KEY, " &
        "CFOP VARCHAR(4), Abrangencia VARCHAR(10), TipoCliente VARCHAR(20), CfopNaoContribuinte VARCHAR(4), " &
        "CST VARCHAR(3), OrigemProduto VARCHAR(1), AliquotaIcms DECIMAL(9,4), ReducaoBase DECIMAL(9,4), " &
        "ModalidadeBc VARCHAR(50), ModalidadeBcSt VARCHAR(50), Mva DECIMAL(9,4), " &
        "AliquotaIcmsSt DECIMAL(9,4), ReducaoBaseSt DECIMAL(9,4), CstIpi VARCHAR(2), " &
        "AliquotaIpi DECIMAL(9,4), CstPisCofins VARCHAR(2), AliquotaPis DECIMAL(9,4), " &
        "AliquotaCofins DECIMAL(9,4), InformacaoComplementar VARCHAR(250), " &
        "Ativo TINYINT(1), DataAlteracao DATETIME" &
        ") ENGINE=InnoDB"

    Private Const CriaSqlServer As String =
         "CREATE TABLE ImpostoGeral (" &
        "Id INT IDENTITY(1,1) PRIMARY KEY, " &
        "CFOP VARCHAR(4), Abrangencia VARCHAR(10), TipoCliente VARCHAR(20), CfopNaoContribuinte VARCHAR(4), " &
        "CST VARCHAR(3), OrigemProduto VARCHAR(1), AliquotaIcms DECIMAL(9,4), ReducaoBase DECIMAL(9,4), " &
        "ModalidadeBc VARCHAR(50), ModalidadeBcSt VARCHAR(50), Mva DECIMAL(9,4), " &
        "AliquotaIcmsSt DECIMAL(9,4), ReducaoBaseSt DECIMAL(9,4), CstIpi VARCHAR(2), " &
        "AliquotaIpi DECIMAL(9,4), CstPisCofins VARCHAR(2), AliquotaPis DECIMAL(9,4), " &
        "AliquotaCofins DECIMAL(9,4), InformacaoComplementar VARCHAR(250), " &
        "Ativo BIT, DataAlteracao DATETIME" &
        ")"

    ''' <summary>
    ''' Either opened by the parameterless constructor or supplied by the caller; _donoDaConexao
    ''' records which, and Dispose closes it only when it was opened here.
    ''' </summary>
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _tipoBanco As String
    Private ReadOnly _donoDaConexao As Boolean
    ''' <summary>
    ''' Set only by the parameterless constructor; it stays Nothing when a connection is supplied.
    ''' </summary>
    Private ClAcesso As AcessoDados.AcessoDadosST

    ''' <summary>
    ''' Makes Dispose idempotent.
    ''' </summary>
    Private _descartado As Boolean

    Private Shared ReadOnly ExpParametro As New Regex("(?<![@\w])@([A-Za-z_]\w*)", RegexOptions.Compiled)

    ''' <summary>
    ''' If opening the connection or mapping the database type fails, including
    ''' NotSupportedException from NomeDoTipo after the connection is already open, both the
    ''' connection and ClAcesso are disposed before rethrowing, so no half-built instance holds
    ''' them.
    ''' </summary>
    Public Sub New()
        InciciaAcessoBase()

        Dim c As IDbConnection = Nothing
        Try
            c = ClAcesso.AbreConexao(False, True)
            _tipoBanco = NomeDoTipo(ClAcesso.TipoBanco)
        Catch
            Try
                If c IsNot Nothing Then c.Dispose()
            Catch
            End Try
            Try
                If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            Catch
            End Try
            Throw
        End Try

        _conn = c
        _donoDaConexao = True
    End Sub

    ''' <summary>
    ''' The caller keeps ownership of the connection, and it may arrive closed because
    ''' GarantirAberta opens it on first use. The type is normalized before validation, so " mysql "
    ''' becomes "MYSQL", while Nothing becomes "" and is rejected.
    ''' </summary>
    Public Sub New(conexao As IDbConnection, tipoBanco As String)
        If conexao Is Nothing Then Throw New ArgumentNullException(NameOf(conexao))

        Dim tipo = (If(tipoBanco, "")).Trim().ToUpperInvariant()
        If tipo <> BancoAccess AndAlso tipo <> BancoMySql AndAlso tipo <> BancoSqlServer Then
            Throw New ArgumentException("tipoBanco deve ser ACCESS, MYSQL ou SQLSERVER.", NameOf(tipoBanco))
        End If

        _conn = conexao
        _tipoBanco = tipo
        _donoDaConexao = False
    End Sub

    ''' <summary>
    ''' The project and system names come from the UtilNFe globals when they are set, otherwise from
    ''' AcessoDados.Utilitarios.
    ''' </summary>
    Private Sub InciciaAcessoBase()
        ClAcesso = AcessoDados.AcessoDadosST.GetClasseConexao(False)
        ClAcesso.NomeProjeto = CStr(IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto))
        ClAcesso.SistemaImplementado = CStr(IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado))
    End Sub

    ''' <summary>
    ''' Converts the library enum to one of the constants; any other database kind is refused.
    ''' </summary>
    Private Shared Function NomeDoTipo(tipo As AcessoDados.AcessoDadosST.TipodoBanco) As String
        Select Case tipo
            Case AcessoDados.AcessoDadosST.TipodoBanco.Access : Return BancoAccess
            Case AcessoDados.AcessoDadosST.TipodoBanco.MySql : Return BancoMySql
            Case AcessoDados.AcessoDadosST.TipodoBanco.SqlServer : Return BancoSqlServer
            Case Else
                Throw New NotSupportedException("ImpostoGeral nao suporta o banco " & tipo.ToString() & ".")
        End Select
    End Function

    ''' <summary>
    ''' Reads the whole table. ListarAtivos, ObterPadraoPisCofins and Salvar all filter this list in
    ''' memory, so each of those calls reads every row.
    ''' </summary>
    Public Function ListarTodos() As List(Of ImpostoGeral) Implements IImpostoGeral.ListarTodos
        Dim lista As New List(Of ImpostoGeral)()
        Dim dados = Consulta("SELECT " & Colunas & " FROM ImpostoGeral ORDER BY CFOP, Abrangencia, TipoCliente, Id", Nothing)
        For Each linha As DataRow In dados.Rows
            lista.Add(MapRow(linha))
        Next
        Return lista
    End Function

    Public Function ListarAtivos() As List(Of ImpostoGeral) Implements IImpostoGeral.ListarAtivos
        ' Rows whose Ativo column is NULL count as active, because MapRow maps DBNull to True.
        Return ListarTodos().Where(Function(x) x.Ativo).ToList()
    End Function

    ''' <summary>
    ''' Returns Nothing when no row has that Id.
    ''' </summary>
    Public Function ObterPorId(id As Integer) As ImpostoGeral Implements IImpostoGeral.ObterPorId
        Dim dados = Consulta("SELECT " & Colunas & " FROM ImpostoGeral WHERE Id = @Id",
                           UmParametro("Id", id))
        If dados.Rows.Count = 0 Then Return Nothing
        Return MapRow(dados.Rows(0))
    End Function

    Public Function ObterPadraoPisCofins() As ImpostoGeral Implements IImpostoGeral.ObterPadraoPisCofins
        ' Returns the first active row flagged EhPadraoPisCofins in ListarTodos order, or Nothing.
        Return ListarTodos().FirstOrDefault(Function(x) x.EhPadraoPisCofins AndAlso x.Ativo)
    End Function

    ''' <summary>
    ''' NULL text becomes "" and NULL numbers become 0, Ativo NULL becomes True, and DataAlteracao
    ''' NULL becomes Date.MinValue, so callers never see DBNull.
    ''' </summary>
    Private Shared Function MapRow(row As DataRow) As ImpostoGeral
        Return New ImpostoGeral With {
            .Id = Convert.ToInt32(row("Id")),
            .CFOP = Texto(row("CFOP")),
            .Abrangencia = Texto(row("Abrangencia")),
            .TipoCliente = Texto(row("TipoCliente")),
            .CfopNaoContribuinte = Texto(row("CfopNaoContribuinte")),
            .CST = Texto(row("CST")),
            .OrigemProduto = Texto(row("OrigemProduto")),
            .AliquotaIcms = Numero(row("AliquotaIcms")),
            .ReducaoBase = Numero(row("ReducaoBase")),
            .ModalidadeBc = Texto(row("ModalidadeBc")),
            .ModalidadeBcSt = Texto(row("ModalidadeBcSt")),
            .Mva = Numero(row("Mva")),
            .AliquotaIcmsSt = Numero(row("AliquotaIcmsSt")),
            .ReducaoBaseSt = Numero(row("ReducaoBaseSt")),
            .CstIpi = Texto(row("CstIpi")),
            .AliquotaIpi = Numero(row("AliquotaIpi")),
            .CstPisCofins = Texto(row("CstPisCofins")),
            .AliquotaPis = Numero(row("AliquotaPis")),
            .AliquotaCofins = Numero(row("AliquotaCofins")),
            .InformacaoComplementar = Texto(row("InformacaoComplementar")),
            .Ativo = IsDBNull(row("Ativo")) OrElse Convert.ToBoolean(row("Ativo")),
            .DataAlteracao = If(IsDBNull(row("DataAlteracao")),
                                Date.MinValue,
                                Convert.ToDateTime(row("DataAlteracao")))
        }
    End Function

    Private Shared Function Texto(valor As Object) As String
        If valor Is Nothing OrElse IsDBNull(valor) Then Return ""
        Return Convert.ToString(valor)
    End Function

    Private Shared Function Numero(valor As Object) As Decimal
        If valor Is Nothing OrElse IsDBNull(valor) Then Return 0D
        ' Convert.ToDecimal accepts both the Double read from Access and the Decimal read from the
        ' other databases.
        Return Convert.ToDecimal(valor)
    End Function

    ''' <summary>
    ''' Returns the saved Id. Every check runs against one snapshot of the table read after
    ''' normalization, and nothing is written unless all the checks pass.
    ''' </summary>
    Public Function Salvar(entidade As ImpostoGeral) As Integer Implements IImpostoGeral.Salvar
        If entidade Is Nothing Then Throw New ArgumentNullException(NameOf(entidade))
        Normaliza(entidade)

        Dim lista = ListarTodos()

        ' A new company default reuses the existing default's Id, so it updates instead of
        ' inserting. Example: the default row has Id 7 and a new entity with blank CFOP arrives
        ' with Id 0, so its Id becomes 7 and the UPDATE path runs.
        If entidade.Id = 0 AndAlso entidade.EhPadraoPisCofins Then
            Dim existente = lista.FirstOrDefault(Function(x) x.EhPadraoPisCofins)
            If existente IsNot Nothing Then entidade.Id = existente.Id
        End If

        ' A positive Id that is not in the table is refused instead of running an UPDATE that
        ' would affect no row.
        If entidade.Id > 0 AndAlso Not lista.Any(Function(x) x.Id = entidade.Id) Then
            Throw New InvalidOperationException(
                "Linha do imposto geral nao encontrada (Id " & entidade.Id & ").")
        End If

        ' Turning an existing row into the default is refused while another row is already the
        ' default.
        If entidade.Id > 0 AndAlso entidade.EhPadraoPisCofins Then
            Dim padraoOutra = lista.FirstOrDefault(Function(x) x.EhPadraoPisCofins AndAlso x.Id <> entidade.Id)
            If padraoOutra IsNot Nothing Then
                Throw New InvalidOperationException(
                    "Já existe a linha do PIS/COFINS padrão da empresa (CFOP em branco). " &
                    "Edite a linha " & padraoOutra.Id & " em vez de criar outra.")
            End If
        End If

        ' Among active rows, CFOP + Abrangencia + TipoCliente must be unique, compared
        ' case-insensitively against trimmed stored values. Inactive rows are ignored on both
        ' sides, so saving with Ativo False skips this check.
        If entidade.Ativo AndAlso lista.FirstOrDefault(Function(x) x.Ativo AndAlso
                                                                   x.Id <> entidade.Id AndAlso
                                                                   String.Equals(x.CFOP.Trim(), entidade.CFOP, StringComparison.OrdinalIgnoreCase) AndAlso
                                                                   String.Equals(x.Abrangencia.Trim(), entidade.Abrangencia, StringComparison.OrdinalIgnoreCase) AndAlso
                                                                   String.Equals(x.TipoCliente.Trim(), entidade.TipoCliente, StringComparison.OrdinalIgnoreCase)) IsNot Nothing Then
            Throw New InvalidOperationException(
                "Já existe linha para " & entidade.CFOP & " · " & entidade.Abrangencia & " · " & entidade.TipoCliente & ".")
        End If

        ' ParametrosDe also stamps entidade.DataAlteracao with the same value it sends to the
        ' database.
        Dim param = ParametrosDe(entidade)

        If entidade.Id = 0 Then
            Executa(SqlInserir, param)
            ' Must follow the INSERT on the same connection, because both identity queries report
            ' the last value generated on that connection.
            entidade.Id = UltimoIdInserido(entidade)
        Else
            ' Id is added only here; on the non-Access path every dictionary entry becomes a
            ' parameter, so the INSERT dictionary carries no Id.
            param("Id") = entidade.Id
            Executa(SqlAtualizar, param)
        End If

        Return entidade.Id
    End Function

    Public Function Excluir(id As Integer) As Boolean Implements IImpostoGeral.Excluir
        ' True when at least one row was deleted; an unknown Id gives False.
        Return Executa("DELETE FROM ImpostoGeral WHERE Id = @Id", UmParametro("Id", id)) > 0
    End Function

    Private Shared Sub Normaliza(e As ImpostoGeral)
        e.CFOP = (If(e.CFOP, "")).Trim()
        e.Abrangencia = (If(e.Abrangencia, "")).Trim().ToUpperInvariant()
        e.TipoCliente = (If(e.TipoCliente, "")).Trim().ToUpperInvariant()

        ' Sem CFOP = padrão da empresa: alcança todas as operações e clientes.
        If e.CFOP.Length = 0 Then
            e.Abrangencia = "TODAS"
            e.TipoCliente = "TODOS"
        End If
        If e.Abrangencia.Length = 0 Then e.Abrangencia = "TODAS"
        If e.TipoCliente.Length = 0 Then e.TipoCliente = "TODOS"

        e.CfopNaoContribuinte = (If(e.CfopNaoContribuinte, "")).Trim()
        ' These fields are only changed from Nothing to "", not trimmed, so surrounding spaces
        ' count toward their length limits.
        e.CST = If(e.CST, "")
        e.OrigemProduto = If(e.OrigemProduto, "")
        e.ModalidadeBc = If(e.ModalidadeBc, "")
        e.ModalidadeBcSt = If(e.ModalidadeBcSt, "")
        e.CstIpi = If(e.CstIpi, "")
        e.CstPisCofins = If(e.CstPisCofins, "")
        e.InformacaoComplementar = If(e.InformacaoComplementar, "")

        ' Each limit equals the column size in the CREATE TABLE statements.
        ValidaTamanho("CFOP", e.CFOP, 4)
        ValidaTamanho("Abrangência", e.Abrangencia, 10)
        ValidaTamanho("Tipo de cliente", e.TipoCliente, 20)
        ValidaTamanho("CFOP do não contribuinte", e.CfopNaoContribuinte, 4)
        ValidaTamanho("CST", e.CST, 3)
        ValidaTamanho("Origem do produto", e.OrigemProduto, 1)
        ValidaTamanho("Modalidade da BC", e.ModalidadeBc, 50)
        ValidaTamanho("Modalidade da BC ST", e.ModalidadeBcSt, 50)
        ValidaTamanho("CST do IPI", e.CstIpi, 2)
        ValidaTamanho("CST do PIS/COFINS", e.CstPisCofins, 2)
        ValidaTamanho("Informação complementar", e.InformacaoComplementar, 250)
    End Sub

    Private Shared Sub ValidaTamanho(campo As String, valor As String, maximo As Integer)
        If valor.Length > maximo Then
            ' The display name of the field is passed as ParamName.
            Throw New ArgumentException(campo & " aceita no máximo " & maximo & " caracteres.", campo)
        End If
    End Sub

    Private Shared Function ParametrosDe(e As ImpostoGeral) As Dictionary(Of String, Object)
        ' Case-insensitive keys without "@", so CriaComando finds the value for "@cfop" or "@CFOP"
        ' alike; the non-Access path adds the "@" prefix itself.
        Dim p As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        p("CFOP") = e.CFOP
        p("Abrangencia") = e.Abrangencia
        p("TipoCliente") = e.TipoCliente
        p("CfopNaoContribuinte") = e.CfopNaoContribuinte
        p("CST") = e.CST
        p("OrigemProduto") = e.OrigemProduto
        p("AliquotaIcms") = e.AliquotaIcms
        p("ReducaoBase") = e.ReducaoBase
        p("ModalidadeBc") = e.ModalidadeBc
        p("ModalidadeBcSt") = e.ModalidadeBcSt
        p("Mva") = e.Mva
        p("AliquotaIcmsSt") = e.AliquotaIcmsSt
        p("ReducaoBaseSt") = e.ReducaoBaseSt
        p("CstIpi") = e.CstIpi
        p("AliquotaIpi") = e.AliquotaIpi
        p("CstPisCofins") = e.CstPisCofins
        p("AliquotaPis") = e.AliquotaPis
        p("AliquotaCofins") = e.AliquotaCofins
        p("InformacaoComplementar") = e.InformacaoComplementar
        p("Ativo") = e.Ativo

        Dim agora = DateTime.Now
        ' Truncates to whole seconds, so 12:00:05.734 becomes 12:00:05.000 and the value copied
        ' into the entity has no fractional part on any database.
        p("DataAlteracao") = New DateTime(agora.Ticks - (agora.Ticks Mod TimeSpan.TicksPerSecond))
        e.DataAlteracao = CDate(p("DataAlteracao"))
        Return p
    End Function

    Private Function UltimoIdInserido(e As ImpostoGeral) As Integer
        Dim sqlId As String
        Select Case _tipoBanco
            Case BancoMySql : sqlId = "SELECT LAST_INSERT_ID()"
            Case BancoSqlServer : sqlId = "SELECT @@IDENTITY"
            Case Else : sqlId = "SELECT @@IDENTITY"
        End Select

        Dim id As Integer = 0
        Using cmd = CriaComando(sqlId, Nothing)
            Dim r = cmd.ExecuteScalar()
            If r IsNot Nothing AndAlso Not IsDBNull(r) Then id = Convert.ToInt32(r)
        End Using

        ' Access fallback: the largest Id carrying the same key triple, which with an increasing
        ' counter is the row just inserted.
        If id = 0 AndAlso _tipoBanco = BancoAccess Then
            Dim pAcha As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            pAcha("CFOP") = e.CFOP
            pAcha("Abrangencia") = e.Abrangencia
            pAcha("TipoCliente") = e.TipoCliente

            Using cmd = CriaComando(
                "SELECT MAX(Id) FROM ImpostoGeral WHERE CFOP = @CFOP AND " &
                "Abrangencia = @Abrangencia AND TipoCliente = @TipoCliente", pAcha)
                Dim r = cmd.ExecuteScalar()
                If r IsNot Nothing AndAlso Not IsDBNull(r) Then id = Convert.ToInt32(r)
            End Using
        End If

        If id = 0 Then
            Throw New InvalidOperationException("O banco nao devolveu o Id da linha inserida.")
        End If
        Return id
    End Function

    ''' <summary>
    ''' The connection is opened first because TabelaExiste calls CriaComando directly, without
    ''' going through Consulta or Executa. Access is the default branch, matching the constructors,
    ''' which only allow the three known types.
    ''' </summary>
    Public Sub CriarTabelaSeNaoExistir() Implements IImpostoGeral.CriarTabelaSeNaoExistir
        GarantirAberta()
        If TabelaExiste() Then Return

        Select Case _tipoBanco
            Case BancoMySql : Executa(CriaMySql, Nothing)
            Case BancoSqlServer : Executa(CriaSqlServer, Nothing)
            Case Else : Executa(CriaAccess, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Any exception counts as "table missing". WHERE 1 = 0 returns no rows, so the query only
    ''' makes the database resolve the table and its Id column. If the failure had another cause,
    ''' the CREATE that follows is what raises the error.
    ''' </summary>
    Private Function TabelaExiste() As Boolean
        Try
            Using cmd = CriaComando("SELECT Id FROM ImpostoGeral WHERE 1 = 0", Nothing)
                Using leitor = cmd.ExecuteReader()
                End Using
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same case-insensitive comparer as ParametrosDe, so placeholder lookups behave
    ''' identically.
    ''' </summary>
    Private Shared Function UmParametro(nome As String, valor As Object) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {nome, valor}
        }
    End Function

    Private Sub GarantirAberta()
        ' Opens only when needed and leaves the connection open afterwards; an owned connection is
        ' closed by Dispose.
        If _conn.State <> ConnectionState.Open Then _conn.Open()
    End Sub

    ''' <summary>
    ''' All rows are loaded before the reader is closed, so the returned table has no link to the
    ''' connection.
    ''' </summary>
    Private Function Consulta(sql As String, valores As Dictionary(Of String, Object)) As DataTable
        GarantirAberta()
        Dim dt As New DataTable()
        Using cmd = CriaComando(sql, valores)
            Using leitor = cmd.ExecuteReader()
                dt.Load(leitor)
            End Using
        End Using
        Return dt
    End Function

    Private Function Executa(sql As String, valores As Dictionary(Of String, Object)) As Integer
        GarantirAberta()
        Using cmd = CriaComando(sql, valores)
            ' Returns the affected row count, which Excluir uses to report success.
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function CriaComando(sql As String, valores As Dictionary(Of String, Object)) As IDbCommand
        Dim cmd = _conn.CreateCommand()
        cmd.CommandType = CommandType.Text

        If _tipoBanco = BancoAccess Then
            cmd.CommandText = ExpParametro.Replace(sql,
                Function(m As Match) As String
                    Dim nome As String = m.Groups(1).Value
                    If valores Is Nothing OrElse Not valores.ContainsKey(nome) Then
                        Throw New InvalidOperationException("Parametro sem valor: " & nome)
                    End If
                    AdicionaParametro(cmd, nome, valores(nome))
                    Return "?"
                End Function)
        Else
            cmd.CommandText = sql
            If valores IsNot Nothing Then
                For Each par In valores
                    AdicionaParametro(cmd, "@" & par.Key, par.Value)
                Next
            End If
        End If

        Return cmd
    End Function

    ''' <summary>
    ''' Nothing becomes DBNull. A Decimal becomes a Double for Access, whose columns are DOUBLE, and
    ''' keeps DbType.Decimal elsewhere. Any other type is left for the provider to infer.
    ''' </summary>
    Private Sub AdicionaParametro(cmd As IDbCommand, nome As String, valor As Object)
        Dim p = cmd.CreateParameter()
        p.ParameterName = nome

        If valor Is Nothing Then
            p.Value = DBNull.Value
        ElseIf TypeOf valor Is Decimal Then
            If _tipoBanco = BancoAccess Then
                p.DbType = DbType.Double
                p.Value = CDbl(CDec(valor))
            Else
                p.DbType = DbType.Decimal
                p.Value = valor
            End If
        Else
            p.Value = valor
        End If

        cmd.Parameters.Add(p)
    End Sub

    ''' <summary>
    ''' Releases only resources this instance opened. Each disposal swallows its own errors so that
    ''' the other is still attempted, and a supplied connection is left to the caller.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _descartado Then Return
        _descartado = True

        If _donoDaConexao Then
            Try
                If _conn IsNot Nothing Then _conn.Dispose()
            Catch
            End Try
            Try
                If ClAcesso IsNot Nothing Then ClAcesso.Dispose()
            Catch
            End Try
        End If
    End Sub

End Class
