''' <summary>Tela de inutilização de numeração de nota. Diálogo compacto com
''' faixa a inutilizar, justificativa e retorno da SEFAZ.</summary>
Public NotInheritable Class LeiauteInutilizacao

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' A new map is built on every read. The initializer sets only the window, size, footer
            ' position and captions. Cartoes, Ocultos, Numericos and Acoes are assigned
            ' afterwards, before the Return, so the caller only ever receives the finished map.
            Dim tela As New MapaTela With {
                .Janela = ModoJanela.Dialogo,
                .TamanhoInicial = New Drawing.Size(620, 680),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"RespostaSEFAZ", "Resposta"}, {"CmdConfirma", "Confirmar"}}}

            ' Three rows. The first holds the range as two 140-wide fields. Justificativa is a
            ' card with only a body and no lines. The reply card has TxtResposta as its body,
            ' under a protocol field.
            tela.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Faixa a inutilizar",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label1", "Nº inicial",
                                    LeiauteTela.Campo("Inicial", 140)),
                                LeiauteTela.Bloco("Label2", "Nº final",
                                    LeiauteTela.Campo("Final", 140)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Justificativa", .Corpo = "Justificativa", .PesoCorpo = 1}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Retorno da SEFAZ", .PesoCorpo = 1, .Corpo = "TxtResposta",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label5", "Protocolo da SEFAZ",
                                    LeiauteTela.CampoEl("TxtProtocolo", 200, 1)))}})}

            ' RespostaSEFAZ is hidden here, while Textos still gives it the caption "Resposta".
            tela.Ocultos = New List(Of String) From {"Label3", "RespostaSEFAZ"}
            ' Inicial and Final are the only numeric names, compared ignoring case.
            tela.Numericos = New HashSet(Of String)(New String() {"Inicial",
                "Final"}, StringComparer.OrdinalIgnoreCase)
            ' CmdConfirma, the only action given True, takes its caption "Confirmar" from Textos.
            tela.Acoes = New List(Of AcaoBotao) From {
                New AcaoBotao("CmdSair", Acao.Fechar, False, ""),
                New AcaoBotao("CmdImprimir", Acao.Imprimir, False, ""),
                New AcaoBotao("CmdConfirma", Acao.Salvar, True, "")}

            Return tela
        End Get
    End Property

End Class
