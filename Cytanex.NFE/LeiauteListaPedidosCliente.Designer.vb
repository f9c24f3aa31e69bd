''' <summary>
''' Leiaute da tela de seleção de pedidos do cliente.
''' </summary>
Public NotInheritable Class LeiauteListaPedidosCliente

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            Dim m As New MapaTela
            m.Janela = ModoJanela.Grande
            m.PosicaoAcoes = PosicaoAcoes.Rodape
            m.Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"NumeroPedido", "TSelecionado"}
            m.Ocultos = New List(Of String) From {"Button1", "Codigo", "GroupBox1", "GroupBox2", "Label4"}
            m.Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                {"Label2", "Nº do pedido"}, {"Label1", "Período de emissão"},
                {"CmdFiltro", "Filtrar"}, {"CmdConfirma", "Confirmar pedidos selecionados"}
            }
            m.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa With {
                        .Titulo = "Filtros",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label2", "Nº do pedido", LeiauteTela.Campo("NumeroPedido", 110)),
                                LeiauteTela.Bloco("Label1", "Período de emissão", LeiauteTela.Campo("DataI", 110), LeiauteTela.Campo("DataF", 110)),
                                LeiauteTela.Bloco("Label3", "Cliente", LeiauteTela.CampoEl("TxtCliente", 240, 1))
                            ),
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("", "", LeiauteTela.Campo("OptNaoFaturado", 0), LeiauteTela.Campo("OptFaturado", 0), LeiauteTela.Campo("OPtTodos", 0), LeiauteTela.Campo("OptOrcamento", 0)),
                                LeiauteTela.Bloco("", "", LeiauteTela.Campo("CupomNaoEmitido", 0), LeiauteTela.Campo("CupomEmitido", 0), LeiauteTela.Campo("CupomTodos", 0)),
                                LeiauteTela.Bloco("", "", LeiauteTela.Campo("CmdFiltro", 140))
                            )
                        }
                    }
                ),
                New LinhaDeCartoes(
                    New CartaoMapa With {
                        .Titulo = "Pedidos",
                        .Corpo = "Itens",
                        .PesoCorpo = 2
                    }
                ),
                New LinhaDeCartoes(
                    New CartaoMapa With {
                        .Titulo = "Itens do pedido",
                        .Corpo = "GridItem",
                        .PesoCorpo = 1,
                        .NoTitulo = New List(Of String) From {"Label5", "TSelecionado"}
                    }
                )
            }
            m.Acoes = New List(Of AcaoBotao) From {
                New AcaoBotao("CmdFiltro", Acao.Pesquisar, True, ""),
                New AcaoBotao("CmdConfirma", Acao.Salvar, True, "")
            }
            Return m
        End Get
    End Property

End Class
