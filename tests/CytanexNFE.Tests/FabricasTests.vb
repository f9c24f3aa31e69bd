Imports System.Reflection
Imports Xunit
Imports BeltaRex
Imports Cytanex.NFE

''' <summary>
''' The running edition (UtilNFe.Gl_SistemaImplementado, FENRAVAN as Nfe_Net sets it) picks the
''' Fenravan classes in every factory of the invoice jobs.
''' </summary>
Public Class FabricasTests

    <Fact>
    Public Sub Edicao_FENRAVAN_escolhe_as_classes_Fenravan()
        Edicao("FENRAVAN")
        Assert.Equal("FENRAVAN", UtilNFe.Gl_SistemaImplementado)

        Assert.IsType(Of ContasReceberFenravan)(FabricaContasReceber.CriaContasReceber())
        Assert.IsType(Of ComissaoFenravan)(FabricaComissao.CriaComissao())
        Assert.IsType(Of NaturezaFenravan)(FabricaNatureza.CriaNatureza())
        Assert.IsType(Of CFOPFenravan)(FabricaCFOP.CriaFabricaCFOP())
        Assert.IsType(Of Cytanex.NFE.emitenteFenravan)(Cytanex.NFE.FabricaEmitente.CriaEmitente())
        Assert.IsType(Of NotaEntradaFenravan)(FabricaNotaEntrada.CriaNotaFiscal())
        Assert.IsType(Of InutilizadosFenravan)(FabricaNumerosInutilizados.CriaNotaFiscal())
        Assert.IsType(Of TipoMonetarioFenravan)(FabricaTipoMonetario.CriaTipoMonetario())
        Assert.IsType(Of MDFFenravan)(MDFGeral.CriaFabricaMDF())
        Assert.IsType(Of FenravanSintegra.Entrada)(FabricaEntradaSintegra.CriaSintegra())
        Assert.IsType(Of FenravanSintegra.Saida)(FabricaSaidaintegra.CriaSintegra())
        Assert.IsType(Of FenravanSintegra.CupomFiscal)(FabricaCupomFiscal.CriaCupom())
    End Sub

    ''' <summary>Gl_SistemaImplementado keeps its first value, so its field is set here.</summary>
    Private Shared Sub Edicao(nome As String)
        GetType(UtilNFe).GetField("varSistemaImplementado", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, nome)
    End Sub

    ''' <summary>The auto-parts editions get the class that the sibling factories give them; the
    ''' edition the other cases run under is put back after.</summary>
    <Fact>
    Public Sub Edicoes_de_autopecas_tem_classe_em_cada_fabrica()
        Dim Anterior = UtilNFe.Gl_SistemaImplementado
        Try
            Edicao("FENROTRO")
            Assert.IsType(Of ComissaoAutoPecas)(FabricaComissao.CriaComissao())
            Assert.IsType(Of ComissaoAutoPecasDapper)(FabricaComissaoDapper.CriaComissao())

            Edicao("AUTOPECAS")
            Assert.IsType(Of PedidoProducaoFenravan)(FabricaPedidoProducaoDapper.CriaPedidoProducaoDapper())
            Assert.IsType(Of PedidoProducaoFenravan)(FabricaPedidoProducaoCliente.CriaPedidoCliente())
        Finally
            Edicao(Anterior)
        End Try
    End Sub

End Class
