Imports System.Reflection
Imports Xunit
Imports BeltaRex

''' <summary>
''' The Fabrica* classes hand out the classes of the edition in UtilNFe.Gl_SistemaImplementado
''' (matched without regard to case). Gl_SistemaImplementado keeps its first value, so each case
''' clears it first.
''' </summary>
Public Class FabricasTests

    Private Shared Sub Edicao(nome As String)
        GetType(UtilNFe).GetField("varSistemaImplementado", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        UtilNFe.Gl_SistemaImplementado = nome
    End Sub

    <Theory>
    <InlineData("fenravan", GetType(produtoFenravan), GetType(UnidadeFenravan), GetType(VendedorFenravan), GetType(ImpostosFenravan), GetType(OperadoraFenravan))>
    <InlineData("SELVINIX", GetType(ProdutoSelvinix), GetType(UnidadeSelvinix), GetType(VendedorSelvinix), GetType(ImpostosSelvinix), GetType(OperadoraFenravan))>
    <InlineData("FABRICA", GetType(ProdutoINdustrial), GetType(UnidadeIndustrial), GetType(VendedorIndustrial), GetType(ImpostosFabrica), Nothing)>
    <InlineData("AUTOPECAS", GetType(ProdutoAutoPecas), GetType(UnidadeAutoPecas), GetType(VendedorAutoPecas), GetType(ImpostosAutoPecas), GetType(OperadoraFenravan))>
    Public Sub Edicao_escolhe_as_classes(nome As String, produto As Type, unidade As Type, vendedor As Type, impostos As Type, operadora As Type)
        Edicao(nome)

        Assert.IsType(produto, FabricaProdutos.CriaProdutos())
        Assert.IsType(unidade, FabricaUnidade.CriaUnidade())
        Assert.IsType(vendedor, FabricaVendendedor.CriaVendedor())
        Assert.IsType(impostos, FabricaImpostos.CriaFabricaImpostos())
        If operadora Is Nothing Then
            Assert.Null(FabricaOperadora.CriaOperadora())
        Else
            Assert.IsType(operadora, FabricaOperadora.CriaOperadora())
        End If
    End Sub

End Class
