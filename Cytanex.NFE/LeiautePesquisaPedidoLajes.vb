''' <summary>
''' Builds a fresh MapaTela on every read of the shared Mapa property: a large 1000 by 612 window
''' with footer actions. Two stacked cards, Pedido and Produto, each hold one field above a grid
''' body. DataGridView1 has PesoCorpo 2 and DataGridView2 has PesoCorpo 1, so the first grid carries
''' twice the weight of the second. Pedido is the only numeric name, matched ignoring case. The
''' private constructor leaves Mapa as the only entry point, and CmdConfirmar is the only action
''' given True.
''' </summary>
Public NotInheritable Class LeiautePesquisaPedidoLajes

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            Dim tela As New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = New Drawing.Size(1000, 612),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(New String() {"Pedido"}, StringComparer.OrdinalIgnoreCase),
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label1", "Nº do pedido"}}}

            tela.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Pedido", .Corpo = "DataGridView1", .PesoCorpo = 2,
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label1", "Nº do pedido",
                                    LeiauteTela.Campo("Pedido", 140)))}}),
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Produto", .Corpo = "DataGridView2", .PesoCorpo = 1,
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label2", "Produto",
                                    LeiauteTela.CampoEl("Produto", 300, 1)))}})}

            tela.Acoes = New List(Of AcaoBotao) From {
                New AcaoBotao("CmdSair", Acao.Fechar, False, ""),
                New AcaoBotao("CmdConfirmar", Acao.Salvar, True, "")}

            Return tela
        End Get
    End Property

End Class
