' Returns every CFOP row that matches an optional code, queried through Dapper on the caller's SQL
' Server connection and transaction. CriaLista normalises Nothing fields to empty strings. Errors
' are logged, and the method returns Nothing.
Imports System.Data.SqlClient
Imports System.Linq
Imports Dapper
Imports BeltaRex

Public Class CFOPIndustralDapper
    Implements ICFOP

    Private _conn As SqlConnection
    Private _trans As SqlTransaction
    Private Const TableName As String = "CFOP"

    ''' <summary>
    ''' Connection and transaction are taken only from the caller and stored as given.
    ''' </summary>
    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Copies each mapped row and replaces a Nothing code or description with String.Empty. Any
    ''' error while copying yields Nothing.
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
            ' With a Nothing or empty code there is no WHERE clause, so the whole table comes back
            ' in code order.
            If (LcCFOP IsNot Nothing AndAlso LcCFOP.Length > 0) Then
                sql &= " WHERE cfop = @cfop"
                args.Add("cfop", LcCFOP)
            End If
            sql &= " ORDER BY CFOP"
            ' ToList materialises all matching rows before they are copied.
            Dim groups As List(Of CFOP) = _conn.Query(Of CFOP)(sql, args, _trans).ToList()
            listCFOP = CriaLista(groups)
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPIndustralDapper.PesquisaCFOP" & vbCr
            ct.ProcessaErro()
            ' On failure the result is Nothing, so callers must check for it.
            listCFOP = Nothing
        End Try
        Return listCFOP
    End Function
End Class
