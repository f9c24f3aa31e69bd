Imports Xunit
Imports BeltaRex
Imports ComunicaoSefaz
Imports Cytanex.NFE

''' <summary>
''' The tax rule FrmNotaFiscalSaida takes for an item (ResolvedorImposto over its source of
''' rules): an interstate sale to a non-contributor takes the state's DIFAL default, a sale to a
''' contributor keeps the product's own rule.
''' </summary>
Public Class ResolvedorImpostoTests

    ''' <summary>Rules held in memory: the product's ICMS rows and the DIFAL default of a state.</summary>
    Private Class FonteFixa
        Implements IFonteImposto

        ''' <summary>
        ''' Returned for any product code and state, so every item resolves against these same rows.
        ''' </summary>
        Public ReadOnly Linhas As New List(Of IcmsProduto)
        ''' <summary>
        ''' Returned for whatever state is asked, so the DIFAL default is the same for any
        ''' destination.
        ''' </summary>
        Public Difal As DifalPadrao

        ''' <summary>
        ''' Nothing here is cached, so there is nothing to clear.
        ''' </summary>
        Public Sub LimpaCache() Implements IFonteImposto.LimpaCache
        End Sub
        Public Function ImpostosDoProduto(codigoProduto As Long, uf As String) As List(Of IcmsProduto) Implements IFonteImposto.ImpostosDoProduto
            Return Linhas
        End Function
        ''' <summary>
        ''' The product-zero, legacy and per-CFOP lookups all give empty lists, leaving Linhas and
        ''' Difal as the only sources of an ICMS rule.
        ''' </summary>
        Public Function ImpostosProdutoZero(uf As String) As List(Of IcmsProduto) Implements IFonteImposto.ImpostosProdutoZero
            Return New List(Of IcmsProduto)
        End Function
        Public Function ListaLegada(codigoProduto As Long, uf As String, codigoImposto As Long, tipo As String, cfop As String) As List(Of IcmsProduto) Implements IFonteImposto.ListaLegada
            Return New List(Of IcmsProduto)
        End Function
        Public Function ProdutoZeroPorCfop(uf As String, tipo As String, cfop As String) As List(Of IcmsProduto) Implements IFonteImposto.ProdutoZeroPorCfop
            Return New List(Of IcmsProduto)
        End Function
        Public Function LinhasGerais() As List(Of ImpostoGeral) Implements IFonteImposto.LinhasGerais
            Return New List(Of ImpostoGeral)
        End Function
        ''' <summary>
        ''' No PIS/COFINS default is given, so the assertions cover only ICMS, DIFAL and the CFOP.
        ''' </summary>
        Public Function PadraoPisCofins() As ImpostoGeral Implements IFonteImposto.PadraoPisCofins
            Return Nothing
        End Function
        Public Function DifalPadrao(uf As String) As DifalPadrao Implements IFonteImposto.DifalPadrao
            Return Difal
        End Function
        Public Function ProdutoDaNota(codigoProduto As Long) As Produto Implements IFonteImposto.ProdutoDaNota
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub Venda_para_fora_a_nao_contribuinte_usa_o_difal_padrao_da_uf()
        ' The state's DIFAL default (interstate 7%, internal 20.5%, FCP 2%) differs from the
        ' product's 12% row, so each assertion shows which source the resolver chose.
        Dim Fonte As New FonteFixa With {
            .Difal = New DifalPadrao With {.Estado = "BA", .CFOP = "6108", .CST = "00", .PerInterEstadual = 7D, .PerInterno = 20.5D, .PerFCP = 2D, .CalculoPorDentro = True}}
        Fonte.Linhas.Add(New IcmsProduto With {.Codigo = 1, .Estado = "BA", .CFOP = "6108", .CST = "00", .AliquotaICMS = 12D})
        ' SP to BA makes the sale interstate; TipoContribuinte "9" is the non-contributor case the
        ' test name describes.
        Dim Contexto As New ContextoImposto With {.UfEmitente = "SP", .UfCliente = "BA", .TipoContribuinte = "9", .CfopNaturezaFora = "6108"}

        Dim ParaNaoContribuinte As ImpostoResolvido = New ResolvedorImposto(Fonte).Resolver(10, "6108 - Venda", Contexto)
        ' The same context is changed in place, so the contributor type is the only thing that
        ' differs between the two calls.
        Contexto.TipoContribuinte = "1"
        Dim ParaContribuinte As ImpostoResolvido = New ResolvedorImposto(Fonte).Resolver(10, "6108 - Venda", Contexto)

        ' For the non-contributor, the 7% comes from the DIFAL default and not from the product's
        ' 12% row.
        Assert.True(ParaNaoContribuinte.AplicaDifal)
        Assert.Equal(7D, ParaNaoContribuinte.AliquotaIcms)
        Assert.Equal(20.5D, ParaNaoContribuinte.AliquotaInternaDestino)
        Assert.Equal(2D, ParaNaoContribuinte.PercentualFcp)
        ' For the contributor, the product's own row gives 12%, with no DIFAL and CFOP 6108.
        Assert.False(ParaContribuinte.AplicaDifal)
        Assert.Equal(12D, ParaContribuinte.AliquotaIcms)
        Assert.Equal("6108", ParaContribuinte.CfopUsado)
    End Sub

End Class
