Imports System.Data.Common
Imports Dapper
Imports AcessoDados
Imports System.Data.SqlClient

''' <summary>
''' Base for data classes. Each instance holds one connection and one transaction, and every Dapper
''' call below runs inside that transaction until Commit, Rollback or Dispose closes the connection.
''' </summary>
Public MustInherit Class AdoBase
	Implements IDisposable

#Region "Variaveis"
	''' <summary>
	''' ReadOnly, so only a constructor can assign it. Both constructors do.
	''' </summary>
	Protected ReadOnly Transacao As IDbTransaction
	''' <summary>
	''' Conexão usada no escopo desta classe.
	''' </summary>
	Protected Conexao As DbConnection
	''' <summary>
	''' String de acesso com o banco de dados.
	''' </summary>
	Protected ReadOnly _connStr As String
	''' <summary>
	''' Nome da base de dados a ser acessado. Usada em classes derivadas.
	''' </summary>
	Protected ReadOnly Nome_Base As String = ""
	''' <summary>
	''' Set by the name-based constructor from Variaveis.IniciaBase. The constructor taking a
	''' connection leaves it Nothing.
	''' </summary>
	Protected Conexao_Banco As AcessoDados.AcessoDadosST

#End Region
	''' <summary>
	''' Atributo auxiliar no algoritmo de limpar o objeto
	''' </summary>
	Private disposedValue As Boolean
	''' <summary>
	''' Construtor usado apenas nas operações de atualização com AdoRepository.
	''' </summary>
	''' <param name="conn"></param>
	''' <param name="transaction"></param>
	''' <remarks>Obsoleto</remarks>
	Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
		Try
			' If conn is not a DbConnection the cast fails before Transacao is assigned, and the
			' Catch leaves both fields Nothing.
			Me.Conexao = CType(conn, DbConnection)
			Me.Transacao = transaction

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Construtor usado nas operações de detalhe e nas classe <c>AdoRepository</c>.
	''' </summary>
	''' <param name="NomeProjeto">Nome da base a ser acessada.</param>
	''' <param name="Sistema_Implementado">Nome da base da dados de suporte de erros.</param>
	Public Sub New(NomeProjeto As String, Sistema_Implementado As String)

		' This field has no initializer, so on a new instance this branch always runs.
		If Conexao_Banco Is Nothing Then
			Conexao_Banco = Variaveis.IniciaBase(Nothing)
		End If
		' The project name is set before StringAcesso is read on the next line.
		Conexao_Banco.NomeProjeto = NomeProjeto
		Conexao = New SqlConnection(Conexao_Banco.StringAcesso)
		' BeginTransaction needs an open connection, so the connection is opened first.
		Conexao.Open()


		' Transacao is still Nothing in this constructor, so a new transaction is always begun
		' here.
		If Transacao Is Nothing OrElse Transacao.Connection Is Nothing Then
			Transacao = Conexao.BeginTransaction()
		End If
	End Sub

	''' <summary>
	''' Only records the flag. The connection and transaction are released in the public Dispose.
	''' </summary>
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			disposedValue = True
		End If
	End Sub

	''' <summary>
	''' Método para limpeza do Objeto e acesso aos métodos Commit() e Rollback() da Transacao com o banco de dados.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		' Disposing while the connection is still open rolls back anything not committed. After
		' Commit or Rollback the connection is already closed, so this step is skipped.
		Try
			If Me.Conexao IsNot Nothing Then
				If Me.Conexao.State = ConnectionState.Open Then
					Try
						' Rollback errors are ignored so the Finally block still disposes the
						' transaction and connection.
						Me.Transacao.Rollback()
					Catch
					End Try
				End If
			End If

		Catch ex As Exception

		Finally
			If Me.Transacao IsNot Nothing Then Me.Transacao.Dispose()
			If Me.Conexao IsNot Nothing Then Me.Conexao.Dispose()

		End Try

		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

#Region "Méodos proprietários da Class, então não use nas classes derivadas."
	''' <summary>
	''' Encapsula a execução da Transação com o banco de dados. Método adicionado a classe.
	''' </summary>
	''' <remarks>Método proprietário da Classe AdoBase, então não use nas classes derivadas.</remarks>
	Public Sub Commit()
		' Commit passes its errors to the caller after rolling back. Whatever happens, the connection is
		' closed in Finally.
		Try
			If Me.Conexao Is Nothing Then

				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			' With a closed connection or no transaction, nothing is committed and no error is
			' raised.
			If Me.Conexao.State = ConnectionState.Open AndAlso Me.Transacao IsNot Nothing Then
				Me.Transacao.Commit()
			End If
		Catch ex As Exception

			ex.ToString()
			Try
				' After a failed commit the transaction is rolled back, and any failure of that
				' rollback is ignored.
				Me.Transacao.Rollback()

			Catch
			End Try
			Throw
		Finally

			' The connection is closed whether the commit succeeded or not.
			If Conexao IsNot Nothing AndAlso Conexao.State <> ConnectionState.Closed Then

				Conexao.Close()
			End If
		End Try
	End Sub
	''' <summary>
	''' </summary>
	''' <remarks>Método proprietário da Class, então não use nas classes derivadas.</remarks>
	Public Sub Rollback()
		' Errors here are caught below and not passed on. The connection is closed in Finally in
		' every case.
		Try
			If Conexao Is Nothing Then Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			If Conexao IsNot Nothing Then
				If Conexao.State = ConnectionState.Open Then
					If Me.Transacao IsNot Nothing Then
						Me.Transacao.Rollback()
					End If
				End If
			End If

		Catch ex As Exception

		Finally
			If Conexao IsNot Nothing Then
				If Conexao.State <> ConnectionState.Closed Then Conexao.Close()
			End If
		End Try
	End Sub
