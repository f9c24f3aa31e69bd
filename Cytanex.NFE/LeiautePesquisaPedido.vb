''' <summary>Tela de pesquisa de uma venda pelo número. Diálogo curto, com o
''' número e o botão de pesquisar no rodapé.</summary>
Public NotInheritable Class LeiautePesquisaPedido

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' Each read builds a new 460 by 220 dialog. Numero is the only numeric name, matched
            ' ignoring case.
            Dim tela As New MapaTela With {
                .Janela = ModoJanela.Dialogo,
                .TamanhoInicial = New Drawing.Size(460, 220),
                .PosicaoAcoes = PosicaoAcoes.Rodape,
                .Numericos = New HashSet(Of String)(New String() {"Numero"}, StringComparer.OrdinalIgnoreCase)}

            ' A single card holding a single line, with no Corpo set, so the dialog has no body
            ' field.
            tela.Cartoes = New List(Of LinhaDeCartoes) From {
                New LinhaDeCartoes(
                    New CartaoMapa() With {.Titulo = "Venda",
                        .Linhas = New List(Of BlocoLeiaute()) From {
                            LeiauteTela.Linha(
                                LeiauteTela.Bloco("Label1", "Número da venda",
                                    LeiauteTela.CampoEl("Numero", 200, 1)))}})}

            ' The list holds one action, CmdConfirma, which is also the one given True.
            tela.Acoes = New List(Of AcaoBotao) From {
                New AcaoBotao("CmdConfirma", Acao.Pesquisar, True, "")}

            Return tela
        End Get
    End Property

End Class
