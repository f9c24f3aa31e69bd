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
        UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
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

End Class
