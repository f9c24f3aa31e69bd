Imports CrystalDecisions.CrystalReports.Engine
Imports Nfe_Net
Imports Xunit

''' <summary>
''' Relatórios: what a report window hands to the report (the rows and the parameters) when it
''' opens the viewer.
''' </summary>
Public Class RelatorioTests

    ''' <summary>
    ''' The newest ExibeRel window is the viewer that GeraRelatorio just opened. Its report is taken
    ''' from the viewer's ReportSource before the viewer is closed.
    ''' </summary>
    Private Shared Function Relatorio(Janela As Form) As ReportDocument
        Dim Visor = Application.OpenForms.OfType(Of ExibeRel)().Last()
        Dim Rpt = DirectCast(Controle(Of CrystalDecisions.Windows.Forms.CrystalReportViewer)(Visor, "ReportViewer1").ReportSource, ReportDocument)
        Visor.Close()
        Return Rpt
    End Function

    ''' <summary>
    ''' This returns the first current value set on the named parameter.
    ''' </summary>
    Private Shared Function Parametro(Rpt As ReportDocument, Nome As String) As Object
        Return Rpt.ParameterFields(Nome).CurrentValues(0).Value
    End Function

    <Fact>
    Public Sub RelatorioDeClientesRecebeOsClientesDoFiltro()
        Prepara()
        ' The ticks make the name unique, so the filter and the cleanup see only the clients added
        ' here.
        Dim Nome = "Cliente Rel " & Now.Ticks
        Dim Dao As New AdoCliente
        ' Every text field is set to "", so the two clients differ only in TipoCliente.
        Dim Novo = Sub(Tipo As String) Dao.Incluir(New cliente With {.Nome = Nome, .TipoCliente = Tipo, .CNPJ = "", .CPF = "", .Endereco = "", .InscricaoEstadual = "",
                                                   .Numero = "", .Complemento = "", .Bairro = "", .Cidade = "", .Estado = "", .CEP = "", .Email = "", .Contato = "",
                                                   .rg = "", .fone1 = "", .fone2 = "", .fax = "", .foneC = "", .enderecoC = "", .complementoC = "", .bairroC = "",
                                                   .cidadeC = "", .estadoC = "", .cepC = "", .Tempo = "", .fantasia = "", .Pais = "", .CodigoIBGEPais = "",
                                                   .CodCidade = "", .TipoContribuinte = "", .EmailFinanceiro = "", .inscricaosuframa = ""})
        ' Two clients share the name. The Jurídico option must keep only the second one.
        Novo("Físico")
        Novo("Jurídico")
        Using Janela As New FrmRelCliente
            Janela.Show()
            Controle(Of TextBox)(Janela, "TextBox1").Text = Nome
            Controle(Of RadioButton)(Janela, "Juridico").Checked = True
            Janela.GeraRelatorio()
            Dim Rpt = Relatorio(Janela)
            Dim Linhas = DirectCast(Rpt.Database.Tables(0).DataSource, List(Of cliente))
            Assert.Equal({"Jurídico"}, Linhas.Select(Function(C) C.TipoCliente).ToArray())
            Assert.Equal(Nome, Linhas(0).Nome)
            ' Total should equal the one row that passed the filter.
            Assert.Equal(1, CInt(Parametro(Rpt, "Total")))
            Assert.Equal(Geral.ClUtil.NomeEmpresa(), CStr(Parametro(Rpt, "Titulo")))
        End Using
        ' Each client the list returns for the unique name is deleted, which removes both added
        ' above.
        For Each C In Dao.Lista(0, Nome)
            Dao.Excluir(CInt(C.Codigo))
        Next
    End Sub

    <Fact>
    Public Sub RelatorioDeProdutosTrazONomeDoGrupo()
        Prepara()
        Dim Nome = "Produto Rel " & Now.Ticks
        Dim DaoGrupo As New AdoGrupo
        DaoGrupo.Incluir(New Grupo With {.RazaoSocial = Nome})
        ' The group is read back by its unique name to get its Contagem, which serves as the
        ' product's group code and the combo's value.
        Dim Grupo = DaoGrupo.Lista(0, Nome)(0)
        Dim DaoProduto As New AdoProduto
        Assert.True(DaoProduto.Incluir(New Produto With {.Descricao = Nome, .Grupo = Grupo.Contagem, .Icms = "0"}), DaoProduto.Erro)
        ' One more product of the same name, in no group: the chosen group leaves it out.
        Assert.True(DaoProduto.Incluir(New Produto With {.Descricao = Nome & " sem grupo", .Grupo = 0, .Icms = "0"}), DaoProduto.Erro)
        Using Janela As New FrmRelProduto
            Janela.Show()
            Controle(Of TextBox)(Janela, "TxtNome").Text = Nome
            ' SelectedValue picks the combo entry by its value, the group's Contagem.
            Controle(Of ComboBox)(Janela, "CboGrupo").SelectedValue = Grupo.Contagem
            Janela.GeraRelatorio()
            Dim Linhas = DirectCast(Relatorio(Janela).Database.Tables(0).DataSource, List(Of Produto))
            Assert.Equal({Nome}, Linhas.Select(Function(P) P.Descricao).ToArray())
            ' NomeGrupo is the group's RazaoSocial, which was set to Nome.
            Assert.Equal(Nome, Linhas(0).NomeGrupo)
        End Using
        ' Each product the list returns for Nome is deleted, and the group is deleted after its
        ' products.
        For Each P In DaoProduto.Lista(0, Nome)
            DaoProduto.Excluir(P.CodMercadoria)
        Next
        DaoGrupo.Excluir(Grupo.Contagem)
    End Sub
End Class
