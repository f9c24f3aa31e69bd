Imports Cytanex.NFE
Imports Xunit

''' <summary>
''' Cadastro > Transportadora (FenravanNet.exe 34): Cytanex.NFE's FrmCadastroTransportadora, as FENRAVAN on
''' the local SQL Server stand-in, saves a carrier typed into it as a new tbltransportadora row, and
''' Salvar on the carrier shown alters that row.
''' </summary>
Public Class TransportadoraTests

    <Fact>
    Public Sub JanelaIncluiEAlteraATransportadora()
        Ambiente.Prepara()
        ' The ini beside NFe.exe (Nfe_Net.ini), named as NFe.exe names it.
        Call New Nfe_Net.Util().IniciaBase()
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        Dim Nome = "TRANSPORTADORA " & Now.Ticks
        Dim Linhas = Function() Ambiente.Linhas("SELECT CONCAT_WS('|', Codigo, RazaoSocial, cnpj, Endereco, Cidade, Estado, Placa) FROM tbltransportadora WHERE RazaoSocial LIKE @Valor", Nome & "%")
        Using Janela As New FrmCadastroTransportadora
            Try
                Janela.Show()
                Controle(Of Button)(Janela, "CmdNovo").PerformClick()
                Controle(Of TextBox)(Janela, "transportadora").Text = Nome
                Controle(Of TextBox)(Janela, "cnpj").Text = "11.222.333/0001-81"
                Controle(Of TextBox)(Janela, "uf").Text = "SP"
                Controle(Of ComboBox)(Janela, "Municipio").Text = "SAO PAULO"
                Controle(Of MaskedTextBox)(Janela, "Placa").Text = "ABC1234"
                Controle(Of Button)(Janela, "CmdSalvar").PerformClick()
                Dim Codigo = Assert.Single(Linhas()).Split("|"c)(0)
                Assert.Equal(Codigo & "|" & Nome & "|11222333000181||SAO PAULO|SP|ABC-1234", Linhas()(0))

                Controle(Of TextBox)(Janela, "transportadora").Text = Nome & " ALTERADA"
                Controle(Of TextBox)(Janela, "endereco").Text = "RUA DAS CARGAS, 10"
                Controle(Of Button)(Janela, "CmdSalvar").PerformClick()
                Assert.Equal(Codigo & "|" & Nome & " ALTERADA|11222333000181|RUA DAS CARGAS, 10|SAO PAULO|SP|ABC-1234", Assert.Single(Linhas()))
            Finally
                Ambiente.Linhas("DELETE FROM tbltransportadora WHERE RazaoSocial LIKE @Valor", Nome & "%")
            End Try
        End Using
    End Sub
End Class
