' Gives the rest of the program one database gateway whose provider (Access through OleDb, MySQL
' or SQL Server) and connection settings come from the ConfigBanco section of the project's ini
' file, which LerConfiguracao reads again on almost every property get. AbreConexao keeps one
' shared connection in ConexaoBase and reopens it only when it is not open. The query helpers pass
' SQL through Utilitarios.AcertaSql and run it on the shared Comando built by SelecionaComando. A
' transaction is begun by IniciaTransacao, which sets TransacaoAtiva so later commands reuse one
' command bound to Trans, and ends with ExecutaComitTrans or ExecutaRolBackTrans. Failures are not
' thrown to callers: they are stored in ErroOcorrido and appended to a daily text log by GeraLog.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports System.IO

Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data


Public Class AcessoAdoNet
    Inherits ProcessaArquivosIni
    Implements IDisposable

    ''' <summary>
    ''' The one connection every method here works on; it is public, so callers share it, and
    ''' AbreConexao replaces it only when it is Nothing or not open.
    ''' </summary>
    Public ConexaoBase As IDbConnection
    ''' <summary>
    ''' Nothing until IniciaTransacao runs; commit or rollback before that raises an exception that
    ''' is caught, logged and reported as False.
    ''' </summary>
    Dim Trans As IDbTransaction = Nothing
    ''' <summary>
    ''' Command reused for every statement of a transaction by ExecutaSQLTrans; it is built only
    ''' when PrimeiraSQL is True.
    ''' </summary>
    Dim cmdTrans As IDbCommand
    Private LcComentario As String = ""
    Private varTipobanco As TipodoBanco
    Private StrConexao As String = Nothing
    ''' <summary>
    ''' Filled from the ini by LerConfiguracao. Because each property getter calls LerConfiguracao
    ''' first, a value assigned through a setter is replaced by the ini value the next time that
    ''' getter runs.
    ''' </summary>
    Private varBancoDados, varSenha, varServidor, varPorta, varUsuario As String
    Private varNomeProjeto As String
    Dim clUtil As New Utilitarios
    Dim FrmConfig As System.Windows.Forms.Form ' Config
    ''' <summary>
    ''' Only Access, MySql and SqlServer get a connection, command and adapter of their own in this
    ''' class; FireBird gets just a connection string, and LerConfiguracao never maps any ini text
    ''' to SQLite.
    ''' </summary>
    Enum TipodoBanco
        Access
        MySql
        SqlServer
        Paradox
        FireBird
        SQLite
    End Enum
    ''' <summary>
    ''' The setter also pushes the value into Utilitarios.tipoBanco so SQL adjustment there follows
    ''' the same provider.
    ''' </summary>
    Public Property TipoBanco() As TipodoBanco
        Get
            LerConfiguracao()
            TipoBanco = varTipobanco
        End Get
        Set(ByVal Value As TipodoBanco)
            varTipobanco = Value
            Utilitarios.tipoBanco = Value
        End Set
    End Property
    Public Property Porta() As String
        Get
            LerConfiguracao()
            Porta = varPorta
        End Get
        Set(ByVal Value As String)
            varPorta = Value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the string from freshly read settings on every get, so it shows the ini contents
    ''' rather than the string the open connection used.
    ''' </summary>
    Public ReadOnly Property StringAcesso() As String
        Get
            LerConfiguracao()
            Return obtemStringConexao()
        End Get
    End Property
    Public Property Servidor() As String
        Get
            LerConfiguracao()
            Servidor = varServidor
        End Get
        Set(ByVal Value As String)
            varServidor = Value
        End Set
    End Property
    Public Property BancoDados() As String
        Get
            LerConfiguracao()
            BancoDados = varBancoDados
        End Get
        Set(ByVal Value As String)
            varBancoDados = Value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            LerConfiguracao()
            Usuario = varUsuario
        End Get
        Set(ByVal Value As String)
            varUsuario = Value
        End Set
    End Property
    Public Property NomeProjeto() As String
        Get
            LerConfiguracao()
            NomeProjeto = varNomeProjeto
        End Get
        Set(ByVal Value As String)
            varNomeProjeto = Value
        End Set
    End Property
    Public Property Utilitarios() As Utilitarios
        Get
            Utilitarios = clUtil
        End Get
        Set(ByVal value As Utilitarios)
            clUtil = value
        End Set
    End Property
    ''' <summary>
    ''' The property is typed Config, but the value is held in a plain Form field, so the getter
    ''' narrows it back to Config.
    ''' </summary>
    Public Property Config() As Config
        Get
            Config = FrmConfig
        End Get
        Set(ByVal value As Config)
            FrmConfig = value
        End Set
    End Property
    ''' <summary>
    ''' Cleared at the start of most operations and set to the exception text on failure; callers
    ''' check it because failures are not rethrown.
    ''' </summary>
    Property ErroOcorrido As String
    ''' <summary>
    ''' Gates AtivaTriger and DesativaTriger; while False both do nothing.
    ''' </summary>
    Property ProcessaTrigger As Boolean = False
    Public Shared instancia As AcessoAdoNet
    Public Shared flag As Boolean

    ''' <summary>
    ''' Shared lazy instance: the first call, or the first after FechaConexao resets flag, creates a
    ''' new object; every other call returns the existing one.
    ''' </summary>
    Public Shared Function Inicia() As AcessoAdoNet
        If Not flag Then
            instancia = New AcessoAdoNet
            flag = True
            Return instancia
        Else
            Return instancia
        End If
    End Function
    ReadOnly Property TransacaoEstaAtiva() As Boolean
        Get
            Return TransacaoAtiva
        End Get

    End Property
    ''' <summary>
    ''' While True, SelecionaComando keeps the existing Comando instead of creating a new one, so
    ''' statements stay on the transaction's command.
    ''' </summary>
    Dim TransacaoAtiva As Boolean
    Dim PrimeiraSQL As Boolean
    ''' <summary>
    ''' Opens the connection and sets Comando to Nothing so the first command of the transaction is
    ''' created fresh and bound to Trans. Returns True only for Access, MySql and SqlServer; for
    ''' other types no transaction is begun and False is returned, while TransacaoAtiva is still
    ''' set.
    ''' </summary>
    Function IniciaTransacao() As Boolean
        TransacaoAtiva = True
        PrimeiraSQL = True
        AbreConexao()
        Dim retorno As Boolean
        Comando = Nothing
        Select Case varTipobanco
            Case TipodoBanco.Access
                Dim TransacaoOle As OleDbTransaction
                ' ReadCommitted is used for all three providers, so rows changed by other
                ' uncommitted transactions are not read.
                TransacaoOle = ConexaoBase.BeginTransaction(IsolationLevel.ReadCommitted)
                Trans = TransacaoOle
                retorno = True
                Exit Select
        End Select
        If varTipobanco = TipodoBanco.MySql Then
            Dim TransacaoMySql As MySql.Data.MySqlClient.MySqlTransaction
            TransacaoMySql = ConexaoBase.BeginTransaction(IsolationLevel.ReadCommitted)
            Trans = TransacaoMySql
            retorno = True
        End If
        If varTipobanco = TipodoBanco.SqlServer Then
            Dim TransacaoSql As SqlClient.SqlTransaction
            TransacaoSql = ConexaoBase.BeginTransaction(IsolationLevel.ReadCommitted)
            Trans = TransacaoSql
            retorno = True
        End If
        Return retorno
    End Function
    ''' <summary>
    ''' Returns the shared connection, opening it if needed. On an open failure the error is logged
    ''' and the unopened connection is still returned, so callers must check ErroOcorrido or the
    ''' connection state.
    ''' </summary>
    Public Function AbreConexao() As IDbConnection
        ErroOcorrido = ""
        ' An already open connection is returned untouched, without reading the ini again.
        If ConexaoBase Is Nothing OrElse ConexaoBase?.State <> ConnectionState.Open Then
            LerConfiguracao()
            Select Case varTipobanco
                Case TipodoBanco.Access
                    StrConexao = obtemStringConexao()
                    ConexaoBase = New OleDbConnection(StrConexao)
                    Exit Select
                ' FireBird and Paradox create no connection object here; a closed connection left
                ' from before is reopened as is, and when none exists the Else branch below builds
                ' a MySQL connection with this string.
                Case TipodoBanco.FireBird
                    StrConexao = obtemStringConexao()
                    Exit Select
                Case TipodoBanco.MySql
                    StrConexao = obtemStringConexao()


                    ConexaoBase = New MySql.Data.MySqlClient.MySqlConnection(StrConexao)
                    Exit Select
                Case TipodoBanco.Paradox
                    StrConexao = obtemStringConexao()
                    Exit Select
                Case TipodoBanco.SqlServer
                    StrConexao = obtemStringConexao()
                    ConexaoBase = New System.Data.SqlClient.SqlConnection(StrConexao)
                    Exit Select

            End Select
            Try
                If ConexaoBase IsNot Nothing Then
                    If ConexaoBase?.State <> ConnectionState.Open Then
                        ConexaoBase.Open()
                    End If
                Else
                    ' Reached only when no provider branch assigned a connection, which happens
                    ' for FireBird, Paradox and SQLite.
                    ConexaoBase = New MySql.Data.MySqlClient.MySqlConnection(StrConexao)
                    ConexaoBase.Open()
                End If
            Catch ex As Exception
                ErroOcorrido = ex.ToString
                GeraLog("AbreConexao", ErroOcorrido, "")
            End Try

            End If
        Return ConexaoBase
    End Function
    ''' <summary>
    ''' Builds the provider's connection string from the fields LerConfiguracao filled. Example for
    ''' MySql with server srv, user usr and port 3306: "server=srv;user
    ''' id=usr;Port=3306;password=...;database=...". Paradox and SQLite return Nothing.
    ''' </summary>
    Private Function obtemStringConexao() As String
        Dim Retorno As String = Nothing
        Select Case varTipobanco
            Case TipodoBanco.Access
                Retorno = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & varBancoDados
                Exit Select
            Case TipodoBanco.FireBird
                ' With a server set, FireBird's Database is written as server:path on fixed port
                ' 3050; with it blank, varServidor itself is changed to "localhost", which the
                ' Servidor getter keeps until LerConfiguracao next runs.
                If varServidor.Length > 0 Then
                    Retorno = "User=" & varUsuario & ";Password=" & varSenha & ";Database=" & varServidor & ":" & varBancoDados & ";DataSource=" & varServidor & ";Port=3050;Dialect=3;"
                Else
                    varServidor = "localhost"
                    Retorno = "User=" & varUsuario & ";Password=" & varSenha & ";Database=" & varBancoDados & ";DataSource=localhost;Dialect=3;"
                End If
                Exit Select
            Case TipodoBanco.MySql
                Retorno = "server=" & varServidor & ";user id=" & varUsuario & ";Port=" & varPorta & ";password=" & varSenha & ";database=" & varBancoDados
                Exit Select
            Case TipodoBanco.SqlServer
                Retorno = "Server=" & varServidor & ";Database=" & varBancoDados &
                         ";User Id=" & varUsuario & ";Password=" & varSenha & ";MultipleActiveResultSets=True"
                Exit Select

        End Select
        Return Retorno
    End Function
    ''' <summary>
    ''' Pairs a provider adapter with the shared Comando holding the adjusted SQL. For Paradox or
    ''' FireBird the adapter is Nothing; the resulting exception is logged and Nothing is returned.
    ''' </summary>
    Public Function ObtemDataAdapter(ByVal StrSql As String) As IDbDataAdapter
        Dim daTemp As IDbDataAdapter
        daTemp = SelecionaDataAdapter()
        Try
            AbreConexao()
            Comando = SelecionaComando()

            StrSql = Utilitarios.AcertaSql(StrSql)
            Comando.CommandText = StrSql
            daTemp.SelectCommand = Comando

        Catch ex As Exception
            GeraLog("ObtemDataAdapter", ex.ToString, StrSql)
        End Try

        Return daTemp
    End Function
    ''' <summary>
    ''' Single command shared by all helpers; outside a transaction each SelecionaComando call
    ''' replaces it, inside one it is kept.
    ''' </summary>
    Private Comando As IDbCommand = Nothing
    ''' <summary>
    ''' StrSql is used only for the log. Outside a transaction a new command is taken from
    ''' ConexaoBase.CreateCommand on each call; inside one the existing Comando is kept, and is
    ''' rebuilt only when it is Nothing or, for SQL Server, when its CommandText is Nothing. Paradox
    ''' and FireBird leave Comando as it was.
    ''' </summary>
    Private Function SelecionaComando(Optional ByVal StrSql As String = "") As IDbCommand
        Try
        Select Case varTipobanco
            Case TipodoBanco.Access
                If Not TransacaoAtiva Then
                    Comando = New OleDbCommand()
                    Comando = ConexaoBase.CreateCommand
                    If TransacaoAtiva Then
                        Comando.Transaction = Trans
                    End If

                Else
                        If Comando Is Nothing Then
                            Comando = New OleDbCommand()
                            Comando = ConexaoBase.CreateCommand
                            If TransacaoAtiva Then
                                Comando.Transaction = Trans
                            End If
                        End If
                End If
                Exit Select
            Case TipodoBanco.MySql
                If Not TransacaoAtiva Then
                    Comando = New MySql.Data.MySqlClient.MySqlCommand()
                        Comando = ConexaoBase.CreateCommand
                        If TransacaoAtiva Then
                            Comando.Transaction = Trans
                        End If

                Else
                        If Comando Is Nothing Then
                            Comando = New MySql.Data.MySqlClient.MySqlCommand()
                            Comando = ConexaoBase.CreateCommand
                            If TransacaoAtiva Then
                                Comando.Transaction = Trans
                            End If
                        End If
                End If
                Exit Select
            Case TipodoBanco.SqlServer
                If Not TransacaoAtiva Then
                    Comando = New System.Data.SqlClient.SqlCommand()
                    Comando = ConexaoBase.CreateCommand
                    If TransacaoAtiva Then
                        Comando.Transaction = Trans
                    End If
                Else
                        If Comando Is Nothing Then
                            Comando = New SqlClient.SqlCommand()
                            Comando = ConexaoBase.CreateCommand
                            If TransacaoAtiva Then
                                Comando.Transaction = Trans
                            End If
                        Else
                            If Comando.CommandText Is Nothing Then
                                Comando = New SqlClient.SqlCommand()
                                Comando = ConexaoBase.CreateCommand
                                If TransacaoAtiva Then
                                    Comando.Transaction = Trans
                                End If

                            End If
                        End If
                    End If
                Exit Select
            Case TipodoBanco.Paradox

                Exit Select

            Case TipodoBanco.FireBird

                Exit Select
        End Select

        Catch ex As Exception
            GeraLog("SelecionaComando", ex.ToString, StrSql)
        End Try

        Return Comando
    End Function
    ''' <summary>
    ''' Settings are read again only when the server is empty, which for a file-based Access setup
    ''' is likely on every call. Paradox and FireBird yield Nothing.
    ''' </summary>
    Private Function SelecionaDataAdapter() As IDbDataAdapter
        Dim Retorno As IDbDataAdapter = Nothing
        Try
            If String.IsNullOrEmpty(varServidor) Then
                LerConfiguracao()
            End If
            ErroOcorrido = ""
            Select Case varTipobanco
                Case TipodoBanco.Access
                    Retorno = New OleDbDataAdapter()
                    Exit Select
                Case TipodoBanco.MySql
                    Retorno = New MySql.Data.MySqlClient.MySqlDataAdapter()
                    Exit Select
                Case TipodoBanco.SqlServer
                    Retorno = New System.Data.SqlClient.SqlDataAdapter()
                    Exit Select
                Case TipodoBanco.Paradox

                    Exit Select
                Case TipodoBanco.FireBird

                    Exit Select
            End Select
        Catch ex As Exception
            ErroOcorrido = ex.ToString
            GeraLog("SelecionaDataAdapter", ex.ToString, "")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' On any failure the log gets the error and the caller receives an empty DataSet, not Nothing.
    ''' </summary>
    Public Function ObtemDataset(ByVal StrSql As String, Optional ByVal NomeTb As String = "") As DataSet
        Dim RsTemp As DataSet = New DataSet

        Try
            Dim DaTemp As IDbDataAdapter
            DaTemp = ObtemDataAdapter(StrSql)
            ' The adjusted text is used only by the log call in the Catch.
            StrSql = Utilitarios.AcertaSql(StrSql)

            ' Fill runs on the connection AbreConexao already opened and leaves it open
            ' afterwards.
            DaTemp.Fill(RsTemp)

        Catch ex As Exception
            GeraLog("ObtemDataset", ex.ToString, StrSql)
        Finally

        End Try

        Return RsTemp
    End Function


    ''' <summary>
    ''' Returns a live reader on the shared connection, or Nothing after a logged failure. Errors
    ''' are handled with On Error so error 5 can jump back to L0.
    ''' </summary>
    Public Function ObtemDataRead(ByVal StrSql As String) As IDataReader
        Dim Repetiu As Boolean = False
        On Error GoTo L1
