' Lists, inserts, updates and deletes tblTipoCST rows through Dapper, using a connection and
' transaction that the caller supplies. Lista builds its WHERE clause from whichever filters are
' set and maps rows straight into Cst by column name. The other methods send fixed SQL with named
' parameters. Every method catches exceptions into Erro and returns an empty list or False instead
' of throwing. The constructor does not set Erro, so it stays Nothing until the first failure and
' is never cleared.
Imports Dapper
Imports System.Data.SqlClient

Public Class AdoCstSelvinixDapper

    Private _conn As SqlConnection
    Private _trans As SqlTransaction
    Private Const TableName As String = "tblTipoCST"

    Private _Erro As String
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    Public Sub New(ByVal conn As SqlConnection, ByVal trans As SqlTransaction)
        _conn = conn
        _trans = trans
    End Sub

    Public Function Lista(Optional Codigo As Int32 = 0, Optional Nome As String = "", Optional Cst As String = "", Optional ByVal MostraBranco As Boolean = False) As List(Of Cst)
        Dim Lst As New List(Of Cst)
        Try

            Dim sql As String = "Select Codigo, Nome, CST, Descricao from tblTipoCST"
            Dim where As New List(Of String)

            Dim p = New DynamicParameters

            ' A filter adds a condition only when it is given, and the conditions are joined with
            ' "and", so with no filters every row is returned. For example, Nome "Tri" and Cst "0"
            ' give "where Nome like @Nome and CST like @Cst" with the values "Tri%" and "0%",
            ' which are prefix matches.
            If Codigo > 0 Then
                where.Add("Codigo = @Codigo")
                p.Add("Codigo", Codigo)
            End If
            If Nome IsNot Nothing AndAlso Nome.Length > 0 Then
                where.Add("Nome like @Nome")
                p.Add("Nome", Nome & "%")
            End If
            If Cst IsNot Nothing AndAlso Cst.Length > 0 Then
                where.Add("CST like @Cst")
                p.Add("Cst", Cst & "%")
            End If

            If where.Count > 0 Then sql += " where " & String.Join(" and ", where)
            sql += " order by Nome"

            ' Dapper fills the Cst properties whose names match the selected columns.
            Lst = _conn.Query(Of Cst)(sql, p, transaction:=_trans, buffered:=True).ToList()

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Lst
    End Function

    Public Function Incluir(ByVal Lc As Cst) As Boolean
        Dim ok As Boolean = False

        Try

            ' Codigo is not supplied, so its value comes from the table's own definition.
            Dim sql As String = "Insert into tblTipoCST (Nome, CST, Descricao) " &
            "values (@Nome, @Cst, @Descricao)"

            Dim p = New DynamicParameters
            p.Add("Nome", Lc.Nome)
            p.Add("Cst", Lc.CST)
            p.Add("Descricao", Lc.Descricao)

            Dim result As Integer = _conn.Execute(sql, p, transaction:=_trans)
            If result > 0 Then
                ok = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ok
    End Function

    Public Function Alterar(ByVal Lc As Cst) As Boolean
        Dim ok As Boolean = False
        ' A Codigo of 0 returns False before any SQL runs and leaves Erro unchanged; Excluir
        ' applies the same guard.
        If Lc.Codigo = 0 Then Return ok
        Try
            Dim sql As String = "Update tblTipoCST set Nome = @Nome, CST = @Cst, Descricao = @Descricao " &
                 "where Codigo = @Codigo"

            Dim p = New DynamicParameters
            p.Add("Nome", Lc.Nome)
            p.Add("Cst", Lc.CST)
            p.Add("Descricao", Lc.Descricao)
            p.Add("Codigo", Lc.Codigo)

            Dim result As Integer = _conn.Execute(sql, p, transaction:=_trans)
            If result > 0 Then
                ok = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ok
    End Function

    Public Function Excluir(Codigo As Int64) As Boolean
        Dim ok As Boolean = False
        If Codigo = 0 Then Return ok
        Try
            Dim sql As String = "Delete from tblTipoCST where Codigo = @Codigo"

            Dim p = New DynamicParameters
            p.Add("Codigo", Codigo)

            ' Execute returns the number of affected rows, so False also results when no row has
            ' this Codigo, and in that case Erro is not set.
            Dim result As Integer = _conn.Execute(sql, p, transaction:=_trans)
            If result > 0 Then
                ok = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ok
    End Function

End Class