#End Region

#Region "Métodos da classe Dapper encapsulados com a Transação com o banco de dados."


	''' <summary>
	''' Encapsula o método Dapper SqlMapper.Query.
	''' </summary>
	''' <returns>Retorna um IEnumerable.</returns>
	''' <typeparam name="T"></typeparam>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	Protected Function Query(Of T)(ByVal sql As String, Optional param As Object = Nothing) As IEnumerable(Of T)
		' Each wrapper reopens a closed connection before running its command.
		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Conexao.Open()
			End If
			' True is Dapper's buffered flag: all rows are read into a list before returning,
			' which frees the connection for the next command.
			Return SqlMapper.Query(Of T)(Conexao, sql, param, Transacao,
			True)

		Catch ex As Exception
			' Throw rethrows the same exception and keeps its original stack trace.
			LogarErro("Query", sql, ex)
			Throw

		Finally
		End Try
	End Function

	''' <summary>
	''' Query<T>(sql, param) o T é o tipo retornado.
	''' </summary>
	''' <returns></returns>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	Protected Function QuerySingle(Of T)(sql As String, param As Object) As T
		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Conexao.Open()
			End If
			' Dapper's QuerySingle throws when the result has no row or more than one row.
			Return SqlMapper.QuerySingle(Of T)(Conexao, sql, param, Transacao)

		Catch ex As Exception
			LogarErro("QuerySingle", sql, ex)
			Throw


		Finally

		End Try
	End Function
	''' <summary>
	''' Query<T>(sql, param) o T é o tipo retornado. Se o registro não existir, é retornado o valor <c>Default(T)</c>.
	''' </summary>
	''' <typeparam name="T"></typeparam>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	''' <returns>Um objeto T, se não existir o valor Defaul(T)</returns>
	Protected Function QuerySingleOrDefault(Of T)(ByVal sql As String, param As Object) As T

		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão de Acesso a base de dados inválida.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Conexao.Open()
			End If
			' Returns Default(T) when there is no row, and throws when there is more than one.
			Return SqlMapper.QuerySingleOrDefault(Of T)(Conexao, sql, param, Transacao)
		Catch ex As Exception
			LogarErro("QuerySingleOrDefault", sql, ex)
			Throw

		Finally

		End Try
	End Function

	''' <summary>
	''' Encapsula Dapper Execute, retornando o número de linhas afetadas.
	''' </summary>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	''' <returns>Inteiro com a quantidade de linhas afetadas.</returns>
	Protected Function Execute(ByVal sql As String, Optional param As Object = Nothing) As Integer

		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Conexao.Open()
			End If
			Return SqlMapper.Execute(Conexao, sql, param, Transacao)
		Catch ex As Exception

			LogarErro("Execute", sql, ex)
			Throw

		Finally

		End Try
	End Function

	''' <summary>
	''' Executa a consulta retornando o primeiro resultado ou o valor padrão T.
	''' </summary>
	''' <typeparam name="T"></typeparam>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	Protected Function ExecuteScalar(Of T)(ByVal sql As String, param As Object) As T

		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Conexao.Open()
			End If
			' Returns the first column of the first row, converted to T.
			Return SqlMapper.ExecuteScalar(Of T)(Conexao, sql, param, Transacao)
		Catch ex As Exception
			LogarErro("ExecuteScalar", sql, ex)
			Throw

		Finally

		End Try
	End Function

	''' <summary>
	''' Encapsula Dapper QueryMultiple, para retornar vários objetos T.
	''' </summary>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	''' <returns></returns>
	Protected Function QueryMultiple(ByVal sql As String, param As Object) As Dapper.SqlMapper.GridReader
		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Conexao.Open()
			End If
			' The GridReader keeps a reader open on this connection. The caller must read and
			' dispose it before running another command here.
			Return SqlMapper.QueryMultiple(Conexao, sql, param, Transacao)
		Catch ex As Exception
			LogarErro("QueryMultiple", sql, ex)
			Throw
		Finally

		End Try
	End Function

