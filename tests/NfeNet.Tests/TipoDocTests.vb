Imports Nfe_Net
Imports Xunit

''' <summary>
''' The delete of FrmTipoDoc and FrmTipoMonetario, through the DAO each window calls: the row is
''' gone from the list afterwards.
''' </summary>
Public Class TipoDocTests

    <Fact>
    Public Sub TipoDocExcluidoSaiDaLista()
        Prepara()
        Dim Dao As New AdoTipoDoc
        Dim Nome = "TipoDoc excluido " & Now.Ticks
        Assert.True(Dao.Incluir(New TipoDoc With {.DscTipoDoc = Nome, .NomeAbreviado = "", .Descricao = "", .CFOP = "1102"}))
        Dim Codigo = Assert.Single(Dao.Lista(0, Nome)).CodTipoDoc

        Assert.True(Dao.Excluir(Codigo))
        Assert.Empty(Dao.Lista(0, Nome))
    End Sub

    <Fact>
    Public Sub TipoMonetarioExcluidoSaiDaLista()
        Prepara()
        Dim Dao As New AdoTipoMonetario
        Dim Nome = "TipoMonetario excluido " & Now.Ticks
        Assert.True(Dao.Incluir(New TipoMonetario With {.Nome = Nome, .Valor = 1, .DescricaoNFE = ""}))
        Dim Codigo = Assert.Single(Dao.Lista(0, Nome)).Codigo

        Assert.True(Dao.Excluir(Codigo))
        Assert.Empty(Dao.Lista(0, Nome))
    End Sub
End Class
