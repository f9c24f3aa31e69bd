Imports System.Data
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports AcessoDados
Imports CytanexControleErros

''' <summary>
''' Repositorio ADO da entidade DIFAL padrao.
''' </summary>
Public Class ADODifalPadraoRepository
    Implements IDifalPadrao, IDisposable

    ' Prova de erro
    Public Event ErroOcorrido(ByVal Mensagem As String)

#Region "Constantes e configuracao"

    Private Const BancoAccess As String = "ACCESS"
    Private Const BancoMySql As String = "MYSQL"
    Private Const BancoSqlServer As String = "SQLSERVER"

    ''' <summary>Colunas-base da tabela DifalPadrao, presentes em qualquer versao.</summary>
    Private Const ColunasBase As String =
        "Id, CFOP, CST, Estado, PerInterEstadual, PerInterno, PerFCP, CalculoPorDentro, DataCriacao"

    ''' <summary>Colunas adicionais do PIS/COFINS, versao do DIFAL com PIS/COFINS.</summary>
    Private Const ColunasPisCofins As String =
        ", CstPisCofins, AliquotaPis, AliquotaCofins"

    ''' <summary>Bancos ja processados na adicao das colunas (chaves de conexao).</summary>
    Private Shared ReadOnly _colunasPisCofins As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' HashSet is not thread-safe, and the set is shared by all instances, so every access goes
    ''' through this lock.
    ''' </summary>
    Private Shared ReadOnly _lockColunas As New Object()

    Private Shared ReadOnly ExpParametro As New Regex("(?<![@\w])@([A-Za-z_]\w*)", RegexOptions.Compiled)

    ''' <summary>Colunas fisicamente Double (AliquotaPis/AliquotaCofins), que nao usam Currency no Access.</summary>
    Private Shared ReadOnly ColunasDouble As String() = {"AliquotaPis", "AliquotaCofins"}

#End Region

#Region "Acesso a dados"

    ' Conexao e transacao
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _injetada As Boolean
    Private _trans As IDbTransaction

    ' Conexao legada (quando nao foi passada pelo construtor)
    Private ClAcesso As AcessoDadosST

    ''' <summary>
    ''' Cria o repositorio usando a conexao legada.
    ''' </summary>
    Public Sub New()
        InciciaAcessoBase()
        _conn = ClAcesso.AbreConexao(False, True)
    End Sub

    ''' <summary>
    ''' Cria o repositorio usando uma conexao injetada.
    ''' </summary>
    Public Sub New(ByVal conexao As IDbConnection)
        If conexao Is Nothing Then
            Throw New ArgumentNullException(NameOf(conexao))
        End If
        _conn = conexao
        ' Marks the connection as caller-owned. Commit, Rollback and Dispose never close or
        ' dispose it, and reads use it directly.
        _injetada = True
    End Sub

    ''' <summary>
    ''' Inicia o acesso a dados
    ''' </summary>
    Public Sub InciciaAcessoBase()

        Try

            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(Gl_NomeProjeto IsNot Nothing, Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(Gl_SistemaImplementado IsNot Nothing, Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

        Catch ex As Exception
            Dim CErro As New ControleErro()
            CErro.ErroOcorrido("BeltaRex", "emitenteFenravan", ex.Message, "", "InciciaAcessoBase")
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro iniciando o banco de dados: " & ex.Message)
            If ClAcesso Is Nothing Then Throw
        End Try
    End Sub

    ''' <summary>
    ''' Cria as colunas do PIS/COFINS na tabela DifalPadrao quando ainda nao existem.
    ''' </summary>
    Public Sub AdicionarColunasPisCofinsSeNaoExistirem() Implements IDifalPadrao.AdicionarColunasPisCofinsSeNaoExistirem

        Dim TipoTexto As String
        Dim TipoValor As String
        Dim ComandoSql As String
        ' SQL Server's ALTER TABLE uses ADD without COLUMN. DECIMAL(9,4) holds up to
        ' 99999.9999.
        Select Case TipoDoBanco()
            Case BancoMySql
                TipoTexto = "VARCHAR(2)"
                TipoValor = "DECIMAL(9,4)"
                ComandoSql = "ADD COLUMN"
            Case BancoSqlServer
                TipoTexto = "VARCHAR(2)"
                TipoValor = "DECIMAL(9,4)"
                ComandoSql = "ADD"
            Case Else
                TipoTexto = "TEXT(2)"
                TipoValor = "DOUBLE"
                ComandoSql = "ADD COLUMN"
        End Select

        ' Each column is checked on its own, so a partly upgraded table receives only the
        ' missing ones.
        For Each Coluna In New String() {"CstPisCofins", "AliquotaPis", "AliquotaCofins"}

            If Not ColunaExiste(Coluna) Then
                If _trans IsNot Nothing AndAlso _trans.Connection IsNot Nothing Then
                    Throw New InvalidOperationException("Alteracao da tabela DifalPadrao nao pode rodar com uma transacao pendente.")
                End If
                Using Comando = NovoComando($"ALTER TABLE DifalPadrao {ComandoSql} {Coluna} {If(Coluna = "CstPisCofins", TipoTexto, TipoValor)}")
                    Comando.ExecuteNonQuery()
                End Using
            End If

        Next

        ' Processado: a partir daqui nao precisa ser verificado de novo neste banco
        SyncLock _lockColunas
            ' This line is reached only when every ALTER succeeded; an exception leaves the
            ' database out of the cache, so the next call checks again.
            _colunasPisCofins.Add(ChaveDoBanco())
        End SyncLock

    End Sub

    ''' <summary>
    ''' Garante a existencia das colunas do PIS/COFINS antes de ler ou gravar.
    ''' Devolve False quando as colunas nao existem nem podem ser criadas.
    ''' </summary>
    Public Function TemColunasPisCofins() As Boolean

        SyncLock _lockColunas
            ' The cache key is the connection string, shared by every instance, so two
            ' repositories on the same connection string check the schema only once between
            ' them.
            If _colunasPisCofins.Contains(ChaveDoBanco()) Then Return True
        End SyncLock

        ' Uma falha de permissao ou de conexao nao marca o banco como processado,
        ' a proxima chamada tenta criar novamente em vez de assumir que esta pronta
        Dim MotivoFalha As Exception = Nothing

        Try
            ' Cria as colunas no proprio banco, base antiga que nao as recebeu via update
            AdicionarColunasPisCofinsSeNaoExistirem()
            Return True
        Catch ex As Exception
            MotivoFalha = ex
        End Try

        ' Nada a criar: as colunas ja existem e apenas o cache em memoria esta frio
        If ColunaExiste("CstPisCofins") AndAlso
                ColunaExiste("AliquotaPis") AndAlso
                ColunaExiste("AliquotaCofins") Then
            SyncLock _lockColunas
                _colunasPisCofins.Add(ChaveDoBanco())
            End SyncLock
            Return True
        End If

        ' Tabela ausente, coluna nao criavel por falta de permissao, ou base antiga demais:
        ' falta o esquema, o que nao e erro de banco nem de comando, e uma versao incompativel
        RaiseEvent ErroOcorrido("PIS/COFINS do DIFAL padrão não está sendo gravado nem lido: " &
                                "não foi possível criar as colunas CstPisCofins, AliquotaPis e " &
                                "AliquotaCofins na tabela DifalPadrao " &
                                $"({MotivoFalha.Message}).")
        ' With False, reads select only the base columns and writes leave out the PIS/COFINS
        ' parameters, so those entity values are not stored.
        Return False

    End Function

    ''' <summary>
    ''' Indica se uma coluna existe na tabela DifalPadrao, provando com uma consulta
    ''' que nao traz dado algum.
    ''' </summary>
    Private Function ColunaExiste(ByVal coluna As String) As Boolean

        Try
            ' WHERE 1=0 returns no rows but still fails on an unknown column. Any exception,
            ' including a lost connection, is treated as "column missing".
            Using Comando = NovoComando($"SELECT {coluna} FROM DifalPadrao WHERE 1=0")
                Using Leitor = Comando.ExecuteReader()
                End Using
            End Using
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Chave que identifica o banco para o cache que marca as colunas do PIS/COFINS
    ''' como verificadas.
    ''' </summary>
    Private Function ChaveDoBanco() As String
        ' A Nothing connection string maps to the key "".
        Return If(_conn.ConnectionString, "")
    End Function

    ''' <summary>
    ''' Tipo do banco em uso, seja nas conexoes legadas ou nas injetadas.
    ''' </summary>
    Private Function TipoDoBanco() As String

        If _injetada Then
            ' Any OleDbConnection is treated as Access. Other providers are recognised only by
            ' their class name.
            If TypeOf _conn Is OleDbConnection Then Return BancoAccess

            Dim Classe = _conn.GetType().Name
            ' The MySQL test must stay before the SqlConnection test, because
            ' "MySqlConnection" also contains "SqlConnection" and would otherwise be taken as
            ' SQL Server.
            If Classe.IndexOf("MySql", StringComparison.OrdinalIgnoreCase) >= 0 Then Return BancoMySql
            If Classe.IndexOf("SqlConnection", StringComparison.OrdinalIgnoreCase) >= 0 Then Return BancoSqlServer
            Throw New NotSupportedException($"DifalPadrao nao suporta a conexao {Classe}.")
        End If

        Select Case ClAcesso.TipoBanco
            Case AcessoDadosST.TipodoBanco.Access
                Return BancoAccess
            Case AcessoDadosST.TipodoBanco.MySql
                Return BancoMySql
            Case AcessoDadosST.TipodoBanco.SQLServer
                Return BancoSqlServer
            Case Else
                Throw New NotSupportedException($"DifalPadrao nao suporta o banco {ClAcesso.TipoBanco.ToString()}.")
        End Select

    End Function

    ''' <summary>
    ''' Cria um comando extraindo os parametros nomeados do SQL.
    ''' No Access os parametros posicionais precisam ser empilhados uma
    ''' unica vez, na ordem em que aparecem, ou os valores se desalinham.
    ''' </summary>
    Private Function NovoComando(ByVal sql As String) As IDbCommand
        Return NovoComando(sql, Nothing)
    End Function

    Private Function NovoComando(ByVal sql As String, ByVal valores As Dictionary(Of String, Object)) As IDbCommand

        If _conn.State <> ConnectionState.Open Then _conn.Open()

        Dim cmd = _conn.CreateCommand()

        ' The OLE DB branch depends on the connection's actual type, not on TipoDoBanco.
        If TypeOf _conn Is OleDbConnection Then
            ' OLE DB takes only positional "?" markers, so each @name is swapped for "?" and
            ' its parameter is added at that moment, in text order. A name used twice adds two
            ' parameters, and a name missing from the dictionary throws before anything runs.
            cmd.CommandText = ExpParametro.Replace(sql, Function(m)
                                                            Dim nome = m.Groups(1).Value
                                                            If valores Is Nothing OrElse
                                                                    Not valores.ContainsKey(nome) Then
                                                                Throw New InvalidOperationException($"Parametro sem valor: {nome}")
                                                            End If
                                                            AdicionaParametro(cmd, nome, valores(nome), True)
                                                            Return "?"
                                                        End Function)
        Else
            ' Outside OLE DB every dictionary entry becomes an "@name" parameter, whether or
            ' not the SQL uses it.
            cmd.CommandText = sql
            If valores IsNot Nothing Then
                For Each par As KeyValuePair(Of String, Object) In valores
                    AdicionaParametro(cmd, "@" & par.Key, par.Value, False)
                Next
            End If
        End If

        ' Only a transaction still bound to a connection is attached. Otherwise the command
        ' runs without a transaction.
        If _trans IsNot Nothing AndAlso _trans.Connection IsNot Nothing Then
            cmd.Transaction = _trans
        End If

        Return cmd

    End Function

    ''' <summary>
    ''' Acrescenta um parametro ao comando. O Access guarda o campo de moeda como Currency,
    ''' discaro das outras bases. Na tabela DifalPadrao so AliquotaPis e AliquotaCofins
    ''' sao double e precisam ir como Double, o restante continua em Currency para bater
    ''' com a coluna numerica que o banco espera.
    ''' </summary>
    Private Shared Sub AdicionaParametro(ByVal cmd As IDbCommand, ByVal nome As String,
                                         ByVal valor As Object, ByVal ehAccess As Boolean)

        Dim par = cmd.CreateParameter()
        par.ParameterName = nome

        ' Nothing is written as DBNull.
        If valor Is Nothing Then
            par.Value = DBNull.Value
        ElseIf TypeOf valor Is Decimal Then
            If ehAccess Then
                Dim campo = nome.TrimStart("@"c)
                ' Name lookup is case-insensitive. On Access the name arrives without "@", and
                ' TrimStart covers both forms.
                If Array.Exists(ColunasDouble, Function(c) String.Equals(c, campo, StringComparison.OrdinalIgnoreCase)) Then
                    par.DbType = DbType.Double
                    ' On Access, AliquotaPis and AliquotaCofins are DOUBLE columns, so the
                    ' Decimal is converted. Other Decimal fields go as Currency, which Access
                    ' holds with four decimal places.
                    par.Value = Convert.ToDouble(CDec(valor))
                Else
                    par.DbType = DbType.Currency
                    par.Value = valor
                End If
            Else
                par.DbType = DbType.Decimal
                par.Value = valor
            End If
        ElseIf TypeOf valor Is Date Then
            Dim data As Date = valor
            par.DbType = DbType.DateTime
            ' Drops the sub-second part, for example 10:15:30.789 becomes 10:15:30. The entity
            ' keeps the full Date.Now value, so it can differ from the stored one by up to a
            ' second.
            par.Value = New Date(data.Ticks - data.Ticks Mod TimeSpan.TicksPerSecond)
        Else
            par.Value = valor
        End If

        cmd.Parameters.Add(par)

    End Sub

    ''' <summary>
    ''' Garante uma transacao aberta para gravacao sob demanda.
    ''' </summary>
    Private Sub GarantirTransacao()
        If _conn.State <> ConnectionState.Open Then _conn.Open()
        ' Reuses the open transaction, so several writes share it until Commit or Rollback. A
        ' new one starts only when there is none or it is no longer bound to a connection.
        If _trans Is Nothing OrElse _trans.Connection Is Nothing Then
            _trans = _conn.BeginTransaction()
        End If
    End Sub

    ''' <summary>
    ''' Carrega um DataTable a partir de um SQL de consulta, respeitando a conexao injetada.
    ''' </summary>
    Private Function Consulta(ByVal sql As String) As DataTable

        ' The injected connection reads through NovoComando, on the same connection and
        ' pending transaction. The legacy path reads through ClAcesso.ObtemDataset and
        ' re-initialises ClAcesso on every call.
        If _injetada Then
            Dim Resultado As New DataTable()
            Using Comando = NovoComando(sql)
                Using Leitor = Comando.ExecuteReader()
                    Resultado.Load(Leitor)
                End Using
            End Using
            Return Resultado
        End If

        InciciaAcessoBase()
        Return ClAcesso.ObtemDataset(sql, "").Tables(0)

    End Function

    ''' <summary>
    ''' Colunas que cada SELECT traz, so acrescentando o PIS/COFINS quando as colunas
    ''' existem, ja que as de uma versao mais antiga trariam apenas as colunas-base.
    ''' </summary>
    Private Function ColunasDeLeitura() As String
        ' Can issue ALTER TABLE as a side effect of a read, the first time a given connection
        ' string is seen.
        Return ColunasBase & If(TemColunasPisCofins(), ColunasPisCofins, "")
    End Function

    ''' <summary>
    ''' Transforma uma linha da tabela DifalPadrao na entidade.
    ''' </summary>
    Private Shared Function MapRow(ByVal row As DataRow) As DifalPadrao

        Dim entidade As New DifalPadrao() With {
            .Id = Convert.ToInt32(row("Id")),
            .CFOP = row("CFOP").ToString(),
            .CST = row("CST").ToString(),
            .Estado = row("Estado").ToString(),
            .PerInterEstadual = Convert.ToDecimal(row("PerInterEstadual")),
            .PerInterno = Convert.ToDecimal(row("PerInterno")),
            .PerFCP = Convert.ToDecimal(row("PerFCP")),
            .CalculoPorDentro = Convert.ToBoolean(row("CalculoPorDentro")),
            .Data = Convert.ToDateTime(row("DataCriacao"))
        }

        ' A linha so traz as colunas do PIS/COFINS quando elas existem no banco
        If row.Table.Columns.Contains("CstPisCofins") Then
            entidade.CstPisCofins = If(IsDBNull(row("CstPisCofins")), "", Convert.ToString(row("CstPisCofins")))
            entidade.AliquotaPis = If(IsDBNull(row("AliquotaPis")), 0D, Convert.ToDecimal(row("AliquotaPis")))
            entidade.AliquotaCofins = If(IsDBNull(row("AliquotaCofins")), 0D, Convert.ToDecimal(row("AliquotaCofins")))
        End If

        Return entidade

    End Function

    ''' <summary>
    ''' Monta os parametros do insert e do update.
    ''' </summary>
    Private Shared Function ParametrosDe(ByVal entidade As DifalPadrao, ByVal temPisCofins As Boolean,
                                         ByVal cstPisCofins As String) As Dictionary(Of String, Object)

        Dim valores As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ' Nothing becomes "" here, so these columns receive empty text rather than DBNull.
        valores("CFOP") = If(entidade.CFOP, "")
        valores("CST") = If(entidade.CST, "")
        valores("Estado") = If(entidade.Estado, "")
        valores("PerInterEstadual") = entidade.PerInterEstadual
        valores("PerInterno") = entidade.PerInterno
        valores("PerFCP") = entidade.PerFCP
        valores("CalculoPorDentro") = entidade.CalculoPorDentro

        ' Sem a coluna o PIS/COFINS nao e gravado nem lido, entao nem vira parametro
        If temPisCofins Then
            valores("CstPisCofins") = cstPisCofins
            valores("AliquotaPis") = entidade.AliquotaPis
            valores("AliquotaCofins") = entidade.AliquotaCofins
        End If

        Return valores

    End Function

    Private Shared Function Numero(ByVal valor As Decimal) As String
        Return valor.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Devolve o CST PIS/COFINS normalizado, rejeitando texto longo demais.
    ''' </summary>
    Private Shared Function TextoCstPisCofins(ByVal entidade As DifalPadrao) As String

        Dim cst = If(entidade.CstPisCofins, "").Trim()

        ' Two characters matches the VARCHAR(2)/TEXT(2) column. Input is trimmed first, so " 5
        ' " becomes "5", and Nothing becomes "".
        If cst.Length > 2 Then
            Throw New ArgumentException("CST do PIS/COFINS aceita no máximo 2 caracteres.", NameOf(entidade.CstPisCofins))
        End If

        Return cst

    End Function

#End Region

#Region "Métodos CRUD"

    ''' <summary>
    ''' Retorna todos os DIFAL padrao.
    ''' </summary>
    ''' <returns>Coleção de objetos DIFAL padrao.</returns>
    Public Function ListarTodos() As IEnumerable(Of Global.BeltaRex.DifalPadrao) Implements IDifalPadrao.ListarTodos

        Dim retorno As New List(Of DifalPadrao)()
        Dim SQL As String =
            "SELECT " & ColunasDeLeitura() & " FROM DifalPadrao ORDER BY Estado, CFOP, CST"

        Dim dtDados As DataTable = Consulta(SQL)
        For i As Integer = 0 To dtDados.Rows.Count - 1
            retorno.Add(MapRow(dtDados.Rows(i)))
        Next

        Return retorno

    End Function

    ''' <summary>
    ''' Retorna uma DIFAL padrao pela chave primaria.
    ''' </summary>
    ''' <param name="id">Identificador da DIFAL padrao.</param>
    ''' <returns>A DIFAL padrao encontrada ou Nothing se nao existir.</returns>
    Public Function ObterPorId(ByVal id As Integer) As Global.BeltaRex.DifalPadrao Implements IDifalPadrao.ObterPorId

        Dim SQL As String =
            "SELECT " & ColunasDeLeitura() & " FROM DifalPadrao WHERE Id = " & id.ToString(Globalization.CultureInfo.InvariantCulture)

        Dim dtDados As DataTable = Consulta(SQL)
        If dtDados.Rows.Count > 0 Then Return MapRow(dtDados.Rows(0))

        Return Nothing

    End Function

    ''' <summary>
    ''' Insere uma nova DIFAL padrao e retorna o numero de linhas afetadas.
    ''' </summary>
    ''' <param name="entidade">A DIFAL padrao a ser inserida.</param>
    ''' <returns>Numero de linhas inseridas (normalmente 1).</returns>
    Public Function Inserir(ByVal entidade As Global.BeltaRex.DifalPadrao) As Integer Implements IDifalPadrao.Inserir

        ' Validated before TemColunasPisCofins, so an over-long CST throws before any ALTER
        ' TABLE or transaction.
        Dim cstPisCofins As String = TextoCstPisCofins(entidade)
        Dim temPisCofins As Boolean = TemColunasPisCofins()

        entidade.Data = Date.Now

        Dim colunas As String = "CFOP, CST, Estado, PerInterEstadual, PerInterno, PerFCP, CalculoPorDentro"
        Dim valores As String = "@CFOP, @CST, @Estado, @PerInterEstadual, @PerInterno, @PerFCP, @CalculoPorDentro"

        If temPisCofins Then
            colunas &= ColunasPisCofins
            valores &= ", @CstPisCofins, @AliquotaPis, @AliquotaCofins"
        End If

        ' DataCriacao is appended after the optional PIS/COFINS columns so the column list and
        ' the VALUES list stay in the same order. On Access the parameter order follows the
        ' VALUES text, not the dictionary.
        colunas &= ", DataCriacao"
        valores &= ", @DataCriacao"

        Dim parametros As Dictionary(Of String, Object) = ParametrosDe(entidade, temPisCofins, cstPisCofins)
        parametros("DataCriacao") = entidade.Data

        ' Must run before NovoComando, which only attaches a transaction that already exists.
        ' Without it the INSERT would not join the transaction.
        GarantirTransacao()

        Dim SQL As String = "INSERT INTO DifalPadrao (" & colunas & ") VALUES (" & valores & ")"

        Using cmd As IDbCommand = NovoComando(SQL, parametros)
            Return cmd.ExecuteNonQuery()
        End Using

    End Function

    ''' <summary>
    ''' Atualiza uma DIFAL padrao existente e retorna se foi atualizado com sucesso.
    ''' </summary>
    ''' <param name="entidade">A DIFAL padrao a ser atualizada.</param>
    ''' <returns>True se a linha foi atualizada; caso contrario False.</returns>
    Public Function Atualizar(ByVal entidade As Global.BeltaRex.DifalPadrao) As Boolean Implements IDifalPadrao.Atualizar

        Dim retorno As Boolean = False
        ' Outside the Try, so an invalid CST propagates as ArgumentException instead of
        ' becoming the event and a False result.
        Dim cstPisCofins As String = TextoCstPisCofins(entidade)

        Try
            Dim temPisCofins As Boolean = TemColunasPisCofins()

            Dim SQL As String =
                "UPDATE DifalPadrao SET " &
                "CFOP = @CFOP, CST = @CST, Estado = @Estado, " &
                "PerInterEstadual = @PerInterEstadual, PerInterno = @PerInterno, PerFCP = @PerFCP"
            If temPisCofins Then
                SQL &= ", CstPisCofins = @CstPisCofins, AliquotaPis = @AliquotaPis, AliquotaCofins = @AliquotaCofins"
            End If
            SQL &= ", CalculoPorDentro = @CalculoPorDentro " &
                   "WHERE Id = @Id"

            Dim parametros As Dictionary(Of String, Object) = ParametrosDe(entidade, temPisCofins, cstPisCofins)
            parametros("Id") = entidade.Id

            GarantirTransacao()

            Using cmd As IDbCommand = NovoComando(SQL, parametros)
                ' False when no row has this Id. On an exception the event is raised and False
                ' is returned, with the transaction left open for the caller's Rollback.
                retorno = (cmd.ExecuteNonQuery() > 0)
            End Using

        Catch ex As Exception
            RaiseEvent ErroOcorrido("Nao foi possivel alterar o DIFAL padrao da UF " & entidade.Estado & ": " & ex.Message)
            Return False
        End Try

        Return retorno

    End Function

    ''' <summary>
    ''' Exclui uma DIFAL padrao pelo identificador e retorna se a exclusao ocorreu.
    ''' </summary>
    ''' <param name="id">Identificador da DIFAL padrao.</param>
    ''' <returns>True se a linha foi removida; caso contrario False.</returns>
    Public Function Excluir(ByVal id As Integer) As Boolean Implements IDifalPadrao.Excluir

        Dim retorno As Boolean = False

        Try
            Dim parametros As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            parametros("Id") = id

            Dim SQL As String = "DELETE FROM DifalPadrao WHERE Id = @Id"

            GarantirTransacao()

            Using cmd As IDbCommand = NovoComando(SQL, parametros)
                ' Same contract as Atualizar: False for an unknown Id or on error, with the
                ' transaction left open.
                retorno = (cmd.ExecuteNonQuery() > 0)
            End Using

        Catch ex As Exception
            RaiseEvent ErroOcorrido("Nao foi possivel excluir o DIFAL padrao (Id " & id.ToString() & "): " & ex.Message)
            Return False
        End Try

        Return retorno

    End Function

    ''' <summary>
    ''' Obtem a linha do DIFAL padrao que corresponde a UF informada.
    ''' </summary>
    ''' <param name="Estado">Estado que deve retornar</param>
    ''' <returns>Obtem a linha em DifalPadrao</returns>
    Public Function ObterPorEstado(ByVal Estado As String) As DifalPadrao Implements IDifalPadrao.ObterPorEstado

        Dim EstadoSql As String = If(Estado, "").Replace("\", "").Replace("'", "''")

        Dim SQL As String =
            $"SELECT {ColunasDeLeitura()} FROM DifalPadrao WHERE Estado = '{EstadoSql}'"

        Dim dtDados As DataTable = Consulta(SQL)
        If dtDados.Rows.Count > 0 Then Return MapRow(dtDados.Rows(0))

        Return Nothing

    End Function

    ''' <summary>
    ''' Faz commit da transacao atual.
    ''' </summary>
    Public Sub Commit()
        Try
            If _conn.State = ConnectionState.Open AndAlso _trans IsNot Nothing Then
                _trans.Commit()
            End If
        Catch ex As Exception
            ' Em caso de erro tenta rollback (protecao adicional)
            ex.ToString()
            Try
                If _conn.State = ConnectionState.Open AndAlso _trans IsNot Nothing Then _trans.Rollback()
            Catch
                ' ignore
            End Try
            Throw
        Finally
            ' Only the legacy connection is closed. An injected connection stays open for its
            ' owner.
            If Not _injetada AndAlso _conn.State <> ConnectionState.Closed Then _conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Faz rollback da transacao atual e fecha a conexao.
    ''' </summary>
    Public Sub Rollback()
        Try
            If _conn IsNot Nothing Then
                If _conn?.State = ConnectionState.Open Then
                    _trans?.Rollback()
                End If
            End If
        Catch ex As Exception
            ' ignore secondary errors during rollback
        Finally
            ' Same rule as Commit: the injected connection is never closed here.
            If Not _injetada AndAlso _conn?.State <> ConnectionState.Closed Then _conn?.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Faz Dispose e tenta desfazer uma transacao aberta.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If _conn IsNot Nothing Then
                If _conn?.State = ConnectionState.Open Then
                    Try
                        If _trans IsNot Nothing Then _trans.Rollback()
                    Catch
                        ' ignore
                    End Try
                End If
            End If
        Catch ex As Exception
            ' Ignora erros nessa parte
        Finally
            If _trans IsNot Nothing Then _trans?.Dispose()
            ' Only the legacy connection is disposed. The injected one belongs to the caller.
            If Not _injetada AndAlso _conn IsNot Nothing Then _conn.Dispose()
        End Try
    End Sub

#End Region

End Class
