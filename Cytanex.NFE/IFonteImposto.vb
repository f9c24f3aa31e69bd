Imports BeltaRex

''' <summary>
''' Where ResolvedorImposto reads the tax rules of a product from (FonteImpostoBanco).
''' </summary>
Public Interface IFonteImposto

    ''' <summary>
    ''' Takes nothing and returns nothing; every lookup below takes its keys as plain values.
    ''' </summary>
    Sub LimpaCache()

    Function ImpostosDoProduto(ByVal codigoProduto As Long, ByVal uf As String) As List(Of IcmsProduto)

    ''' <summary>
    ''' Same result type as ImpostosDoProduto but keyed only by UF.
    ''' </summary>
    Function ImpostosProdutoZero(ByVal uf As String) As List(Of IcmsProduto)

    ''' <summary>
    ''' Filters by product, UF, tax code, type and CFOP together. ProdutoZeroPorCfop keeps only UF,
    ''' type and CFOP.
    ''' </summary>
    Function ListaLegada(ByVal codigoProduto As Long, ByVal uf As String, ByVal codigoImposto As Long, ByVal tipo As String, ByVal cfop As String) As List(Of IcmsProduto)

    Function ProdutoZeroPorCfop(ByVal uf As String, ByVal tipo As String, ByVal cfop As String) As List(Of IcmsProduto)

    ''' <summary>
    ''' Returns every general line, while PadraoPisCofins returns a single one.
    ''' </summary>
    Function LinhasGerais() As List(Of ImpostoGeral)

    Function PadraoPisCofins() As ImpostoGeral

    ''' <summary>
    ''' Returns one DifalPadrao per UF, not a list.
    ''' </summary>
    Function DifalPadrao(ByVal uf As String) As DifalPadrao

    ''' <summary>
    ''' Gives the Produto for a code, separate from its tax rows.
    ''' </summary>
    Function ProdutoDaNota(ByVal codigoProduto As Long) As Produto

End Interface
