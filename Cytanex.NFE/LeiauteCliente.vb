''' <summary>
''' Describes the two customer screens as MapaTela objects: Dados for the record form and Lista for
''' the search list. Each property builds a fresh MapaTela on every read. It fills it with control
''' names, captions, widths and button actions, arranged into rows of cards with the
''' LeiauteTela.Linha, Bloco, Campo and CampoEl helpers. Both screens share the TamanhoJanela size
''' and put their actions in the footer. Every name here is a plain string the compiler never
''' checks, so renaming a control means updating each list and each call that mentions it.
''' </summary>
Public NotInheritable Class LeiauteCliente

    ''' <summary>
    ''' Shared by Dados and Lista. Drawing.Size is a structure, so each MapaTela gets its own copy
    ''' of 1229 by 760 and cannot change this field.
    ''' </summary>
    Private Shared ReadOnly TamanhoJanela As New Drawing.Size(1229, 760)

    ''' <summary>
    ''' The private constructor stops the class from being instantiated; it only serves its shared
    ''' properties.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the customer record form. A new MapaTela with new collections is built on every
    ''' read, so a caller can change the result without affecting later reads. The cards form three
    ''' LinhaDeCartoes: Identificação alone; Endereço and Contato side by side with Peso 3 against
    ''' 2; then Endereço de cobrança, with all seven billing fields in one Linha. In Acoes only
    ''' CmdSalvar passes True as its third argument. CmdPrimeiro through CmdUltimo share the group
    ''' string "Navegação", while the rest pass an empty string.
    ''' </summary>
    Public Shared ReadOnly Property Dados As MapaTela
        Get
            ' Numericos and Textos are keyed with OrdinalIgnoreCase, so "numero" and "Numero" hit
            ' the same entry. A second Textos key differing only in case would make the Dictionary
            ' initializer throw ArgumentException on every read. CodCidade is in both Numericos
            ' and Ocultos, while the city slot in the Endereço card is CboCidade. Each caption in
            ' Textos is also passed to its Bloco call, so edit both copies together. The
            ' unlabelled Bloco holds OptJuridico and OptFisico with width 0. CmdPesquisarCnpj is
            ' placed beside cnpj and appears in Acoes, but has no Textos entry.
            Return New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = TamanhoJanela,
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
                    "Numero",
                    "CodIbgePais",
                    "CodCidade"
                },
                .Ocultos = New List(Of String) From {
                    "GroupBox1",
                    "GroupBox9",
                    "GroupBox2",
                    "GroupBox3",
                    "CodCidade",
                    "OptSim",
                    "OptNao"
                },
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label1", "Código"},
                    {"Label13", "CNPJ"},
                    {"Label14", "CPF"},
                    {"Label16", "Inscrição estadual"},
                    {"Label15", "RG"},
                    {"Label3", "Nome"},
                    {"Label10", "Fantasia"},
                    {"Label30", "Tipo de contribuinte"},
                    {"Label32", "Suframa"},
                    {"Label12", "Nascimento"},
                    {"Label9", "CEP"},
                    {"Label2", "Rua"},
                    {"Label4", "Número"},
                    {"Label5", "Complemento"},
                    {"Label6", "Bairro"},
                    {"Label7", "Cidade"},
                    {"Label8", "UF"},
                    {"Label28", "País"},
                    {"Label27", "Cód. IBGE do país"},
                    {"Label11", "Contato"},
                    {"Label18", "Telefone"},
                    {"Label17", "Telefone 2"},
                    {"Label19", "Fax"},
                    {"Label29", "E-mail"},
                    {"Label31", "E-mail financeiro"},
                    {"Label20", "CEP"},
                    {"Label26", "Rua"},
                    {"Label25", "Número"},
                    {"Label23", "Bairro"},
                    {"Label22", "Cidade"},
                    {"Label21", "UF"},
                    {"Label24", "Telefone"},
                    {"OptJuridico", "Jurídico"},
                    {"OptFisico", "Físico"},
                    {"CmdIncluir", "Incluir"},
        {"CmdSalvar", "Salvar"},
        {"CmdExcluir", "Excluir"},
        {"CmdListar", "Listar"},
        {"CmdPrimeiro", "Primeiro"},
        {"CmdAnterior", "Anterior"},
        {"CmdProximo", "Próximo"},
        {"CmdUltimo", "Último"}
                },
                .Cartoes = New List(Of LinhaDeCartoes) From {
                    New LinhaDeCartoes({
                        New CartaoMapa() With {
                            .Titulo = "Identificação",
                            .Linhas = New List(Of BlocoLeiaute())() From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label1", "Código", LeiauteTela.Campo("LbCodigo", 90)),
                                    LeiauteTela.Bloco("", "", LeiauteTela.Campo("OptJuridico", 0), LeiauteTela.Campo("OptFisico", 0))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label13", "CNPJ", LeiauteTela.Campo("cnpj", 190), LeiauteTela.Campo("CmdPesquisarCnpj", 110)),
                                    LeiauteTela.Bloco("Label14", "CPF", LeiauteTela.Campo("cpf", 150)),
                                    LeiauteTela.Bloco("Label15", "RG", LeiauteTela.Campo("identidade", 130)),
                                    LeiauteTela.Bloco("Label16", "Inscrição estadual", LeiauteTela.CampoEl("InscricaoEstadual", 160, 1))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label3", "Nome", LeiauteTela.CampoEl("Nome", 320, 2)),
                                    LeiauteTela.Bloco("Label10", "Fantasia", LeiauteTela.CampoEl("Fantasia", 220, 1))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label30", "Tipo de contribuinte", LeiauteTela.CampoEl("TipoContribuinte", 260, 1)),
                                    LeiauteTela.Bloco("Label32", "Suframa", LeiauteTela.Campo("Suframa", 130)),
                                    LeiauteTela.Bloco("Label12", "Nascimento", LeiauteTela.Campo("DtNasci", 120)),
                                    LeiauteTela.Bloco("Label11", "Contato", LeiauteTela.CampoEl("Contato", 200, 1))
                                )
                            }
                        }
                    }),
                    New LinhaDeCartoes({
                        New CartaoMapa() With {
                            .Titulo = "Endereço",
                            .Peso = 3,
                            .Linhas = New List(Of BlocoLeiaute())() From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label9", "CEP", LeiauteTela.Campo("CEP", 110)),
                                    LeiauteTela.Bloco("Label2", "Rua", LeiauteTela.CampoEl("Rua", 240, 1)),
                                    LeiauteTela.Bloco("Label4", "Número", LeiauteTela.Campo("Numero", 90))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label5", "Complemento", LeiauteTela.CampoEl("Complemento", 200, 1)),
                                    LeiauteTela.Bloco("Label6", "Bairro", LeiauteTela.CampoEl("Bairro", 160, 1))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label7", "Cidade", LeiauteTela.CampoEl("CboCidade", 200, 1)),
                                    LeiauteTela.Bloco("Label8", "UF", LeiauteTela.Campo("Estado", 60)),
                                    LeiauteTela.Bloco("Label28", "País", LeiauteTela.CampoEl("Pais", 140, 1)),
                                    LeiauteTela.Bloco("Label27", "Cód. IBGE do país", LeiauteTela.Campo("CodIbgePais", 110))
                                )
                            }
                        },
                        New CartaoMapa() With {
                            .Titulo = "Contato",
                            .Peso = 2,
                            .Linhas = New List(Of BlocoLeiaute())() From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label18", "Telefone", LeiauteTela.Campo("telefone1", 140)),
                                    LeiauteTela.Bloco("Label17", "Telefone 2", LeiauteTela.Campo("Telefone2", 140)),
                                    LeiauteTela.Bloco("Label19", "Fax", LeiauteTela.Campo("Fax", 130))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label29", "E-mail", LeiauteTela.CampoEl("Email", 240, 1))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label31", "E-mail financeiro", LeiauteTela.CampoEl("EmailFinaceiro", 240, 1))
                                )
                            }
                        }
                    }),
                    New LinhaDeCartoes({
                        New CartaoMapa() With {
                            .Titulo = "Endereço de cobrança",
                            .Linhas = New List(Of BlocoLeiaute())() From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label20", "CEP", LeiauteTela.Campo("CepCobranca", 110)),
                                    LeiauteTela.Bloco("Label26", "Rua", LeiauteTela.CampoEl("RuaCobranca", 200, 1)),
                                    LeiauteTela.Bloco("Label25", "Número", LeiauteTela.Campo("NumeroCobranca", 90)),
                                    LeiauteTela.Bloco("Label23", "Bairro", LeiauteTela.CampoEl("BairroCobranca", 140, 1)),
                                    LeiauteTela.Bloco("Label22", "Cidade", LeiauteTela.CampoEl("CboCidadeCobranca", 160, 1)),
                                    LeiauteTela.Bloco("Label21", "UF", LeiauteTela.Campo("EstadoCobranca", 60)),
                                    LeiauteTela.Bloco("Label24", "Telefone", LeiauteTela.Campo("telefoneCobranca", 140))
                                )
                            }
                        }
                    })
                },
                .Acoes = New List(Of AcaoBotao) From {
    New AcaoBotao("CmdIncluir", Acao.Novo, False, ""),
    New AcaoBotao("CmdSalvar", Acao.Salvar, True, ""),
    New AcaoBotao("CmdExcluir", Acao.Excluir, False, ""),
    New AcaoBotao("CmdListar", Acao.Pesquisar, False, ""),
    New AcaoBotao("CmdPrimeiro", Acao.Fechar, False, "Navegação"),
    New AcaoBotao("CmdAnterior", Acao.Fechar, False, "Navegação"),
    New AcaoBotao("CmdProximo", Acao.Fechar, False, "Navegação"),
    New AcaoBotao("CmdUltimo", Acao.Fechar, False, "Navegação"),
    New AcaoBotao("CmdPesquisarCnpj", Acao.Pesquisar, False, "")
                }
            }
        End Get
    End Property

    ''' <summary>
    ''' Returns the customer search screen, again rebuilt on each read. It has a Filtros card with
    ''' six filter fields in two rows, then a card whose body is GridPesqClientes with PesoCorpo 1.
    ''' Ocultos and Acoes are not assigned here, so they keep whatever MapaTela starts them with.
    ''' </summary>
    Public Shared ReadOnly Property Lista As MapaTela
        Get
            ' Only PCodigo is in Numericos; the other filters are the Pesq text fields. Each
            ' MapaTela has its own Textos dictionary, so keys only need to be unique within it:
            ' Código is Label41 here but Label1 in Dados. The second LinhaDeCartoes is built from
            ' a single CartaoMapa rather than an array.
            Return New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = TamanhoJanela,
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
                    "PCodigo"
                },
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label41", "Código"},
                    {"Label36", "Nome"},
                    {"Label37", "Fantasia"},
                    {"Label38", "Rua"},
                    {"Label39", "Bairro"},
                    {"Label40", "Cidade"}
                },
                .Cartoes = New List(Of LinhaDeCartoes) From {
                    New LinhaDeCartoes({
                        New CartaoMapa() With {
                            .Titulo = "Filtros",
                            .Linhas = New List(Of BlocoLeiaute())() From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label41", "Código", LeiauteTela.Campo("PCodigo", 100)),
                                    LeiauteTela.Bloco("Label36", "Nome", LeiauteTela.CampoEl("PesqNome", 240, 2)),
                                    LeiauteTela.Bloco("Label37", "Fantasia", LeiauteTela.CampoEl("PesqFantasia", 180, 1)),
                                    LeiauteTela.Bloco("Label38", "Rua", LeiauteTela.CampoEl("PesqRua", 180, 1))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label39", "Bairro", LeiauteTela.CampoEl("PesqBairro", 180, 1)),
                                    LeiauteTela.Bloco("Label40", "Cidade", LeiauteTela.CampoEl("PesqCidade", 180, 1))
                                )
                            }
                        }
                    }),
                    New LinhaDeCartoes(New CartaoMapa() With {.Titulo = "Clientes", .Corpo = "GridPesqClientes", .PesoCorpo = 1})
                }
            }
        End Get
    End Property

End Class
