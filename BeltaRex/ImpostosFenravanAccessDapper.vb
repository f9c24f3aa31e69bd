' Carries out the same Impostos table operations over an OLE DB connection to an Access database,
' calling Dapper's extension methods directly on the connection. The connection and transaction
' are fixed at construction and shared by every method, and each command is passed the stored
' transaction. The SQL uses positional ? placeholders, so parameter order matters. Unlike the
' other implementations, each method raises ErroOcorrido and then rethrows the exception, so
' callers get both the event and the failure.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports Dapper

Public Class ImpostosFenravanAccessDapper
    Implements IImpostos
    Public Event ErroOcorrido(ByVal Descricao As String)

    ''' <summary>
    ''' Every method uses this connection as it is and never opens or closes it.
    ''' </summary>
    Private ReadOnly _conn As OleDbConnection
    Private ReadOnly _trans As OleDbTransaction

    Public Sub New(Optional ByVal conn As OleDbConnection = Nothing, Optional transaction As OleDbTransaction = Nothing)
        ' A connection is opened when none is given. Without a given transaction, commands run
        ' unenlisted and commit on their own. Commands
        ' below pass _trans because OLE DB rejects commands not enlisted in a pending transaction.
        _conn = If(conn, DirectCast(AcessoDados.AcessoDadosST.GetClasseConexao(False).AbreConexao(False, True), OleDbConnection))
        _trans = transaction
    End Sub


    Public Function VerificaSeTemTabelaCadastrada() As Boolean Implements IImpostos.VerificaSeTemTabelaCadastrada
        Try
            ' GetSchema also lists views and system tables. A row counts only when its TABLE_TYPE
            ' is TABLE and its name matches Impostos case-insensitively.
            Dim schemaTable As DataTable =
                    _conn.GetSchema("Tables")

            For Each row As DataRow In schemaTable.Rows
                Dim tableName As String = row("TABLE_NAME").ToString()
                Dim tableType As String = row("TABLE_TYPE").ToString()

                If tableName.Equals("Impostos", StringComparison.OrdinalIgnoreCase) AndAlso
                   tableType.Equals("TABLE", StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao verificar tabela Impostos: " & ex.Message)
            ' Throw with no argument rethrows the original exception with its stack trace after
            ' the event handlers have run.
            Throw
        End Try
    End Function

    Public Function CriarTabelaImpostos() As Boolean Implements IImpostos.CriarTabelaImpostos
        Try
            Dim sql As String =
                "CREATE TABLE Impostos (" &
                "ID AUTOINCREMENT PRIMARY KEY, " &
                "IBS DECIMAL(5,2) NOT NULL, " &
                "CBS DECIMAL(5,2) NOT NULL, " &
                "IS_ DECIMAL(5,2) NOT NULL, " &
                "UF CHAR(2) NOT NULL" &
            ");"

            _conn.Execute(sql, transaction:=_trans)
            Return True
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao criar a tabela de Impostos: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function SalvarImposto(Imposto As Imposto) As Boolean Implements IImpostos.SalvarImposto
        Try
            Dim Sql As String
            Dim Params As New Dapper.DynamicParameters

            ' An ID of 0 selects the INSERT; any other ID updates the row with that ID.
            If Imposto.ID = 0 Then 'Insert
                Sql = "INSERT INTO Impostos (IBS, CBS, IS_, UF) VALUES (?, ?, ?, ?)"
                ' OLE DB binds ? placeholders by position, not by name, so the Add calls must
                ' follow the placeholder order. The names only label the parameters.
                Params.Add("@IBS", Imposto.IBS)
                Params.Add("@CBS", Imposto.CBS)
                Params.Add("@IS_", Imposto.IS_)
                Params.Add("@UF", Imposto.UF)
            Else ' Update
                Sql = "UPDATE Impostos SET IBS = ?, CBS = ?, IS_ = ?, UF = ? WHERE ID = ?"
                Params.Add("@IBS", Imposto.IBS)
                Params.Add("@CBS", Imposto.CBS)
                Params.Add("@IS_", Imposto.IS_)
                Params.Add("@UF", Imposto.UF)
                ' ID is added last because it fills the WHERE placeholder, the fifth ?.
                Params.Add("@ID", Imposto.ID)
            End If

            ' True when at least one row is affected; an UPDATE for an ID that does not exist
            ' returns False.
            Return _conn.Execute(Sql, Params, _trans) > 0
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao salvar o imposto: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function ObtemImposto() As Imposto Implements IImpostos.ObtemImposto
        Try
            Dim sql As String = "SELECT ID, IBS, CBS, IS_, UF FROM Impostos"
            ' There is no ORDER BY, so which row comes first is up to the database.
            ' QueryFirstOrDefault yields Nothing on an empty table, and the If swaps in a new
            ' Imposto.
            Return If(_conn.QueryFirstOrDefault(Of Imposto)(sql, transaction:=_trans), New Imposto())
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao obter o imposto: " & ex.Message)
            Throw
        End Try
    End Function

    Public Function ListaImposto(Estado As String) As List(Of Imposto) Implements IImpostos.ListaImposto
        Try
            Dim sql As String = "SELECT ID, IBS, CBS, IS_, UF FROM Impostos"
            Dim Parametros As New DynamicParameters()
            ' A null or empty Estado leaves Parametros empty and lists every row; otherwise the
            ' single ? is filled with Estado.
            If Estado IsNot Nothing AndAlso Estado <> String.Empty Then
                sql &= " WHERE UF = ?"
                Parametros.Add("@UF", Estado)
            End If
            Return _conn.Query(Of Imposto)(sql, Parametros, _trans).AsList()
        Catch ex As Exception
            RaiseEvent ErroOcorrido("Erro ao listar impostos: " & ex.Message)
            Throw
        End Try
    End Function

End Class
