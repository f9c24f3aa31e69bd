Imports AcessoDados

''' <summary>
''' Utilitário para verificação e criação de campos em tabelas de banco de dados
''' </summary>
Public Class VerificadorCampos

    ''' <summary>
    ''' Verifica se um campo existe em uma tabela, senão cria
    ''' </summary>
    ''' <param name="clAcesso">Instância do AcessoDadosST</param>
    ''' <param name="nomeTabela">Nome da tabela</param>
    ''' <param name="nomeCampo">Nome do campo</param>
    ''' <param name="definicaoCampo">Definição do campo (tipo, tamanho, etc)</param>
    ''' <returns>True se campo existe ou foi criado com sucesso</returns>
    Public Shared Function VerificaOuCriaCampo(
            clAcesso As AcessoDadosST,
            nomeTabela As String,
            nomeCampo As String,
            definicaoCampo As String) As Boolean

        ' Every failure, including a failed ALTER, comes back as False and the exception is
        ' discarded.
        Try
            ' Verificar se campo existe
            If CampoExiste(clAcesso, nomeTabela, nomeCampo) Then
                Return True
            End If

            ' Campo não existe, criar
            Return CriaCampo(clAcesso, nomeTabela, nomeCampo, definicaoCampo)

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Verifica se campo existe em uma tabela
    ''' </summary>
    Private Shared Function CampoExiste(
            clAcesso As AcessoDadosST,
            nomeTabela As String,
            nomeCampo As String) As Boolean

        Try
            ' Usar consulta que funciona em Access, MySQL, SQL Server
            Select Case clAcesso.TipoBanco
                Case AcessoDadosST.TipodoBanco.ACCESS
                    Return CampoExisteAccess(clAcesso, nomeTabela, nomeCampo)
                Case AcessoDadosST.TipodoBanco.MYSQL
                    Return CampoExisteMysql(clAcesso, nomeTabela, nomeCampo)
                Case AcessoDadosST.TipodoBanco.SQLSERVER
                    Return CampoExisteSqlServer(clAcesso, nomeTabela, nomeCampo)
                ' An unknown database type reads as "missing", so VerificaOuCriaCampo goes on to
                ' try the ALTER.
                Case Else
                    Return False
            End Select

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Verifica campo em Access
    ''' </summary>
    Private Shared Function CampoExisteAccess(
            clAcesso As AcessoDadosST,
            nomeTabela As String,
            nomeCampo As String) As Boolean

        ' Existence is inferred from the query not throwing, so a missing table, a lock or a lost
        ' connection also reads as "column missing". Names are only bracketed, so a ']' in a name
        ' breaks the statement.
        Try
            ' Access: tentar selecionar o campo (vai dar erro se não existir)
            Dim sql As String = "SELECT TOP 1 [" & nomeCampo & "] FROM [" & nomeTabela & "]"
            Using reader As Data.IDataReader = clAcesso.ObtemDataRead(sql, False)
                Return True
            End Using

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Verifica campo em MySQL
    ''' </summary>
    Private Shared Function CampoExisteMysql(
            clAcesso As AcessoDadosST,
            nomeTabela As String,
            nomeCampo As String) As Boolean

        Try
            ' There is no TABLE_SCHEMA filter, so a table of the same name in any schema the login
            ' can see also counts.
            Dim sql As String = String.Format(
                "SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS " &
                "WHERE TABLE_NAME = '{0}' AND COLUMN_NAME = '{1}'",
                Replace(nomeTabela, "'", "''"),
                Replace(nomeCampo, "'", "''"))

            ' MySQL returns COUNT(*) as BIGINT, and CInt narrows it to Integer.
            Return CInt(clAcesso.ObtemDataset(sql, "").Tables(0).Rows(0)(0)) > 0

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Verifica campo em SQL Server
    ''' </summary>
    Private Shared Function CampoExisteSqlServer(
            clAcesso As AcessoDadosST,
            nomeTabela As String,
            nomeCampo As String) As Boolean

        Try
            ' There is no TABLE_SCHEMA filter here either, so a table of the same name in another
            ' schema counts.
            Dim sql As String = String.Format(
                "SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS " &
                "WHERE TABLE_NAME = '{0}' AND COLUMN_NAME = '{1}'",
                Replace(nomeTabela, "'", "''"),
                Replace(nomeCampo, "'", "''"))

            Return CInt(clAcesso.ObtemDataset(sql, "").Tables(0).Rows(0)(0)) > 0

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cria um campo em uma tabela existente
    ''' </summary>
    Private Shared Function CriaCampo(
            clAcesso As AcessoDadosST,
            nomeTabela As String,
            nomeCampo As String,
            definicaoCampo As String) As Boolean

        ' Table, column and definition are inserted unquoted, so they must come from code as valid
        ' identifiers and SQL.
        Try
            ' Construir comando ALTER TABLE ADD COLUMN
            Dim sql As String = String.Format(
                "ALTER TABLE {0} ADD COLUMN {1} {2}",
                nomeTabela,
                nomeCampo,
                definicaoCampo)

            ' Normalizar definição para Access (substitui "money" por "currency")
            sql = sql.Replace("money", "CURRENCY")

            ' The money-to-CURRENCY replace above runs for every database type. It matches only
            ' lowercase "money" and also rewrites names containing it.
            clAcesso.ExecutaSql(sql, False, 0)
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Verifica e cria múltiplos campos em uma tabela
    ''' </summary>
    ''' <param name="clAcesso">Instância do AcessoDadosST</param>
    ''' <param name="nomeTabela">Nome da tabela</param>
    ''' <param name="campos">Dicionário com nome_campo -> definicao_campo</param>
    ''' <returns>Número de campos criados (0 = nenhum precisou ser criado)</returns>
    Public Shared Function VerificaOuCriaMultiplosCampos(
            clAcesso As AcessoDadosST,
            nomeTabela As String,
            campos As Dictionary(Of String, String)) As Integer

        Dim camposCriados As Integer = 0

        For Each campo In campos
            ' A Nothing connection makes the whole call return 0 without error. campos itself must
            ' not be Nothing.
            If clAcesso IsNot Nothing AndAlso
               Not CampoExiste(clAcesso, nomeTabela, campo.Key) Then

                If CriaCampo(clAcesso, nomeTabela, campo.Key, campo.Value) Then
                    camposCriados += 1
                End If
            End If
        Next

        ' Only successful creations are counted, so 0 also results when every ALTER failed.
        Return camposCriados
    End Function

    ''' <summary>
    ''' Cria definição de campo a partir de tipo e propriedades
    ''' Exemplo: CriaDefinicao("TEXT", 100, True) -> "VARCHAR(100) NULL"
    ''' </summary>
    Public Shared Function CriaDefinicao(
            tipo As String,
            tamanho As Integer,
            permitirNulo As Boolean) As String

        ' tipo must not be Nothing. tamanho is used only for TEXT and VARCHAR.
        Dim definicao As String = ""

        ' Define tipo
        Select Case tipo.ToUpper()
            Case "TEXT", "VARCHAR"
                definicao = String.Format("VARCHAR({0})", tamanho)
            Case "INTEGER", "INT"
                definicao = "INTEGER"
            Case "DOUBLE", "DECIMAL"
                ' Keeps two decimals and at most 8 integer digits, for example 99999999.99.
                definicao = "DECIMAL(10,2)"
            Case "DATE"
                definicao = "DATETIME"
            Case "BOOLEAN", "BIT"
                definicao = "BIT"
            Case Else
                ' Unknown types pass through verbatim, so a type such as "CURRENCY" can be given
                ' directly.
                definicao = tipo
        End Select

        ' Define nullabilidade
        If Not permitirNulo Then
            definicao &= " NOT NULL"
        Else
            definicao &= " NULL"
        End If

        Return definicao
    End Function

End Class
