' Wraps one ADO.NET connection to Access, MySQL, SQL Server, Paradox or Firebird, set up either
' from a section of an INI file or directly through CriaInstancia. LerConfiguracao fills the
' connection properties and marks the configuration as read. AbreConexao reads the configuration
' when needed, builds the provider string with ObtemStringConexao, creates the matching connection
' class and opens it. The query and execute methods share that connection and reopen it when
' ConexaoValida rejects it. Between IniciaTransacao and a commit or rollback, ExecutaSql sends
' every statement through ExecutaSQLTrans, which reuses one command bound to the transaction.
' Failures are appended to a daily text log by GeraLog and are then either rethrown or reported
' through ErroOcorrido and a False return.
Imports System.Data.SqlClient
Imports AcessoAdoNet
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Each instance holds one connection object and one transaction field; FechaConexao and Dispose
''' roll back a transaction that is still open before they close the connection.
''' </summary>
Public Class AcessoDadosST
    Implements IDisposable

    ''' <summary>
    ''' LerConfiguracao converts these values by number into AcessoAdoNet.TipodoBanco, so the
    ''' numbering of the two enums has to match.
    ''' </summary>
    Enum TipodoBanco
        Access = 0
        MySql = 1
        SqlServer = 2
        Paradox = 3
        FireBird = 4
    End Enum

    Private ReadOnly _classLocker As New Object()
    ''' <summary>
    ''' This is the INI section this instance reads. The default instance uses ConfigBanco, and
    ''' named instances use ConfigBanco_ followed by the name; AbreConexao passes this section back
    ''' to LerConfiguracao on a reread.
    ''' </summary>
    Private _secaoINI As String = "ConfigBanco"

    Private _conexaoBase As IDbConnection
    Private _transacao As IDbTransaction
    ''' <summary>
    ''' Created on the first statement of a transaction, while _primeiraSQL is True, and reused for
    ''' the later statements, with only its CommandText replaced.
    ''' </summary>
    Private _cmdTrans As IDbCommand
    Private _comando As IDbCommand
    ''' <summary>
    ''' Decides whether ExecutaSql takes the ExecutaSQLTrans path; IniciaTransacao sets it, and a
    ''' commit or rollback clears it.
    ''' </summary>
    Private _transacaoAtiva As Boolean
    Private _primeiraSQL As Boolean
    Private _disposedValue As Boolean
    ''' <summary>
    ''' True once LerConfiguracao has mapped a TipoBanco, or when CriaInstancia built the instance;
    ''' while False, AbreConexao reads the INI first. FechaConexao and InvalidarConfiguracao reset
    ''' it.
    ''' </summary>
    Private _configuracaoLida As Boolean = False
    ''' <summary>
    ''' Serialises LerConfiguracao and InvalidarConfiguracao on this instance; _classLocker is used
    ''' only by FechaConexao.
    ''' </summary>
    Private ReadOnly _lockConfig As New Object

    Property ConexaoBase As IDbConnection
        Set(ByVal value As IDbConnection)
            _conexaoBase = value
        End Set
        Get
            Return _conexaoBase
        End Get
    End Property

    Public Property TipoBanco As TipodoBanco
    Public Property Servidor As String
    Public Property BancoDados As String
    Public Property Usuario As String
    Public Property Senha As String
    Public Property Porta As String

    ''' <summary>
    ''' These two properties are passed through to Utilitarios rather than kept on this instance.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return Utilitarios.NomeProjeto
        End Get
        Set(ByVal value As String)
            Utilitarios.NomeProjeto = value
        End Set
    End Property

    Public Property SistemaImplementado As String
        Get
            Return Utilitarios.SistemaImplementado
        End Get
        Set(ByVal value As String)
            Utilitarios.SistemaImplementado = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the message of the last failure. AbreConexao, the non-transactional ExecutaSql path,
    ''' ExecutaSQLTrans, commit and rollback each clear it before they work.
    ''' </summary>
    Public Property ErroOcorrido As String = ""
    ''' <summary>
    ''' When True and the database is SQL Server, ExecutaSql disables the triggers of
    ''' _tabelasTrigger around each statement it runs outside a transaction.
    ''' </summary>
    Public Property ProcessaTrigger As Boolean = False
    ''' <summary>
    ''' Seconds applied to every command created by SelecionaComando; the probe in ConexaoValida
    ''' uses its own 3-second timeout.
    ''' </summary>
    Public Property CommandTimeout As Integer = 60
    ''' <summary>
    ''' Root folder for GeraLog; the files themselves go into a logAcessoAdo subfolder.
    ''' </summary>
    Public Property CaminhoLog As String = "C:\Decisao_Log"

    Public ReadOnly Property StringAcesso As String
        Get
            ' Rebuilt from the current properties on every read, so it reflects any change made to
            ' Servidor, Senha and the others since the last call.
            Return ObtemStringConexao()
        End Get
    End Property

    Public Property Config As Config

    ''' <summary>
    ''' ExecutarTriggerComando sends one ALTER TABLE statement per name, in this order. With
    ''' triggers enabled, one ExecutaSql call therefore costs eight extra statements before the main
    ''' one and eight after it.
    ''' </summary>
    Private ReadOnly _tabelasTrigger() As String = {"EMPRESA", "FormaPagto", "Reducoes",
                                            "movimentacaobancaria", "TBLCupomFiscal",
                                            "TblCupomFiscalDados", "tblMercadoria", "PrimeiroCupom"}

    ''' <summary>
    ''' Reads the default ConfigBanco section and returns the instance without opening it;
    ''' AbreConexao or the first query opens it. Throws when BancoDados is still empty after the
    ''' read.
    ''' </summary>
    Public Shared Function GetClasseConexao(Optional ForcaIniciacao As Boolean = False) As AcessoDadosST
        Dim objDadosSt As New AcessoDadosST()
        objDadosSt.LerConfiguracao()

        If String.IsNullOrEmpty(objDadosSt.BancoDados) Then
            Throw New InvalidOperationException(
            "Banco de dados não configurado." & Environment.NewLine &
            "Verifique o arquivo INI de configuração (" &
            Utilitarios.NomeArquivoIni() & ") ou chame AbrirFormConfig().")
        End If


        Return objDadosSt
    End Function

    ''' <summary>
    ''' A blank name falls back to the default section. Unlike the overload above, this one does not
    ''' check BancoDados, so a missing section only shows up once a connection is attempted.
    ''' </summary>
    Public Shared Function GetClasseConexao(nomeInstancia As String) As AcessoDadosST
        If String.IsNullOrWhiteSpace(nomeInstancia) Then
            Return GetClasseConexao()
        End If

        Dim objDadosSt = New AcessoDadosST With {._secaoINI = "ConfigBanco_" & nomeInstancia}
        objDadosSt.LerConfiguracao(objDadosSt._secaoINI)

        Return objDadosSt
    End Function

    ''' <summary>
    ''' Builds an instance from explicit values without reading the INI; setting _configuracaoLida
    ''' to True keeps AbreConexao from reading the section named here. FechaConexao clears that
    ''' flag, and after that the next AbreConexao does read this section from the INI. The port
    ''' value is used only in the MySQL connection string.
    ''' </summary>
    Public Shared Function CriaInstancia(nomeInstancia As String, tipoBanco As TipodoBanco, servidor As String,
    bancoDados As String, usuario As String, senha As String, Optional porta As String = "3306") As AcessoDadosST
        Return New AcessoDadosST With {
            ._secaoINI = "ConfigBanco_" & nomeInstancia,
            .TipoBanco = tipoBanco,
            .Servidor = servidor,
            .BancoDados = bancoDados,
            .Usuario = usuario,
            .Senha = senha,
            .Porta = porta,
            ._configuracaoLida = True
        }
    End Function

    Public Shared Sub FechaInstancia(nomeInstancia As String)
    End Sub

    Public Shared Function ListarInstancias() As String()
        Return Array.Empty(Of String)()
    End Function

    ''' Verifica se a conexão interna é válida.
    Private Function ConexaoValida(VerificaConexao As Boolean) As Boolean
        ' Checks in three stages. No connection, or a state other than Open, gives False. With
        ' VerificaConexao False, the Open state is enough. Otherwise a SELECT 1 round trip with a
        ' 3-second timeout must succeed. Any exception, including a timeout, gives False, so the
        ' caller reopens the connection.
        Try
            If _conexaoBase Is Nothing Then Return False
            If _conexaoBase.State <> ConnectionState.Open Then Return False
            If Not VerificaConexao Then Return True

            Using cmdTeste As IDbCommand = _conexaoBase.CreateCommand()
                cmdTeste.CommandTimeout = 3
                ' Providers such as SqlClient reject a command that lacks the pending transaction
                ' on a connection that has one, so the probe joins that transaction.
                If _transacaoAtiva AndAlso _transacao IsNot Nothing Then cmdTeste.Transaction = _transacao
                cmdTeste.CommandText = "SELECT 1"
                cmdTeste.ExecuteScalar()
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the current connection when ConexaoValida accepts it; otherwise it discards that
    ''' connection and builds a new one of the class chosen by TipoBanco. Every failure is logged
    ''' and rethrown as an Exception whose message starts with Falha ao conectar, with the original
    ''' exception kept as InnerException.
    ''' </summary>
    Public Function AbreConexao(Optional lerConfiguracaoNovamente As Boolean = False, Optional VerificaConexao As Boolean = True) As IDbConnection

        ErroOcorrido = ""
        Try

            ' Só lê o INI se for solicitado forçar ou se a configuração ainda não foi carregada
            If lerConfiguracaoNovamente OrElse Not _configuracaoLida Then
                ' LerConfiguracao is given this instance's own section, so a reread loads the
                ' section this instance was created from.
                LerConfiguracao(_secaoINI)
                ' Right after a configuration read only the Open state is checked, so a connection
                ' that is already open is kept without the SELECT 1 probe.
                VerificaConexao = False
            End If

            If ConexaoValida(VerificaConexao) Then Return _conexaoBase

            ' Fecha conexão anterior sem destruir a config
            FechaConexaoInterna()

        Dim strConexao As String = ObtemStringConexao()

        ' ObtemStringConexao returns an empty string only for a TipoBanco value outside the enum,
        ' so this check catches that case before the Select below.
        If String.IsNullOrEmpty(strConexao) Then
            Throw New InvalidOperationException("Connection string vazia. Verifique as configurações de banco de dados.")
        End If

            ' FireBird: tenta instanciar via reflexão para evitar erro de compilação (DLL externa)
            Select Case TipoBanco
                Case TipodoBanco.Access : _conexaoBase = New OleDbConnection(strConexao)
                Case TipodoBanco.MySql : _conexaoBase = New MySqlConnection(strConexao)
                Case TipodoBanco.SqlServer : _conexaoBase = New SqlConnection(strConexao)
                Case TipodoBanco.FireBird : _conexaoBase = CriaConexaoFireBird(strConexao)
                ' Paradox uses the same OleDb connection class as Access; only the provider string
                ' built by ObtemStringConexao differs.
                Case TipodoBanco.Paradox : _conexaoBase = New OleDbConnection(strConexao)
                Case Else
                    Throw New NotSupportedException(
                $"Tipo de banco '{TipoBanco}' (valor={CInt(TipoBanco)}) não suportado.")
            End Select
        ' guarda de segurança
            If _conexaoBase Is Nothing Then
                Throw New InvalidOperationException(
            $"_conexaoBase não foi criado. TipoBanco={TipoBanco} (valor={CInt(TipoBanco)})")
            End If

            If _conexaoBase.State = ConnectionState.Closed Then
                _conexaoBase.Open()
            End If

            ' Cleared so that a later Dispose still closes this new connection, even if the
            ' instance had already been disposed once.
            _disposedValue = False

        Catch ex As Exception
            ErroOcorrido = ex.Message
            GeraLog("AbreConexao", ex.ToString, "")
            ' An error from CriaConexaoFireBird arrives here already wrapped, so its message gets
            ' a second prefix.
            Throw New Exception("Falha ao conectar ao banco de dados: " & ex.Message, ex)
        End Try

        Return _conexaoBase
    End Function

    ''' Fecha a conexão interna sem destruir a configuração lida do INI.
    Private Sub FechaConexaoInterna()
        ' Closes and then disposes the connection. If either step throws, the reference is still
        ' dropped, so the next AbreConexao creates a fresh connection. The configuration
        ' properties are left as they are.
        Try
            If _conexaoBase IsNot Nothing Then
                If _conexaoBase?.State = ConnectionState.Open Then
                    _conexaoBase?.Close()
                End If
                _conexaoBase?.Dispose()
                _conexaoBase = Nothing
            End If
        Catch
            _conexaoBase = Nothing
        End Try
    End Sub

    ''' Cria conexão FireBird via reflexão (evita dependência de compilação da DLL externa).
    Private Function CriaConexaoFireBird(strConexao As String) As IDbConnection
        Try
            ' Type.GetType with an assembly-qualified name returns Nothing when that assembly
            ' cannot be loaded; that case is turned into the DllNotFoundException below.
            Dim tipoFirebird As Type = Type.GetType("FirebirdSql.Data.FirebirdClient.FbConnection, FirebirdSql.Data.FirebirdClient")
            If tipoFirebird Is Nothing Then
                Throw New DllNotFoundException(
                "Biblioteca FirebirdSql.Data.FirebirdClient não encontrada. " &
                "Instale o pacote NuGet FirebirdSql.Data.FirebirdClient.")
            End If
            Return CType(System.Activator.CreateInstance(tipoFirebird, strConexao), IDbConnection)
        Catch ex As DllNotFoundException
            Throw
        Catch ex As Exception
            Throw New Exception("Erro ao criar conexão FireBird: " & ex.Message, ex)
        End Try
    End Function

    ''' Retorna a string de conexão conforme o tipo de banco configurado.
    Private Function ObtemStringConexao() As String
        ' Null properties become empty strings, except Porta, which becomes 3306. For example,
        ' SqlServer with Servidor srv, BancoDados vendas and Usuario Nothing gives
        ' Server=srv;Database=vendas;Integrated Security=True plus the options below.
        Dim strServidor As String = If(Servidor, "")
        Dim banco As String = If(BancoDados, "")
        Dim strUsuario As String = If(Usuario, "")
        Dim strSenha As String = If(Senha, "")
        Dim strPorta As String = If(Porta, "3306")

        Select Case TipoBanco
            Case TipodoBanco.Access
                ' The extension test ignores case, so .ACCDB also selects the ACE 12.0 provider;
                ' any other name, .mdb included, goes to Jet 4.0.
                If banco.ToLower().EndsWith(".accdb") Then
                    Return "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & banco
                Else
                    Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & banco
                End If

            Case TipodoBanco.MySql
                Return "server=" & strServidor & ";user id=" & strUsuario &
               ";Port=" & strPorta & ";password=" & strSenha &
               ";database=" & banco & ";Connection Timeout=30;Allow Zero Datetime=True;Convert Zero Datetime=True"

            Case TipodoBanco.SqlServer
                ' An empty Usuario selects Windows integrated authentication. Otherwise a SQL
                ' login is used, with TrustServerCertificate so the server certificate is not
                ' validated against a trusted root.
                If String.IsNullOrEmpty(strUsuario) Then
                    Return "Server=" & strServidor & ";Database=" & banco &
                   ";Integrated Security=True;MultipleActiveResultSets=True;Connection Timeout=30"
                Else
                    Return "Server=" & strServidor & ";Database=" & banco &
                   ";User Id=" & strUsuario & ";Password=" & strSenha &
                   ";MultipleActiveResultSets=True;Connection Timeout=30;TrustServerCertificate=True"
                End If

            Case TipodoBanco.FireBird
                ' For a remote server the database path is prefixed with the host. For example,
                ' Servidor srv and BancoDados C:\dados\base.fdb give
                ' Database=srv:C:\dados\base.fdb;DataSource=srv. The port is fixed at 3050 either
                ' way.
                If String.IsNullOrEmpty(strServidor) OrElse strServidor.ToLower() = "localhost" Then
                    Return "User=" & strUsuario & ";Password=" & strSenha &
                   ";Database=" & banco & ";DataSource=localhost;Port=3050;Dialect=3;Charset=UTF8"
                Else
                    Return "User=" & strUsuario & ";Password=" & strSenha &
                   ";Database=" & strServidor & ":" & banco & ";DataSource=" & strServidor &
                   ";Port=3050;Dialect=3;Charset=UTF8"
                End If

            Case TipodoBanco.Paradox
                Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & banco & ";Extended Properties=""Paradox 5.x"""

            Case Else
                Return ""
        End Select
    End Function

#Region "SELECT"

    ''' <summary>
    ''' Creates a new command on the current connection, opening the connection if it is not Open,
    ''' applies CommandTimeout and enlists the command in the pending transaction. The command is
    ''' not stored, so the caller owns it.
    ''' </summary>
    Private Function SelecionaComando(Optional strSql As String = "") As IDbCommand
        Try
            If _conexaoBase Is Nothing OrElse _conexaoBase.State <> ConnectionState.Open Then
                AbreConexao(False, True)
            End If

            Dim cmd As IDbCommand = _conexaoBase.CreateCommand()
            cmd.CommandTimeout = CommandTimeout

            If Not String.IsNullOrEmpty(strSql) Then
                cmd.CommandText = strSql
            End If

            If _transacaoAtiva AndAlso _transacao IsNot Nothing Then
                cmd.Transaction = _transacao
            End If

            Return cmd
        Catch ex As Exception
            GeraLog("SelecionaComando", ex.ToString, strSql)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Firebird has no branch here, so ObtemDataAdapter and ObtemDataset throw
    ''' NotSupportedException for it, while ObtemDataRead and ExecutaSql still work.
    ''' </summary>
    Private Function SelecionaDataAdapter() As IDbDataAdapter
        Select Case TipoBanco
            Case TipodoBanco.Access, TipodoBanco.Paradox
                Return New OleDbDataAdapter()
            Case TipodoBanco.MySql
                Return New MySqlDataAdapter()
            Case TipodoBanco.SqlServer
                Return New SqlDataAdapter()
            Case Else
                Throw New NotSupportedException($"DataAdapter não disponível para '{TipoBanco}'.")
        End Select
    End Function

    ''' Retorna um DataAdapter para o SQL informado.
    ''' AbreConexao só é chamado se a conexão não estiver válida.
    Public Function ObtemDataAdapter(strSql As String) As IDbDataAdapter
        Try
            ' Empty SQL returns Nothing. Otherwise the adapter comes back with only SelectCommand
            ' set, bound to the shared connection, and the caller runs Fill.
            If String.IsNullOrEmpty(strSql) Then Return Nothing

            strSql = Utilitarios.AcertaSql(strSql)

            ' Garante conexão válida antes de criar o comando.
            ' Se AbreConexao() já conectou via _conexaoBase, não abre de novo.
            If Not ConexaoValida(True) Then
                AbreConexao(False, True)
            End If

            Dim comando As IDbCommand = SelecionaComando(strSql)
            Dim adapter As IDbDataAdapter = SelecionaDataAdapter()
            adapter.SelectCommand = comando
            Return adapter
        Catch ex As Exception
            GeraLog("ObtemDataAdapter", ex.ToString, strSql)
            Throw
        End Try
    End Function

    ''' Monta um DataSet com o resultado da consulta SQL.
    Public Function ObtemDataset(strSql As String, Optional nomeTb As String = "") As DataSet
        ' Inicializa resultado com DataSet vazio para evitar
        ' NullReferenceException se ObtemDataAdapter retornar Nothing.
        Dim resultado As New DataSet()

        Try
            If String.IsNullOrEmpty(strSql) Then Return resultado

            strSql = Utilitarios.AcertaSql(strSql)

            Dim adapter As IDbDataAdapter = ObtemDataAdapter(strSql)
            If adapter IsNot Nothing Then
                ' Fill on a DataSet creates its tables under the adapter's default names (Table,
                ' Table1, and so on) for each result set returned.
                adapter.Fill(resultado)
            End If
        Catch ex As Exception
            GeraLog("ObtemDataset", ex.ToString, strSql)
            Throw
        End Try

        Return resultado
    End Function

    ''' Retorna um DataReader (ExecuteReader) para o SQL informado.
    Public Function ObtemDataRead(strSql As String, Optional lerConfiguracaoNovamente As Boolean = False) As IDataReader
        Try
            ' The reader stays open on the shared connection, so on a provider without multiple
            ' active result sets it must be closed before another command runs. The SQL Server
            ' string turns MARS on; the MySQL string does not.
            If String.IsNullOrEmpty(strSql) Then Return Nothing

            strSql = Utilitarios.AcertaSql(strSql)

            If Not ConexaoValida(True) Then
                ' The reread flag only takes effect when the probe fails, because AbreConexao is
                ' skipped otherwise.
                AbreConexao(lerConfiguracaoNovamente, True)
            End If

            Dim comando As IDbCommand = SelecionaComando(strSql)
            Return comando.ExecuteReader()
        Catch ex As Exception
            GeraLog("ObtemDataRead", ex.ToString, strSql)
            Throw
        End Try
    End Function

