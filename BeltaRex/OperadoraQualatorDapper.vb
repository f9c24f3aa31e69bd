' Implements IOperadora over the Operadora table, using the connection and transaction the caller
' passes in without opening or closing them. It follows the card-operator version, except that the
' column is named IE and EmBranco keeps rows whose Nome is NULL or empty instead of adding a blank
' row. Failures are caught and stored in Erro, then reported as an empty list or False.
Imports System.Data
Imports Dapper

Public Class OperadoraQualatorDapper
    Implements IOperadora

    ''' <summary>
    ''' Set to "" only at construction; later successful calls do not clear it.
    ''' </summary>
    Public Property Erro As String

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        Erro = ""


        _conn = conn
        _trans = transaction

    End Sub

    Private _conn As IDbConnection
    Private _trans As IDbTransaction

    Public Function Pesquisar(Optional Codigo As Integer = 0, Optional EmBranco As Boolean = False) As List(Of POperadora) Implements IOperadora.Pesquisar

        ' Starting from WHERE 1=1 lets each filter below be appended with AND, in any combination.
        Dim sql As String = "SELECT Codigo, Nome, CNPJ, CEP, Cidade, Estado, Endereco, Numero, Complemento, Bairro, Fone, IE FROM Operadora WHERE 1=1"

        If Codigo > 0 Then
            sql += " AND Codigo = @Codigo"
        End If

        ' Without EmBranco, unnamed rows are excluded. For Codigo 5 with an empty Nome and
        ' EmBranco False, the query returns an empty list.
        If Not EmBranco Then
            sql += " AND Nome IS NOT NULL AND Nome <> ''"
        End If

        sql += " ORDER BY Nome"

        Try
            ' Parameters are sent only when @Codigo appears in the SQL; otherwise Nothing is
            ' passed.
            Dim parameters = If(Codigo > 0, New With {.Codigo = Codigo}, Nothing)
            Return _conn.Query(Of POperadora)(sql, parameters, _trans).ToList()
        Catch ex As Exception
            ' An empty list can mean an error or no rows; only Erro tells them apart.
            Erro = ex.Message
            Return New List(Of POperadora)
        End Try

    End Function

    Public Function Gravar(Operador As POperadora) As Boolean Implements IOperadora.Gravar

        If Operador Is Nothing Then
            Erro = "Operador não pode ser nulo"
            Return False
        End If

        Try

            Dim sql As String = ""

            ' A Codigo above zero updates that row; otherwise a new row is inserted, and its
            ' Codigo is neither returned nor stored back.
            If Operador.Codigo > 0 Then
                ' UPDATE
                sql = "UPDATE Operadora SET " &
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
                      "IE = @IE " &
                      "WHERE Codigo = @Codigo"
            Else
                ' INSERT
                sql = "INSERT INTO Operadora (" &
                      "Nome, CNPJ, CEP, Cidade, Estado, Endereco, " &
                      "Numero, Complemento, Bairro, Fone, IE) " &
                      "VALUES (" &
                      "@Nome, @CNPJ, @CEP, @Cidade, @Estado, @Endereco, " &
                      "@Numero, @Complemento, @Bairro, @Fone, @IE)"
            End If

            ' Cria um objeto anônimo para os parâmetros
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

            ' True only when the statement affected a row; an UPDATE whose Codigo matches nothing
            ' returns False and leaves Erro unchanged.
            Return resultado > 0

        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try

    End Function


    Public Function Excluir(Codigo As Integer) As Boolean Implements IOperadora.Excluir
        ' Zero and negative codes fail at once with a message, before any database round trip.
        If Codigo <= 0 Then
            Erro = "Código inválido"
            Return False
        End If

        Try
            Dim sql As String = "DELETE FROM Operadora WHERE Codigo = @Codigo"

            Dim parameters = New With {.Codigo = Codigo}

            Dim resultado As Integer = _conn.Execute(sql, parameters, _trans)

            Return resultado > 0

        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try

    End Function

End Class
