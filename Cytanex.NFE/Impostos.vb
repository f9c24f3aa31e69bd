' Reads and writes DifalPadrao rows, each holding CFOP, CST, Estado, three percentages, a
' CalculoPorDentro flag and a creation date, over an OleDb connection. The constructor falls back
' to the shared ClAcesso connection when none is given. Lista, InserirDifal and Alterar open that
' connection on demand and leave it open afterwards. The MustInherit FabricaDifalPadrao hands out
' the Dapper-based implementation from FabricaDifalPadraDapper, not this class.
Imports Dapper
Imports BeltaRex
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports BeltaRex.Variaveis
Imports AcessoDados
Imports MySql.Data
Imports MySql.Data.MySqlClient

Public Class DifalPadraoFenravanAccess : Inherits AdoBase
    Implements IDifalPadrao
    Public Property Erro() As String Implements IDifalPadrao.Erro
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            If Not String.IsNullOrWhiteSpace(Value) Then
                UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' _conn holds the connection the constructor settled on. When _trans is set, every command is
    ''' attached to it, so reads and writes join that transaction.
    ''' </summary>
    Protected _conn As Common.DbConnection
    Protected _trans As IDbTransaction

    ''' <summary>
    ''' MyBase.New receives the argument exactly as passed. Only _conn gets the fallback below.
    ''' </summary>
    Public Sub New(conn As OleDbConnection)
        MyBase.New(conn, Nothing)
        Erro = ""

        ' Garante que ClAcesso exista
        If ClAcesso Is Nothing OrElse ClAcesso.ConexaoBase Is Nothing Then
            ' IniciaBase runs only when there is no usable ClAcesso, so an existing shared
            ' connection is reused.
            ClAcesso = Variaveis.IniciaBase()
        End If
        Dim TipoBanco = ClAcesso.TipoBanco

        ' Se não vier conexão, reaproveita do ClAcesso
        If conn Is Nothing OrElse String.IsNullOrEmpty(conn.ConnectionString) Then
            ' The cast requires ClAcesso.ConexaoBase to be an OleDbConnection; any other
            ' connection type makes it throw.
            conn = CType(ClAcesso.ConexaoBase, OleDbConnection)
        End If

        _conn = conn
    End Sub

    ''' <summary>
    ''' Chooses the adapter class from the runtime type of _conn. Any other connection type throws
    ''' NotSupportedException naming that type.
    ''' </summary>
    Private Function CreateAdapter(sql As String) As IDataAdapter
        If TypeOf _conn Is SqlClient.SqlConnection Then
            Return New SqlClient.SqlDataAdapter(sql, CType(_conn, SqlClient.SqlConnection))
        ElseIf TypeOf _conn Is OleDbConnection Then
            Return New OleDbDataAdapter(sql, CType(_conn, OleDbConnection))
        Else
            Throw New NotSupportedException("Tipo de conexão não suportado: " & _conn.GetType().Name)
        End If
    End Function

    ''' <summary>
    ''' Returns every DifalPadrao row ordered by Estado, in a single table.
    ''' </summary>
    Public Function Lista() As DataSet Implements IDifalPadrao.Lista
        Dim Ds As New DataSet
        Dim sqlA As String =
    "SELECT Id, CFOP, CST, Estado, PerInterEstadual, PerInterno, PerFCP, CalculoPorDentro, DataCriacao " &
    "FROM DifalPadrao  ORDER BY Estado"

        Using tbPedido As New DataSet
            Dim da As IDataAdapter = Nothing

            Try
                ' Fill opens and then closes a closed connection by itself. Opening it here first
                ' leaves the connection open after the call.
                If _conn?.State <> ConnectionState.Open Then _conn?.Open()

                da = CreateAdapter(sqlA)
                ' When a local transaction is pending on the connection, an OleDb command has to
                ' be enlisted in it, so the adapter's SelectCommand is given _trans.
                If _trans IsNot Nothing AndAlso TypeOf da Is OleDbDataAdapter Then
                    DirectCast(da, OleDbDataAdapter).SelectCommand.Transaction = DirectCast(_trans, OleDbTransaction)
                End If

                da.Fill(tbPedido)
                Ds = tbPedido

            Finally
                ' IDataAdapter does not itself implement IDisposable, so the concrete adapter is
                ' checked first. A Nothing da fails the TypeOf test and is skipped.
                If TypeOf da Is IDisposable Then DirectCast(da, IDisposable).Dispose()
            End Try
        End Using

        Return Ds
    End Function


    ''' <summary>
    ''' Returns the number of inserted rows, which is 1 on success. Blank CFOP, CST or Estado become
    ''' DBNull, and other values are trimmed; Estado is also upper-cased, so " sp " is stored as SP.
    ''' </summary>
    Private Function IDifalPadrao_InserirDifal(item As DifalPadrao) As Integer Implements IDifalPadrao.InserirDifal
        Dim sql =
    "INSERT INTO DifalPadrao (CFOP, CST, Estado, PerInterEstadual, PerInterno, PerFCP, CalculoPorDentro, DataCriacao) " &
    "VALUES (?,?,?,?,?,?,?,?)"

        If _conn.State <> ConnectionState.Open Then _conn.Open()

        ' OleDb ignores the names p1 to p8 and binds by position, so the Add order must match the
        ' column order in the INSERT.
        Using cmd As New OleDb.OleDbCommand(sql, CType(_conn, OleDb.OleDbConnection), CType(_trans, OleDbTransaction))
            cmd.Parameters.Add("p1", OleDbType.VarWChar, 5).Value = If(String.IsNullOrWhiteSpace(item.CFOP), CObj(DBNull.Value), item.CFOP.Trim())
            cmd.Parameters.Add("p2", OleDbType.VarWChar, 5).Value = If(String.IsNullOrWhiteSpace(item.CST), CObj(DBNull.Value), item.CST.Trim())
            cmd.Parameters.Add("p3", OleDbType.VarWChar, 2).Value = If(String.IsNullOrWhiteSpace(item.Estado), CObj(DBNull.Value), item.Estado.Trim().ToUpperInvariant())
            ' The three percentages are sent as OleDb Currency, a fixed-point type scaled to four
            ' decimal places.
            cmd.Parameters.Add("p4", OleDbType.Currency).Value = item.PerInterEstadual
            cmd.Parameters.Add("p5", OleDbType.Currency).Value = item.PerInterno
            cmd.Parameters.Add("p6", OleDbType.Currency).Value = item.PerFCP
            cmd.Parameters.Add("p7", OleDbType.Boolean).Value = item.CalculoPorDentro
            cmd.Parameters.Add("p8", OleDbType.Date).Value = item.Data

            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Updates every column of the row whose Id equals item.Id and returns the affected count,
    ''' which is 0 when no row has that Id. Blank text fields become DBNull, as in InserirDifal.
    ''' </summary>
    Private Function IDifalPadrao_Alterar(item As DifalPadrao) As Integer Implements IDifalPadrao.Alterar
        Dim sql =
    "UPDATE DifalPadrao SET CFOP=?, CST=?, Estado=?, PerInterEstadual=?, PerInterno=?, PerFCP=?, CalculoPorDentro=?, DataCriacao=? WHERE Id=?"

        If _conn.State <> ConnectionState.Open Then _conn.Open()

        Using cmd As New OleDb.OleDbCommand(sql, CType(_conn, OleDb.OleDbConnection), CType(_trans, OleDb.OleDbTransaction))
            cmd.Parameters.Add("p1", OleDbType.VarWChar, 5).Value = If(String.IsNullOrWhiteSpace(item.CFOP), CObj(DBNull.Value), item.CFOP.Trim())
            cmd.Parameters.Add("p2", OleDbType.VarWChar, 5).Value = If(String.IsNullOrWhiteSpace(item.CST), CObj(DBNull.Value), item.CST.Trim())
            cmd.Parameters.Add("p3", OleDbType.VarWChar, 2).Value = If(String.IsNullOrWhiteSpace(item.Estado), CObj(DBNull.Value), item.Estado.Trim().ToUpperInvariant())
            cmd.Parameters.Add("p4", OleDbType.Currency).Value = item.PerInterEstadual
            cmd.Parameters.Add("p5", OleDbType.Currency).Value = item.PerInterno
            cmd.Parameters.Add("p6", OleDbType.Currency).Value = item.PerFCP
            cmd.Parameters.Add("p7", OleDbType.Boolean).Value = item.CalculoPorDentro
            cmd.Parameters.Add("p8", OleDbType.Date).Value = item.Data
            ' p9 must stay last because the WHERE placeholder is the ninth ? and binding is
            ' positional.
            cmd.Parameters.Add("p9", OleDbType.Integer).Value = item.Id
            Return cmd.ExecuteNonQuery()
        End Using
    End Function
End Class
Public MustInherit Class FabricaDifalPadrao
    Protected Sub New()
    End Sub
    ''' <summary>
    ''' Passes conn with no transaction to FabricaDifalPadraDapper and returns its implementation,
    ''' so callers of this factory never receive DifalPadraoFenravanAccess.
    ''' </summary>
    Public Shared Function CriaFifalPadrao(Optional conn As IDbConnection = Nothing) As IDifalPadrao
        Return FabricaDifalPadraDapper.CriaDifalPadraDapper(conn, Nothing)
    End Function
End Class