L0:

        ErroOcorrido = ""
        Dim con As IDbConnection = AbreConexao()

        StrSql = Utilitarios.AcertaSql(StrSql)
        SelecionaComando()
        Comando.CommandText = StrSql
        ' A command kept from inside a transaction may point at a connection that has since
        ' closed, so it is moved onto the one just opened.
        If Comando.Connection.State <> ConnectionState.Open Then
            Comando.Connection = con
        End If
        Select Case varTipobanco
            Case TipodoBanco.Access

                Dim dataAdapter As New OleDbDataAdapter()
                ObtemDataRead = Comando.ExecuteReader

                Exit Select
            Case TipodoBanco.MySql

                Dim dataAdapter As New MySqlDataAdapter()
                ObtemDataRead = Comando.ExecuteReader

                Exit Select
            Case TipodoBanco.SqlServer

                Dim dataAdapter As New SqlClient.SqlDataAdapter()
                ' Only SQL Server uses CloseConnection: closing the reader closes ConexaoBase, and
                ' the next helper call reopens it through AbreConexao. Access and MySql readers
                ' leave the connection open.
                ObtemDataRead = Comando.ExecuteReader(CommandBehavior.CloseConnection)


                Exit Select
            Case TipodoBanco.Paradox

                Exit Select
            Case TipodoBanco.FireBird

                Exit Select
        End Select
        ' The reader assigned to the function name is returned here; for Paradox and FireBird that
        ' is Nothing with no error recorded.
        Exit Function

