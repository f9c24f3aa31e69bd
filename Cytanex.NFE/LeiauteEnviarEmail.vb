''' <summary>Tela de envio da nota por e-mail. Diálogo com destinatários,
''' anexos e corpo da mensagem.</summary>
Public NotInheritable Class LeiauteEnviarEmail

    ''' <summary>
    ''' Private, so the type is used only through its shared Mapa property.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns an 820 by 880 dialog with footer actions, whose last card uses the Corpo field as
    ''' its body at PesoCorpo 1.
    ''' </summary>
    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' A new map is built on each read. Porta and N_Nfe are the numeric names, matched
            ' ignoring case. Label6 is the only entry in TextosCorridos and sits alone in its own
            ' line of the first card, with an empty caption and no fields. The Textos entry for
            ' Label3 repeats its block caption "Porta SMTP".
            Dim tela As New MapaTela With {
                .Janela = ModoJanela.Dialogo,
                .TamanhoInicial = New Drawing.Size(820, 880),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(New String() {
                    "Porta", "N_Nfe"}, StringComparer.OrdinalIgnoreCase),
                .TextosCorridos = New List(Of String)(New String() {"Label6"}),
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"CmdEnviaEmail", "Enviar"}, {"Label3", "Porta SMTP"}}}

            ' Three stacked rows of one card each. N_Nfe is attached to the Destinatários card
            ' through NoTitulo, not through a line, and the four address and subject fields all
            ' use width 500. In Anexos, each line pairs a 380-wide file field with a 140-wide
            ' button that BlocoAlin places against that field: 380 + 140 = 520, next to the 500 of
            ' the address fields.
            tela.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Destinatários",
                        .NoTitulo = New List(Of String)(New String() {"N_Nfe"}),
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label1", "Para",
                                    LeiauteTela.CampoEl("Para", 500, 1))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label6", "")),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label5", "E-mail da contabilidade",
                                    LeiauteTela.CampoEl("EmailContabilidade", 500, 1))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label9", "E-mail do financeiro",
                                    LeiauteTela.CampoEl("EmailFinanceiro", 500, 1))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label4", "Assunto",
                                    LeiauteTela.CampoEl("Assunto", 500, 1)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Anexos",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label2", "XML a enviar",
                                    LeiauteTela.CampoEl("Arquivo", 380, 1)),
                                LeiauteTela.BlocoAlin("Arquivo",
                                    LeiauteTela.Campo("CmdBuscaArquivo", 140))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label7", "PDF a enviar",
                                    LeiauteTela.CampoEl("ArquivoPDF", 380, 1)),
                                LeiauteTela.BlocoAlin("ArquivoPDF",
                                    LeiauteTela.Campo("Button1", 140))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label8", "Boletos a enviar",
                                    LeiauteTela.CampoEl("Boletos", 380, 1)),
                                LeiauteTela.BlocoAlin("Boletos",
                                    LeiauteTela.Campo("CmdBoleto", 140)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Mensagem",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label3", "Porta SMTP",
                                    LeiauteTela.Campo("Porta", 100)))},
                        .Corpo = "Corpo", .PesoCorpo = 1})}

            ' The three file buttons are placed in the Anexos card and also listed here with
            ' Acao.Pesquisar. CmdEnviaEmail is the only action given True and takes the caption
            ' "Enviar" from Textos.
            tela.Acoes = New List(Of AcaoBotao) From {
                New AcaoBotao("CmdBuscaArquivo", Acao.Pesquisar, False, ""),
                New AcaoBotao("Button1", Acao.Pesquisar, False, ""),
                New AcaoBotao("CmdBoleto", Acao.Pesquisar, False, ""),
                New AcaoBotao("CmdEnviaEmail", Acao.Salvar, True, "")}

            Return tela
        End Get
    End Property

End Class
