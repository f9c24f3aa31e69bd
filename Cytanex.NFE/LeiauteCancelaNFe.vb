''' <summary>
''' Defines the NF-e cancellation screen as one MapaTela value. It is a large window of 1229 by 820
''' with the actions in the footer and three stacked cards: filters, a body card for the "Item"
''' control, and a cancellation card. The cancellation card holds the key, protocol, event number,
''' contingency option and justification. Control names tie the parts together, because the same
''' name can appear in the numeric set, the hidden list, the caption dictionary, the layout blocks
''' and the action list. Renaming a control therefore means changing every place it appears.
''' </summary>
Public NotInheritable Class LeiauteCancelaNFe
    ''' <summary>
    ''' The private constructor stops the class from being instantiated, so callers only read the
    ''' shared Mapa.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The map is built anew on each read rather than cached. A caller that edits the returned map,
    ''' its lists or its dictionaries does not change what the next caller receives.
    ''' </summary>
    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' Numericos and Textos use OrdinalIgnoreCase, so "numeronota" matches "NumeroNota";
            ' Ocultos is a plain List with no comparer given. "Label2" and "Label5" both get the
            ' caption "Chave de acesso", one in each card that shows a key. CmdFiltrar is placed
            ' as a field at the end of the filter row and is also listed as an action. Both
            ' actions pass True as the third AcaoBotao argument. "CHContigencia" is given width 0.
            Return New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = New Size(1229, 820),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"NumeroNota", "Evento"},
                .Ocultos = New List(Of String) From {"c", "CmdEnviaEmail", "CmdConsultar"},
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label2", "Chave de acesso"},
                    {"Label3", "Período de emissão"},
                    {"Label5", "Chave de acesso"},
                    {"CHContigencia", "Consulta em contingência"},
                    {"LblJustificativa", "Justificativa"}
                },
                .Cartoes = New List(Of LinhaDeCartoes) From {
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "Filtros",
                            .Linhas = New List(Of BlocoLeiaute()) From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label1", "Nº Nota", LeiauteTela.Campo("NumeroNota", 130)),
                                    LeiauteTela.Bloco("Label2", "Chave de acesso", LeiauteTela.CampoEl("Chave", 260, 1)),
                                    LeiauteTela.Bloco("Label4", "Cliente", LeiauteTela.CampoEl("Cliente", 220, 1)),
                                    LeiauteTela.Bloco("Label3", "Período de emissão", LeiauteTela.Campo("DataI", 100), LeiauteTela.Campo("DataF", 100)),
                                    LeiauteTela.Bloco("", "", LeiauteTela.Campo("CmdFiltrar", 120))
                                )
                            }
                        }
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {.Titulo = "Notas encontradas", .Corpo = "Item", .PesoCorpo = 1}
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "Cancelamento",
                            .Linhas = New List(Of BlocoLeiaute()) From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label5", "Chave de acesso", LeiauteTela.CampoEl("TxtChave", 260, 1)),
                                    LeiauteTela.Bloco("Label6", "Protocolo", LeiauteTela.Campo("TxtProtocolo", 160)),
                                    LeiauteTela.Bloco("Label7", "Nº Evento", LeiauteTela.Campo("Evento", 80)),
                                    LeiauteTela.Bloco("", "", LeiauteTela.Campo("CHContigencia", 0))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("LblJustificativa", "Justificativa", LeiauteTela.CampoEl("Justificativa", 400, 1))
                                )
                            }
                        }
                    )
                },
                .Acoes = New List(Of AcaoBotao) From {
                    New AcaoBotao("CmdFiltrar", Acao.Pesquisar, True, ""),
                    New AcaoBotao("CmdCancelar", Acao.Excluir, True, "")
                }
            }
        End Get
    End Property
End Class
