''' <summary>
''' Supplies the screen maps for the NF-e configuration window: one for the window itself and one
''' for each settings area. Each Shared property builds a new MapaTela inside its getter, so every
''' read returns a separate object, and nothing is cached or shared between properties. A map is
''' filled in two steps. First come the name-keyed collections (Ocultos, Numericos, Textos). Then
''' Cartoes is assigned: rows of CartaoMapa cards whose Linhas are built from LeiauteTela.Linha,
''' Bloco and Campo calls, plus an Acoes list where buttons are bound. The private constructor
''' leaves the Shared properties as the only way in.
''' </summary>
Public NotInheritable Class LeiauteConfiguracaoNFE

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Sets only TamanhoInicial, 1229 wide by 870 high in System.Drawing.Size order, and leaves
    ''' every other MapaTela member at its default. LeiauteHistoricoNota.Mapa uses the same width
    ''' with a height of 750.
    ''' </summary>
    Public Shared ReadOnly Property Janela As MapaTela
        Get
            Return New MapaTela With {.TamanhoInicial = New Size(1229, 870)}
        End Get
    End Property

    Public Shared ReadOnly Property Emissao As MapaTela
        Get
            ' Numericos and Textos compare names with OrdinalIgnoreCase, so "numeronfe" finds
            ' "NumeroNFE". Textos is filled through Dictionary.Add, so a repeated key, or two keys
            ' differing only in case, throws ArgumentException whenever this getter runs; a repeat
            ' in the HashSet is silently dropped. Many Textos keys are placed below in Bloco calls
            ' with empty caption arguments, so this is the only place their text appears. For
            ' Label2, Label10, Label12, Label13, Label14, Label15, Label18 and Label19, the same
            ' caption is also passed to Bloco as a separate literal.
            Dim m As New MapaTela With {
                .Ocultos = New List(Of String) From {"GroupBox1", "GroupBox2", "GroupBox6", "GroupBox7", "Label5"},
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"NumeroNFEContigencia", "NumeroCopiasDanfe", "Espera", "NumeroNFE", "Empresaid"},
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label2", "Série da NF-e"},
                    {"Label12", "Nº da NF-e (contingência)"},
                    {"ImprimeBoletoAutomatico", "Imprime ao autorizar NF-e"},
                    {"Label19", "Local com chave"},
                    {"Label13", "E-mail da contabilidade"},
                    {"Label18", "Local do schema"},
                    {"Naoimprimedatasaida", "Não imprimir a data de saída na NF-e"},
                    {"BloqueiaCampos", "Desabilitar digitação ao pesquisar pedido"},
                    {"PesquisaPedidoProducao", "Pesquisa pedido produção"},
                    {"BloqueiaNumeroNota", "Bloquear digitação do nº da nota e chave"},
                    {"BloqueiaPesoVolume", "Exigir peso e volume"},
                    {"ExigirFormaPag", "Exigir forma de pagamento"},
                    {"BuscaPedidoTXT", "Pesquisar pedido no arquivo TXT"},
                    {"PesquisaSelecao", "Pesquisar pedido com seleção de itens"},
                    {"PesquisaQualator", "Pesquisa no QualatorLV"},
                    {"Label14", "Página"},
                    {"Label15", "Código da empresa"},
                    {"Label10", "Senha de liberação de crédito"}
                }
            }

            ' Two rows of two cards each. The first row has Ambiente (Peso 2) beside the emission
            ' options (Peso 1), and the second has QualatorLV (Peso 1) beside complementary
            ' information (Peso 2), so the Peso 2 card swaps sides between rows. Each Linha call
            ' yields one BlocoLeiaute array, and one Bloco may carry two Campo fields, as
            ' ExibeValor and ExibePercentual do. AmientedeTeste, OptUnife, MesAno, AnoMes,
            ' ExibeValor, ExibePercentual and LancarComissaoBaixaPorItem have no Textos entry. No
            ' hidden GroupBox name and no Label5 appears in any row. Every Numericos name is
            ' placed as a Campo.
            m.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                New CartaoMapa With {
                    .Peso = 2,
                    .Titulo = "Ambiente",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label9", "Versão XML", LeiauteTela.Campo("VersaoXML", 220)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("AmientedeTeste", 0)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("OptUnife", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label1", "UF do emitente", LeiauteTela.Campo("FederacaoEmitente", 220)), LeiauteTela.Bloco("Label2", "Série da NF-e", LeiauteTela.Campo("SerieNFE", 100)), LeiauteTela.Bloco("Label11", "Cópias DANFE", LeiauteTela.Campo("NumeroCopiasDanfe", 80))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label3", "Nº da NF-e", LeiauteTela.Campo("NumeroNFE", 120)), LeiauteTela.Bloco("Label12", "Nº da NF-e (contingência)", LeiauteTela.Campo("NumeroNFEContigencia", 120)), LeiauteTela.Bloco("Label8", "Regime tributário", LeiauteTela.CampoEl("CRT", 180, 1))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label4", "Tempo de espera (segs)", LeiauteTela.Campo("Espera", 90)), LeiauteTela.Bloco("Label6", "Boleto", LeiauteTela.Campo("Boleto", 180)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("ImprimeBoletoAutomatico", 0)), LeiauteTela.Bloco("Label20", "Imprimir em", LeiauteTela.CampoEl("CboImpressoraPadrao", 180, 1))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label7", "Local de armazenamento", LeiauteTela.CampoEl("LocalArmazenamento", 300, 1)), LeiauteTela.Bloco("Label19", "Local com chave", LeiauteTela.CampoEl("LocalChave", 220, 1))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label13", "E-mail da contabilidade", LeiauteTela.CampoEl("EmailContabilidade", 300, 1)), LeiauteTela.Bloco("Label18", "Local do schema", LeiauteTela.CampoEl("LocalSchema", 220, 1))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "Formato da data", LeiauteTela.Campo("MesAno", 0)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("AnoMes", 0)))
                    }
                },
                New CartaoMapa With {
                    .Peso = 1,
                    .Titulo = "Opções de emissão e comissão",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("Naoimprimedatasaida", 0)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("BloqueiaCampos", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("PesquisaPedidoProducao", 0)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("BloqueiaNumeroNota", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("BloqueiaPesoVolume", 0)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("ExigirFormaPag", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("BuscaPedidoTXT", 0)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("PesquisaSelecao", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("ExibeValor", 0), LeiauteTela.Campo("ExibePercentual", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("LancarComissaoBaixaPorItem", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label10", "Senha de liberação de crédito", LeiauteTela.CampoEl("SenhaLeracaoCredito", 240, 1)))
                    }
                }
            ),
                New LinhaDeCartoes(
                New CartaoMapa With {
                    .Peso = 1,
                    .Titulo = "Pesquisa no QualatorLV",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("PesquisaQualator", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label14", "Página", LeiauteTela.CampoEl("Pagina", 200, 1))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label15", "Código da empresa", LeiauteTela.Campo("Empresaid", 100)))
                    }
                },
                New CartaoMapa With {
                    .Peso = 2,
                    .Titulo = "Informações complementares padrão",
                    .Corpo = "InfoCompl",
                    .PesoCorpo = 1
                }
            )
            }
            ' Cartoes was assigned to the same object after its initializer, so the returned map
            ' carries both the name collections and the card layout.
            Return m
        End Get
    End Property

    Public Shared ReadOnly Property Geral As MapaTela
        Get
            ' Hides GroupBox3 and GroupBox4, neither of which is placed in a card below.
            ' ValorDespesa and PerrIcmsCompl are the only numeric names, and both appear as Campo
            ' fields with a label and a numeric argument. Every field of the first three cards,
            ' plus InformarICMSDadosCompl, takes its caption from this dictionary, while the seven
            ' IBS/CBS fields have none. Label28 is given the text "%" although no Bloco below
            ' names it. Label29 gets its caption only from its Bloco call.
            Dim m As New MapaTela With {
                .Ocultos = New List(Of String) From {"GroupBox3", "GroupBox4"},
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"ValorDespesa", "PerrIcmsCompl"},
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"VerifcaEstoque", "Verificar quantidade de estoque"},
                    {"ControleCreditoCliente", "Controlar crédito do cliente"},
                    {"NaoPedirSenhaClienteAtraso", "Bloquear cliente em atraso sem pedir senha"},
                    {"ObsCliente", "Exibir observação do cliente"},
                    {"CodigoManual", "Utilizar código manual para os produtos"},
                    {"AcrecentaDiferencaBaseNoTotalNota", "Acrescentar base do consumidor final no total da nota"},
                    {"AcrescetaCodigoFabricante", "Acrescentar código do fabricante no início da descrição"},
                    {"NaoBaixaEstoque", "Não baixar o estoque"},
                    {"NaoBaixaEstoqueFiscal", "Não baixar o estoque fiscal"},
                    {"PermitePedidoFaturado", "Não permitir pesquisar pedido já faturado"},
                    {"AcrescimoImpostoBase", "Calcular base do ICMS do consumidor final com imposto por fora"},
                    {"GerarDespesaAcessoria", "Gerar despesas acessórias por boleto"},
                    {"TributaFrete", "Tributar frete"},
                    {"TributaDespesaAcessoria", "Tributar despesa acessória"},
                    {"TributaSeguro", "Tributar seguro"},
                    {"AbateDesconto", "Abater desconto do imposto"},
                    {"TributaFretePisConfins", "Tributar frete no PIS/COFINS"},
                    {"TributaDespesasAcessoriasPisConfins", "Tributar despesa acessória no PIS/COFINS"},
                    {"TributaSeguoPisConfins", "Tributar seguro no PIS/COFINS"},
                    {"TributaIPI", "Tributar IPI"},
                    {"AbateDescontoPisConfins", "Abater desconto do PIS/COFINS"},
                    {"Label16", "Valor da despesa por boleto"},
                    {"NaoUsarCFOPDifalPadrao", "Não usar CFOP de DIFAL padrão"},
                    {"IPI_Base_ICMS_ST", "Acrescentar IPI devolvido na base do ICMS ST"},
                    {"AbaterIcmsPISCofins", "Abater PIS/COFINS da base de cálculo do ICMS"},
                    {"ResponsavelTecnico", "Informar o responsável técnico"},
                    {"PermiteValorZero", "Permitir lançar item na nota com valor zero"},
                    {"PermiteCalculoICMSSimples", "Permitir calcular o ICMS no Simples Nacional"},
                    {"UsarReformaTributaria", "Gerar imposto da reforma tributária"},
                    {"InformarICMSDadosCompl", "Informar o ICMS nas informações complementares"},
                    {"Label28", "%"}
                }
            }

            ' Five rows, each holding a single card. No card sets Peso, so each keeps whatever
            ' CartaoMapa gives by default. Most rows hold one Bloco with empty name and caption
            ' wrapping one Campo with the numeric argument 0; only ValorDespesa and PerrIcmsCompl
            ' carry a label name, a caption and a nonzero number.
            m.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "Estoque, crédito e cliente",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("VerifcaEstoque", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("ControleCreditoCliente", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("NaoPedirSenhaClienteAtraso", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("ObsCliente", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("CodigoManual", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AcrecentaDiferencaBaseNoTotalNota", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AcrescetaCodigoFabricante", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("NaoBaixaEstoque", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("NaoBaixaEstoqueFiscal", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("PermitePedidoFaturado", 0)))
                    }
                }
            ),
                New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "Tributação",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AcrescimoImpostoBase", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("GerarDespesaAcessoria", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaFrete", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaDespesaAcessoria", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaSeguro", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AbateDesconto", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaFretePisConfins", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaDespesasAcessoriasPisConfins", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaSeguoPisConfins", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaIPI", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AbateDescontoPisConfins", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label16", "Valor da despesa por boleto", LeiauteTela.Campo("ValorDespesa", 120)))
                    }
                }
            ),
                New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "Cálculo do ICMS e reforma",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("NaoUsarCFOPDifalPadrao", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("IPI_Base_ICMS_ST", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AbaterIcmsPISCofins", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("ResponsavelTecnico", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("PermiteValorZero", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("PermiteCalculoICMSSimples", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("UsarReformaTributaria", 0)))
                    }
                }
            ),
                New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "IBS / CBS",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaFreteIBSCBS", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaDespesaAcessoriaIBSCBS", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaSeguroIBSCBS", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AbateDescontoIBSCBS", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AbatePISCofinsIBSCBS", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("AbateIcmsIBSCBS", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("TributaIPIIBSCBS", 0)))
                    }
                }
            ),
                New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "Informação calculada",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("", "", LeiauteTela.Campo("InformarICMSDadosCompl", 0))),
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label29", "Usar alíquota de", LeiauteTela.Campo("PerrIcmsCompl", 90)))
                    }
                }
            )
            }
            ' The five single-card rows are returned in the order listed, with the IBS/CBS card
            ' fourth and the calculated-information card last.
            Return m
        End Get
    End Property

    Public Shared ReadOnly Property Logotipo As MapaTela
        Get
            ' Starts from a default MapaTela and then assigns Cartoes, Textos and Acoes as
            ' separate statements; Ocultos and Numericos are never set here.
            Dim m As New MapaTela
            ' The one card combines a Corpo, LogoIMG with PesoCorpo 1, with a single row. That row
            ' holds the ArquivoLogo field under Label17, then a BlocoAlin that is handed the name
            ' ArquivoLogo, the field of the preceding block, and holds the CmdLocaliza field.
            m.Cartoes = New List(Of LinhaDeCartoes) From {
            New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "Arquivo do logotipo",
                    .Corpo = "LogoIMG",
                    .PesoCorpo = 1,
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label17", "Arquivo", LeiauteTela.CampoEl("ArquivoLogo", 400, 1)), LeiauteTela.BlocoAlin("ArquivoLogo", LeiauteTela.Campo("CmdLocaliza", 100)))
                    }
                }
            )
        }
            ' CmdLocaliza sits in a BlocoAlin to which no caption argument is passed, so this
            ' entry is the only place its text is written.
            m.Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"CmdLocaliza", "Localizar…"}
            }
            ' Binds CmdLocaliza to Acao.Pesquisar with False and an empty string. The same name is
            ' used as the Campo in the row above and as the Textos key, so a rename must change
            ' all three literals.
            m.Acoes = New List(Of AcaoBotao) From {
            New AcaoBotao("CmdLocaliza", Acao.Pesquisar, False, "")
            }
            ' The returned map has no TamanhoInicial, so the window size comes from the Janela map
            ' or from MapaTela's default.
            Return m
        End Get
    End Property

    Public Shared ReadOnly Property TextoEmail As MapaTela
        Get
            ' Builds one card whose only content is the TextoBoleto Corpo with PesoCorpo 1; no
            ' Linhas are given.
            Dim m As New MapaTela
            m.Cartoes = New List(Of LinhaDeCartoes) From {
            New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "Texto do e-mail",
                    .Corpo = "TextoBoleto",
                    .PesoCorpo = 1
                }
            )
        }
            ' Ocultos, Numericos, Textos and Acoes are never assigned in this getter, so the map
            ' carries whatever MapaTela gives them by default.
            Return m
        End Get
    End Property

    Public Shared ReadOnly Property CertificadoDigital As MapaTela
        Get
            ' Dias is the only numeric name. Token, CSC and Panel2 are hidden, and none of them is
            ' placed in the card below. No Textos are assigned, so each caption here comes only
            ' from its Bloco call.
            Dim m As New MapaTela With {
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"Dias"},
                .Ocultos = New List(Of String) From {"Token", "CSC", "Panel2"}
            }

            ' One card of two rows: CNPJ and CboNome first, then SerieCertificado, Thumbprint,
            ' Vencimento, Hora and Dias under Label24, Label27, Label21, Label22 and Label23 in
            ' that order. The label numbers do not follow the order of the blocks.
            m.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa With {.Titulo = "Certificado digital",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label25", "CNPJ", LeiauteTela.Campo("CNPJ", 140)),
                                LeiauteTela.Bloco("Label26", "Nome", LeiauteTela.CampoEl("CboNome", 300, 1))
                            ),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label24", "Série", LeiauteTela.Campo("SerieCertificado", 140)),
                                LeiauteTela.Bloco("Label27", "Thumbprint", LeiauteTela.CampoEl("Thumbprint", 260, 1)),
                                LeiauteTela.Bloco("Label21", "Vencimento", LeiauteTela.Campo("Vencimento", 110)),
                                LeiauteTela.Bloco("Label22", "Hora", LeiauteTela.Campo("Hora", 90)),
                                LeiauteTela.Bloco("Label23", "Dias a vencer", LeiauteTela.Campo("Dias", 90))
                            )
                        }
                    }
                )}
            ' The card list is closed on the same line as its only LinhaDeCartoes, so a second row
            ' of cards would go before that closing brace.
            Return m
        End Get
    End Property

End Class
