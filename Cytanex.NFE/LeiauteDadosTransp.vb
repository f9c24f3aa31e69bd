''' <summary>
''' Layout map for the transport and payment data screen. Unlike the other three screens, its
''' actions use PosicaoAcoes.Direita instead of the footer.
''' </summary>
Public NotInheritable Class LeiauteDadosTransp
    ''' <summary>
    ''' Private constructor: the class exists only to hold the shared Mapa.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns a new MapaTela on every read, so changes made by one caller never reach another
    ''' caller's copy.
    ''' </summary>
    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' Numericos and Textos are built with StringComparer.OrdinalIgnoreCase, so lookups
            ' match control names whatever their case; this matters here because the installment
            ' names mix "Dias1"–"Dias3" with "dias4"–"dias10" and "Valor1"–"Valor3" with
            ' "valor4"–"valor10". Ocultos is a plain List with no comparer given. Cartoes holds
            ' three card rows: three cards with Peso 1, then cards with Peso 2 and 3, then a
            ' single "Parcelas" card with no Peso set. That last card has three lines of ten
            ' fields at width 86 each, 860 per line. In Acoes, only CmdConfirmar passes True, and
            ' the rest are grouped under "Gravar" or "Documentos".
            Return New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = New Size(1400, 860),
                .PosicaoAcoes = PosicaoAcoes.Direita,
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
                    "volume", "Peso", "TotalNFe", "Parcelas", "VlSemDesconto", "VlIcmsdoDesconto",
                    "Dias1", "Dias2", "Dias3", "dias4", "dias5", "dias6", "dias7", "dias8", "dias9", "dias10",
                    "Valor1", "Valor2", "Valor3", "valor4", "valor5", "valor6", "valor7", "valor8", "valor9", "valor10"
                },
                .Ocultos = New List(Of String) From {
                    "CmdCancelar", "CmdTransmiteContigencia", "ArquivoContigencia", "CHComplementar", "TipoBaixa",
                    "Button1", "Fornecedor", "Label31", "Label19", "Label20", "Label21", "VlSemDesconto", "VlIcmsdoDesconto"
                },
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label6", "Inscrição estadual"},
                    {"Label9", "Município"},
                    {"Label23", "UF do veículo"},
                    {"Label7", "Volumes"},
                    {"Label25", "Espécie"},
                    {"Label35", "Inscrição estadual"},
                    {"Label39", "Nº"},
                    {"Label40", "Complemento"},
                    {"Label33", "Município"},
                    {"Label43", "Telefone"},
                    {"Label42", "E-mail"},
                    {"Label30", "UF de embarque"},
                    {"Label29", "Local de embarque"},
                    {"Label26", "Contingência: data"},
                    {"Label27", "Hora"},
                    {"btnEscolherInformacoes", "Selecionar…"},
                    {"Label32", "Total da NF-e"},
                    {"Label14", "Forma de pagamento"},
                    {"Label10", "Tipo monetário"},
                    {"Label20", "Valor total sem desconto"},
                    {"Label21", "Valor do ICMS do desconto"},
                    {"CmdConfirmar", "Transmitir a nota"},
                    {"CmdSoGravar", "Só gravar a NF"},
                    {"CmdVisualizarDanfe", "Visualizar DANFE"},
                    {"CmdRecibo", "Emitir recibo"},
                    {"CmdEmiteBoleto", "Emitir boleto"},
                    {"CmdEspelho", "Espelho da NF-e"},
                    {"CmdEmail", "Enviar e-mail"}
                },
                .Cartoes = New List(Of LinhaDeCartoes) From {
                    New LinhaDeCartoes(
                        New CartaoMapa With {.Peso = 1, .Titulo = "Transportadora", .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label1", "Transportadora", LeiauteTela.Campo("CodTransp", 80), LeiauteTela.CampoEl("Transportadora", 180, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label5", "CNPJ", LeiauteTela.Campo("cnpj", 170)), LeiauteTela.Bloco("Label6", "Inscrição estadual", LeiauteTela.CampoEl("inscricao", 150, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label8", "Endereço", LeiauteTela.CampoEl("endereco", 300, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label9", "Município", LeiauteTela.CampoEl("municipio", 200, 1)), LeiauteTela.Bloco("Label4", "UF", LeiauteTela.Campo("uf", 60))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label3", "Placa", LeiauteTela.Campo("Placa", 100)), LeiauteTela.Bloco("Label23", "UF do veículo", LeiauteTela.Campo("UFVeiculo", 60)), LeiauteTela.Bloco("Label24", "RNTC", LeiauteTela.CampoEl("RNTC", 100, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label7", "Volumes", LeiauteTela.Campo("volume", 80)), LeiauteTela.Bloco("Label25", "Espécie", LeiauteTela.CampoEl("Especie", 120, 1)), LeiauteTela.Bloco("Label22", "Peso", LeiauteTela.Campo("Peso", 100)))
                        }},
                        New CartaoMapa With {.Peso = 1, .Titulo = "Recebedor", .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label38", "Recebedor", LeiauteTela.CampoEl("Recebedor", 260, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label36", "CNPJ", LeiauteTela.Campo("CNPJ_Recebedor", 170)), LeiauteTela.Bloco("Label35", "Inscrição estadual", LeiauteTela.CampoEl("IE_REcebedor", 150, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label34", "Endereço", LeiauteTela.CampoEl("Endereco_Recebedor", 240, 1)), LeiauteTela.Bloco("Label39", "Nº", LeiauteTela.Campo("Numero_Recebedor", 70))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label40", "Complemento", LeiauteTela.CampoEl("Complemento_Recebedor", 160, 1)), LeiauteTela.Bloco("Label44", "Bairro", LeiauteTela.CampoEl("Recebedor_Bairro", 140, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label41", "CEP", LeiauteTela.Campo("CEP_Recebedor", 100)), LeiauteTela.Bloco("Label37", "UF", LeiauteTela.Campo("Recebedor_UF", 60)), LeiauteTela.Bloco("Label33", "Município", LeiauteTela.CampoEl("CboCidade", 160, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label43", "Telefone", LeiauteTela.Campo("Fone_Recebedor", 130)), LeiauteTela.Bloco("Label42", "E-mail", LeiauteTela.CampoEl("Email_Recebedor", 180, 1)))
                        }},
                        New CartaoMapa With {.Peso = 1, .Titulo = "Embarque", .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label2", "Tipo", LeiauteTela.Campo("tipo", 180)), LeiauteTela.Bloco("Label30", "UF de embarque", LeiauteTela.Campo("UfEmbarque", 80)), LeiauteTela.Bloco("Label29", "Local de embarque", LeiauteTela.CampoEl("LocalEmbarque", 200, 1)))
                        }}
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {.Peso = 2, .Titulo = "Entrega e pagamento", .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label12", "Endereço de entrega", LeiauteTela.CampoEl("EnderecoEntrega", 260, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label13", "Ordem de compra", LeiauteTela.CampoEl("OrdemCompra", 160, 1)), LeiauteTela.Bloco("Label32", "Total da NF-e", LeiauteTela.Campo("TotalNFe", 130))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label14", "Forma de pagamento", LeiauteTela.CampoEl("CondPag", 160, 1)), LeiauteTela.Bloco("Label10", "Tipo monetário", LeiauteTela.CampoEl("FormaPag", 160, 1))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label15", "Parcelas", LeiauteTela.Campo("Parcelas", 70)), LeiauteTela.Bloco("Label45", "Operadora", LeiauteTela.CampoEl("Operadora", 130, 1)), LeiauteTela.Bloco("Label46", "Bandeira", LeiauteTela.CampoEl("Bandeira", 130, 1)))
                        }},
                        New CartaoMapa With {.Peso = 3, .Titulo = "Informações complementares", .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label11", "Informações complementares", LeiauteTela.CampoEl("Informacoes", 400, 1)), LeiauteTela.Bloco("", "", LeiauteTela.Campo("btnEscolherInformacoes", 130))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label26", "Contingência: data", LeiauteTela.Campo("DataContigencia", 110)), LeiauteTela.Bloco("Label27", "Hora", LeiauteTela.Campo("HoraContigencia", 90)), LeiauteTela.Bloco("Label28", "Justificativa", LeiauteTela.CampoEl("Justificativa", 300, 1)))
                        }}
                    ),
                    New LinhaDeCartoes(
                        New CartaoMapa With {.Titulo = "Parcelas", .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label16", "Dias", LeiauteTela.Campo("Dias1", 86), LeiauteTela.Campo("Dias2", 86), LeiauteTela.Campo("Dias3", 86), LeiauteTela.Campo("dias4", 86), LeiauteTela.Campo("dias5", 86), LeiauteTela.Campo("dias6", 86), LeiauteTela.Campo("dias7", 86), LeiauteTela.Campo("dias8", 86), LeiauteTela.Campo("dias9", 86), LeiauteTela.Campo("dias10", 86))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label17", "Datas", LeiauteTela.Campo("Vencimento1", 86), LeiauteTela.Campo("Vencimento2", 86), LeiauteTela.Campo("Vencimento3", 86), LeiauteTela.Campo("Vencimento4", 86), LeiauteTela.Campo("Vencimento5", 86), LeiauteTela.Campo("Vencimento6", 86), LeiauteTela.Campo("Vencimento7", 86), LeiauteTela.Campo("Vencimento8", 86), LeiauteTela.Campo("Vencimento9", 86), LeiauteTela.Campo("Vencimento10", 86))),
                            LeiauteTela.Linha(LeiauteTela.Bloco("Label18", "Valores", LeiauteTela.Campo("Valor1", 86), LeiauteTela.Campo("Valor2", 86), LeiauteTela.Campo("Valor3", 86), LeiauteTela.Campo("valor4", 86), LeiauteTela.Campo("valor5", 86), LeiauteTela.Campo("valor6", 86), LeiauteTela.Campo("valor7", 86), LeiauteTela.Campo("valor8", 86), LeiauteTela.Campo("valor9", 86), LeiauteTela.Campo("valor10", 86)))
                        }}
                    )
                },
                .Acoes = New List(Of AcaoBotao) From {
                    New AcaoBotao("CmdConfirmar", Acao.Salvar, True, ""),
                    New AcaoBotao("CmdSoGravar", Acao.Salvar, False, "Gravar"),
                    New AcaoBotao("CmdVisualizarDanfe", Acao.Imprimir, False, "Documentos"),
                    New AcaoBotao("CmdRecibo", Acao.Imprimir, False, "Documentos"),
                    New AcaoBotao("CmdEmiteBoleto", Acao.Imprimir, False, "Documentos"),
                    New AcaoBotao("CmdEspelho", Acao.Imprimir, False, "Documentos"),
                    New AcaoBotao("CmdEmail", Acao.Imprimir, False, "Documentos")
                }
            }
        End Get
    End Property
End Class
