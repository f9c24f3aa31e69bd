Imports Nfe_Net
Imports Xunit

''' <summary>
''' The start of NFe (FrmPrincipal_Load) on the database that Tabelas.sql makes: it reaches the main
''' window, and the log knows the company read from the database.
''' </summary>
Public Class InicioTests

    <Fact>
    Public Sub PartidaChegaAJanelaPrincipalComAEmpresaDoBanco()
        Ambiente.Prepara()
        Using Janela As New FrmPrincipal
            Janela.Show()
            Application.DoEvents()
            Assert.True(Janela.Visible)
            Assert.Equal("EMPRESA DE TESTE LTDA", Geral.ClLog.NomeEmpresa)
        End Using
    End Sub
End Class
