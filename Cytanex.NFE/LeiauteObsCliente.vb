''' <summary>
''' Describes a 600 by 600 dialog with two stacked cards, Financeiro and Comercial. Each card is
''' filled by the control of the same name with PesoCorpo 1, so both carry equal weight. Codigo,
''' Label1 and Label2 are listed in Ocultos, and CmdSalvar is the only action.
''' </summary>
Public NotInheritable Class LeiauteObsCliente

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            Return New MapaTela With {
                .Janela = ModoJanela.Dialogo,
                .TamanhoInicial = New Drawing.Size(600, 600),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Ocultos = New List(Of String) From {
                    "Codigo",
                    "Label1",
           "Label2"
                },
                .Cartoes = New List(Of LinhaDeCartoes) From {
                    New LinhaDeCartoes(New CartaoMapa() With {.Titulo = "Financeiro", .Corpo = "Financeiro", .PesoCorpo = 1}),
                    New LinhaDeCartoes(New CartaoMapa() With {.Titulo = "Comercial", .Corpo = "Comercial", .PesoCorpo = 1})
                },
                .Acoes = New List(Of AcaoBotao) From {
                    New AcaoBotao("CmdSalvar", Acao.Salvar, True, "")
                }
            }
        End Get
    End Property

End Class
