' Lists, inserts and updates default DIFAL rates in the DifalPadrao table of an OleDb database,
' using Dapper. Both constructors can fall back to the connection held by the global
' BeltaRex.Variaveis.ClAcesso, initializing that global first when needed. Each data method opens
' the connection itself if it is not already open and runs on the optional transaction. On failure
' a method reports through Erro and returns a default value (an empty DataSet or 0) rather than
' throwing. Lista turns the mapped objects into a one-table DataSet through CriarTabelaDataSet.
Imports System.Data
Imports System.Data.OleDb
Imports BeltaRex
Imports Dapper

Public Class DifalPadraoFenravanAccessDapper
    Implements IDifalPadrao

    Public Property Erro As String Implements IDifalPadrao.Erro

    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' The connection is typed as OleDb because the statements below use positional ? placeholders.
    ''' </summary>
    Private ReadOnly _conn As OleDbConnection
    Private ReadOnly _trans As OleDbTransaction

    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' The value passed in must be an OleDbConnection or Nothing, because CType casts it. Likewise,
    ''' the transaction must be an OleDbTransaction or Nothing.
    ''' </summary>
    Public Sub New(conn As IDbConnection, Optional transaction As IDbTransaction = Nothing)
        Erro = ""
        _conn = CType(conn, OleDbConnection)
        _trans = CType(transaction, OleDbTransaction)
        ' ClAcesso is initialized before the connection check because the fallback below reads its
        ' ConexaoBase.
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(Nothing, False)
        End If
        ' A Nothing connection, or one with an empty ConnectionString, is replaced by the global
        ' base connection.
        If _conn Is Nothing OrElse String.IsNullOrEmpty(_conn.ConnectionString) Then
            _conn = CType(BeltaRex.Variaveis.ClAcesso.ConexaoBase, OleDbConnection)
        End If
    End Sub

    ''' <summary>
    ''' Performs the same steps as the IDbConnection overload, without the casts.
    ''' </summary>
    Public Sub New(conn As OleDbConnection, Optional transaction As OleDbTransaction = Nothing)
        Erro = ""
        _conn = conn
        _trans = transaction
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(Nothing, False)
        End If
        If _conn Is Nothing OrElse String.IsNullOrEmpty(_conn.ConnectionString) Then
            _conn = CType(BeltaRex.Variaveis.ClAcesso.ConexaoBase, OleDbConnection)
        End If
    End Sub

    Public Function Lista() As DataSet Implements IDifalPadrao.Lista

        Dim mRet As New DataSet
        Dim tmp As DataTable

        Try
            If _conn?.State <> ConnectionState.Open Then

                _conn?.Open()
            End If

            ' DataCriacao is aliased to Data so that Dapper fills the DifalPadrao.Data property.
            ' CriarTabelaDataSet later exposes it again under the name DataCriacao.
            Dim sql As String = "SELECT Id, CFOP, CST, Estado, PerInterEstadual, PerInterno, PerFCP, CalculoPorDentro, DataCriacao AS Data FROM DifalPadrao ORDER BY Estado"

            Dim tabela = _conn.Query(Of DifalPadrao)(sql, transaction:=_trans, buffered:=True).ToList

            tmp = CriarTabelaDataSet(tabela)

            mRet.Tables.Add(tmp)

        Catch ex As Exception
            Erro = ex.Message
        End Try

        ' After a caught exception mRet has no tables, so callers should check Tables.Count or
        ' Erro before reading from it.
        Return mRet

    End Function

    Private Function IDifalPadrao_InserirDifal(item As DifalPadrao) As Integer Implements IDifalPadrao.InserirDifal

        Dim mRet As Integer

        Try
            If _conn.State <> ConnectionState.Open Then
                _conn.Open()
            End If

            ' OleDb binds ? placeholders by position, not by the @p names. The eight Add calls
            ' must therefore stay in the same order as the column list.
            Dim sql As String = "INSERT INTO DifalPadrao (CFOP, CST, Estado, PerInterEstadual, PerInterno, PerFCP, CalculoPorDentro, DataCriacao) " &
                              "VALUES (?,?,?,?,?,?,?,?)"

            Dim p As New DynamicParameters
            ' Blank text is stored as NULL and other text is trimmed. Estado is also uppercased,
            ' so " sp " becomes "SP".
            p.Add("@p1", If(String.IsNullOrWhiteSpace(item.CFOP), DBNull.Value, item.CFOP.Trim()))
            p.Add("@p2", If(String.IsNullOrWhiteSpace(item.CST), DBNull.Value, item.CST.Trim()))
            p.Add("@p3", If(String.IsNullOrWhiteSpace(item.Estado), DBNull.Value, item.Estado.Trim().ToUpperInvariant()))
            ' The three percentage values are sent with DbType.Currency.
            p.Add("@p4", item.PerInterEstadual, DbType.Currency)
            p.Add("@p5", item.PerInterno, DbType.Currency)
            p.Add("@p6", item.PerFCP, DbType.Currency)
            p.Add("@p7", item.CalculoPorDentro)
            p.Add("@p8", item.Data)

            ' Returns the number of affected rows, normally 1, or 0 when an exception is caught.
            mRet = _conn.Execute(sql, p, _trans)

        Catch ex As Exception
            Erro = ex.Message
            mRet = 0
        End Try

        Return mRet

    End Function

    Private Function IDifalPadrao_Alterar(item As DifalPadrao) As Integer Implements IDifalPadrao.Alterar
        Dim mRet As Integer
        Try
            If _conn.State <> ConnectionState.Open Then
                _conn.Open()
            End If

            ' The first eight placeholders follow the insert's column order, and the ninth belongs
            ' to WHERE Id.
            Dim sql As String = "UPDATE DifalPadrao SET CFOP=?, CST=?, Estado=?, PerInterEstadual=?, PerInterno=?, PerFCP=?, CalculoPorDentro=?, DataCriacao=? WHERE Id=?"

            Dim p As New DynamicParameters
            p.Add("@p1", If(String.IsNullOrWhiteSpace(item.CFOP), DBNull.Value, item.CFOP.Trim()))
            p.Add("@p2", If(String.IsNullOrWhiteSpace(item.CST), DBNull.Value, item.CST.Trim()))
            p.Add("@p3", If(String.IsNullOrWhiteSpace(item.Estado), DBNull.Value, item.Estado.Trim().ToUpperInvariant()))
            p.Add("@p4", item.PerInterEstadual, DbType.Currency)
            p.Add("@p5", item.PerInterno, DbType.Currency)
            p.Add("@p6", item.PerFCP, DbType.Currency)
            p.Add("@p7", item.CalculoPorDentro)
            p.Add("@p8", item.Data)
            ' Id is added last because it fills the ninth ?, the one in WHERE Id=?. The first
            ' eight parameters repeat the insert's conversions.
            p.Add("@p9", item.Id)

            ' Returns 0 when no row has the given Id, or when an exception is caught.
            mRet = _conn.Execute(sql, p, _trans)

        Catch ex As Exception
            Erro = ex.Message
            mRet = 0
        End Try

        Return mRet
    End Function

    ''' <summary>
    ''' Builds a typed table whose columns mirror the SELECT. The Data property is written to the
    ''' DataCriacao column, and null strings are stored as DBNull.
    ''' </summary>
    Private Function CriarTabelaDataSet(dados As List(Of DifalPadrao)) As DataTable

        Dim dt As New DataTable("DifalPadrao")

        dt.Columns.Add("Id", GetType(Integer))
        dt.Columns.Add("CFOP", GetType(String))
        dt.Columns.Add("CST", GetType(String))
        dt.Columns.Add("Estado", GetType(String))
        dt.Columns.Add("PerInterEstadual", GetType(Decimal))
        dt.Columns.Add("PerInterno", GetType(Decimal))
        dt.Columns.Add("PerFCP", GetType(Decimal))
        dt.Columns.Add("CalculoPorDentro", GetType(Boolean))
        dt.Columns.Add("DataCriacao", GetType(DateTime))

        For Each item As DifalPadrao In dados
            Dim row As DataRow = dt.NewRow()
            row("Id") = item.Id
            row("CFOP") = If(item.CFOP, DBNull.Value)
            row("CST") = If(item.CST, DBNull.Value)
            row("Estado") = If(item.Estado, DBNull.Value)
            row("PerInterEstadual") = item.PerInterEstadual
            row("PerInterno") = item.PerInterno
            row("PerFCP") = item.PerFCP
            row("CalculoPorDentro") = item.CalculoPorDentro
            row("DataCriacao") = item.Data
            dt.Rows.Add(row)
        Next

        ' AcceptChanges leaves every row Unchanged, so the DataSet does not present the loaded
        ' rows as pending inserts.
        dt.AcceptChanges()
        Return dt

    End Function

End Class
