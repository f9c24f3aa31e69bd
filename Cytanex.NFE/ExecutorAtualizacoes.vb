' Brings a database up to date by running pending versioned scripts and recording each one in the
' AtualizacaoBanco control table. Aplicar first takes a cross-station lock: an application lock on
' SQL Server, GET_LOCK on MySQL, and no lock on Access. It then creates the control table if
' needed and asks PlanoAtualizacao for the pending versions. For each version it checks that a
' required table exists, loads the script, replaces the table markers, splits the script into
' commands, runs them and records the version. The first failing command stops the run, and the
' Finally block resets the session and then releases the lock.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Public Class ExecutorAtualizacoes
    ''' <summary>
    ''' Captures the table name of a CREATE TABLE, with optional brackets and word characters only;
    ''' "CREATE TABLE [Cliente] (" gives "Cliente".
    ''' </summary>
    Private Shared ReadOnly _criaTabelaAccess As Regex = New Regex("^\s*CREATE\s+TABLE\s+\[?(\w+)\]?\s*\(", RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Captures the table and column of an ADD COLUMN; "ALTER TABLE Produto ADD COLUMN Peso DOUBLE"
    ''' gives "Produto" and "Peso".
    ''' </summary>
    Private Shared ReadOnly _adicionaColunaAccess As Regex = New Regex("^\s*ALTER\s+TABLE\s+\[?(\w+)\]?\s+ADD\s+COLUMN\s+\[?(\w+)\]?", RegexOptions.IgnoreCase)

    Public Shared Function Aplicar(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco, ByVal sistema As String, ByVal estacao As String, ByVal versaoApp As String, ByVal progresso As Action(Of String)) As ResultadoAtualizacao
        ' The lock check sits outside the Try, so a refused lock returns before the Finally block
        ' runs and never releases a lock this call does not hold.
        If Not PegarTrava(conexao, banco) Then Return New ResultadoAtualizacao() With {.Sucesso = False, .Mensagem = "Outra estação está atualizando o banco agora. Tente de novo em alguns segundos."}
        Try
            Dim aplicadas As List(Of InfoScript)
            ' A failure here comes back as a result rather than an exception, and the Finally
            ' block still resets the session and releases the lock.
            Try : CriarTabelaControleSeNaoExistir(conexao, banco) : Catch ex As Exception : Return New ResultadoAtualizacao() With {.Sucesso = False, .Mensagem = "Não foi possível criar/ler a tabela de controle: " & ex.Message} : End Try
            aplicadas = PlanoAtualizacao.VersoesPendentes(ObterAplicadas(conexao), banco)
            For Each info In aplicadas
                If progresso IsNot Nothing Then progresso.Invoke($"Atualizando banco: {info.Numero} – {info.Nome}")
                Dim nomeTabelaExigida = TabelaExigida(info, sistema, banco)
                ' A missing required table still records the version with an explanatory note, so
                ' later runs skip it even if the table appears afterwards.
                If nomeTabelaExigida IsNot Nothing AndAlso Not TabelaExiste(conexao, banco, nomeTabelaExigida) Then RegistraAplicada(conexao, banco, info, estacao, versaoApp, $"tabela '{nomeTabelaExigida}' não existe nesta conexão: não se aplica") : Continue For
                ' Markers are replaced before splitting, so the splitter and the Access structure
                ' checks see real table names. An unmapped system makes MapaTabelas throw here,
                ' outside the inner Catch, so the exception leaves Aplicar instead of becoming a
                ' result.
                Dim texto = SubstituiMarcadores(CatalogoScripts.LeScript(CatalogoScripts.NomeRecurso(info, banco)), sistema)
                Dim pulados As Integer
                Try
                    ' A failing version is not recorded, so the next call retries it. Versions
                    ' recorded earlier in this loop stay recorded.
                    pulados = ExecutarComandos(conexao, banco, DivisorScript.Dividir(texto, banco))
                Catch x As Exception
                    Dim erro = TryCast(x, ErroComandoScript)
                    ' Comando is filled only when ExecutaUmComando raised the error; failures
                    ' inside Dividir leave it empty.
                    Return New ResultadoAtualizacao() With {.Sucesso = False, .VersaoComErro = info.Numero, .Mensagem = $"Versão {info.Numero} ({info.Nome}): {x.Message}", .Comando = If(erro IsNot Nothing, erro.Comando, "")}
                End Try
                RegistraAplicada(conexao, banco, info, estacao, versaoApp, ObservacaoPulados(pulados))
            Next
            Return New ResultadoAtualizacao() With {.Sucesso = True}
        Finally
            ' The session is reset before the lock is released, and both steps swallow their own
            ' errors so the result above is preserved.
            LimparSessao(conexao, banco)
            SoltarTrava(conexao, banco)
        End Try
    End Function

    ''' <summary>
    ''' Runs one version from text the caller supplies, with no marker replacement, and records it
    ''' with "teste" as the station and app version. A version that is already applied returns
    ''' success without running anything.
    ''' </summary>
    Public Shared Function AplicarVersaoUnicaParaTeste(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco, ByVal info As InfoScript, ByVal textoScript As String, ByVal tabelaExigida As String) As ResultadoAtualizacao
        If Not PegarTrava(conexao, banco) Then Return New ResultadoAtualizacao() With {.Sucesso = False, .Mensagem = "trava ocupada"}
        Try
            ' Unlike Aplicar, a failure here propagates as an exception after the Finally block
            ' runs.
            CriarTabelaControleSeNaoExistir(conexao, banco)
            If ObterAplicadas(conexao).Contains(info.Numero) Then Return New ResultadoAtualizacao() With {.Sucesso = True}
            If tabelaExigida IsNot Nothing AndAlso Not TabelaExiste(conexao, banco, tabelaExigida) Then RegistraAplicada(conexao, banco, info, "teste", "teste", $"tabela '{tabelaExigida}' não existe nesta conexão: não existe") : Return New ResultadoAtualizacao() With {.Sucesso = True}
            Dim pulados As Integer
            Try
                pulados = ExecutarComandos(conexao, banco, DivisorScript.Dividir(textoScript, banco))
            Catch ex As Exception
                Dim erro = TryCast(ex, ErroComandoScript)
                Return New ResultadoAtualizacao() With {.Sucesso = False, .VersaoComErro = info.Numero, .Mensagem = ex.Message, .Comando = If(erro IsNot Nothing, erro.Comando, "")}
            End Try
            RegistraAplicada(conexao, banco, info, "teste", "teste", ObservacaoPulados(pulados))
            Return New ResultadoAtualizacao() With {.Sucesso = True}
        Finally
            LimparSessao(conexao, banco)
            SoltarTrava(conexao, banco)
        End Try
    End Function

    ''' <summary>
    ''' Zero returns Nothing, which RegistraAplicada stores as an empty note; 2 gives "2 comando(s)
    ''' de estrutura pulado(s): …".
    ''' </summary>
    Private Shared Function ObservacaoPulados(ByVal pulados As Integer) As String
        If pulados = 0 Then Return Nothing
        Return $"{pulados} comando(s) de estrutura pulado(s): tabela/coluna já existia"
    End Function

    Private Shared Function SubstituiMarcadores(ByVal texto As String, ByVal sistema As String) As String
        Dim r As String = texto
        ' MapaTabelas is consulted only when a marker is present, so scripts without markers work
        ' even for an unmapped system.
        If r.Contains("{TabelaProduto}") Then r = r.Replace("{TabelaProduto}", MapaTabelas.TabelaProduto(sistema))
        If r.Contains("{TabelaItemNota}") Then r = r.Replace("{TabelaItemNota}", MapaTabelas.TabelaItemNota(sistema))
        Return r
    End Function

    ''' <summary>
    ''' Gives the table whose absence makes a version inapplicable. Nothing means the version always
    ''' runs. For 1, 2 and 3 the name depends on the system and can throw for an unmapped one; for
    ''' 102 it depends on the database type.
    ''' </summary>
    Private Shared Function TabelaExigida(ByVal info As InfoScript, ByVal sistema As String, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco) As String
        Select Case info.Numero
            Case 1, 3 : Return MapaTabelas.TabelaItemNota(sistema)
            Case 2 : Return MapaTabelas.TabelaProduto(sistema)
            Case 4 : Return "naturezaoperacao"
            Case 101 : Return "NaturezaOficial"
            Case 102 : Return If(banco = AcessoDados.AcessoDadosST.TipodoBanco.Access, "ALID005", "cidades")
            Case 103 : Return "contabancaria"
            Case Else : Return Nothing
        End Select
    End Function

    Private Shared Function ExecutarComandos(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco, ByVal comandos As List(Of String)) As Integer
        ' Limits each lock wait to 10000 ms for this session; LimparSessao sets it back to -1.
        If banco = AcessoDados.AcessoDadosST.TipodoBanco.SqlServer Then ExecutaUmComando(conexao, "SET LOCK_TIMEOUT 10000;")
        Dim pulados As Integer = 0
        For Each comando In comandos
            ' Only on Access are commands that create a table or column that already exists
            ' counted and skipped; on other databases every command runs as written.
            If banco = AcessoDados.AcessoDadosST.TipodoBanco.Access AndAlso EstruturaJaExisteAccess(conexao, comando) Then pulados += 1 : Continue For
            ExecutaUmComando(conexao, comando)
        Next
        Return pulados
    End Function

    ''' <summary>
    ''' Only the start of the command is matched, so DDL preceded by other text is not recognised.
    ''' The cast assumes an OLE DB connection, which holds because only the Access path calls this.
    ''' </summary>
    Private Shared Function EstruturaJaExisteAccess(ByVal conexao As IDbConnection, ByVal comando As String) As Boolean
        Dim ole As OleDbConnection = CType(conexao, OleDbConnection)
        Dim m As Match = _criaTabelaAccess.Match(comando)
        If m.Success Then Return TabelaExiste(conexao, AcessoDados.AcessoDadosST.TipodoBanco.Access, m.Groups(1).Value)
        m = _adicionaColunaAccess.Match(comando)
        If Not m.Success Then Return False
        Dim tabela As String = m.Groups(1).Value
        Dim coluna As String = m.Groups(2).Value
        ' The restriction array is catalog, schema, table and column; the table filter is left to
        ' the provider, and the column name is compared ignoring case.
        Dim colunas As DataTable = ole.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tabela, Nothing})
        For Each linha As DataRow In colunas.Rows
            If String.Equals(Convert.ToString(linha("COLUMN_NAME")), coluna, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Rolls back any transaction a failed script left open and resets session settings a script
    ''' may have changed. Errors are ignored, and Access does nothing here.
    ''' </summary>
    Private Shared Sub LimparSessao(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco)
        Dim sql As String
        Select Case banco
            Case AcessoDados.AcessoDadosST.TipodoBanco.MySql : sql = "ROLLBACK;"
            Case AcessoDados.AcessoDadosST.TipodoBanco.SqlServer : sql = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION; SET XACT_ABORT OFF; SET NOCOUNT OFF; SET LOCK_TIMEOUT -1;"
            Case Else : Return
        End Select
        Try
            Using cmd = conexao.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each command gets 600 seconds. Any failure is rewrapped with the command text, which Aplicar
    ''' copies into the result's Comando.
    ''' </summary>
    Private Shared Sub ExecutaUmComando(ByVal conexao As IDbConnection, ByVal comando As String)
        Try
            Using cmd = conexao.CreateCommand()
                cmd.CommandText = comando
                cmd.CommandTimeout = 600
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New ErroComandoScript(ex.Message, comando, ex)
        End Try
    End Sub

    Private Shared Function TabelaExiste(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco, ByVal nomeTabela As String) As Boolean
        ' On Access, existence comes from the OLE DB schema rowset, filtered by table name and
        ' type "TABLE".
        If banco = AcessoDados.AcessoDadosST.TipodoBanco.Access Then Return CType(conexao, OleDbConnection).GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, nomeTabela, "TABLE"}).Rows.Count > 0
        Using cmd = conexao.CreateCommand()
            ' SQL Server matches the name in sys.tables under the database collation. Every other
            ' database type uses information_schema: current database, case-insensitive name and
            ' base tables only.
            cmd.CommandText = If(banco = AcessoDados.AcessoDadosST.TipodoBanco.SqlServer, "SELECT COUNT(*) FROM sys.tables WHERE name = @n", "SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND LOWER(TABLE_NAME) = LOWER(@n) AND TABLE_TYPE = 'BASE TABLE'")
            Dim p = cmd.CreateParameter() : p.ParameterName = "@n" : p.Value = nomeTabela : cmd.Parameters.Add(p)
            Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' Runs once per database; the DDL varies by type, and an unknown type throws. Numero as
    ''' primary key makes a second insert for the same version fail.
    ''' </summary>
    Private Shared Sub CriarTabelaControleSeNaoExistir(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco)
        If TabelaExiste(conexao, banco, "AtualizacaoBanco") Then Return
        Dim sql As String
        Select Case banco
            Case AcessoDados.AcessoDadosST.TipodoBanco.MySql : sql = "CREATE TABLE AtualizacaoBanco (Numero INT NOT NULL PRIMARY KEY, Nome VARCHAR(100) NOT NULL, Tipo CHAR(1) NOT NULL, AplicadoEm DATETIME NOT NULL, Estacao VARCHAR(50) NULL, VersaoApp VARCHAR(30) NULL, Observacao VARCHAR(200) NULL);"
            Case AcessoDados.AcessoDadosST.TipodoBanco.SqlServer : sql = "CREATE TABLE AtualizacaoBanco (Numero int NOT NULL PRIMARY KEY, Nome varchar(100) NOT NULL, Tipo char(1) NOT NULL, AplicadoEm datetime NOT NULL, Estacao varchar(50) NULL, VersaoApp varchar(30) NULL, Observacao varchar(200) NULL);"
            Case AcessoDados.AcessoDadosST.TipodoBanco.Access : sql = "CREATE TABLE AtualizacaoBanco (Numero INTEGER NOT NULL PRIMARY KEY, Nome TEXT(100) NOT NULL, Tipo TEXT(1) NOT NULL, AplicadoEm DATETIME NOT NULL, Estacao TEXT(50), VersaoApp TEXT(30), Observacao TEXT(200));"
            Case Else : Throw New NotSupportedException($"Banco não suportado: {banco}")
        End Select
        Using cmd = conexao.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Reads every recorded version number; both entry points use this set to decide what to skip.
    ''' </summary>
    Private Shared Function ObterAplicadas(ByVal conexao As IDbConnection) As HashSet(Of Integer)
        Dim s As New HashSet(Of Integer)
        Using cmd = conexao.CreateCommand()
            cmd.CommandText = "SELECT Numero FROM AtualizacaoBanco"
            Using leitor = cmd.ExecuteReader()
                Do While leitor.Read()
                    s.Add(Convert.ToInt32(leitor(0)))
                Loop
            End Using
        End Using
        Return s
    End Function

    Private Shared Sub RegistraAplicada(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco, ByVal info As InfoScript, ByVal estacao As String, ByVal versaoApp As String, ByVal observacao As String)
        ' Any type other than Estrutura is stored as "D".
        Dim tipo As String = If(info.Tipo = TipoVersaoScript.Estrutura, "E", "D")
        Using cmd = conexao.CreateCommand()
            If banco = AcessoDados.AcessoDadosST.TipodoBanco.Access Then
                ' OLE DB binds "?" parameters by position, so the AdicionaParametro calls must
                ' stay in the same order as the column list.
                cmd.CommandText = "INSERT INTO AtualizacaoBanco (Numero, Nome, Tipo, AplicadoEm, Estacao, VersaoApp, Observacao) VALUES (?, ?, ?, ?, ?, ?, ?)"
                ' Nothing for station, app version or note is stored as an empty string.
                AdicionaParametro(cmd, "p1", info.Numero) : AdicionaParametro(cmd, "p2", info.Nome) : AdicionaParametro(cmd, "p3", tipo) : AdicionaParametro(cmd, "p4", DateTime.Now) : AdicionaParametro(cmd, "p5", If(estacao, "")) : AdicionaParametro(cmd, "p6", If(versaoApp, "")) : AdicionaParametro(cmd, "p7", If(observacao, ""))
            Else
                cmd.CommandText = "INSERT INTO AtualizacaoBanco (Numero, Nome, Tipo, AplicadoEm, Estacao, VersaoApp, Observacao) VALUES (@Numero, @Nome, @Tipo, @AplicadoEm, @Estacao, @VersaoApp, @Observacao)"
                AdicionaParametro(cmd, "@Numero", info.Numero) : AdicionaParametro(cmd, "@Nome", info.Nome) : AdicionaParametro(cmd, "@Tipo", tipo) : AdicionaParametro(cmd, "@AplicadoEm", DateTime.Now) : AdicionaParametro(cmd, "@Estacao", If(estacao, "")) : AdicionaParametro(cmd, "@VersaoApp", If(versaoApp, "")) : AdicionaParametro(cmd, "@Observacao", If(observacao, ""))
            End If
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub AdicionaParametro(ByVal cmd As IDbCommand, ByVal nome As String, ByVal valor As Object)
        Dim p = cmd.CreateParameter() : p.ParameterName = nome : p.Value = valor
        Dim ole = TryCast(p, OleDbParameter)
        ' A DateTime is typed as OleDbType.Date only for OLE DB parameters; other providers infer
        ' the type from the value.
        If ole IsNot Nothing AndAlso TypeOf valor Is DateTime Then ole.OleDbType = OleDbType.[Date]
        cmd.Parameters.Add(p)
    End Sub

    ''' <summary>
    ''' Waits up to 30 seconds for the lock, with CommandTimeout 0 so the client does not abort the
    ''' wait first. Access and any other unlisted type proceed without locking.
    ''' </summary>
    Private Shared Function PegarTrava(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco) As Boolean
        Select Case banco
            Case AcessoDados.AcessoDadosST.TipodoBanco.Access : Return True
            ' sp_getapplock returns 0 or 1 when granted and a negative number on timeout or
            ' failure, hence ">= 0". The lock is owned by the session.
            Case AcessoDados.AcessoDadosST.TipodoBanco.SqlServer : Using cmd = conexao.CreateCommand() : cmd.CommandText = "DECLARE @r int; EXEC @r = sp_getapplock @Resource = 'NFe_AtualizacaoBanco', @LockMode = 'Exclusive', @LockOwner = 'Session', @LockTimeout = 30000; SELECT @r;" : cmd.CommandTimeout = 0 : Return Convert.ToInt32(cmd.ExecuteScalar()) >= 0 : End Using
            ' GET_LOCK returns 1 only when this session obtained the lock within 30 seconds.
            Case AcessoDados.AcessoDadosST.TipodoBanco.MySql : Using cmd = conexao.CreateCommand() : cmd.CommandText = "SELECT GET_LOCK('NFe_AtualizacaoBanco', 30);" : cmd.CommandTimeout = 0 : Return Convert.ToInt32(cmd.ExecuteScalar()) = 1 : End Using
            Case Else : Return True
        End Select
    End Function

    ''' <summary>
    ''' Both locks belong to the session, so they must be released on the same connection that took
    ''' them. Errors are ignored so cleanup never replaces the run's result.
    ''' </summary>
    Private Shared Sub SoltarTrava(ByVal conexao As IDbConnection, ByVal banco As AcessoDados.AcessoDadosST.TipodoBanco)
        Try
            Select Case banco
                Case AcessoDados.AcessoDadosST.TipodoBanco.SqlServer
                    Using cmd = conexao.CreateCommand() : cmd.CommandText = "EXEC sp_releaseapplock @Resource = 'NFe_AtualizacaoBanco', @LockOwner = 'Session';" : cmd.ExecuteNonQuery() : End Using
                Case AcessoDados.AcessoDadosST.TipodoBanco.MySql
                    Using cmd = conexao.CreateCommand() : cmd.CommandText = "SELECT RELEASE_LOCK('NFe_AtualizacaoBanco');" : cmd.ExecuteScalar() : End Using
            End Select
        Catch
        End Try
    End Sub
End Class
