' Implements IImpostos over one IDbConnection with Dapper, using parameterized SQL Server
' statements (IDENTITY, dbo schema) instead of concatenated text. The connection and optional
' transaction are fixed at construction and shared by every method, so several calls can run
' inside one transaction owned by the caller. Each method reports a failure through ErroOcorrido
' and then rethrows, so no error is hidden behind a default result.
Imports CytanexControleErros
Imports AcessoDados
Imports Dapper

Public Class ImpostosFenravanDapper
    Implements IImpostos

    Public Event ErroOcorrido(ByVal Descricao As String)
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction

    Public Sub New(Optional conn As IDbConnection = Nothing, Optional transaction As System.Data.Common.DbTransaction = Nothing)
        ' Without a connection, one is opened here. Without a transaction, commands run
        ' unenlisted and commit on their own. This class never commits, rolls back or disposes
        ' them, so the caller must.
        _conn = If(conn, AcessoDadosST.GetClasseConexao(False).AbreConexao(False, True))
        _trans = transaction
    End Sub

    Public Function VerificaSeTemTabelaCadastrada() As Boolean Implements IImpostos.VerificaSeTemTabelaCadastrada
        Try
            Dim sql As String = "SELECT 1 FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = 'Impostos' AND TABLE_SCHEMA = 'dbo'"
            ' QueryFirstOrDefault(Of Integer?) yields Nothing when no row matches, so HasValue is
            ' True only when SELECT 1 found the table.
            Return _conn.QueryFirstOrDefault(Of Integer?)(sql, transaction:=_trans).HasValue
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao verificar tabela Impostos: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function CriarTabelaImpostos() As Boolean Implements IImpostos.CriarTabelaImpostos
        Try
            Dim sql As String = "CREATE TABLE Impostos (ID INT IDENTITY(1,1) PRIMARY KEY, IBS DECIMAL(5, 2) NOT NULL, CBS DECIMAL(5, 2) NOT NULL, IS_ DECIMAL(5, 2) NOT NULL, UF VARCHAR(2) NOT NULL);"
            ' Returns True whenever Execute does not throw; the affected-row count is not checked
            ' for DDL.
            _conn.Execute(sql, transaction:=_trans)
            Return True
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao criar a tabela de Impostos: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function SalvarImposto(Imposto As Imposto) As Boolean Implements IImpostos.SalvarImposto
        Try
            Dim sql As String
            If Imposto.ID = 0 Then
                sql = "INSERT INTO Impostos (IBS, CBS, IS_, UF) VALUES (@IBS, @CBS, @IS_, @UF);"
            Else
                sql = "UPDATE Impostos SET IBS = @IBS, CBS = @CBS, IS_ = @IS_, UF = @UF WHERE ID = @ID;"
            End If

            ' Dapper binds each @ name to the anonymous object's property of the same name (IBS,
            ' CBS, IS_, UF, ID); the INSERT leaves ID unused. The method returns True only when at
            ' least one row changed, so an UPDATE for a missing ID returns False.
            Return _conn.Execute(sql, New With {
                                 Imposto.IBS,
                                 Imposto.CBS,
                                 Imposto.IS_,
                                 Imposto.UF,
                                 Imposto.ID
            }, transaction:=_trans) > 0
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao salvar o imposto: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function ObtemImposto() As Imposto Implements IImpostos.ObtemImposto
        Try
            Dim sql As String = "SELECT ID, IBS, CBS, IS_, UF FROM Impostos"
            ' With no ordering, the first row returned is used. An empty table makes Dapper return
            ' Nothing, which is replaced by a new Imposto so the caller always receives an object.
            Return If(_conn.QueryFirstOrDefault(Of Imposto)(sql, transaction:=_trans), New Imposto())
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter o imposto: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function ListaImposto(Estado As String) As List(Of Imposto) Implements IImpostos.ListaImposto
        Try
            Dim sql As String = "SELECT ID, IBS, CBS, IS_, UF FROM Impostos"
            ' A null or empty Estado skips the filter and lists every state.
            If Not String.IsNullOrEmpty(Estado) Then
                sql &= " WHERE UF = @UF"
            End If

            ' UF is always passed but is referenced only when the WHERE clause was appended.
            ' buffered:=True reads every row before the method returns.
            Return _conn.Query(Of Imposto)(sql, New With {.UF = Estado}, transaction:=_trans, buffered:=True).AsList()
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao listar impostos: " & ex.Message)
            Throw
        End Try
    End Function
End Class