#End Region

#Region "INSERT UPDATE DELETE"

    ''' Executa um INSERT/UPDATE/DELETE.
    ''' Retorna o número de linhas afetadas.
    ''' Executa SQL 
    ''' - Se houver transação ativa, IGNORA a conexão e delega a 'ExecutaSQLTrans'.
    ''' - Se NÃO houver transação ativa, segue o fluxo normal via precisa de conexão
    Public Function ExecutaSql(ByVal strSql As String, Optional ByVal LcRetornoId As Boolean = False,
      Optional ByRef LcUltimoID As Long = 0, Optional ByVal lerConfiguracaoNovamente As Boolean = False) As Integer

        ' Returns the affected row count. LcUltimoID is written only when LcRetornoId is True, the
        ' text contains INSERT and a non-null id comes back; otherwise it keeps the caller's
        ' value. Outside a transaction, ids are fetched for SQL Server and MySQL; inside one,
        ' Access is fetched too.
        Dim LcRetorno As Integer = 0

        ' Se a transação JÁ foi iniciada e está 'aberta', segue todo o controle da transação ao invés do nosso
        ' padrão, ou seja, capturar erro leitura necessária dos dados do ini e abertura da conexão

        If _transacaoAtiva Then
            'Uso do método 'ExecutaSQLTrans'
            LcRetorno = ExecutaSQLTrans(strSql, LcRetornoId, LcUltimoID)
        Else

            Try
                ' As in ObtemDataRead, lerConfiguracaoNovamente only matters when the probe fails.
                If Not ConexaoValida(True) Then
                    AbreConexao(lerConfiguracaoNovamente, True)
                End If

                ErroOcorrido = ""
                strSql = Utilitarios.AcertaSql(strSql)

                Dim comando As IDbCommand = SelecionaComando(strSql)

                ' Toggling triggers overwrites CommandText on this same command, so the statement
                ' text is assigned again inside the Try. The Finally re-enables the triggers
                ' whether or not the statement fails.
                DesativaTriger(comando)
                Try
                comando.CommandText = strSql
                ' SCOPE_IDENTITY answers only inside the batch of the insert, so on SQL Server it
                ' is read in that same batch; LAST_INSERT_ID needs only the same session. The test
                ' matches any statement whose upper-cased text contains INSERT anywhere.
                If LcRetornoId AndAlso Me.TipoBanco = TipodoBanco.SqlServer AndAlso strSql.ToUpperInvariant().Contains("INSERT") Then
                    Dim resultadoScalar As Object = Nothing
                    LcRetorno = Utilitarios.ExecutaInsertSqlServer(comando, strSql, resultadoScalar)
                    If LcRetorno > 0 AndAlso resultadoScalar IsNot Nothing AndAlso Not IsDBNull(resultadoScalar) Then
                        LcUltimoID = CLng(resultadoScalar)
                    End If
                Else
                    LcRetorno = comando.ExecuteNonQuery()
                End If

                ' The id is read by a second statement on the same command, and only when at least
                ' one row was affected. For example, an INSERT affecting 1 row followed by SELECT
                ' LAST_INSERT_ID() returning 57 sets LcUltimoID to 57.
                If LcRetornoId AndAlso Me.TipoBanco = TipodoBanco.MySql AndAlso LcRetorno > 0 _
                AndAlso strSql.ToUpperInvariant().Contains("INSERT") Then
                    comando.CommandText = "SELECT LAST_INSERT_ID();"
                    Dim resultadoMySql As Object = comando.ExecuteScalar()
                    If resultadoMySql IsNot Nothing AndAlso Not IsDBNull(resultadoMySql) Then
                        LcUltimoID = CLng(resultadoMySql)
                    End If
                End If


                Finally
                    AtivaTriger(comando)
                End Try
            Catch ex As Exception
                ' Outside a transaction the message is recorded and the exception is rethrown as
                ' is; nothing is rolled back.
                ErroOcorrido = ex.Message
                GeraLog("ExecutaSql", ex.ToString(), strSql)
                ' Caso haja erro, e NÃO haja transação, não dá rollback (não há o que dar...)
                Throw
            End Try
            ' fim passo 1 'teste de transacao 'em aberto'
        End If
        Return LcRetorno
    End Function

    ''' Executar o SQL com 'transação'
    ' Não inicializar a conexão, já está tudo dentro da Conexão aberta do atributo 'cmdTrans'
    ' Não realizar leitura da configuração via arquivo INI
    Private Function ExecutaSQLTrans(ByVal strSql As String, Optional ByVal lcRetornoId As Boolean = False,
          Optional ByRef lcUltimoID As Long = 0) As Integer

        ' Runs inside the transaction begun by IniciaTransacao, reusing _cmdTrans. Errors are
        ' logged and rethrown without a rollback, so undoing the work is left to the caller's
        ' ExecutaRolBackTrans.
        Dim retorno As Integer = 0

        Try
            'Não realizar a conexão, pois já está aberta dentro da transação (atributo cmd)
            ErroOcorrido = ""
            strSql = Utilitarios.AcertaSql(strSql)

            ' The first statement creates the command through SelecionaComando, which already
            ' attaches the transaction. Later statements only swap CommandText, and binding the
            ' transaction again keeps the command tied to the current _transacao.
            If _primeiraSQL Then
                _cmdTrans = SelecionaComando(strSql)
                _cmdTrans.Transaction = _transacao

                _primeiraSQL = False
            Else
                _cmdTrans.CommandText = strSql
                _cmdTrans.Transaction = _transacao
            End If

            'Sem desativacao de trigger em 'Transação'
            Dim resultadoScope As Object = Nothing
            If lcRetornoId AndAlso TipoBanco = TipodoBanco.SqlServer AndAlso strSql.ToUpperInvariant().Contains("INSERT") Then
                retorno = Utilitarios.ExecutaInsertSqlServer(_cmdTrans, strSql, resultadoScope)
            Else
                retorno = _cmdTrans.ExecuteNonQuery()
            End If

            'RETORNA ID (Dados no servidor)
            'passo 1: iniciar somente se o comando sql for um 'insert' ja que o retorno se aplica somente a este caso
            If lcRetornoId AndAlso retorno > 0 AndAlso strSql.ToUpperInvariant().Contains("INSERT") Then
                'passo 1: iniciar variavel para receber a sintaxe respectiva a cada servidor
                Dim sqlRetornaId As String = ""

                ' SQL Server takes the value the insert helper has already returned. MySQL and
                ' Access run a follow-up query on the same command, which is harmless because the
                ' next call replaces CommandText. Firebird and Paradox leave lcUltimoID unchanged.
                Select Case TipoBanco

                    Case TipodoBanco.SqlServer
                        If resultadoScope IsNot Nothing AndAlso Not IsDBNull(resultadoScope) Then lcUltimoID = CLng(resultadoScope)

                    Case TipodoBanco.MySql
                        sqlRetornaId = "SELECT LAST_INSERT_ID();"


                    Case TipodoBanco.Access
                        ' In Access, @@IDENTITY gives the last AutoNumber produced on this
                        ' connection.
                        sqlRetornaId = "SELECT @@IDENTITY;"

                End Select

                ' Sql vazio, não envia nada para execução do. Servidor
                If Not String.IsNullOrEmpty(sqlRetornaId) Then
                    _cmdTrans.CommandText = sqlRetornaId
                    Dim resultadoId As Object = _cmdTrans.ExecuteScalar()
                    If resultadoId IsNot Nothing AndAlso Not IsDBNull(resultadoId) Then
                        lcUltimoID = CLng(resultadoId)
                    End If
                End If
            End If

        Catch ex As Exception
            ErroOcorrido = ex.Message
            GeraLog("ExecutaSQLTrans", ex.ToString(), strSql)
            Throw
        End Try

        Return retorno
    End Function

