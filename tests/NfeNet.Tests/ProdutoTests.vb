Imports Nfe_Net
Imports Xunit

''' <summary>
''' Cadastro > Produto (FrmProdutoNfe, Nfe_Net AdoProduto) lists a product that the invoice window added
''' (Cytanex.NFE FrmNotaFiscalSaida.salvaProdutos -> BeltaRex produtoFenravan.IncluirProduto, which leaves Balanca,
''' maximo and minimo to the database), with the products after it.
''' </summary>
Public Class ProdutoTests

    <Fact>
    Public Sub ProdutoIncluidoPelaNotaListadoNoCadastro()
        Ambiente.Prepara()
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        Call New Util().IniciaBase()
        Dim Manual = "NOTA" & Now.Ticks Mod 100000000
        Dim Codigo = New BeltaRex.DAOProduto().IncluirProduto(New BeltaRex.Produto With {
            .Nome = "Produto da nota " & Manual, .CodigoManual = Manual, .Unidade = "UN", .ClassificacaoFiscal = "84713012", .PrecoVenda = 12.5})
        Try
            Assert.True(Codigo > 0)
            Using Janela As New FrmProdutoNfe
                Janela.Show()
                Dim Listados = CType(Controle(Of DataGridView)(Janela, "Grid").DataSource, IEnumerable(Of Produto)).ToList()
                Dim Lido = Listados.Single(Function(P) P.CodFabricante = Manual)
                Assert.False(Lido.Balanca)
                Assert.Equal(0.0, Lido.maximo)
                Assert.Equal(CInt(Linhas("SELECT COUNT(*) FROM tblmercadoria", Nothing)(0)), Listados.Count)
            End Using
        Finally
            Linhas("DELETE FROM tblmercadoria WHERE CodMercadoria = @Valor", Codigo)
        End Try
    End Sub
End Class
