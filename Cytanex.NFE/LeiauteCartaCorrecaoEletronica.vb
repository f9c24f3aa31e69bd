''' <summary>
''' Defines the electronic correction letter screen as a MapaTela. It is a large window of 1229 by
''' 900 with footer actions and four stacked cards: explanatory texts, the note's key, protocol and
''' number, the event with its "Ocorrencia" body, and the "GridCarta" grid of sent occurrences.
''' Eight controls are listed as hidden, and none of them is placed in any card. The remaining
''' controls are positioned by name in the cards and in the footer action list.
''' </summary>
Public NotInheritable Class LeiauteCartaCorrecaoEletronica
    ''' <summary>
    ''' The private constructor keeps the class from being instantiated; only the shared Mapa is
    ''' used.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Each read returns a fresh map, so changes one caller makes to the map or its collections
    ''' never reach the next caller.
    ''' </summary>
    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' The four labels in TextosCorridos are the same ones the first card places alone on
            ' their own lines with empty captions. The Evento card has both Linhas and a body,
            ' with PesoCorpo 2 against 1 on the grid card below. CmdImprimir and CmdEmail share
            ' Acao.Imprimir and differ only by name and by the "Enviar e-mail" caption in Textos.
            ' CmdEnviar is the only action passing True as the third argument. Numericos matches
            ' "Nfe" and "Sequencia" regardless of case, while "Label1" gets the same caption in
            ' Textos and in its block.
            Return New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = New Size(1229, 900),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"Nfe", "Sequencia"},
                .Ocultos = New List(Of String) From {"Label10", "Nprotocolo", "NumeroNota", "DataNota", "CodCliente", "TextBox1", "Emissao", "caminho"},
                .TextosCorridos = New List(Of String) From {"Label5", "Label2", "Label3", "Label4"},
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label1", "Nº da nota"},
                    {"Label6", "Data e hora do evento"},
                    {"Label9", "Sequência do evento"},
                    {"CmdEmail", "Enviar e-mail"}
                },
                .Cartoes = New List(Of LinhaDeCartoes) From {
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "O que a carta pode corrigir",
                            .Linhas = New List(Of BlocoLeiaute()) From {
                                LeiauteTela.Linha(LeiauteTela.Bloco("Label5", "")),
                                LeiauteTela.Linha(LeiauteTela.Bloco("Label2", "")),
                                LeiauteTela.Linha(LeiauteTela.Bloco("Label3", "")),
                                LeiauteTela.Linha(LeiauteTela.Bloco("Label4", ""))
                            }
                        }
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "Nota",
                            .Linhas = New List(Of BlocoLeiaute()) From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label8", "Chave de acesso", LeiauteTela.CampoEl("Chave", 300, 1)),
                                    LeiauteTela.Bloco("Label7", "Protocolo", LeiauteTela.CampoEl("Protocolo", 200, 1)),
                                    LeiauteTela.Bloco("Label1", "Nº da nota", LeiauteTela.Campo("Nfe", 110))
                                )
                            }
                        }
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "Evento",
                            .Corpo = "Ocorrencia",
                            .PesoCorpo = 2,
                            .Linhas = New List(Of BlocoLeiaute()) From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label6", "Data e hora do evento", LeiauteTela.Campo("Data", 120), LeiauteTela.Campo("Hora", 100)),
                                    LeiauteTela.Bloco("Label9", "Sequência do evento", LeiauteTela.Campo("Sequencia", 110))
                                )
                            }
                        }
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "Ocorrências enviadas",
                            .Corpo = "GridCarta",
                            .PesoCorpo = 1
                        }
                    )
                },
                .Acoes = New List(Of AcaoBotao) From {
                    New AcaoBotao("CmdSair", Acao.Fechar, False, ""),
                    New AcaoBotao("CmdNovo", Acao.Novo, False, ""),
                    New AcaoBotao("CmdImprimir", Acao.Imprimir, False, ""),
                    New AcaoBotao("CmdEmail", Acao.Imprimir, False, ""),
                    New AcaoBotao("CmdEnviar", Acao.Salvar, True, "")
                }
            }
        End Get
    End Property
End Class
