''' <summary>Tela de consulta de uma NF-e na SEFAZ. Diálogo compacto: a chave de
''' acesso e o retorno da SEFAZ (código, protocolo e data), com os demais
''' campos ocultos e o MSG no cartão do retorno.</summary>
Public NotInheritable Class LeiauteConsultaNFE

    ''' <summary>
    ''' The private constructor means no instance can be created from outside, so the shared Mapa
    ''' property is the only entry point.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' Each read of Mapa builds a new MapaTela, so a caller that changes the returned lists
            ' or dictionary does not affect later reads. Textos uses OrdinalIgnoreCase, so
            ' "label5" finds the same entry. A repeated key in this initializer would throw
            ' ArgumentException when the getter runs.
            Dim tela As New MapaTela With {
                .Janela = ModoJanela.Dialogo,
                .TamanhoInicial = New Drawing.Size(760, 600),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Ocultos = New List(Of String) From {"Cliente", "DataNota",
                    "NumeroNota", "Label3", "Label4", "CmdRecuperaXML"},
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"CHContigencia", "Consulta em contingência"},
                    {"Label5", "Código da resposta"}, {"CmdCancelar", "Cancelar NF-e"}}}

            ' Two card rows with one card each. The first holds the Chave field and CHContigencia,
            ' which sits in a captionless block with width 0. The second holds the reply fields,
            ' with MSG as its body at PesoCorpo 1.
            tela.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Consulta",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label1", "Chave de acesso",
                                    LeiauteTela.CampoEl("Chave", 400, 1))),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("", "",
                                    LeiauteTela.Campo("CHContigencia", 0)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Resposta da SEFAZ", .Corpo = "MSG", .PesoCorpo = 1,
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label5", "Código da resposta",
                                    LeiauteTela.Campo("CodigoResposta", 120)),
                                LeiauteTela.Bloco("Label2", "Protocolo",
                                    LeiauteTela.CampoEl("Protocolo", 160, 1)),
                                LeiauteTela.Bloco("Label6", "Data do protocolo",
                                    LeiauteTela.Campo("DataProtocolo", 160)))}})}

            ' CmdConsultar is the only action given True as third argument. CmdCancelar maps to
            ' Acao.Excluir and shows the caption "Cancelar NF-e" from Textos.
            tela.Acoes = New List(Of AcaoBotao) From {
                New AcaoBotao("CmdCancelar", Acao.Excluir, False, ""),
                New AcaoBotao("CmdConsultar", Acao.Pesquisar, True, "")}

            Return tela
        End Get
    End Property

End Class