#End Region

#Region "Controle de Transação (RollBack e Commit"


    ''' <summary>
    ''' Opens or revalidates the connection, then begins a ReadCommitted transaction. Failures set
    ''' ErroOcorrido and return False instead of throwing. Clearing _cmdTrans makes the first
    ''' statement build a new command bound to this transaction.
    ''' </summary>
    Public Function IniciaTransacao() As Boolean
        Try
            If Not ConexaoValida(True) Then
                AbreConexao(False, True)
            End If

            _transacao = _conexaoBase.BeginTransaction(IsolationLevel.ReadCommitted)
            _transacaoAtiva = True
            _primeiraSQL = True
            _cmdTrans = Nothing
            Return True
        Catch ex As Exception
            _transacaoAtiva = False
            ErroOcorrido = ex.Message
            GeraLog("IniciaTransacao", ex.ToString, "")
            Return False
        End Try
    End Function

    Public ReadOnly Property TransacaoEstaAtiva As Boolean
        Get
            Return _transacaoAtiva
        End Get
    End Property

    ''' <summary>
    ''' Confirma (commit) a transação aberta por IniciaTransacao().
    ''' </summary>
    Public Function ExecutaComitTrans() As Boolean
        ' Without a transaction the thrown exception turns into a False return with ErroOcorrido
        ' set. If Commit throws, _transacaoAtiva stays True and _transacao is kept, so the caller
        ' can still call ExecutaRolBackTrans.
        Try
            ErroOcorrido = ""
            If _transacao Is Nothing Then
                Throw New InvalidOperationException("Nenhuma transação ativa para confirmar.")
            End If
            _transacao.Commit()
            _transacaoAtiva = False
            _transacao.Dispose()
            _transacao = Nothing
            Return True
        Catch ex As Exception
            ErroOcorrido = ex.Message
            GeraLog("ExecutaComitTrans", ex.ToString, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cancela (rollback) a transação aberta por IniciaTransacao().
    ''' </summary>
    Public Function ExecutaRolBackTrans() As Boolean
        ' Having no transaction counts as success. If Rollback throws, the active flag is cleared
        ' anyway, so ExecutaSql returns to the non-transactional path; _transacao is then neither
        ' disposed nor released.
        Try
            ErroOcorrido = ""
            If _transacao Is Nothing Then Return True
            _transacao.Rollback()
            _transacaoAtiva = False
            _transacao.Dispose()
            _transacao = Nothing
            Return True
        Catch ex As Exception
            ErroOcorrido = ex.Message
            GeraLog("ExecutaRolBackTrans", ex.ToString, "")
            _transacaoAtiva = False
            Return False
        End Try
    End Function

#End Region

#Region "Ini"

    ''' <summary>
    ''' Fills the connection properties from one INI section. When the file is missing, it logs,
    ''' opens the form for the default section only, and returns without marking the configuration
    ''' read. Any exception is logged and not rethrown, so the caller sees only the properties left
    ''' unchanged.
    ''' </summary>
    Public Sub LerConfiguracao(Optional secao As String = "ConfigBanco")
        SyncLock _lockConfig
            Try
                Dim ArquivoIni As New ProcessaArquivosIni
                Dim strNomeArquivo As String = Utilitarios.NomeArquivoIni()

                ' Verifica se o arquivo INI existe antes de tentar ler
                If Not System.IO.File.Exists(strNomeArquivo) Then
                    GeraLog("LerConfiguracao", "Arquivo INI não encontrado: " & strNomeArquivo, "")
                    ' Só abre o form interativo para a seção padrão.
                    ' Para instâncias isoladas, apenas retorna — o arquivo INI deve
                    ' ser criado programaticamente antes de chamar GetClasseConexao.
                    If secao = "ConfigBanco" Then
                        AbrirFormConfig()
                    End If
                    Return
                End If

                ' validacao becomes True when DESCRIPTOGRAFADO is S, or when TipoBanco, read with
                ' True as the last argument, already names a known type. That flag is then passed
                ' to Leini for every remaining key. For example, with no DESCRIPTOGRAFADO key and
                ' TipoBanco=MySql, every key is read with True.
                Dim strDescriptografado As String = ArquivoIni.Leini(strNomeArquivo, secao, "DESCRIPTOGRAFADO", True)
                Dim strTipo As String, strTipoN As String
                Dim validacao As Boolean = strDescriptografado = "S"

                If Not validacao Then
                    strTipo = If(ArquivoIni.Leini(strNomeArquivo, secao, "TipoBanco", True), "")

                    validacao = {"ACCESS", "MYSQL", "SQLSERVER", "PARADOX", "DBF", "FIREBIRD"}.Contains(strTipo.ToUpper())
                End If

                strTipoN = If(ArquivoIni.Leini(strNomeArquivo, secao, "TipoBanco", validacao), "")

                Servidor = If(ArquivoIni.Leini(strNomeArquivo, secao, "Servidor", validacao), "")
                Usuario = If(ArquivoIni.Leini(strNomeArquivo, secao, "Usuario", validacao), "")
                Senha = If(ArquivoIni.Leini(strNomeArquivo, secao, "Senha", validacao), "")
                BancoDados = If(ArquivoIni.Leini(strNomeArquivo, secao, "BancoDados", validacao), "")
                Porta = If(ArquivoIni.Leini(strNomeArquivo, secao, "Porta", validacao), "3306")

                ' The match ignores case. A non-empty name with no branch leaves TipoBanco as it
                ' was and still marks the configuration read. An empty name logs, opens the form
                ' for the default section, and returns with the flag unset.
                Select Case strTipoN.ToUpper()
                    Case "ACCESS"
                        TipoBanco = TipodoBanco.Access
                    Case "MYSQL"
                        TipoBanco = TipodoBanco.MySql
                    Case "SQLSERVER"
                        TipoBanco = TipodoBanco.SqlServer
                    Case "PARADOX"
                        TipoBanco = TipodoBanco.Paradox
                    Case "FIREBIRD"
                        TipoBanco = TipodoBanco.FireBird
                    Case Else
                        If String.IsNullOrEmpty(strTipoN) Then
                            GeraLog("LerConfiguracao", "TipoBanco não configurado na seção [" & secao & "] do INI.", "")
                            If secao = "ConfigBanco" Then
                                AbrirFormConfig()
                            End If
                            Return
                        End If
                End Select

                ' Only the default section publishes its type to Utilitarios, so reading a named
                ' instance never changes that value.
                If secao = "ConfigBanco" Then
                    Utilitarios.tipoBanco = CType(TipoBanco, AcessoAdoNet.TipodoBanco)
                End If

                _configuracaoLida = True
            Catch ex As Exception
                GeraLog("LerConfiguracao", ex.ToString, "")
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Makes the next AbreConexao reread the INI section; the current connection is left open until
    ''' then.
    ''' </summary>
    Public Sub InvalidarConfiguracao()
        SyncLock _lockConfig
            _configuracaoLida = False
        End SyncLock
    End Sub

#End Region

#Region "Triggers"

    ''' <summary>
    ''' Shows Config modally, then rereads the default ConfigBanco section, whatever section this
    ''' instance uses. When reached from LerConfiguracao, the nested read runs on the same thread
    ''' inside the caller's SyncLock, which Monitor allows because it is re-entrant.
    ''' </summary>
    Public Sub AbrirFormConfig()
        ' Instancia e exibe o form de configuração de banco.
        Try

            Dim formConfig As New Config With {
                .NomeProjeto = NomeProjeto
            }

            formConfig.ShowDialog()

            InvalidarConfiguracao()
            ' Após o usuário configurar, relê as configurações do arquivo INI
            LerConfiguracao()
        Catch ex As Exception
            GeraLog("AbrirFormConfig", ex.ToString, "")
        End Try
    End Sub

    ''' Desativa as triggers das tabelas relevantes antes de executar alterações.
    Public Sub DesativaTriger(cmd As IDbCommand)
        ' Does nothing unless ProcessaTrigger is True and the database is SQL Server.
        If Not ProcessaTrigger OrElse TipoBanco <> TipodoBanco.SqlServer Then Return
        ExecutarTriggerComando(cmd, "DISABLE")
    End Sub

    ''' Reativa as triggers das tabelas relevantes após executar alterações.
    Public Sub AtivaTriger(cmd As IDbCommand)
        If Not ProcessaTrigger OrElse TipoBanco <> TipodoBanco.SqlServer Then Return
        ExecutarTriggerComando(cmd, "ENABLE")
    End Sub

    ''' <summary>
    ''' Reuses the caller's command and replaces its CommandText. An error on one table is logged
    ''' with the action in the SQL field and ends the loop, so later tables are not altered, and it
    ''' is not rethrown.
    ''' </summary>
    Private Sub ExecutarTriggerComando(cmd As IDbCommand, acao As String)
        Try
            For Each tabela In _tabelasTrigger
                cmd.CommandText = $"ALTER TABLE {tabela} {acao} TRIGGER ALL"
                cmd.Connection = _conexaoBase
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            GeraLog("ExecutarTriggerComando", ex.ToString(), acao)
        End Try
    End Sub

#End Region

#Region "Destructor"

    ''' <summary>
    ''' Rolls back any open transaction, closes and disposes the connection, and clears
    ''' _configuracaoLida. The instance stays usable, since _disposedValue is not set, and the next
    ''' query reopens the connection.
    ''' </summary>
    Public Sub FechaConexao()
        SyncLock _classLocker
            Try
                ' Antes de qualquer coisa, valide se há alguma transação aberta, se tiver, abortar
                If _transacaoAtiva Then
                    ExecutaRolBackTrans()
                End If

                FechaConexaoInterna()

                ' Invalida o cache para que a próxima abertura leia o INI.
                _configuracaoLida = False

            Catch ex As Exception
                GeraLog("FechaConexao", ex.ToString, "")
            End Try
        End SyncLock
    End Sub


    Public Shared Sub FechaTodasInstancias()
    End Sub

    ' GeraLog: usado para gerar logs legiveis de erro 
    Public Sub GeraLog(funcao As String, descricao As String, sql As String)
        Try
            Dim caminhoPasta As String = IO.Path.Combine(CaminhoLog, "logAcessoAdo")
            If Not IO.Directory.Exists(caminhoPasta) Then IO.Directory.CreateDirectory(caminhoPasta)

            Dim arquivo As String = IO.Path.Combine(caminhoPasta,
                                Format(Date.Now, "dd-MM-yyyy") & ".txt")
            Using sw As New IO.StreamWriter(arquivo, True, System.Text.Encoding.UTF8)
                sw.WriteLine($"[{Date.Now:HH:mm:ss}] Função: {funcao}") ' Cabeçalho com a hora
                sw.WriteLine(New String("-"c, 66))
                sw.WriteLine(descricao)
                sw.WriteLine($"SQL: {sql}")
                sw.WriteLine(New String("*"c, 66))
            End Using
        Catch
            ' Falha silenciosa — logging não deve derrubar a aplicação
        End Try
    End Sub

    ''' <summary>
    ''' Each cleanup step has its own empty Catch, so a failing rollback or command disposal does
    ''' not keep the connection from being closed. AbreConexao clears _disposedValue when it
    ''' reconnects, which lets a later Dispose run again.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not _disposedValue Then
            If disposing Then

                Try
                    ' Desfaz qqr transacao
                    If _transacaoAtiva Then
                        ExecutaRolBackTrans()
                    End If
                Catch
                End Try

                Try
                    _cmdTrans?.Dispose()
                    _cmdTrans = Nothing
                Catch
                End Try

                Try
                    _comando?.Dispose()
                    _comando = Nothing
                Catch
                End Try

                FechaConexaoInterna()
            End If
            _disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' NÃO TROQUE esse código.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
