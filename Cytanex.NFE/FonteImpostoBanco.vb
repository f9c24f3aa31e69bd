' Supplies the database data that ResolvedorImposto needs, through DAOProduto and two ADO
' repositories, and turns every exception into an empty list or Nothing so lookups do not throw.
' General tax rows and the PIS/COFINS default are read together once and kept until LimpaCache.
' The DIFAL default keeps only the last state asked for, and products are cached by code,
' including misses. Repositories are created on first use and disposed by LimpaCache or Dispose;
' after LimpaCache, the next read creates them again.
Imports BeltaRex

''' <summary>
''' Implementação da Fonte de Imposto que da todas as informações para a decisão de impostos
''' </summary>
Public Class FonteImpostoBanco
    Implements IFonteImposto, IDisposable

    ''' <summary>
    ''' ICMS lists and products come from this DAO on every call; it is neither cached nor disposed
    ''' here.
    ''' </summary>
    Private ReadOnly Dao_PRoduto As New DAOProduto()

    Private RepositorioGeral As ADOImpostoGeralRepository
    Private RepositorioDifal As ADODifalPadraoRepository

    Private CacheGerais As List(Of ImpostoGeral)
    Private CachePadrao As ImpostoGeral
    ''' <summary>
    ''' Separates "not read yet" from "read and got nothing", so a failed or empty read is not
    ''' repeated until LimpaCache.
    ''' </summary>
    Private CacheGeralLido As Boolean = False

    ''' <summary>
    ''' Holds the normalized state of the last DIFAL lookup, with Nothing meaning none yet; because
    ''' only one state is kept, alternating states read the database each time.
    ''' </summary>
    Private CacheDifalUf As String = Nothing
    Private CacheDifal As DifalPadrao

    ''' <summary>
    ''' Nothing results are stored as well, so a product code that is not found is not queried
    ''' again.
    ''' </summary>
    Private CacheProdutos As New Dictionary(Of Long, Produto)
    Private Descartado As Boolean = False

    ''' <summary>
    ''' Besides clearing every cache, this disposes the repositories, so the next read opens fresh
    ''' ones.
    ''' </summary>
    Public Sub LimpaCache() Implements IFonteImposto.LimpaCache
        CacheGerais = Nothing
        CachePadrao = Nothing
        CacheGeralLido = False
        CacheDifalUf = Nothing
        CacheDifal = Nothing
        CacheProdutos.Clear()
        DescartaRepositorios()
    End Sub

    ''' <summary>
    ''' Each Dispose has its own Try so a failure in the first still lets the second run, and both
    ''' fields are cleared either way.
    ''' </summary>
    Private Sub DescartaRepositorios()
        Try
            If RepositorioGeral IsNot Nothing Then RepositorioGeral.Dispose()
        Catch ex As Exception
        End Try
        Try
            If RepositorioDifal IsNot Nothing Then RepositorioDifal.Dispose()
        Catch ex As Exception
        End Try
        RepositorioGeral = Nothing
        RepositorioDifal = Nothing
    End Sub

    ''' <summary>
    ''' Passes zero and empty strings for tax code, type and CFOP, so only product and state narrow
    ''' the rows.
    ''' </summary>
    Public Function ImpostosDoProduto(ByVal codigoProduto As Long, ByVal uf As String) As List(Of IcmsProduto) Implements IFonteImposto.ImpostosDoProduto
        Try
            Return Dao_PRoduto.Lista_IcmsProduto(codigoProduto, If(uf, ""), 0, "", "", "")
        Catch ex As Exception
            Return New List(Of IcmsProduto)()
        End Try
    End Function

    ''' <summary>
    ''' Queries with product code 0, then SoProdutoZero keeps only rows whose CodigoProduto is 0.
    ''' </summary>
    Public Function ImpostosProdutoZero(ByVal uf As String) As List(Of IcmsProduto) Implements IFonteImposto.ImpostosProdutoZero
        Try
            Return ResolvedorImposto.SoProdutoZero(Dao_PRoduto.Lista_IcmsProduto(0, If(uf, ""), 0, "", "", ""))
        Catch ex As Exception
            Return New List(Of IcmsProduto)()
        End Try
    End Function

    ''' <summary>
    ''' Unlike ImpostosDoProduto, this passes the tax code, type and CFOP filters through, with
    ''' nulls turned into empty strings.
    ''' </summary>
    Public Function ListaLegada(ByVal codigoProduto As Long, ByVal uf As String, ByVal codigoImposto As Long, ByVal tipo As String, ByVal cfop As String) As List(Of IcmsProduto) Implements IFonteImposto.ListaLegada
        Try
            Return Dao_PRoduto.Lista_IcmsProduto(codigoProduto, If(uf, ""), codigoImposto, If(tipo, ""), If(cfop, ""), "")
        Catch ex As Exception
            Return New List(Of IcmsProduto)()
        End Try
    End Function

    Public Function ProdutoZeroPorCfop(ByVal uf As String, ByVal tipo As String, ByVal cfop As String) As List(Of IcmsProduto) Implements IFonteImposto.ProdutoZeroPorCfop
        Try
            Return ResolvedorImposto.SoProdutoZero(Dao_PRoduto.Lista_IcmsProduto(0, If(uf, ""), 0, If(tipo, ""), If(cfop, ""), ""))
        Catch ex As Exception
            Return New List(Of IcmsProduto)()
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty list instead of Nothing, including when ListarAtivos returned Nothing.
    ''' </summary>
    Public Function LinhasGerais() As List(Of ImpostoGeral) Implements IFonteImposto.LinhasGerais
        LeGeral()
        Return If(CacheGerais, New List(Of ImpostoGeral)())
    End Function

    ''' <summary>
    ''' The result may be Nothing when no default exists or the read failed.
    ''' </summary>
    Public Function PadraoPisCofins() As ImpostoGeral Implements IFonteImposto.PadraoPisCofins
        LeGeral()
        Return CachePadrao
    End Function

    Private Sub LeGeral()
        If CacheGeralLido Then Return
        ' The flag is set before the query, so an exception here also counts as read and is not
        ' retried.
        CacheGeralLido = True
        CacheGerais = New List(Of ImpostoGeral)()
        CachePadrao = Nothing
        Try
            If RepositorioGeral Is Nothing Then RepositorioGeral = New ADOImpostoGeralRepository()
            CacheGerais = RepositorioGeral.ListarAtivos()
            CachePadrao = RepositorioGeral.ObterPadraoPisCofins()
        Catch ex As Exception
            CacheGerais = New List(Of ImpostoGeral)()
            CachePadrao = Nothing
        End Try
    End Sub

    Public Function DifalPadrao(ByVal uf As String) As DifalPadrao Implements IFonteImposto.DifalPadrao
        Dim uf2 As String = (If(uf, "")).Trim().ToUpperInvariant()
        ' State text is trimmed and upper-cased first, so "sp " and "SP" share the entry, and a
        ' Nothing result is reused for the same state.
        If CacheDifalUf IsNot Nothing AndAlso CacheDifalUf = uf2 Then Return CacheDifal
        CacheDifalUf = uf2
        CacheDifal = Nothing
        Try
            If RepositorioDifal Is Nothing Then RepositorioDifal = New ADODifalPadraoRepository()
            CacheDifal = RepositorioDifal.ObterPorEstado(uf2)
        Catch ex As Exception
            CacheDifal = Nothing
        End Try
        Return CacheDifal
    End Function

    Public Function ProdutoDaNota(ByVal codigoProduto As Long) As Produto Implements IFonteImposto.ProdutoDaNota
        ' Codes of zero or below return Nothing without touching the cache or the database.
        If codigoProduto <= 0 Then Return Nothing

        Dim p As Produto = Nothing
        If CacheProdutos.TryGetValue(codigoProduto, p) Then Return p

        Try
            Dim lista As List(Of Produto) = Dao_PRoduto.PesquisaProdutos_Codigo(codigoProduto)
            ' When several products match, only the first is used.
            If lista IsNot Nothing AndAlso lista.Count > 0 Then p = lista(0)
        Catch ex As Exception
            p = Nothing
        End Try
        CacheProdutos(codigoProduto) = p
        Return p
    End Function

    ''' <summary>
    ''' Descartado makes repeated Dispose calls do nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Descartado Then Return
        Descartado = True
        DescartaRepositorios()
    End Sub
End Class
