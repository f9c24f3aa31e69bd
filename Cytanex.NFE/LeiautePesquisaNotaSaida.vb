''' <summary>
''' Defines the outgoing-note search screen as a MapaTela. It is a 1000 by 705 window with footer
''' actions and a filter card of client, emission period and note number, followed by a second row
''' of option controls and the filter button. Two list cards follow: "Itens" under "Notas" and
''' "ItensP" under "Itens da NF-e". The notes card also carries the LBtotalNotas control in its
''' title through NoTitulo.
''' </summary>
Public NotInheritable Class LeiautePesquisaNotaSaida
    ''' <summary>
    ''' The private constructor makes the class only a holder for the shared Mapa.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Each read builds a new map, so callers may change the result without affecting later reads.
    ''' </summary>
    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' "FrmDuplicar" gets its caption from Textos and is also an action of kind Novo.
            ' CmdFiltrar is both a field in the second filter row and the only action passing True
            ' as the third argument. GroupBox1 and Label4 are hidden and appear in no card.
            ' Soeletronica and the option controls take width 0. The end date is written
            ' "txtDataF" next to "TxtDatai", and only Numericos and Textos are declared to ignore
            ' case. The body weights are 2 for the notes and 1 for the items.
            Return New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = New Size(1000, 705),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"TxtNumeroNota"},
                .Ocultos = New List(Of String) From {"GroupBox1", "Label4"},
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label2", "Período de emissão"},
                    {"Label3", "Número da nota"},
                    {"FrmDuplicar", "Duplicar NF-e"}
                },
                .Cartoes = New List(Of LinhaDeCartoes) From {
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "Filtros",
                            .Linhas = New List(Of BlocoLeiaute()) From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label1", "Cliente", LeiauteTela.CampoEl("TxtCliente", 240, 1)),
                                    LeiauteTela.Bloco("Label2", "Período de emissão", LeiauteTela.Campo("TxtDatai", 110), LeiauteTela.Campo("txtDataF", 110)),
                                    LeiauteTela.Bloco("Label3", "Número da nota", LeiauteTela.Campo("TxtNumeroNota", 110))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("", "", LeiauteTela.Campo("Soeletronica", 0)),
                                    LeiauteTela.Bloco("", "", LeiauteTela.Campo("OptAutorizado", 0), LeiauteTela.Campo("OptCanceladas", 0), LeiauteTela.Campo("OptTodas", 0), LeiauteTela.Campo("OptInutilizadas", 0), LeiauteTela.Campo("OptLancamento", 0)),
                                    LeiauteTela.Bloco("", "", LeiauteTela.Campo("OptRecriar", 0)),
                                    LeiauteTela.Bloco("", "", LeiauteTela.Campo("CmdFiltrar", 140))
                                )
                            }
                        }
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "Notas",
                            .Corpo = "Itens",
                            .PesoCorpo = 2,
                            .NoTitulo = New List(Of String) From {"LBtotalNotas"}
                        }
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {
                            .Titulo = "Itens da NF-e",
                            .Corpo = "ItensP",
                            .PesoCorpo = 1
                        }
                    )
                },
                .Acoes = New List(Of AcaoBotao) From {
                    New AcaoBotao("CmdFiltrar", Acao.Pesquisar, True, ""),
                    New AcaoBotao("CmdRecuperar", Acao.Imprimir, False, ""),
                    New AcaoBotao("FrmDuplicar", Acao.Novo, False, "")
                }
            }
        End Get
    End Property
End Class
