' Implements IOperadora for card operators in the OperadoraCartao table, running Dapper commands
' on a connection and transaction supplied by the caller, which this class neither opens, commits
' nor closes. Each method catches its own exceptions, records the message in Erro, and returns an
' empty list or False instead of throwing, so callers must read Erro to tell a failure from an
' empty or unchanged result. Gravar chooses between insert and update by Codigo.
Imports System.Data
Imports Dapper

Public Class OperadoraFenravanDapper
    Implements IOperadora

    ''' <summary>
    ''' Cleared only in the constructor; a failing call overwrites it, and a successful call leaves
    ''' any earlier message in place.
    ''' </summary>
    Public Property Erro As String

    Private _conn As IDbConnection
    Private _trans As IDbTransaction

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        Erro = ""
        _conn = conn
        _trans = transaction
    End Sub

    Public Function Pesquisar(Optional Codigo As Integer = 0, Optional EmBranco As Boolean = False) As List(Of POperadora) Implements IOperadora.Pesquisar
        ' WHERE 1=1 lets each optional filter be appended with AND. WITH(NOLOCK) reads without
        ' shared locks, so uncommitted rows can appear. InscricaoEstadual is aliased to IE to
        ' match the POperadora property.
        Dim sql As String = "SELECT Codigo, Nome, CNPJ, CEP, Cidade, Estado, Endereco, Numero, Complemento, Bairro, Fone, InscricaoEstadual AS IE FROM OperadoraCartao WITH(NOLOCK) WHERE 1=1"

        If Codigo > 0 Then
            sql += " AND Codigo = @Codigo"
        End If

        ' EmBranco prepends one all-empty row with Codigo 0 through UNION ALL. Because ORDER BY is
        ' appended afterwards, it sorts the combined result, blank row included.
        If EmBranco Then
            sql = "SELECT 0 AS Codigo, '' AS Nome, '' AS CNPJ, '' AS CEP, '' AS Cidade, '' AS Estado, '' AS Endereco, '' AS Numero, '' AS Complemento, '' AS Bairro, '' AS Fone, '' AS IE UNION ALL " & sql
        End If

        sql += " ORDER BY Nome"

        Try
            Dim parametros = If(Codigo > 0, New With {.Codigo = Codigo}, Nothing)
            ' Both branches run the same query. When Codigo is 0 the SQL has no @Codigo, so no
            ' parameter object is sent.
            Dim resultado = If(Codigo > 0,
                _conn.Query(Of POperadora)(sql, parametros, _trans).ToList(),
                _conn.Query(Of POperadora)(sql, Nothing, _trans).ToList())

            Return resultado
        Catch ex As Exception
            ' On failure an empty list is returned, which looks the same as no matching rows; only
            ' Erro tells the two apart.
            Erro = ex.Message
            Return New List(Of POperadora)()
        End Try
    End Function

    Public Function Gravar(Operador As POperadora) As Boolean Implements IOperadora.Gravar
        If Operador Is Nothing Then
            Erro = "Operador não pode ser nulo"
            Return False
        End If

        Try
            Dim sql As String = ""

            ' A positive Codigo updates the existing row; zero or negative inserts a new row, and
            ' the generated Codigo is not read back into Operador.
            If Operador.Codigo > 0 Then
                ' UPDATE
                sql = "UPDATE OperadoraCartao SET " &
                          "Nome = @Nome, " &
                          "CNPJ = @CNPJ, " &
                          "CEP = @CEP, " &
                          "Cidade = @Cidade, " &
                          "Estado = @Estado, " &
                          "Endereco = @Endereco, " &
                          "Numero = @Numero, " &
                          "Complemento = @Complemento, " &
                          "Bairro = @Bairro, " &
                          "Fone = @Fone, " &
                          "InscricaoEstadual = @IE " &
                          "WHERE Codigo = @Codigo"
            Else
                ' INSERT
                sql = "INSERT INTO OperadoraCartao (" &
                          "Nome, CNPJ, CEP, Cidade, Estado, Endereco, " &
                          "Numero, Complemento, Bairro, Fone, InscricaoEstadual) " &
                          "VALUES (" &
                          "@Nome, @CNPJ, @CEP, @Cidade, @Estado, @Endereco, " &
                          "@Numero, @Complemento, @Bairro, @Fone, @IE)"
            End If

            ' Codigo is bound in both cases but only the UPDATE uses it; IE is written to the
            ' InscricaoEstadual column.
            Dim parametros = New With {
                .Codigo = Operador.Codigo,
                .Nome = Operador.Nome,
                .CNPJ = Operador.CNPJ,
                .CEP = Operador.CEP,
                .Cidade = Operador.Cidade,
                .Estado = Operador.Estado,
                .Endereco = Operador.Endereco,
                .Numero = Operador.Numero,
                .Complemento = Operador.Complemento,
                .Bairro = Operador.Bairro,
                .Fone = Operador.Fone,
                .IE = Operador.IE
            }

            Dim resultado As Integer = _conn.Execute(sql, parametros, _trans)

            ' Success requires at least one affected row, so updating a Codigo that no longer
            ' exists returns False without setting Erro.
            Return resultado > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    Public Function Excluir(Codigo As Integer) As Boolean Implements IOperadora.Excluir
        ' Non-positive codes are rejected before any command runs.
        If Codigo <= 0 Then
            Erro = "Código inválido"
            Return False
        End If

        Try
            Dim sql As String = "DELETE FROM OperadoraCartao WHERE Codigo = @Codigo"

            Dim parametros = New With {.Codigo = Codigo}

            Dim resultado As Integer = _conn.Execute(sql, parametros, _trans)

            Return resultado > 0
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function


End Class