L1:
        ErroOcorrido = Err.Description
        ' Error 5 retries once from L0, which reopens the connection and rebuilds the command. Any
        ' other error, or a second failure, is logged and Nothing is returned.
        If Err.Number = 5 AndAlso Not Repetiu Then
            Repetiu = True
            Resume L0
        End If
        GeraLog("ObtemDataRead", ErroOcorrido, StrSql)
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the configuration dialog modally and then reads the ini again. Because LerConfiguracao
    ''' calls this when TipoBanco is blank, the dialog reopens for as long as that key stays empty.
    ''' </summary>
    Sub AbrirFormConfig()
        Try
            Dim frm As New Config
            frm.NomeProjeto = varNomeProjeto
            frm.ShowDialog()
            Call LerConfiguracao()
        Catch ex As Exception
            GeraLog("AbrirFormConfig", ex.ToString, "")
        End Try
       
    End Sub
    ''' <summary>
    ''' TransacaoAtiva is cleared only when the commit succeeds; after a failure it stays True.
    ''' PrimeiraSQL is reset by the next IniciaTransacao, not here.
    ''' </summary>
    Function ExecutaComitTrans() As Boolean
        Dim Retorno As Boolean = False

        Try
            ErroOcorrido = ""

            Trans.Commit()
            TransacaoAtiva = False
            Retorno = True
        Catch ex As Exception
            ErroOcorrido = ex.ToString
            GeraLog("ExecutaComitTrans", ex.ToString, "")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Same rules as the commit: the flag is cleared only on success, and a missing transaction is
    ''' logged and reported as False.
    ''' </summary>
    Function ExecutaRolBackTrans() As Boolean
        Dim Retorno As Boolean = False

        Try
            ErroOcorrido = ""

            Trans.Rollback()
            TransacaoAtiva = False
            Retorno = True

        Catch ex As Exception
            ErroOcorrido = ex.ToString
            GeraLog("ExecutaRolBackTrans", ex.ToString, "")
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' The first statement after IniciaTransacao builds cmdTrans through SelecionaComando and binds
    ''' it to Trans; each later statement only rebinds the connection and transaction and swaps the
    ''' text. The affected row count is returned as Int16.
    ''' </summary>
    Private Function ExecutaSQLTrans(ByVal StrSql As String, Optional ByVal LcRetornoId As Boolean = False, Optional ByRef LcUltimoID As Long = 0) As Int16
        Dim Retorno As Int16 = Nothing
        Try
            ErroOcorrido = ""

            StrSql = Utilitarios.AcertaSql(StrSql)
            If PrimeiraSQL Then
                If varTipobanco = TipodoBanco.Access Then
                    cmdTrans = SelecionaComando(StrSql)
                    cmdTrans.Connection = ConexaoBase
                    cmdTrans.Transaction = Trans
                    cmdTrans.CommandText = StrSql

                Else
                    cmdTrans = SelecionaComando(StrSql)
                    cmdTrans.Connection = ConexaoBase
                    cmdTrans.Transaction = Trans
                    cmdTrans.CommandType = CommandType.Text

                End If
                PrimeiraSQL = False
            Else
                cmdTrans.Connection = ConexaoBase
                cmdTrans.Transaction = Trans
                cmdTrans.CommandText = StrSql
            End If

            Retorno = cmdTrans.ExecuteNonQuery()

            ' For SQL Server only, when an id is requested and rows were affected, a follow-up
            ' scalar on the same command and transaction is stored in LcUltimoID.
            If LcRetornoId And varTipobanco = TipodoBanco.SqlServer Then
                If Retorno > 0 Then
                    ' Detection is a substring test anywhere in the upper-cased text, so "UPDATE t
                    ' SET c='insert'" also counts as an INSERT.
                    If StrSql.ToUpper.IndexOf("INSERT") > -1 Then
                        StrSql = "SELECT scope_identity() as Id;"
                        cmdTrans.Connection = ConexaoBase
                        cmdTrans.Transaction = Trans
                        cmdTrans.CommandText = StrSql
                        LcUltimoID = CLng(cmdTrans.ExecuteScalar)

                    End If
                End If

            End If
        Catch ex As Exception
            ErroOcorrido = ex.ToString
            GeraLog("ExecutaSQLTrans", ErroOcorrido, StrSql)
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Opens the connection, runs one adjusted statement on a fresh command and returns the
    ''' affected rows capped at Int16.MaxValue, or 0 after a logged failure.
    ''' </summary>
    Public Function ExecutaSql(ByVal StrSql As String, Optional ByVal LcRetornoId As Boolean = False, Optional ByRef LcUltimoID As Long = 0) As Int16

        Dim Retorno As Int16
        Try
            ConexaoBase = AbreConexao()

            ErroOcorrido = ""

            StrSql = Utilitarios.AcertaSql(StrSql)
            Comando = SelecionaComando()
            Comando.CommandText = StrSql
            If Comando.Connection.State <> ConnectionState.Open Then
                Comando.Connection = ConexaoBase

            End If
            Dim UltimoId As Object = Nothing
            If LcRetornoId And varTipobanco = TipodoBanco.SqlServer AndAlso StrSql.ToUpper.IndexOf("INSERT") > -1 Then
                ' Math.Min keeps the count inside Int16 before CShort: 40000 affected rows are
                ' returned as 32767, while -1 passes through unchanged.
                Retorno = CShort(Math.Min(Utilitarios.ExecutaInsertSqlServer(Comando, StrSql, UltimoId), Int16.MaxValue))
            Else
                Retorno = CShort(Math.Min(Comando.ExecuteNonQuery(), Int16.MaxValue))
            End If
            ' LcUltimoID is written only for a SQL Server INSERT that affected at least one row;
            ' otherwise the caller's value is left as it was.
            If LcRetornoId And varTipobanco = TipodoBanco.SqlServer Then
                If Retorno > 0 Then
                    If StrSql.ToUpper.IndexOf("INSERT") > -1 Then
                        LcUltimoID = CLng(UltimoId)
                    End If
                End If
            End If

        Catch ex As Exception
            ErroOcorrido = ex.ToString
            GeraLog("ExecutaSql", ErroOcorrido, StrSql)
        End Try
        Return Retorno

    End Function

    ''' <summary>
    ''' Appends a block with function name, time, error text and SQL to a text file named by day in
    ''' day-month-year order under a fixed folder on drive C. Any exception while logging is
    ''' swallowed so logging never breaks the caller.
    ''' </summary>
    Sub GeraLog(ByVal Funcao As String, ByVal Descricao As String, ByVal Str As String)
        Try
            Dim Path As String = "c:\Decisao_Log"
            If Not IO.Directory.Exists(Path) Then
                Call IO.Directory.CreateDirectory(Path)
            End If
            If Microsoft.VisualBasic.Right(Path, 1) <> "\" Then
                Path = Path & "\"
            End If

            Path = Path & "logAcessoAdo\"
            If Not IO.Directory.Exists(Path) Then
                Call IO.Directory.CreateDirectory(Path)
            End If

            Using Arq As System.IO.StreamWriter = New System.IO.StreamWriter(Path & Microsoft.VisualBasic.Format(Date.Now, "dd-MM-yyyy") & ".Txt", True)
                Arq.WriteLine("Função:" & Funcao & "          Hora:" & Microsoft.VisualBasic.Format(Date.Now, "HH:mm:ss"))
                Arq.WriteLine("-------------------------------------------------------------------")
                Arq.WriteLine(Descricao)
                Arq.WriteLine("-------------------------------------------------------------------")
                Arq.WriteLine("SQL:" & Str)
                Arq.WriteLine("*******************************************************************")
                Arq.Close()
            End Using
            ' Lets the UI process pending messages after each log write.
            Application.DoEvents()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Habilita as Triggers que foram desabilidas anteriormente
    ''' </summary>
    Sub AtivaTriger(ByVal Cmd As IDbCommand)
        ' Runs only for SQL Server with ProcessaTrigger True; the TipoBanco getter rereads the ini
        ' here. The caller's command is rebound to ConexaoBase and is left holding the last ALTER
        ' text. Exceptions are not caught, so a failure leaves the remaining tables with triggers
        ' disabled.
        If ProcessaTrigger AndAlso TipoBanco = TipodoBanco.SqlServer Then
            Cmd.CommandText = "ALTER TABLE EMPRESA ENABLE TRIGGER ALL"
            Cmd.Connection = ConexaoBase
            Cmd.ExecuteNonQuery()
            Cmd.CommandText = "ALTER TABLE FormaPagto ENABLE TRIGGER ALL"
            Cmd.Connection = ConexaoBase
            Cmd.ExecuteNonQuery()
            Cmd.CommandText = "ALTER TABLE Reducoes ENABLE TRIGGER ALL"
            Cmd.Connection = ConexaoBase
            Cmd.ExecuteNonQuery()
            Cmd.CommandText = "ALTER TABLE movimentacaobancaria ENABLE TRIGGER ALL"
            Cmd.Connection = ConexaoBase
            Cmd.ExecuteNonQuery()
            Cmd.CommandText = "ALTER TABLE TBLCupomFiscal ENABLE TRIGGER ALL"
            Cmd.Connection = ConexaoBase
            Cmd.ExecuteNonQuery()

            Cmd.CommandText = "ALTER TABLE TblCupomFiscalDados ENABLE TRIGGER ALL"
            Cmd.Connection = ConexaoBase
            Cmd.ExecuteNonQuery()

            Cmd.CommandText = "ALTER TABLE tblMercadoria ENABLE TRIGGER ALL"
            Cmd.Connection = ConexaoBase
            Cmd.ExecuteNonQuery()
            Cmd.CommandText = "ALTER TABLE PrimeiroCupom ENABLE TRIGGER ALL"
            Cmd.Connection = ConexaoBase
            Cmd.ExecuteNonQuery()
        End If

    End Sub
    ''' <summary>
    ''' Disables triggers on the same eight tables that AtivaTriger enables again, so both lists
    ''' must change together. A failure part way leaves the earlier tables disabled, because
    ''' exceptions reach the caller.
    ''' </summary>
    Sub DesativaTriger(ByVal cmd As IDbCommand)
        If ProcessaTrigger AndAlso TipoBanco = TipodoBanco.SqlServer Then
            cmd.CommandText = "ALTER TABLE EMPRESA DISABLE TRIGGER ALL"
            cmd.Connection = ConexaoBase
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE FormaPagto DISABLE TRIGGER ALL"
            cmd.Connection = ConexaoBase
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE Reducoes DISABLE TRIGGER ALL"
            cmd.Connection = ConexaoBase
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE movimentacaobancaria DISABLE TRIGGER ALL"
            cmd.Connection = ConexaoBase
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE TBLCupomFiscal DISABLE TRIGGER ALL"
            cmd.Connection = ConexaoBase
            cmd.ExecuteNonQuery()

            cmd.CommandText = "ALTER TABLE TblCupomFiscalDados DISABLE TRIGGER ALL"
            cmd.Connection = ConexaoBase
            cmd.ExecuteNonQuery()

            cmd.CommandText = "ALTER TABLE tblMercadoria DISABLE TRIGGER ALL"
            cmd.Connection = ConexaoBase
            cmd.ExecuteNonQuery()

            cmd.CommandText = "ALTER TABLE PrimeiroCupom DISABLE TRIGGER ALL"
            cmd.Connection = ConexaoBase
            cmd.ExecuteNonQuery()
        End If

    End Sub
    ''' <summary>
    ''' Reads the ConfigBanco keys into the fields. The last Leini argument is True when
    ''' DESCRIPTOGRAFADO is "S"; otherwise it is True only if TipoBanco, read with True, already
    ''' matches a known type name. Example: with DESCRIPTOGRAFADO absent and TipoBanco "SqlServer",
    ''' every key is read with True; with any other TipoBanco text every key is read with False.
    ''' </summary>
    Public Sub LerConfiguracao()
        Utilitarios.NomeProjeto = varNomeProjeto
        Dim path = Utilitarios.NomeArquivoIni()
        Dim tipo As String
        Dim Descriptografado As Boolean = CBool(IIf(Leini(path, "ConfigBanco", "DESCRIPTOGRAFADO", True) = "S", True, False))
        If Not Descriptografado Then
            tipo = Leini(path, "ConfigBanco", "TipoBanco", True)
            Select Case tipo.ToUpper
                Case "ACCESS"
                    Descriptografado = True
                Case "MYSQL"
                    Descriptografado = True
                Case "SQLSERVER"
                    Descriptografado = True
                Case "PARADOX"
                    Descriptografado = True
                Case "DBF"
                    Descriptografado = True
                Case "FIREBIRD"
                    Descriptografado = True
                Case Else
                    Descriptografado = False
            End Select
        End If
        tipo = Leini(path, "ConfigBanco", "TipoBanco", Descriptografado)
        varServidor = Leini(path, "ConfigBanco", "Servidor", Descriptografado)
        varUsuario = Leini(path, "ConfigBanco", "Usuario", Descriptografado)
        varSenha = Leini(path, "ConfigBanco", "Senha", Descriptografado)
        varBancoDados = Leini(path, "ConfigBanco", "BancoDados", Descriptografado)
        varPorta = Leini(path, "ConfigBanco", "Porta", Descriptografado)

        Select Case tipo.ToUpper
            Case "ACCESS"
                varTipobanco = TipodoBanco.Access
            Case "MYSQL"
                varTipobanco = TipodoBanco.MySql
            Case "SQLSERVER"
                varTipobanco = TipodoBanco.SqlServer
            Case "PARADOX"
                varTipobanco = TipodoBanco.Paradox
            ' "DBF" is accepted but sets no type, so varTipobanco keeps its previous value, which
            ' starts as Access.
            Case "DBF"
            Case "FIREBIRD"
                varTipobanco = TipodoBanco.FireBird
        End Select
        ' An empty type opens the configuration dialog, which calls this method again once it
        ' closes.
        If tipo.Length = 0 Then
            AbrirFormConfig()
        End If
        Utilitarios.NomeProjeto = varNomeProjeto
        Utilitarios.tipoBanco = varTipobanco
    End Sub

    ''' <summary>
    ''' Clears the shared instance and flag so the next Inicia creates a new object; the ConexaoBase
    ''' field itself keeps the closed, disposed connection.
    ''' </summary>
    Public Sub FechaConexao()
        flag = False
        If ConexaoBase IsNot Nothing Then
            ConexaoBase.Close()
        End If
        If ConexaoBase IsNot Nothing Then
            ConexaoBase.Dispose()
        End If
        instancia = Nothing
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing AndAlso ConexaoBase IsNot Nothing Then
                ConexaoBase.Dispose()
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
