Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The national CFOP table shipped as ComunicaoSefaz's resource Cfop.txt, read by TabelaCfop: the checks the
''' natureza window (FrmNaturezaOperacao) runs before saving, and the devolução flag.
''' </summary>
Public Class CfopTests

    <Fact>
    Public Sub NaturezaDeVendaAceitaEDevolucaoReconhecida()
        For Each cfop In {"5102", "6102", "5.102"}
            Assert.Equal("", CompatibilidadeNatureza.ProblemaNoCadastro("Saida", cfop))
            Assert.True(TabelaCfop.Existe(cfop), cfop)
            Assert.Equal("Venda de mercadoria adquirida ou recebida de terceiros", TabelaCfop.Descricao(cfop))
            Assert.True(TabelaCfop.EhVenda(cfop), cfop)
            Assert.False(TabelaCfop.EhDevolucao(cfop), cfop)
        Next
        Assert.True(TabelaCfop.EhDevolucao("1202"))
        Assert.True(TabelaCfop.EhDevolucao("6202"))
        Assert.False(TabelaCfop.EhVenda("5202"))
        Assert.False(TabelaCfop.Existe("5999"))
    End Sub

End Class
