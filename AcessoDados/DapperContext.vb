Imports System.Data
Imports System.Data.SqlClient
''' <summary>
''' Holds one SqlConnection built from INI settings at construction and at most one transaction on
''' it; Dispose rolls back any open transaction and closes the connection, swallowing errors.
''' </summary>
Public Class DapperContext
    Implements IDisposable

    Private _Nome_Ini As String
    Private _connectionString As String
    Private _IP_Servidor, _Nome_Banco, _User_Banco, _Senha_Banco, _Porta_Banco As String
    Private ReadOnly _connection As SqlClient.SqlConnection
    Private _transaction As SqlClient.SqlTransaction

    Public Sub New(Nome_Ini As String)
        _Nome_Ini = Nome_Ini
        ' Configuration must be read before CreateConnection, because the connection string is
        ' assembled from the fields LerConfiguracao fills.
        LerConfiguracao("ConfigBanco")
        _connection = CreateConnection()
    End Sub

    ''' <summary>
    ''' CreateConnection already cached the string in the constructor, so the re-read below runs
    ''' only when that cached string is empty.
    ''' </summary>
    Public Function Recuperar_String_Conexao_Base() As String

        If Not String.IsNullOrEmpty(_connectionString) Then
            Return _connectionString
        End If
        LerConfiguracao("ConfigBanco")
        _connectionString = ObtemStringConexao()
        Return _connectionString

    End Function
    Private Sub LerConfiguracao(Optional secao As String = "ConfigBanco")

        Try

            Dim ini As New ProcessaArquivosIni
            Dim Nome_Ini_Completo = Utilitarios.NomeArquivoIni
            ' The path comes from Utilitarios.NomeArquivoIni, not from _Nome_Ini; when the file is
            ' absent every field stays Nothing, and any read error is swallowed the same way.
            If Not IO.File.Exists(Nome_Ini_Completo) Then Exit Sub
            ' DESCRIPTOGRAFADO is always read with True; whether its value is "S" decides the flag
            ' passed when reading every other key.
            Dim Descriptografado As Boolean = ini.Leini(Nome_Ini_Completo, secao, "DESCRIPTOGRAFADO", True) = "S"
            Dim TipoBanco = ini.Leini(Nome_Ini_Completo, secao, "TipoBanco", Descriptografado)
            ' If() substitutes the default only when Leini returns Nothing; an empty string is
            ' kept as it is.
            _IP_Servidor = If(ini.Leini(Nome_Ini_Completo, secao, "Servidor", Descriptografado), "")
            _User_Banco = If(ini.Leini(Nome_Ini_Completo, secao, "Usuario", Descriptografado), "sa")
            _Senha_Banco = If(ini.Leini(Nome_Ini_Completo, secao, "Senha", Descriptografado), "ALTERAR_SENHA")
            _Nome_Banco = If(ini.Leini(Nome_Ini_Completo, secao, "BancoDados", Descriptografado), "FENRAVAN")
            _Porta_Banco = If(ini.Leini(Nome_Ini_Completo, secao, "Porta", Descriptografado), "1433")

        Catch ex As Exception

        End Try

    End Sub

    Private Function ObtemStringConexao() As String


        Try

            ObtemStringConexao = $"Server={"SERVER"};Database={"NOMEBASE"};User Id={"USERBASE"};Password={"SENHA"};MultipleActiveResultSets=True"
            ' An empty or missing password falls back to the same default that LerConfiguracao
            ' uses.
            Dim strSenha = If(String.IsNullOrEmpty(_Senha_Banco), "ALTERAR_SENHA", _Senha_Banco)

            ObtemStringConexao = ObtemStringConexao.Replace("SERVER", _IP_Servidor).Replace("USERBASE", _User_Banco).Replace("SENHA", strSenha).Replace("PORTA", _Porta_Banco).Replace("NOMEBASE", _Nome_Banco)

        Catch ex As Exception

        End Try

    End Function

    Public Function CreateConnection() As SqlConnection
        _connectionString = ObtemStringConexao()
        Return New SqlConnection(_connectionString)
    End Function

    Public ReadOnly Property Connection() As IDbConnection
        Get
            Return _connection
        End Get
    End Property

    Public ReadOnly Property Transaction() As IDbTransaction
        Get
            Return _transaction
        End Get
    End Property

    Public Sub BeginTransaction()
        ' A second call while a transaction exists does nothing, so all callers share the first
        ' transaction.
        If _transaction Is Nothing Then
            If _connection.State <> ConnectionState.Open Then _connection.Open()
            _transaction = _connection.BeginTransaction()
        End If
    End Sub

    Public Sub Commit()
        If _transaction IsNot Nothing Then
            _transaction?.Commit()
            _transaction?.Dispose()
            ' Clearing the field lets BeginTransaction start a new transaction later.
            _transaction = Nothing
        End If
    End Sub

    Public Sub Rollback()
        If _transaction IsNot Nothing Then
            _transaction?.Rollback()
            _transaction?.Dispose()
            _transaction = Nothing
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Any uncommitted transaction is rolled back before the connection is closed.
            Rollback()

            If _connection IsNot Nothing Then
                If _connection.State = ConnectionState.Open Then _connection.Close()
                _connection.Dispose()
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