#Region "Logar Erro"
	''' <summary>
	''' Logar Erro com ADO
	''' </summary>
	''' <param name="metodo"></param>
	''' <param name="sql"></param>
	''' <param name="ex"></param>
	Private Sub LogarErro(metodo As String, sql As String, ex As Exception)

	End Sub
#End Region
#Region "Async"

	''' <summary>
	''' Async versão de <see cref="Query"/> .
	''' Encapsula o método Dapper SqlMapper.Query.
	''' </summary>
	''' <returns>Retorna Task de um IEnumerable.</returns>
	''' <typeparam name="T"></typeparam>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	Protected Async Function QueryAsync(Of T)(ByVal sql As String, param As Object) As Task(Of IEnumerable(Of T))
		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Await Conexao.OpenAsync()
			End If
			Return Await SqlMapper.QueryAsync(Of T)(Conexao, sql, param, Transacao)

		Catch ex As Exception
			LogarErro("QueryAsync", sql, ex)
			Throw

		Finally

		End Try
	End Function

	''' <summary>
	''' Encapsula Dapper Execute, retornando o número de linhas afetadas em uma Task.
	''' </summary>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	''' <returns>Inteiro com a quantidade de linhas afetadas, dentro de uma Task.</returns>
	Protected Async Function ExecuteAsync(ByVal sql As String, param As Object) As Task(Of Integer)

		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Await Conexao.OpenAsync()
			End If
			Return Await SqlMapper.ExecuteAsync(Conexao, sql, param, Transacao)
		Catch ex As Exception

			LogarErro("ExecuteAsync", sql, ex)
			Throw

		Finally

		End Try
	End Function

	''' <summary>
	''' Async versão de <see cref="QuerySingle"/>.
	''' Encapsula o método Dapper SqlMapper.QuerySingle.
	''' </summary>
	''' <returns>Retorna Task de um objeto T.</returns>
	''' <typeparam name="T"></typeparam>
	''' <param name="sql"></param>
	''' <param name="param"></param>
	Protected Async Function QuerySingleAsync(Of T)(ByVal sql As String, param As Object) As Task(Of T)
		Try
			If Conexao Is Nothing Then
				Throw New Exception("Conexão com o banco de dados não configurada para executar.")
			End If
			If Conexao.State <> ConnectionState.Open Then
				Await Conexao.OpenAsync()
			End If
			Return Await SqlMapper.QuerySingleAsync(Of T)(Conexao, sql, param, Transacao)

		Catch ex As Exception
			LogarErro("QuerySingleAsync", sql, ex)
			Throw

		Finally

		End Try
	End Function
#End Region

#End Region

End Class
