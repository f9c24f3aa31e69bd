' Reads and adds sellers in the Alid200 table through Dapper, using the connection and transaction
' passed to the constructor, so every query and insert runs inside the caller's transaction. The
' three search methods each run one SELECT and hand the rows to CriaLista, which maps them to
' Vendedor objects. Failures do not throw: the methods return Nothing and raise ErroOcorrido with
' a message, so callers should handle the event and test for Nothing. IncluirVendedor relies on
' the name search to find the code the database assigned to the new row.
Imports System.Data.SqlClient
Imports Dapper
Imports AcessoDados
Public Class VendedorAutoPecasDapper
    Inherits AdoBase
    Implements IVendedor


    ''' <summary>
    ''' The search and insert methods use these fields directly with Dapper and pass _trans, so a
    ''' read in the same transaction sees rows inserted earlier in it.
    ''' </summary>
    Private _conn As SqlConnection
    Private _trans As SqlTransaction
    Public Event ErroOcorrido(Descricao As String)
    Public _Nomeprojeto As String
    Public Sub New(conn As SqlConnection, trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans

    End Sub
    Public Property NomeProjeto() As String
        Get
            Return _Nomeprojeto
        End Get
        Set(ByVal value As String)
            _Nomeprojeto = value
        End Set
    End Property
    ''' <summary>
    ''' Maps dynamic Dapper rows by their CODIGO and NOME columns, and commission is always set to 0
    ''' here. A conversion failure, such as a non-numeric CODIGO, discards the whole list, returns
    ''' Nothing and raises ErroOcorrido.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of Vendedor)
        Dim Lista As New List(Of Vendedor)
        Try
            For Each Item In dados
                Dim VendedorTemp As New Vendedor
                VendedorTemp.Codigo = CLng(Item.CODIGO.ToString)
                VendedorTemp.Nome = Convert.ToString(Item.NOME)
                VendedorTemp.Comissao = 0
                Lista.Add(VendedorTemp)
            Next
        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro criando a Lista de Vendedores:" + ex.Message)
        End Try
        Return Lista
    End Function
    Public Function GeraComissaoVendedor(Codigo As Long, ValorVenda As Single, CodigoVenda As Long, CodigoCliente As Long, DataVenda As Date) As Boolean Implements IVendedor.GeraComissaoVendedor
        Return False
    End Function

    Public Function PesquisaVendedor_Codigo(Codigo As Long) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Codigo
        Dim Lista As New List(Of Vendedor)
        Try
            Dim Sql = "Select * from Alid200 where CODIGO = @codigo"
            Dim Dados = _conn.Query(Of Object)(Sql, New With {.Codigo = Codigo}, _trans).ToList
            Lista = CriaLista(Dados)
        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando Vendedor por Codigo:" + ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Nome
        Dim Lista As New List(Of Vendedor)
        Try
            Dim Sql = "Select * from Alid200 where NOME like @nome"
            ' The name is upper-cased and given a trailing wildcard, so "sil" searches for "SIL%"
            ' and matches every name that starts with those letters.
            Dim Dados = _conn.Query(Of Object)(Sql, New With {.nome = Nome.ToUpper & "%"}, _trans).ToList
            Lista = CriaLista(Dados)
        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando Vendedor por Nome:" + ex.Message)
        End Try
        Return Lista
    End Function

    Public Function PesquisaVendedor_Todos() As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Todos
        Dim Lista As New List(Of Vendedor)
        Try
            Dim Sql = "Select * from Alid200 order by NOME"
            Dim Dados = _conn.Query(Of Object)(Sql, Nothing, _trans).ToList
            Lista = CriaLista(Dados)
        Catch ex As Exception
            Lista = Nothing
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Pesquisando Vendedor Todos:" + ex.Message)
        End Try
        Return Lista
    End Function
    Public Function IncluirVendedor(Nome As String) As Integer Implements IVendedor.IncluirVendedor
        Dim Codigo As Integer = 0
        Try
            Dim Sql = "Insert into Alid200 (NOME, Ativo) values (@nome, -1)"
            ' Execute returns the affected row count. When it is 0, nothing was inserted, so no
            ' lookup is made and 0 is returned.
            Dim Linhas = _conn.Execute(Sql, New With {.nome = Nome}, transaction:=_trans)
            If Linhas <> 0 Then
                ' The new code is read back by name prefix. If several rows match, the highest code
                ' is used.
                Dim ListaVendedor = PesquisaVendedor_Nome(Nome)
                If ListaVendedor.Count > 0 Then
                    Codigo = ListaVendedor.Max(Function(v) v.Codigo)
                End If
            End If
        Catch ex As Exception
            Codigo = 0
            RaiseEvent ErroOcorrido("Ocorreu o seguinte erro Incluindo Vendedor:" + ex.Message)
        End Try
        Return Codigo
    End Function

End Class
