' Implements the seller searches against the FUNCIONARIO table with Dapper, calling Query directly
' on the SqlConnection kept from the constructor and passing its transaction. Each search maps its
' rows through CriaLista. Every failure is swallowed: the method returns Nothing with no event or
' log, so a Nothing result is the only sign of an error, while a search with no matching rows
' gives an empty list.
Imports System.Data.SqlClient
Imports Dapper
Public Class VendedorIndustrialDapper
    Inherits AdoBase
    Implements IVendedor

    Private _conn As SqlConnection
    Private _trans As SqlTransaction
    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Reads the CODIGO, Nome and COMISSAO columns late-bound from each dynamic row. Any conversion
    ''' error discards the whole list and returns Nothing.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of Vendedor)
        Dim Lista As New List(Of Vendedor)
        Try
            For Each Item In dados
                Dim VendedorTemp As New Vendedor
                VendedorTemp.Codigo = CLng(Item.CODIGO.ToString)
                VendedorTemp.Nome = Convert.ToString(Item.Nome)
                Dim Comissao As String = Convert.ToString(Item.COMISSAO)
                ' A NULL or empty commission converts to an empty string, and assigning the number
                ' 0 stores "0", so the CSng below gives 0. Other text is parsed with the current
                ' culture.
                If Comissao.Length = 0 Then Comissao = 0
                VendedorTemp.Comissao = CSng(Comissao)
                Lista.Add(VendedorTemp)
            Next
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function
    Public Function GeraComissaoVendedor(Codigo As Long, ValorVenda As Single, CodigoVenda As Long, CodigoCliente As Long, DataVenda As Date) As Boolean Implements IVendedor.GeraComissaoVendedor
        Return False
    End Function

    Public Function PesquisaVendedor_Codigo(Codigo As Long) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Codigo
        Dim Lista As New List(Of Vendedor)
        Try
            Dim SQL = "Select * from FUNCIONARIO where CODIGO = @codigo"
            Dim Dados = _conn.Query(Of Object)(SQL, New With {.Codigo = Codigo}, _trans).ToList
            Lista = CriaLista(Dados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Nome
        Dim Lista As New List(Of Vendedor)
        Try
            Dim SQL = "Select * from FUNCIONARIO where nome like @nome"
            ' The search text is upper-cased with a trailing wildcard, so "ma" becomes "MA%".
            Dim Dados = _conn.Query(Of Object)(SQL, New With {.nome = Nome.ToUpper + "%"}, _trans).ToList
            Lista = CriaLista(Dados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function PesquisaVendedor_Todos() As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Todos
        Dim Lista As New List(Of Vendedor)
        Try
            Dim Sql = "Select * from FUNCIONARIO order by Nome"
            Dim Dados = _conn.Query(Of Object)(Sql, Nothing, _trans).ToList
            Lista = CriaLista(Dados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function
    Public Function IncluirVendedor(Nome As String) As Integer Implements IVendedor.IncluirVendedor
        Return 0
    End Function

End Class
