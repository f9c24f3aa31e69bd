' Queries the CFOP table through Dapper on a MySQL connection and transaction supplied by the
' caller, with an optional code filter. All matching rows are kept. CriaLista swaps Nothing fields
' for empty strings. Failures are logged and return Nothing.
Imports Dapper
Imports MySql.Data.MySqlClient
Imports System.Linq
Imports BeltaRex

Public Class CFOPSelvinixDapper
    Implements ICFOP

    Private _conn As MySqlConnection
    Private _trans As MySqlTransaction
    Private Const TableName As String = "CFOP"

    ''' <summary>
    ''' Both values come from the caller; this class opens nothing itself.
    ''' </summary>
    Public Sub New(conn As MySqlConnection, trans As MySqlTransaction)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Nothing values become String.Empty. An exception while copying returns Nothing instead of a
    ''' partial list.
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
            ' Checking for Nothing first means a missing code lists the whole table instead of
            ' throwing.
            If (LcCFOP IsNot Nothing AndAlso LcCFOP.Length > 0) Then
                sql &= " WHERE cfop = @cfop"
                args.Add("cfop", LcCFOP)
            End If
            sql &= " ORDER BY CFOP"
            ' The code is sent as the @cfop parameter, and _trans enlists the query in the
            ' caller's transaction.
            Dim groups As List(Of CFOP) = _conn.Query(Of CFOP)(sql, args, _trans).ToList()
            listCFOP = CriaLista(groups)
        Catch ex As Exception
            Dim ct As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            ct.DescricaoErro = ex.ToString & vbCr & vbCr
            ct.Metodo = "CFOPSelvinixDapper.PesquisaCFOP" & vbCr
            ct.ProcessaErro()
            ' Callers receive Nothing on any failure.
            listCFOP = Nothing
        End Try
        Return listCFOP
    End Function
End Class
