' Implements the seller operations against tblFuncionario using the Query and Execute helpers
' inherited from AdoBase, which is built from the connection and transaction given to the
' constructor. Each search sends one SELECT and passes the rows, as column-name dictionaries, to
' CriaLista. Errors are not raised to the caller: each method reports them through
' ControleErro.ErroOcorrido with the method name and returns Nothing, or 0 for IncluirVendedor.
' IncluirVendedor finds the new code by searching for the name it just inserted.
Imports Dapper
Imports LordeRio
Public Class VendedorFenravanDapper
    Inherits AdoBase
    Implements IVendedor
    Public _Nomeprojeto As String

    Sub New(conn As IDbConnection,transaction As IDbTransaction)
        MyBase.New(conn,transaction)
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
    ''' Reads CodFuncionario, NomeFunc and ValorDaComicao through the UtilNFe helpers. A Nothing
    ''' input yields an empty list rather than Nothing, and a failure on any row discards the whole
    ''' list.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of IDictionary(Of String, Object))) As List(Of Vendedor)
        Dim Lista As New List(Of Vendedor)
        Try
            If dados Is Nothing Then Return Lista
            For Each fr In dados
                Dim Vend As New Vendedor
                Vend.Codigo = UtilNFe.GetValorInteiro(fr, "CodFuncionario")
                Vend.Nome = UtilNFe.GetValorString(fr, "NomeFunc")
                Dim Comissao As String = UtilNFe.GetValorString(fr, "ValorDaComicao")
                ' An empty commission becomes "0". Val then reads the leading number with a dot as
                ' decimal separator, so "12.5" gives 12.5 and "abc" gives 0 instead of throwing.
                If Comissao.Length = 0 Then Comissao = "0"
                Vend.Comissao = CSng(Val(Comissao))
                Lista.Add(Vend)
            Next

        Catch ex As Exception
            Lista = Nothing
            Dim MControleErro As New ControleErro
            MControleErro.ErroOcorrido("BeltaRex", "VendedorFenravanDapper", ex.Message, "", "CriaLista")
        End Try
        Return Lista
    End Function

    Public Function GeraComissaoVendedor(Codigo As Long, ValorVenda As Single, CodigoVenda As Long, CodigoCliente As Long, DataVenda As Date) As Boolean Implements IVendedor.GeraComissaoVendedor
        Return False
    End Function

    Public Function PesquisaVendedor_Codigo(Codigo As Long) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Codigo
        Try
            Return CriaLista(Query(Of IDictionary(Of String, Object))("Select * from tblFuncionario where CodFuncionario=@Codigo", New With {.Codigo = Codigo}))

        Catch ex As Exception
            Dim MControleErro As New ControleErro
            MControleErro.ErroOcorrido("BeltaRex", "VendedorFenravanDapper", ex.Message, "", "PesquisaVendedor_Codigo")
            Return Nothing
        End Try
    End Function

    Public Function PesquisaVendedor_Nome(Nome As String) As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Nome
        Try
            ' Upper-cases the name and appends a wildcard, so "jo" searches for "JO%" and matches
            ' every name starting with those letters.
            Return CriaLista(Query(Of IDictionary(Of String, Object))("Select * from tblFuncionario where NomeFunc like @Nome", New With {.nome = Nome.ToUpper + "%"}))

        Catch ex As Exception
            Dim MControleErro As New ControleErro
            MControleErro.ErroOcorrido("BeltaRex", "VendedorFenravanDapper", ex.Message, "", "PesquisaVendedor_Nome")
            Return Nothing
        End Try
    End Function

    Public Function PesquisaVendedor_Todos() As List(Of Vendedor) Implements IVendedor.PesquisaVendedor_Todos
        Try
            Return CriaLista(Query(Of IDictionary(Of String, Object))("Select * from tblFuncionario order by NomeFunc", Nothing))

        Catch ex As Exception
            Dim MControleErro As New ControleErro
            MControleErro.ErroOcorrido("BeltaRex", "VendedorFenravanDapper", ex.Message, "", "PesquisaVendedor_Todos")
            Return Nothing
        End Try
    End Function
    Public Function IncluirVendedor(Nome As String) As Integer Implements IVendedor.IncluirVendedor
        Dim Codigo As Integer = 0
        Try
            ' New rows are stored with Ativo set to -1. Execute returns the affected row count,
            ' and a count of 0 skips the lookup and returns 0.
            Dim Linhas = Execute("Insert into TblFuncionario (NomeFunc,Ativo) values(@Nome,-1)", New With {.nome = Nome})
            If Linhas <> 0 Then
                Dim ListaVendedor = PesquisaVendedor_Nome(Nome)
                ' The name lookup may return Nothing on error, so that is tested before Count. If
                ' several names match, the highest code is used.
                If ListaVendedor IsNot Nothing AndAlso ListaVendedor.Count > 0 Then
                    Codigo = ListaVendedor.Max(Function(v) v.Codigo)
                End If
            End If
        Catch ex As Exception
            ' Codigo is still 0 here, because an exception can only occur before it is assigned.
            Dim MControleErro As New ControleErro
            MControleErro.ErroOcorrido("BeltaRex", "VendedorFenravanDapper", ex.Message, "", "IncluirVendedor")

        End Try
        Return Codigo
    End Function

End Class
