Imports Cytanex.NFE
Imports Xunit

''' <summary>
''' Natureza de operação, "Escolher da tabela oficial" (Cytanex.NFE FrmNaturezaOperacao.CmdCatalogo -> FrmEscolheNaturezaOficial):
''' the official natures are update 101 (NaturezaDados), which the start's database check (AtualizacaoBanco.GarantirAtualizado,
''' as FrmPrincipal_Load calls it) applies on the SQL Server engine; the nature chosen fills a new one's name and CFOP family.
''' </summary>
Public Class NaturezaOficialTests

    <Fact>
    Public Sub CatalogoDaAtualizacaoPreencheANatureza()
        Ambiente.Prepara()
        Call New Nfe_Net.Util().IniciaBase()
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        Dim Vazia = Linhas("SELECT COUNT(*) FROM NaturezaOficial", Nothing)(0) = "0"
        ' The catalogue picks as a user does: the nature searched for, its row chosen.
        Dim Escolhe As New Timer With {.Interval = 200}
        AddHandler Escolhe.Tick, Sub()
                                     For Each Catalogo In Application.OpenForms.OfType(Of FrmEscolheNaturezaOficial)().ToList()
                                         Controle(Of TextBox)(Catalogo, "Pesquisa").Text = "DEVOLUCAO DE COMPRA PARA COMERCIALIZACAO"
                                         Dim Grade = Controle(Of DataGridView)(Catalogo, "Grade")
                                         If Grade.Rows.Count = 0 Then Controle(Of Button)(Catalogo, "CmdCancelar").PerformClick() : Continue For
                                         Grade.Rows(0).Selected = True
                                         Controle(Of Button)(Catalogo, "CmdEscolher").PerformClick()
                                     Next
                                 End Sub
        Try
            Assert.True(AtualizacaoBanco.GarantirAtualizado(BeltaRex.Variaveis.IniciaBase(Nothing), Nothing), String.Join(" | ", Avisos))
            Escolhe.Start()
            Using Janela As New FrmNaturezaOperacao
                Janela.Show()
                Controle(Of Button)(Janela, "CmdNovo").PerformClick()
                Controle(Of Button)(Janela, "CmdCatalogo").PerformClick()
                Assert.Equal("DEVOLUCAO DE COMPRA PARA COMERCIALIZACAO", Controle(Of Control)(Janela, "NomeNfe").Text)
                Assert.Equal({"5202", "6202", "7202"}, {Controle(Of Control)(Janela, "CfopDentro").Text, Controle(Of Control)(Janela, "CfopFora").Text, Controle(Of Control)(Janela, "CfopExterior").Text})
            End Using
        Finally
            Escolhe.Dispose()
            If Vazia Then
                Linhas("DELETE FROM NaturezaOficial", Nothing)
                Linhas("DELETE FROM AtualizacaoBanco WHERE Numero = @Valor", 101)
            End If
        End Try
    End Sub
End Class
