''' <summary>
''' Supplies the screen map for the window listing issued notes, built anew on each read of Mapa. It
''' sets the window mode, size, numeric names and captions, then a filter card above a card whose
''' Corpo is DataGrid, and finally binds the buttons to actions.
''' </summary>
Public NotInheritable Class LeiauteHistoricoNota

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Mapa As MapaTela
        Get
            ' Uses the same 1229 width as LeiauteConfiguracaoNFE.Janela but a height of 750. Nfe
            ' is the only numeric name.
            Dim m As New MapaTela With {
                .Janela = ModoJanela.Grande,
                .TamanhoInicial = New Size(1229, 750),
                .Numericos = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"Nfe"},
                .Textos = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                    {"Label4", "Período de emissão"},
                    {"CmdFiltrar", "Filtrar"},
                    {"CmdConsultar", "Consultar na SEFAZ"}
                }
            }
            ' Label4's Bloco carries two Campo fields, DataI and DataF, under one caption.
            ' CmdConsultar has a caption and an action but sits in no card row here.
            m.Cartoes = New List(Of LinhaDeCartoes) From {
            New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "Filtros",
                    .Linhas = New List(Of BlocoLeiaute()) From {
                        LeiauteTela.Linha(LeiauteTela.Bloco("Label1", "Nº NF-e", LeiauteTela.Campo("Nfe", 110)),
                                          LeiauteTela.Bloco("Label2", "Chave de acesso", LeiauteTela.CampoEl("Chave", 300, 1)),
                                          LeiauteTela.Bloco("Label3", "Cliente", LeiauteTela.CampoEl("Cliente", 240, 1)),
                                          LeiauteTela.Bloco("Label4", "Período de emissão", LeiauteTela.Campo("DataI", 110), LeiauteTela.Campo("DataF", 110)),
                                          LeiauteTela.Bloco("", "", LeiauteTela.Campo("CmdFiltrar", 140)))
                    }
                }
            ),
            New LinhaDeCartoes(
                New CartaoMapa With {
                    .Titulo = "Notas emitidas",
                    .Corpo = "DataGrid",
                    .PesoCorpo = 1
                }
            )
        }
            ' Both buttons use Acao.Pesquisar and differ only in the boolean, which is True for
            ' CmdFiltrar and False for CmdConsultar.
            m.Acoes = New List(Of AcaoBotao) From {
            New AcaoBotao("CmdFiltrar", Acao.Pesquisar, True, ""),
            New AcaoBotao("CmdConsultar", Acao.Pesquisar, False, "")
        }
            Return m
        End Get
    End Property

End Class
