' Maps every CFOP row that matches an optional code through Dapper on a SQL Server connection and
' transaction supplied by the caller. CriaLista then copies the rows with empty strings in place
' of Nothing. Any failure is logged and returns Nothing, not an empty list.
Imports System.Data.SqlClient
Imports System.Linq
Imports Dapper
Imports BeltaRex

Public Class CFOPFenravanDapper
    Implements ICFOP

    Private _conn As SqlConnection
    Private _trans As SqlTransaction
    Private Const TableName As String = "CFOP"

    ''' <summary>
    ''' This class creates no connection of its own; both values come from the caller.
    ''' </summary>
    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Each row is copied with Nothing fields replaced by String.Empty. If copying fails, the
    ''' result is Nothing.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of CFOP)) As List(Of CFOP)
        Dim CllCFOP = New List(Of CFOP)
        Try
            For Each item In dados
                Dim lisCFOP = New CFOP
                lisCFOP.CFOP = If(item.CFOP Is Nothing, String.Empty, item.CFOP.ToString())
                lisCFOP.Descricao = If(item.Descricao Is Nothing, String.Empty, item.Descricao.ToString())
                CllCFOP.Add(lisCFOP)
            Next
        Catch ex As Exception
            CllCFOP = Nothing
        End Try
        Return CllCFOP
    End Function

    Public Function PesquisaCFOP(LcCFOP As String) As System.Collections.Generic.List(Of CFOP) Implements ICFOP.PesquisaCFOP
        Dim listCFOP = New List(Of CFOP)

        Try
            UtilNFe.LeConfiguracaoSomaNFE()
            Dim sql = "SELECT * FROM CFOP"
            Dim args As New DynamicParameters()
            ' A Nothing or empty code lists the whole table, ordered by code.
            If (LcCFOP IsNot Nothing AndAlso LcCFOP.Length > 0) Then
                sql &= " WHERE cfop = @cfop"
                args.Add("cfop", LcCFOP)
            End If
            sql &= " ORDER BY CFOP"
            ' Every matching row is kept, not just the first.
            Dim groups As List(Of CFOP) = _conn.Query(Of CFOP)(sql, args, _trans).ToList()
            listCFOP = CriaLista(groups)
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPFenravanDapper.PesquisaCFOP" & vbCr
            ct.ProcessaErro()
            ' Callers must check for Nothing after a failure.
            listCFOP = Nothing
        End Try
        Return listCFOP
    End Function
End Class
