' Implements the seller searches against the Alid200 table through Dapper, using the Conexao and
' Transacao supplied by AdoBase from the constructor arguments. Each search passes its rows to
' CriaLista. Any error, in the query or the mapping, ends in a Nothing result with nothing
' reported.
Imports Dapper
Public Class VendedorSelvinixDapper
    Inherits AdoBase
    Implements IVendedor
    Const NomeInstancia As String = "Access"
    Public Sub New(conn As IDbConnection, trans As IDbTransaction)
        MyBase.New(conn, trans)
    End Sub

    ''' <summary>
    ''' Reads Codigo, Nome and COMISSAO through UtilNFe.GetValorString. The code text is converted
    ''' with CLng, so a stored "00042" becomes 42, and an empty commission becomes "0" before CSng.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of Vendedor)
        Dim Lista As New List(Of Vendedor)
        Try
            For Each Item In dados
                Dim VendedorTemp As New Vendedor
                VendedorTemp.Codigo = CLng(UtilNFe.GetValorString(Item, "Codigo"))
                VendedorTemp.Nome = UtilNFe.GetValorString(Item, "Nome")
                Dim Comissao As String = UtilNFe.GetValorString(Item, "COMISSAO")
                If Comissao.Length = 0 Then Comissao = "0"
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
            Dim SQL = "Select * from Alid200 where Codigo = @codigo"
            ' The code is compared as text padded to five characters: 42 gives "0000042" and Right
            ' keeps "00042". A code with more than five digits keeps only its last five, so 123456
            ' searches for "23456".
            Dim Dados = Conexao.Query(Of Object)(SQL, New With {.Codigo = Right("00000" & Codigo, 5)}, Transacao).ToList
            Lista = CriaLista(Dados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Nome
        Dim Lista As New List(Of Vendedor)
        Try
            Dim SQL = "Select * from Alid200 where nome like @nome"
            ' The name is upper-cased with a trailing wildcard, so "ro" searches for "RO%".
            Dim Dados = Conexao.Query(Of Object)(SQL, New With {.nome = Nome.ToUpper + "%"}, Transacao).ToList
            Lista = CriaLista(Dados)
        Catch ex As Exception
            Lista = Nothing
        End Try
        Return Lista
    End Function

    Public Function PesquisaVendedor_Todos() As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Todos
        Dim Lista As New List(Of Vendedor)
        Try
            Dim SQL = "Select * from Alid200 order by Nome"
            Dim Dados = Conexao.Query(Of Object)(SQL, Nothing, Transacao).ToList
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
