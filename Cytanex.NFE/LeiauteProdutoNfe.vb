''' <summary>Tela de produto da área NF-e no mapa. Tamanho grande, rodapé, com
''' os cartões de identificação, novo sistema tributário, básico, ICMS
''' substituição, estoque e preço, observação e imposto na venda.</summary>
Public NotInheritable Class LeiauteProdutoNfe

    ''' <summary>
    ''' One size, 1120 by 900, shared by Dados and Lista. Drawing.Size is a structure, so each
    ''' assignment to TamanhoInicial copies the value and neither map can alter the other's size.
    ''' </summary>
    Private Shared ReadOnly TamanhoJanela As New Drawing.Size(1120, 900)

    ''' <summary>Controles que ficam ocultos na tela de dados.</summary>
    Private Shared ReadOnly CamposMortos As String() =
        {"PrecoAlternativo", "Label21", "PercAlternativo", "Label22",
         "PrecoVendaFob", "Label23", "PercVenda", "Label20",
         "PrecoOferta", "Label19",
         "Locacao", "Label14", "Fracionado", "Label13", "Icms", "Label12",
         "Aliquota", "Label9", "Embalagem", "Label7", "CboMarca", "Label4",
         "Cor", "Label16", "Detalhe", "Label10",
         "Numero", "Label11",
         "CustoMedio", "Label18"}

    ''' <summary>
    ''' Private, so the type is used only through the shared Dados and Lista properties.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the data map, rebuilt on each read from the shared CamposMortos and TamanhoJanela.
    ''' Every list, set and dictionary in it is new, so a caller's edits stay in that copy.
    ''' </summary>
    Public Shared ReadOnly Property Dados As MapaTela
        Get
            ' GroupBox1, GroupBox2, GroupBox9 and GrpImpostoVenda head the hidden list. Because
            ' AddRange appends, these four stay at indexes 0 to 3 and CamposMortos fills indexes 4
            ' to 33.
            Dim ocultos As New List(Of String)(New String() {"GroupBox1", "GroupBox2",
                "GroupBox9", "GrpImpostoVenda"})
            ' AddRange copies the 30 names of CamposMortos, 15 pairs each made of a name followed
            ' by a Label name, into this new list. Adding to ocultos later therefore never touches
            ' the shared array. A change to an element of that ReadOnly array would show up in
            ' every later read of Dados.
            ocultos.AddRange(CamposMortos)

            ' Numericos lists 14 names, each placed in a card below and matched ignoring case;
            ' CustoMedio, hidden through CamposMortos, is not among them. The four TextosCorridos
            ' labels each sit in their own captionless Bloco in the "Imposto na venda" card.
            ' Textos captions Label1 and the four navigation buttons, which appear only in Acoes.
            Dim mapa As New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = TamanhoJanela,
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(New String() {"CSTIbsCst",
                    "ClassTrib", "Ibs", "Cbs", "TxtIS", "vBCSTRet", "pST",
                    "vICMSSubstituto", "vICMSSTRet",
                    "CustoAtual", "PrecoVenda",
                    "Estoque", "EstoqueMinimo", "EstoqueMaximo"}, StringComparer.OrdinalIgnoreCase),
                .Ocultos = ocultos,
                .TextosCorridos = New List(Of String)(New String() {
                    "LbDescricaoCfopDentro", "LbDescricaoCfopFora",
                    "LbAjudaImpostoVenda", "LbAvisoImpostoGeral"}),
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label1", "Código"},
                    {"CmdPrimeiro", "Primeiro"}, {"CmdAnterior", "Anterior"},
                    {"CmdProximo", "Próximo"}, {"CmdUltimo", "Último"}}}

            ' Four card rows. The first pairs Identificação (Peso 1) with the IBS/CBS card (Peso
            ' 2), so the second card carries twice the weight. The third row holds three cards of
            ' Peso 1, a third of that row's weight each. Básico and "Imposto na venda" set no
            ' Peso. OptSim and OptNao share one captionless block at width 0, and DescricaoNCM
            ' follows the NCM field in its own captionless block. Produto and CboGrupo pass 2 as
            ' the third CampoEl argument; the other CampoEl fields pass 1.
            mapa.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Identificação", .Peso = 1,
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label1", "Código",
                                    LeiauteTela.Campo("LbCodigo", 90)),
                                LeiauteTela.Bloco("", "",
                                    LeiauteTela.Campo("OptSim", 0), LeiauteTela.Campo("OptNao", 0)))}},
                    New CartaoMapa() With {.Titulo = "Novo sistema tributário", .Peso = 2,
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label39", "CST IBS/CBS",
                                    LeiauteTela.Campo("CSTIbsCst", 90)),
                                LeiauteTela.Bloco("Label40", "Class. Tribut.",
                                    LeiauteTela.Campo("ClassTrib", 100)),
                                LeiauteTela.Bloco("Label42", "% IBS", LeiauteTela.Campo("Ibs", 80)),
                                LeiauteTela.Bloco("Label43", "% CBS", LeiauteTela.Campo("Cbs", 80)),
                                LeiauteTela.Bloco("Label44", "% IS", LeiauteTela.Campo("TxtIS", 80)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Básico",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("", "",
                                    LeiauteTela.Campo("Button1", 190))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label3", "Produto",
                                    LeiauteTela.CampoEl("Produto", 300, 2))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label15", "Cod Usuário",
                                    LeiauteTela.Campo("CodFabricante", 110)),
                                LeiauteTela.Bloco("Label5", "Código de barra",
                                    LeiauteTela.CampoEl("CodigoBarra", 200, 1)),
                                LeiauteTela.Bloco("Label2", "Grupo",
                                    LeiauteTela.CampoEl("CboGrupo", 200, 2))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label6", "NCM",
                                    LeiauteTela.Campo("ClassificacaoFiscal", 140)),
                                LeiauteTela.Bloco("", "",
                                    LeiauteTela.CampoEl("DescricaoNCM", 220, 2)),
                                LeiauteTela.Bloco("Label26", "CEST", LeiauteTela.Campo("CEST", 120)),
                                LeiauteTela.Bloco("Label8", "Unidade", LeiauteTela.Campo("Unidade", 90)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "ICMS substituição", .Peso = 1,
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label34", "V.B.C.ST",
                                    LeiauteTela.Campo("vBCSTRet", 100)),
                                LeiauteTela.Bloco("Label33", "% ICMS ST",
                                    LeiauteTela.Campo("pST", 90))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label35", "V.ICMS",
                                    LeiauteTela.Campo("vICMSSubstituto", 100)),
                                LeiauteTela.Bloco("Label32", "V.ICMS ST",
                                    LeiauteTela.Campo("vICMSSTRet", 100)))}},
                    New CartaoMapa() With {.Titulo = "Estoque e preço", .Peso = 1,
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label17", "Custo Atual",
                                    LeiauteTela.Campo("CustoAtual", 100)),
                                LeiauteTela.Bloco("Label24", "Pr.Venda",
                                    LeiauteTela.Campo("PrecoVenda", 120))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label29", "Estoque",
                                    LeiauteTela.Campo("Estoque", 100)),
                                LeiauteTela.Bloco("Label28", "Estoque Mínimo",
                                    LeiauteTela.Campo("EstoqueMinimo", 110)),
                                LeiauteTela.Bloco("Label27", "Estoque Máximo",
                                    LeiauteTela.Campo("EstoqueMaximo", 120)))}},
                    New CartaoMapa() With {.Titulo = "Observação", .Peso = 1,
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label31", "Observação",
                                    LeiauteTela.CampoEl("Observacao", 220, 1)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Imposto na venda",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("LbCfopDentro", "CFOP dentro do estado",
                                    LeiauteTela.CampoEl("CboCfopDentro", 260, 1)),
                                LeiauteTela.Bloco("LbCfopFora", "CFOP fora do estado",
                                    LeiauteTela.CampoEl("CboCfopFora", 260, 1))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("LbDescricaoCfopDentro", "")),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("LbDescricaoCfopFora", "")),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("LbCstPisCofins", "CST PIS/COFINS",
                                    LeiauteTela.CampoEl("CboCstPisCofins", 320, 1)),
                                LeiauteTela.Bloco("LbAliquotaPis", "PIS %",
                                    LeiauteTela.CampoEl("CboAliquotaPis", 130, 1)),
                                LeiauteTela.Bloco("LbAliquotaCofins", "COFINS %",
                                    LeiauteTela.CampoEl("CboAliquotaCofins", 130, 1))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("LbAjudaImpostoVenda", ""),
                                LeiauteTela.Bloco("LbAvisoImpostoGeral", ""),
                                LeiauteTela.Bloco("", "",
                                    LeiauteTela.Campo("CmdCadastrarImpostoGeral", 190)))}})}

            ' Ten actions, of which CmdSalvar is the only one given True. The four navigation
            ' buttons share Acao.Fechar and the group string "Navegação", the only non-empty
            ' fourth argument in this file. Button1 and CmdCadastrarImpostoGeral are both placed
            ' in cards above and also listed here with Acao.Novo.
            mapa.Acoes = New List(Of AcaoBotao) From {
                New AcaoBotao("CmdIncluir", Acao.Novo, False, ""),
                New AcaoBotao("CmdSalvar", Acao.Salvar, True, ""),
                New AcaoBotao("CmdExcluir", Acao.Excluir, False, ""),
                New AcaoBotao("CmdListar", Acao.Pesquisar, False, ""),
                New AcaoBotao("CmdPrimeiro", Acao.Fechar, False, "Navegação"),
                New AcaoBotao("CmdAnterior", Acao.Fechar, False, "Navegação"),
                New AcaoBotao("CmdProximo", Acao.Fechar, False, "Navegação"),
                New AcaoBotao("CmdUltimo", Acao.Fechar, False, "Navegação"),
                New AcaoBotao("Button1", Acao.Novo, False, ""),
                New AcaoBotao("CmdCadastrarImpostoGeral", Acao.Novo, False, "")}

            ' Cartoes and Acoes are set after the initializer but before this Return, so the map
            ' leaves the getter complete.
            Return mapa
        End Get
    End Property

    ''' <summary>
    ''' Returns the list map, also rebuilt on each read. It uses the same window size as Dados, and
    ''' Ocultos, TextosCorridos and Acoes are not set here.
    ''' </summary>
    Public Shared ReadOnly Property Lista As MapaTela
        Get
            ' PCodigo is the only numeric name. Textos repeats the three filter captions that the
            ' blocks below also give.
            Dim mapa As New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = TamanhoJanela,
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(New String() {"PCodigo"}, StringComparer.OrdinalIgnoreCase),
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label41", "Máscara"}, {"Label38", "Código fabricante"}, {"Label36", "Nome"}}}

            ' Two rows. The Filtros card has three fields whose widths add to 520 (100 + 160 +
            ' 260). The Produtos card has no lines and uses GridPesqClientes as its body at
            ' PesoCorpo 1. CodFrabricante and PesqNome pass 1 and 2 as the CampoEl third argument.
            mapa.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Filtros",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label41", "Máscara",
                                    LeiauteTela.Campo("PCodigo", 100)),
                                LeiauteTela.Bloco("Label38", "Código fabricante",
                                    LeiauteTela.CampoEl("CodFrabricante", 160, 1)),
                                LeiauteTela.Bloco("Label36", "Nome",
                                    LeiauteTela.CampoEl("PesqNome", 260, 2)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Produtos", .Corpo = "GridPesqClientes", .PesoCorpo = 1})}

            Return mapa
        End Get
    End Property

End Class
