''' <summary>
''' Describes the company data screen as a MapaTela, in the same pattern as the customer layout. It
''' has a 900 by 700 window, three stacked cards for identification, address and contact, and a
''' single save action in the footer. Control names are unchecked strings and must be kept in step
''' with the form by hand.
''' </summary>
Public NotInheritable Class LeiauteEmpresa

    ''' <summary>
    ''' Drawing.Size is a structure, so the MapaTela receives its own copy of 900 by 700.
    ''' </summary>
    Private Shared ReadOnly TamanhoJanela As New Drawing.Size(900, 700)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds a new MapaTela on each read. LbCodigo and CmdExcluir are listed in Ocultos, and
    ''' CmdSalvar is the only entry in Acoes, passing True as its third argument. No card sets Peso,
    ''' and each of the three LinhaDeCartoes holds one card.
    ''' </summary>
    Public Shared ReadOnly Property Dados As MapaTela
        Get
            ' Label names are local to this form: Label1 maps to "E-mail" here but to "Código" in
            ' the customer layout. Captions are repeated in the Bloco calls, so keep both copies
            ' equal when editing. Numero is the only numeric entry; CEP and telefone1 are not
            ' listed. Textos and Numericos ignore case when matching keys.
            Return New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = TamanhoJanela,
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
                    "Numero"
                },
                .Ocultos = New List(Of String) From {
                    "LbCodigo",
                    "CmdExcluir"
                },
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label3", "Razão Social"},
                    {"Label13", "CNPJ"},
                    {"Label16", "Inscrição estadual"},
                    {"Label9", "CEP"},
                    {"Label2", "Rua"},
                    {"Label4", "Número"},
                    {"Label5", "Complemento"},
                    {"Label6", "Bairro"},
                    {"Label7", "Cidade"},
                    {"Label8", "UF"},
                    {"Label18", "Telefone"},
                    {"Label19", "Fax"},
                    {"Label1", "E-mail"},
                    {"Label10", "Responsável"},
        {"CmdSalvar", "Salvar"}
                },
                .Cartoes = New List(Of LinhaDeCartoes) From {
                    New LinhaDeCartoes({
                        New CartaoMapa() With {
                            .Titulo = "Identificação",
                            .Linhas = New List(Of BlocoLeiaute())() From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label13", "CNPJ", LeiauteTela.Campo("CNPJ", 190)),
                                    LeiauteTela.Bloco("Label16", "Inscrição estadual", LeiauteTela.CampoEl("InscricaoEstadual", 160, 1))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label3", "Razão Social", LeiauteTela.CampoEl("Razao", 400, 2))
                                )
                            }
                        }
                    }),
                    New LinhaDeCartoes({
                        New CartaoMapa() With {
                            .Titulo = "Endereço",
                            .Linhas = New List(Of BlocoLeiaute())() From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label9", "CEP", LeiauteTela.Campo("CEP", 110)),
                                    LeiauteTela.Bloco("Label2", "Rua", LeiauteTela.CampoEl("Endereco", 240, 1)),
                                    LeiauteTela.Bloco("Label4", "Número", LeiauteTela.Campo("Numero", 90))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label5", "Complemento", LeiauteTela.CampoEl("Complemento", 160, 1)),
                                    LeiauteTela.Bloco("Label6", "Bairro", LeiauteTela.CampoEl("Bairro", 200, 1))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label7", "Cidade", LeiauteTela.CampoEl("CboCidade", 240, 1)),
                                    LeiauteTela.Bloco("Label8", "UF", LeiauteTela.Campo("Estado", 60))
                                )
                            }
                        }
                    }),
                    New LinhaDeCartoes({
                        New CartaoMapa() With {
                            .Titulo = "Contato",
                            .Linhas = New List(Of BlocoLeiaute())() From {
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label18", "Telefone", LeiauteTela.Campo("telefone1", 140)),
                                    LeiauteTela.Bloco("Label19", "Fax", LeiauteTela.Campo("Fax", 140))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label1", "E-mail", LeiauteTela.CampoEl("Email", 240, 1))
                                ),
                                LeiauteTela.Linha(
                                    LeiauteTela.Bloco("Label10", "Responsável", LeiauteTela.CampoEl("Responsavel", 240, 1))
                                )
                            }
                        }
                    })
                },
                .Acoes = New List(Of AcaoBotao) From {
                    New AcaoBotao("CmdSalvar", Acao.Salvar, True, "")
                }
            }
        End Get
    End Property

End Class
