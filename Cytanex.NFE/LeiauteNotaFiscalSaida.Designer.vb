Option Strict On

Imports System.Globalization
Imports System.Reflection

Public NotInheritable Class LeiauteNotaFiscalSaida

    ''' <summary>Ação vinculada a um botão (decide o tom da cor).</summary>
    Public Enum Acao
        Pesquisar
        Salvar
        Novo
        Editar
        Excluir
        Imprimir
    End Enum

    Public Const Grade As String = "Itens"
    Public Const Logo As String = "PictureBox1"

    ' Paleta (interface e identidade das ações).
    Friend Shared ReadOnly CorFundo As Color = Color.FromArgb(232, 240, 250)
    Friend Shared ReadOnly CorCartao As Color = Color.White
    Friend Shared ReadOnly CorBorda As Color = Color.FromArgb(206, 218, 234)
    Friend Shared ReadOnly CorTexto As Color = Color.FromArgb(31, 39, 51)
    Friend Shared ReadOnly CorRotulo As Color = Color.FromArgb(84, 96, 112)
    Friend Shared ReadOnly CorSomenteLeitura As Color = Color.FromArgb(238, 241, 245)
    Friend Shared ReadOnly CorAzul As Color = Color.FromArgb(21, 101, 192)
    Friend Shared ReadOnly CorAzulFundo As Color = Color.FromArgb(232, 240, 251)
    Friend Shared ReadOnly CorAviso As Color = Color.FromArgb(180, 83, 9)
    Friend Shared ReadOnly CorVerde As Color = Color.FromArgb(39, 150, 92)
    Friend Shared ReadOnly CorVerdeFundo As Color = Color.FromArgb(233, 246, 239)
    Friend Shared ReadOnly CorVerdeTexto As Color = Color.FromArgb(17, 102, 61)
    Friend Shared ReadOnly CorVermelho As Color = Color.FromArgb(192, 57, 43)
    Friend Shared ReadOnly CorVermelhoFundo As Color = Color.FromArgb(251, 234, 232)

    Private Class Tom
        Public ReadOnly Cor As Color
        Public ReadOnly Fundo As Color
        Public ReadOnly Texto As Color
        Public Sub New(cor As Color, fundo As Color, texto As Color)
            Me.Cor = cor
            Me.Fundo = fundo
            Me.Texto = texto
        End Sub
    End Class

    Private Shared ReadOnly Tons As New Dictionary(Of Acao, Tom) From {
        {Acao.Pesquisar, New Tom(CorAzul, CorAzulFundo, Color.FromArgb(17, 82, 156))},
        {Acao.Salvar, New Tom(CorVerde, CorVerdeFundo, CorVerdeTexto)},
        {Acao.Novo, New Tom(Color.FromArgb(78, 66, 176), Color.FromArgb(237, 236, 251), Color.FromArgb(64, 52, 150))},
        {Acao.Editar, New Tom(Color.FromArgb(214, 137, 16), Color.FromArgb(253, 246, 232), Color.FromArgb(160, 84, 6))},
        {Acao.Excluir, New Tom(CorVermelho, CorVermelhoFundo, Color.FromArgb(160, 40, 28))},
        {Acao.Imprimir, New Tom(Color.FromArgb(52, 71, 103), Color.FromArgb(236, 240, 245), Color.FromArgb(44, 60, 88))}}

    Private Shared ReadOnly TomNeutro As New Tom(Color.FromArgb(150, 160, 175), Color.White, CorTexto)

    ' Botão -> ação: a cor sai do gesto, não de um rótulo colado ao nome.
    Public Shared ReadOnly AcaoDoBotao As New Dictionary(Of String, Acao)(StringComparer.OrdinalIgnoreCase) From {
        {"CmdConfirmaNota", Acao.Salvar},
        {"CmdLancarProduto", Acao.Salvar},
        {"CmdVerDifal", Acao.Salvar},
        {"CmdNovo", Acao.Novo},
        {"CmdNotaRef", Acao.Novo},
        {"CmdPesquisaNota", Acao.Pesquisar},
        {"CmdBuscaPedido", Acao.Pesquisar},
        {"CmdVales", Acao.Pesquisar},
        {"CMDConsultaNfe", Acao.Pesquisar},
        {"CmdConsultaStatusdoServico", Acao.Pesquisar},
        {"CmdHistoricoNFE", Acao.Pesquisar},
        {"CmdBuscaContigencia", Acao.Pesquisar},
        {"CmdAjustarValores", Acao.Editar},
        {"CmdExcluirItem", Acao.Excluir},
        {"CmdDanfe", Acao.Imprimir},
        {"CmdCartaCorrecao", Acao.Imprimir},
        {"CmdEnviaEmailCancelamento", Acao.Imprimir},
        {"CmdDevolucaoXML", Acao.Imprimir}}

    ' Os botões que colocam algo no sistema ganham cor cheia. O resto fica leve.
    Public Shared ReadOnly Solidos As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "CmdConfirmaNota", "CmdLancarProduto"}

    Private Sub New()
    End Sub

    Private Shared Function NovoCampo(nome As String, Optional largura As Integer = 0) As CampoLeiaute
        Return New CampoLeiaute With {.Nome = nome, .Largura = largura}
    End Function

    Private Shared Function CampoElastico(nome As String, minimo As Integer, Optional peso As Integer = 1) As CampoLeiaute
        Return New CampoLeiaute With {.Nome = nome, .Largura = minimo, .Elastico = True, .Peso = peso}
    End Function

    Private Shared Function NovoBloco(rotulo As String, texto As String, ParamArray campos As CampoLeiaute()) As BlocoLeiaute
        Return New BlocoLeiaute With {.Rotulo = rotulo, .Texto = texto, .Campos = campos}
    End Function

    Private Shared Function BlocoAlinhado(alinhaCom As String, ParamArray campos As CampoLeiaute()) As BlocoLeiaute
        Return New BlocoLeiaute With {.Campos = campos, .AlinhaCom = alinhaCom}
    End Function

    Private Shared Function NovaLinha(ParamArray blocos As BlocoLeiaute()) As BlocoLeiaute()
        Return blocos
    End Function

    Private Shared Function NovoGrupo(titulo As String, ParamArray linhas As BlocoLeiaute()()) As GrupoLeiaute
        Return New GrupoLeiaute With {.Titulo = titulo, .Linhas = linhas.ToList()}
    End Function

    Public Shared ReadOnly Nota As GrupoLeiaute = NovoGrupo("Nota",
        NovaLinha(
            NovoBloco("Label1", "Nº da nota", NovoCampo("NumeroNota", 104)),
            NovoBloco("Label3", "Emissão", NovoCampo("Emissao", 140)),
            NovoBloco("Label38", "Data de saída", NovoCampo("SaidaData", 140)),
            NovoBloco("Label39", "Hora de saída", NovoCampo("SaidaHora", 84)),
            NovoBloco("Label28", "Forma de emissão", CampoElastico("FormaEmissao", 150)),
            NovoBloco("Label29", "Finalidade", CampoElastico("FinalidadeEmissao", 150))),
        NovaLinha(
            NovoBloco("Label2", "Chave de acesso", NovoCampo("ChaveAcesso", 400)),
            NovoBloco("Label35", "Protocolo", CampoElastico("Protocolo", 120)),
            NovoBloco("Label36", "Recibo", CampoElastico("Recibo", 120)),
            BlocoAlinhado("FinalidadeEmissao", NovoCampo("CmdNotaRef", 150))),
        NovaLinha(
            NovoBloco("", "", CampoElastico("Contigencia", 300))))

    Public Shared ReadOnly TituloNota As String() = {"Label5", "TxtStatus"}

    Public Shared ReadOnly ClienteOperacao As GrupoLeiaute = NovoGrupo("Cliente e operação",
        NovaLinha(
            NovoBloco("Label7", "Cliente", NovoCampo("CodCliente", 80), CampoElastico("NomeCliente", 260, 2)),
            NovoBloco("Label6", "Vendedor", NovoCampo("CodVendedor", 70), CampoElastico("NomeVendedor", 180)),
            NovoBloco("", "", CampoElastico("CmdBuscaPedido", 150))),
        NovaLinha(
            NovoBloco("Label43", "Tipo de operação", NovoCampo("TipoOperacao", 150)),
            NovoBloco("Label44", "Destino da operação", NovoCampo("DestinoOperacao", 200)),
            NovoBloco("Label4", "Natureza da operação", CampoElastico("Natureza", 250)),
            NovoBloco("", "", NovoCampo("OperacaoNatureza")),
            NovoBloco("", "", NovoCampo("UsarPrecoCusto"))))

    Public Shared ReadOnly TituloCliente As String() = {"Label26", "ExibeNumeroPedido", "CmdVales"}

    Public Shared ReadOnly Item As GrupoLeiaute = NovoGrupo("Itens da nota",
        NovaLinha(
            NovoBloco("Label8", "Produto ou serviço", NovoCampo("CodProduto", 80), CampoElastico("NomeProduto", 220)),
            NovoBloco("Label10", "Unidade", NovoCampo("Unidade", 70)),
            NovoBloco("Label11", "Com", NovoCampo("TxtCom", 50)),
            NovoBloco("Label12", "Quant.", NovoCampo("TxtQuantidade", 75)),
            NovoBloco("Label13", "Valor unit.", NovoCampo("TxtValorUnitario", 95)),
            NovoBloco("Label14", "Valor total", NovoCampo("TxtValorTotal", 100)),
            NovoBloco("Label15", "CFOP", NovoCampo("TxtCfop", 120)),
            NovoBloco("Label47", "IPI dev.", NovoCampo("IPIDevolucao", 70)),
            NovoBloco("LBOC", "OC", NovoCampo("OC", 80)),
            NovoBloco("Label42", "Item OC", NovoCampo("ItemOC", 60)),
            NovoBloco("", "", NovoCampo("CmdLancarProduto", 100))))

    Public Shared ReadOnly TituloItens As String() = {"CmdAjustarValores", "CmdExcluirItem"}

    Public Shared ReadOnly Totais As GrupoLeiaute = NovoGrupo("Totais da nota",
        NovaLinha(
            NovoBloco("Label16", "Produtos", CampoElastico("TxtTotalProdutos", 80)),
            NovoBloco("Label17", "Descontos", CampoElastico("TxtDescontos", 80)),
            NovoBloco("Label27", "Frete", CampoElastico("Frete", 80)),
            NovoBloco("Label25", "Seguro", CampoElastico("Seguro", 80)),
            NovoBloco("Label18", "Outras desp.", CampoElastico("OutrasDespesas", 80)),
            NovoBloco("Label19", "Base ICMS", CampoElastico("TxtBaseCalculoIcms", 80)),
            NovoBloco("Label20", "Valor ICMS", CampoElastico("TxtValorIcms", 80)),
            NovoBloco("Label22", "Base ST", CampoElastico("TxtBaseCalculoSubst", 80)),
            NovoBloco("Label21", "Valor ST", CampoElastico("TxtValorIcmsSubst", 80)),
            NovoBloco("Label50", "FCP ST", CampoElastico("FCPST", 80)),
            NovoBloco("Label49", "Desonerado", CampoElastico("TotalIcmsDesoneracao", 80))),
        NovaLinha(
            NovoBloco("Label33", "Base PIS", CampoElastico("BaseCalculoPis", 80)),
            NovoBloco("Label32", "Valor PIS", CampoElastico("TotalPis", 80)),
            NovoBloco("Label34", "Base COFINS", CampoElastico("BaseCalculoCofins", 80)),
            NovoBloco("Label31", "Valor COFINS", CampoElastico("TotalConfins", 80)),
            NovoBloco("Label37", "Base IPI", CampoElastico("BaseCalculoIPI", 80)),
            NovoBloco("Label30", "Valor IPI", CampoElastico("totalipi", 80)),
            NovoBloco("Label48", "IPI devolvido", CampoElastico("TotalIPDevolucao", 80)),
            NovoBloco("Label55", "Base IBS/CBS", CampoElastico("VBaseIbsCbs", 80)),
            NovoBloco("Label53", "IBS", CampoElastico("VIbs", 80)),
            NovoBloco("Label54", "CBS", CampoElastico("VCBS", 80)),
            NovoBloco("Label51", "IS", CampoElastico("VIS", 80))),
        NovaLinha(
            NovoBloco("LbTotalDifal", "Base cálculo DIFAL", NovoCampo("TotalDifal", 110)),
            NovoBloco("LBIcmsDestino", "Valor DIFAL", NovoCampo("IcmsDest", 110)),
            NovoBloco("LBFCP", "Valor FCP", NovoCampo("FCP", 110))))

    Public Shared ReadOnly TituloTotais As String() = {"CmdVerDifal"}

    Public Shared ReadOnly BotoesAltos As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "CmdBuscaPedido"}

    Public Shared ReadOnly SempreVisiveis As String() = {
        "LbTotalDifal", "TotalDifal", "LBIcmsDestino", "IcmsDest", "LBFCP", "FCP"}

    Public Shared ReadOnly TotalDaNota As BlocoLeiaute =
        NovoBloco("Label23", "Total da nota", NovoCampo("TxtTotalNota"))

    ' Numéricos sempre centralizados no campo; os demais ficam à esquerda.
    Private Shared ReadOnly Numericos As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "NumeroNota", "CodCliente", "CodVendedor", "CodProduto",
        "TxtCom", "TxtQuantidade", "TxtValorUnitario", "TxtValorTotal",
        "IPIDevolucao", "OC", "ItemOC", "ExibeNumeroPedido", "SaidaHora"}

    Private Shared ReadOnly CoresDosGrupos As New Dictionary(Of String, Tom) From {
        {"Nota", New Tom(CorAzul, Color.FromArgb(235, 243, 252), Color.FromArgb(17, 82, 156))},
        {"SEFAZ", New Tom(CorVerde, CorVerdeFundo, CorVerdeTexto)},
        {"Documentos", New Tom(Color.FromArgb(214, 137, 16), Color.FromArgb(253, 246, 232), Color.FromArgb(160, 84, 6))}}

    Public Shared ReadOnly Acoes As String()() = {
        New String() {"", "CmdConfirmaNota"},
        New String() {"Nota", "CmdNovo", "CmdPesquisaNota"},
        New String() {"SEFAZ", "CMDConsultaNfe", "CmdConsultaStatusdoServico", "CmdHistoricoNFE", "CmdBuscaContigencia"},
        New String() {"Documentos", "CmdDanfe", "CmdCartaCorrecao", "CmdEnviaEmailCancelamento", "CmdDevolucaoXML"}}

    Public Shared ReadOnly Ocultos As String() = {
        "Modelo", "Label41", "Label45", "TipoAtendimento", "Label40", "Consumidor",
        "GroupBox1", "PesquisarFornecedor", "WebBrowser1", "MD5", "CFOPPadrao",
        "ArquivoContigencia", "Assinar", "CodPro", "LinhaAtual", "NumeroPedido",
        "TxtInformacoesComplementares", "Label24", "CodigoNota", "Label9",
        "Label52", "TextBox2", "Codigo_Imposto", "NumeroVales", "Label46",
        "VendedorImprimir",
        "CalculaDifalPorDentro", "AlteraBase", "LBIcmsOrigem", "IcmsOrigem"}

    Public Shared ReadOnly Textos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"CmdConfirmaNota", "Dados p/ finalizar"},
        {"CmdNovo", "Novo lançamento"},
        {"CmdPesquisaNota", "Pesquisar nota"},
        {"CmdVerDifal", "Ver situação / gerar DIFAL"},
        {"CMDConsultaNfe", "Consultar NF-e"},
        {"CmdConsultaStatusdoServico", "Status do serviço"},
        {"CmdHistoricoNFE", "Histórico da NF-e"},
        {"CmdBuscaContigencia", "Buscar em contingência"},
        {"CmdDanfe", "Visualizar DANFE"},
        {"CmdCartaCorrecao", "Carta de correção"},
        {"CmdEnviaEmailCancelamento", "E-mail de cancelamento"},
        {"CmdDevolucaoXML", "Devolução por XML"},
        {"CmdNotaRef", "Doc. referenciado"},
        {"CmdBuscaPedido", "Buscar pedido"},
        {"CmdVales", "Buscar vales"},
        {"CmdExcluirItem", "Excluir item"},
        {"CmdAjustarValores", "Ajustar valores"},
        {"CmdLancarProduto", "Lançar"},
        {"UsarPrecoCusto", "Usar preço de custo"},
        {"CalculaDifalPorDentro", "Calcular DIFAL por dentro"},
        {"AlteraBase", "Deduzir o ICMS da venda no cálculo do ICMS ST"},
        {"Label5", "Situação"},
        {"Label26", "Nº do pedido"}}

    ''' <summary>Todo nome de controle que compõe o leiaute.</summary>
    Public Shared Function NomesMapeados() As HashSet(Of String)
        Dim nomes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From
            {"MenuStrip1", Grade, Logo}
        For Each bloco In {Nota, ClienteOperacao, Item, Totais}.SelectMany(Function(g) g.Linhas).Concat(
            {New BlocoLeiaute() {TotalDaNota}})
            For Each d In bloco
                If d.Rotulo <> "" Then nomes.Add(d.Rotulo)
                For Each c In d.Campos
                    nomes.Add(c.Nome)
                Next
            Next
        Next
        For Each a In Acoes
            For Each n In a.Skip(1)
                nomes.Add(n)
            Next
        Next
        For Each n In TituloNota.Concat(TituloCliente).Concat(TituloItens).Concat(TituloTotais).Concat(Ocultos)
            nomes.Add(n)
        Next
        Return nomes
    End Function

    ''' <summary>Ponto de entrada: dá ao formulário a cara de tela já desenhada.</summary>
    Public Shared Sub Aplicar(f As Form)
        If f Is Nothing Then Return
        Dim tela As New TelaNota(f)
        tela.Montar()
    End Sub

    ''' <summary>Visibilidade própria do controle, sem olhar os ancestrais.</summary>
    Friend Shared Function VisivelProprio(c As Control) As Boolean
        If c Is Nothing Then Return False
        If _getState IsNot Nothing Then
            Try
                Return CBool(_getState.Invoke(c, New Object() {2}))
            Catch ex As Exception
            End Try
        End If
        Return c.Visible
    End Function

    Private Shared ReadOnly _getState As MethodInfo = GetType(Control).GetMethod(
        "GetState", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Type() {GetType(Integer)}, Nothing)

    Private Shared Function Mistura(a As Color, b As Color, pesoA As Single) As Color
        Return Color.FromArgb(CInt(a.R * pesoA + b.R * (1 - pesoA)), CInt(a.G * pesoA + b.G * (1 - pesoA)), CInt(a.B * pesoA + b.B * (1 - pesoA)))
    End Function

#Region "Montagem visual"

    Private Class FiltroRodaLista
        Implements IMessageFilter

        Private ReadOnly _pagina As ScrollableControl

        Public Sub New(pagina As ScrollableControl)
            _pagina = pagina
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            ' 522 = WM_MOUSEWHEEL.
            If m.Msg <> &H20A Then Return False
            Dim combo = TryCast(Control.FromChildHandle(m.HWnd), ComboBox)
            If combo Is Nothing OrElse combo.Focused OrElse combo.DroppedDown _
                    OrElse Not _pagina.Contains(combo) Then Return False

            Dim giros As Integer = CInt((m.WParam.ToInt64() >> 16) And &HFFFF)
            If giros > 32767 Then giros -= 65536
            Dim posicao As Point = _pagina.AutoScrollPosition
            _pagina.AutoScrollPosition = New Point(0 - posicao.X, Math.Max(0, 0 - posicao.Y - giros))
            Return True
        End Function
    End Class

    Private Class BlocoTela
        Inherits Panel

        Public Rotulo As Label
        Public ReadOnly Campos As New List(Of Control)
        Public ReadOnly Minimos As New Dictionary(Of Control, Integer)
        Public ReadOnly Pesos As New Dictionary(Of Control, Integer)
        Public ReadOnly Altos As New HashSet(Of Control)
        Public HCampoPadrao As Integer
        Public ReservaRotulo As Boolean
        Public AlinhaCom As Control

        Public Sub New()
            BackColor = Color.Transparent
            Margin = Padding.Empty
        End Sub

        Public Function TemAlgoVisivel() As Boolean
            For Each c In Campos
                If VisivelProprio(c) Then
                    If Rotulo IsNot Nothing OrElse Not TypeOf c Is Label OrElse Not String.IsNullOrWhiteSpace(c.Text) Then Return True
                End If
            Next
            Return False
        End Function

        Public ReadOnly Property PesoElastico As Integer
            Get
                Dim total = 0
                For Each c In Campos
                    If VisivelProprio(c) AndAlso Pesos.ContainsKey(c) Then total += Pesos(c)
                Next
                Return total
            End Get
        End Property

        Public Sub Encolhe()
            For Each p In Minimos
                p.Key.Width = p.Value
            Next
            If AlinhaCom IsNot Nothing AndAlso Campos.Count > 0 Then Campos(0).Width = AlinhaCom.Width
        End Sub

        Public Sub Estica(porPeso As Integer, resto As Integer)
            Dim ultimo As Control = Nothing
            For Each c In Campos
                If VisivelProprio(c) AndAlso Pesos.ContainsKey(c) Then ultimo = c
            Next
            For Each c In Campos
                If VisivelProprio(c) AndAlso Pesos.ContainsKey(c) Then
                    c.Width = c.Width + (porPeso * Pesos(c) + If(c Is ultimo, resto, 0))
                End If
            Next
        End Sub

        Public Sub Medir(esc As Single, hRotulo As Integer)
            Dim gap = CInt(6 * esc)
            Dim visiveis = Campos.Where(Function(c) VisivelProprio(c)).ToList()
            Dim hCampo = 0
            For Each c In visiveis
                hCampo = Math.Max(hCampo, If(Altos.Contains(c), HCampoPadrao, c.Height))
            Next
            Dim topo = If(Rotulo IsNot Nothing OrElse ReservaRotulo, hRotulo + CInt(2 * esc), 0)
            Dim x = 0
            For Each c In visiveis
                If Altos.Contains(c) Then
                    c.SetBounds(x, 0, c.Width, topo + hCampo)
                Else
                    c.Location = New Point(x, topo + (hCampo - c.Height) \ 2)
                End If
                x += c.Width + gap
            Next
            Dim largura = Math.Max(x - gap, 0)
            If Rotulo IsNot Nothing Then
                largura = Math.Max(largura, TextRenderer.MeasureText(Rotulo.Text, Rotulo.Font).Width + 2)
                Rotulo.SetBounds(0, 0, largura, hRotulo)
            End If
            Me.Size = New Size(largura, topo + hCampo)
        End Sub
    End Class

    Private Class CartaoTela
        Inherits Panel

        Public Titulo As String = ""
        Public FonteTitulo As Font
        Public ReadOnly Linhas As New List(Of List(Of BlocoTela))
        Public ReadOnly NoTitulo As New List(Of Control)
        Public Corpo As Control
        Public Lateral As Control
        Public LateralAlturaMinima As Integer
        Public TituloElastico As Control
        Public EsticaAte As Control
        Public Esc As Single = 1.0F
        Public HRotulo As Integer
        Public HTitulo As Integer
        ' Da última organização: o calhamaço de itens depende disto.
        Private _topoLinhas As Integer
        Private _fimLinhas As Integer

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = CorCartao
        End Sub

        Private ReadOnly Property Pad As Integer
            Get
                Return CInt(8 * Esc)
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using p As New Pen(CorBorda)
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
            If Titulo <> "" Then
                TextRenderer.DrawText(e.Graphics, Titulo, FonteTitulo, New Point(Pad, Pad - CInt(2 * Esc)), CorTexto)
            End If
        End Sub

        Public Function Organiza(largura As Integer) As Integer
            Dim gap = CInt(8 * Esc)
            Dim gapV = CInt(5 * Esc)
            Dim lat = VisivelProprio(Lateral)
            Dim larguraCorpo = largura - 2 * Pad - If(lat, Lateral.Width + gap, 0)
            Dim rodape = Pad - CInt(2 * Esc)
            Dim bottomTitulo As Integer = If(Titulo <> "", rodape + HTitulo, Pad)
            Dim meio = Pad + larguraCorpo

            ' Direita pra esquerda: cada um encosta no próximo; vazios não ganham espaço.
            For i = NoTitulo.Count - 1 To 0 Step -1
                Dim n = NoTitulo(i)
                If VisivelProprio(n) Then
                    meio -= n.Width
                    n.Location = New Point(meio, rodape + (HTitulo - n.Height) \ 2)
                    meio -= gap
                    bottomTitulo = Math.Max(bottomTitulo, n.Bottom)
                End If
            Next
            Dim y As Integer = If(Titulo <> "" OrElse NoTitulo.Count > 0, bottomTitulo + CInt(4 * Esc), Pad)

            _topoLinhas = y
            Dim fim = y
            For Each linha In Linhas
                Dim vigentes As New List(Of BlocoTela)
                For Each b In linha
                    If b.TemAlgoVisivel Then
                        vigentes.Add(b)
                    Else
                        b.Size = Size.Empty
                    End If
                Next
                If vigentes.Count = 0 Then Continue For

                For Each b In vigentes
                    b.Encolhe()
                    b.Medir(Esc, HRotulo)
                Next

                Dim largCampos = gap * (vigentes.Count - 1)
                Dim pesoTotal = 0
                For Each b In vigentes
                    largCampos += b.Width
                    pesoTotal += b.PesoElastico
                Next
                Dim sobra = larguraCorpo - largCampos
                If sobra > 0 AndAlso pesoTotal > 0 Then
                    Dim porPeso = sobra \ pesoTotal
                    Dim resto = sobra - porPeso * pesoTotal
                    Dim elastico As BlocoTela = Nothing
                    For Each b In vigentes
                        If b.PesoElastico > 0 Then elastico = b
                    Next
                    For Each b In vigentes
                        If b.PesoElastico = 0 Then Continue For
                        b.Estica(porPeso, If(b Is elastico, resto, 0))
                        b.Medir(Esc, HRotulo)
                    Next
                End If

                Dim x = Pad, alturaLinha = 0, ocupou As Boolean = False
                For Each b In vigentes
                    If ocupou AndAlso x + b.Width > Pad + larguraCorpo Then
                        y += alturaLinha + gapV
                        x = Pad : alturaLinha = 0
                    End If
                    b.Location = New Point(x, y)
                    x += b.Width + gap
                    alturaLinha = Math.Max(alturaLinha, b.Height)
                    ocupou = True
                Next
                y += alturaLinha : fim = y : y += gapV
            Next
            _fimLinhas = fim
            EsticaTitulo(gap)
            If lat Then fim = Math.Max(fim, Pad + LateralAlturaMinima)
            Return fim + Pad
        End Function

        Private Sub EsticaTitulo(gapH As Integer)
            If TituloElastico Is Nothing OrElse EsticaAte Is Nothing _
                    OrElse Not VisivelProprio(TituloElastico) OrElse Not VisivelProprio(EsticaAte) _
                    OrElse EsticaAte.Parent Is Nothing Then Return
            Dim inicio = EsticaAte.Left + If(EsticaAte.Parent Is Me, 0, EsticaAte.Parent.Left)
            Dim fim = TituloElastico.Right
            Dim minimo = CInt(120 * Esc)
            If fim - inicio < minimo Then Return
            TituloElastico.SetBounds(inicio, TituloElastico.Top, fim - inicio, TituloElastico.Height)
            Dim cursor = inicio - gapH
            For i = NoTitulo.IndexOf(TituloElastico) - 1 To 0 Step -1
                Dim n = NoTitulo(i)
                If VisivelProprio(n) Then
                    cursor -= n.Width : n.Left = cursor : cursor -= gapH
                End If
            Next
        End Sub

        ' A lateral e o corpo têm alturas próprias: o conteúdo influencia,
        ' mas não comanda o tamanho.
        Public Sub Acomoda()
            Dim gapV = CInt(5 * Esc)
            If Lateral IsNot Nothing AndAlso VisivelProprio(Lateral) Then
                Lateral.SetBounds(Width - Pad - Lateral.Width, Pad, Lateral.Width, Math.Max(LateralAlturaMinima, Height - 2 * Pad))
            End If
            If Corpo IsNot Nothing Then
                Dim corpoTopo = If(_fimLinhas > _topoLinhas, _fimLinhas + gapV, _topoLinhas)
                Corpo.SetBounds(Pad, corpoTopo, Width - 2 * Pad, Math.Max(CInt(60 * Esc), Height - corpoTopo - Pad))
            End If
        End Sub
    End Class

    Private Class GrupoAcoes
        Inherits Panel

        Public Subtitulo As Label
        Public ReadOnly Botoes As New List(Of Button)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using p As New Pen(ControlPaint.Dark(BackColor, 0.06F))
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub
    End Class

    Private Class PainelPagina
        Inherits Panel
        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
        End Sub
    End Class

    Private Class TelaNota
        Private ReadOnly _f As Form
        Private ReadOnly _todos As New Dictionary(Of String, Control)(StringComparer.OrdinalIgnoreCase)

        Private _esc As Single = 1.0F
        Private _fonteCampo, _fonteTitulo, _fonteSubtitulo, _fonteBotao, _fonteBotaoForte, _fonteTotal As Font
        Private _hCampo, _hRotulo, _hTitulo As Integer

        Private _pagina As PainelPagina
        Private _acoes, _ocultos As Panel
        Private _logo As PictureBox
        Private _cartaoNota, _cartaoCliente, _cartaoItens, _cartaoTotais As CartaoTela
        Private ReadOnly _colunaAcoes As New List(Of Control)
        Private _organizando, _pendente As Boolean

        Public Sub New(f As Form)
            _f = f
        End Sub

        Private Function Achar(nome As String) As Control
            Dim c As Control = Nothing
            _todos.TryGetValue(nome, c)
            Return c
        End Function

        Private Sub Colhe(raiz As Control)
            For Each c As Control In raiz.Controls
                If Not String.IsNullOrEmpty(c.Name) AndAlso Not _todos.ContainsKey(c.Name) Then _todos(c.Name) = c
                Colhe(c)
            Next
        End Sub

        Public Sub Montar()
            _f.Opacity = 0.0R
            _f.SuspendLayout()
            Colhe(_f)
            Dim menu = _f.Controls.OfType(Of MenuStrip)().FirstOrDefault()
            ' DPI medido na tela, não presumido.
            Using gr = _f.CreateGraphics()
                _esc = gr.DpiX / 96.0F
            End Using

            _fonteCampo = New Font("Segoe UI", 11.0F)
            _fonteTitulo = New Font("Segoe UI Semibold", 10.5F)
            _fonteSubtitulo = New Font("Segoe UI Semibold", 9.75F)
            _fonteBotao = New Font("Segoe UI", 9.75F)
            _fonteBotaoForte = New Font("Segoe UI Semibold", 11.0F)
            _fonteTotal = New Font("Segoe UI Semibold", 18.0F)
            Using t As New TextBox() With {.Font = _fonteCampo}
                _hCampo = t.PreferredHeight
            End Using
            _hRotulo = TextRenderer.MeasureText("Ág", _fonteCampo).Height
            _hTitulo = TextRenderer.MeasureText("Ág", _fonteTitulo).Height

            For Each p In Textos
                Dim c = Achar(p.Key)
                If c IsNot Nothing Then c.Text = p.Value
            Next
            _f.BackColor = CorFundo
            _pagina = New PainelPagina() With {.Name = "PnlRaiz", .Dock = DockStyle.Fill, .BackColor = CorFundo}
            _acoes = New Panel() With {.Name = "PnlAcoes", .Dock = DockStyle.Right,
                .Width = CInt(200 * _esc), .AutoScroll = True, .BackColor = Color.White}
            AddHandler _acoes.Paint, Sub(s As Object, e As PaintEventArgs)
                                         Using p As New Pen(CorBorda)
                                             e.Graphics.DrawLine(p, 0, 0, 0, _acoes.Height)
                                         End Using
                                     End Sub
            _ocultos = New Panel() With {.Name = "PnlOcultos", .Visible = False, .Size = Size.Empty}

            ' Objetos que o código ainda referencia, preservados num painel oculto.
            For Each n In Ocultos
                Dim c = Achar(n)
                If c IsNot Nothing Then c.Parent = _ocultos
            Next

            _cartaoNota = NovoCartao("CartaoNota", Nota.Titulo)
            AdicionaNoTitulo(_cartaoNota, TituloNota)
            AdicionaLinhas(_cartaoNota, Nota.Linhas, False)
            _cartaoNota.TituloElastico = Achar("TxtStatus")
            _cartaoNota.EsticaAte = Achar("FormaEmissao")

            _cartaoCliente = NovoCartao("CartaoCliente", ClienteOperacao.Titulo)
            AdicionaNoTitulo(_cartaoCliente, TituloCliente)
            AdicionaLinhas(_cartaoCliente, ClienteOperacao.Linhas, False)

            _cartaoItens = NovoCartao("CartaoItens", Item.Titulo)
            AdicionaNoTitulo(_cartaoItens, TituloItens)
            AdicionaLinhas(_cartaoItens, Item.Linhas, False)
            Dim g = TryCast(Achar(Grade), DataGridView)
            If g IsNot Nothing Then
                g.Dock = DockStyle.None
                g.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                g.Parent = _cartaoItens
                EstiloGrade(g)
                _cartaoItens.Corpo = g
            End If

            _cartaoTotais = NovoCartao("CartaoTotais", Totais.Titulo)
            AdicionaNoTitulo(_cartaoTotais, TituloTotais)
            AdicionaLinhas(_cartaoTotais, Totais.Linhas, True)
            _cartaoTotais.Lateral = MontaTotalDaNota()
            _cartaoTotais.LateralAlturaMinima = _cartaoTotais.Lateral.Height

            MontaAcoes()
            TrataNaoMapeados(menu)
            EstilosEspeciais()

            _pagina.Controls.AddRange(New Control() {_cartaoNota, _cartaoCliente, _cartaoItens, _cartaoTotais})
            _cartaoNota.TabIndex = 0 : _cartaoCliente.TabIndex = 1 : _cartaoItens.TabIndex = 2 : _cartaoTotais.TabIndex = 3
            _f.Controls.Add(_acoes)
            _f.Controls.Add(_pagina)
            _f.Controls.Add(_ocultos)
            _pagina.BringToFront()
            If menu IsNot Nothing Then menu.SendToBack() : _f.MainMenuStrip = menu
            _pagina.TabIndex = 0 : _acoes.TabIndex = 1

            AddHandler _pagina.ClientSizeChanged, Sub(s As Object, e As EventArgs) Organiza()
            AddHandler _acoes.ClientSizeChanged, Sub(s As Object, e As EventArgs) OrganizaAcoes()
            ' A correção vale para toda UI que esteja em execução.
            Dim filtroRoda As New FiltroRodaLista(_pagina)
            Application.AddMessageFilter(filtroRoda)
            AddHandler _f.FormClosed, Sub(s As Object, e As FormClosedEventArgs) Application.RemoveMessageFilter(filtroRoda)
            _f.FormBorderStyle = FormBorderStyle.Sizable : _f.StartPosition = FormStartPosition.CenterScreen
            _f.MaximizeBox = True

            AddHandler _f.Shown, Sub(s As Object, e As EventArgs)
                                     _f.MinimumSize = New Size(CInt(900 * _esc), CInt(560 * _esc))
                                     _f.WindowState = FormWindowState.Maximized
                                     Organiza() : OrganizaAcoes()
                                     _f.Opacity = 1.0R
                                 End Sub

            _f.ResumeLayout(True)
            Organiza()
            OrganizaAcoes()
        End Sub

        Private Function NovoCartao(nome As String, titulo As String) As CartaoTela
            Return New CartaoTela() With {.Name = nome, .Titulo = titulo, .FonteTitulo = _fonteTitulo,
                .Esc = _esc, .HRotulo = _hRotulo, .HTitulo = _hTitulo}
        End Function

        ' O que mora na altura do título não passa por layout de campos.
        Private Sub AdicionaNoTitulo(cartao As CartaoTela, nomes As String())
            For Each n In nomes
                Dim c = Achar(n)
                If c Is Nothing Then Continue For
                c.Dock = DockStyle.None : c.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                Dim btn = TryCast(c, Button), lb = TryCast(c, Label)
                If btn IsNot Nothing Then
                    EstiloDoBotao(btn)
                    ' A largura segue o que o rótulo pede.
                    btn.Size = New Size(TextRenderer.MeasureText(btn.Text, btn.Font).Width + CInt(28 * _esc),
                        _hCampo + CInt(2 * _esc))
                ElseIf Numericos.Contains(n) Then
                    PreparaCampo(c, 100, True)
                ElseIf lb IsNot Nothing Then
                    lb.AutoSize = False : lb.AutoEllipsis = True : lb.BorderStyle = BorderStyle.None
                    If n = "TxtStatus" Then
                        lb.Font = New Font("Segoe UI Semibold", 11.0F)
                        lb.TextAlign = ContentAlignment.MiddleCenter
                        lb.Size = New Size(CInt(320 * _esc), _hCampo)
                    Else
                        lb.Font = _fonteCampo : lb.ForeColor = CorRotulo : lb.BackColor = Color.Transparent
                        lb.TextAlign = ContentAlignment.MiddleRight
                        lb.Size = New Size(TextRenderer.MeasureText(lb.Text, lb.Font).Width + CInt(4 * _esc), _hCampo)
                    End If
                Else
                    PreparaCampo(c, 100, Numericos.Contains(c.Name))
                End If
                c.Parent = cartao : cartao.NoTitulo.Add(c)
                AddHandler c.VisibleChanged, AddressOf PedeOrganizar
            Next
        End Sub

        Private Sub AdicionaLinhas(cartao As CartaoTela, linhas As List(Of BlocoLeiaute()), numericos As Boolean)
            For Each linha In linhas
                Dim reserva = linha.Any(Function(d) d.Rotulo <> "")
                Dim celulas As New List(Of BlocoTela)
                For Each d In linha
                    Dim b = CriaBloco(d, numericos)
                    b.ReservaRotulo = reserva AndAlso b.Rotulo Is Nothing
                    b.TabIndex = cartao.Controls.Count
                    b.Parent = cartao : celulas.Add(b)
                Next
                cartao.Linhas.Add(celulas)
            Next
        End Sub

        Private Function CriaBloco(d As BlocoLeiaute, centralizaTudo As Boolean) As BlocoTela
            Dim b As New BlocoTela() With {.HCampoPadrao = _hCampo + CInt(2 * _esc)}
            If d.Rotulo <> "" Then
                Dim l = TryCast(Achar(d.Rotulo), Label)
                If l IsNot Nothing Then
                    If d.Texto <> "" Then l.Text = d.Texto
                    l.Visible = True : l.AutoSize = False : l.AutoEllipsis = True
                    l.Font = _fonteCampo : l.ForeColor = CorRotulo
                    l.BackColor = Color.Transparent
                    l.TextAlign = ContentAlignment.BottomLeft
                    l.Parent = b : b.Rotulo = l
                End If
            End If
            If d.AlinhaCom <> "" Then b.AlinhaCom = Achar(d.AlinhaCom)
            Dim i = 0
            For Each c As CampoLeiaute In d.Campos
                Dim ctl = Achar(c.Nome)
                If ctl Is Nothing Then Continue For
                ctl.Dock = DockStyle.None : ctl.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                PreparaCampo(ctl, c.Largura, centralizaTudo OrElse Numericos.Contains(ctl.Name))
                If c.Elastico Then b.Minimos(ctl) = ctl.Width : b.Pesos(ctl) = Math.Max(c.Peso, 1)
                If BotoesAltos.Contains(ctl.Name) Then b.Altos.Add(ctl)
                ctl.Parent = b : ctl.TabIndex = i : i += 1 : b.Campos.Add(ctl)
                AddHandler ctl.VisibleChanged, AddressOf PedeOrganizar
            Next
            Return b
        End Function

        Private Sub PreparaCampo(c As Control, largura As Integer, numerico As Boolean)
            Dim ls = If(largura > 0, CInt(largura * _esc), c.Width)
            If TypeOf c Is Button Then
                EstiloDoBotao(CType(c, Button))
                c.Size = New Size(ls, _hCampo + CInt(2 * _esc))
            ElseIf TypeOf c Is CheckBox Then
                c.Font = _fonteCampo : c.ForeColor = CorTexto : c.BackColor = Color.Transparent
                CType(c, CheckBox).AutoSize = True
            ElseIf TypeOf c Is Label Then
                Dim l = CType(c, Label)
                l.Font = _fonteCampo : l.ForeColor = CorTexto : l.AutoSize = False : l.AutoEllipsis = True
                l.BorderStyle = BorderStyle.FixedSingle
                l.BackColor = CorSomenteLeitura
                l.TextAlign = If(numerico, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft)
                l.Size = New Size(ls, _hCampo)
            Else
                c.Font = _fonteCampo : c.Width = ls
                Dim tb = TryCast(c, TextBox)
                If tb IsNot Nothing Then
                    tb.BorderStyle = BorderStyle.FixedSingle
                    If numerico Then tb.TextAlign = HorizontalAlignment.Center
                    If tb.ReadOnly Then tb.BackColor = CorSomenteLeitura
                End If
                Dim mt = TryCast(c, MaskedTextBox)
                If mt IsNot Nothing Then
                    If numerico Then mt.TextAlign = HorizontalAlignment.Center
                End If
            End If
        End Sub

        Private Function MontaTotalDaNota() As Control
            Dim p As New Panel() With {.Name = "PnlTotalNota", .BackColor = CorVerdeFundo,
                .Width = CInt(190 * _esc)}
            Dim rotulo = TryCast(Achar(TotalDaNota.Rotulo), Label)
            Dim campo = Achar(TotalDaNota.Campos(0).Nome)
            Dim gap = CInt(8 * _esc)
            Dim hQuadro = TextRenderer.MeasureText("0,00", _fonteTotal).Height

            If rotulo IsNot Nothing Then
                rotulo.Text = TotalDaNota.Texto : rotulo.Visible = True : rotulo.AutoSize = False
                rotulo.Font = _fonteBotaoForte : rotulo.ForeColor = CorVerdeTexto
                rotulo.BackColor = Color.Transparent
                rotulo.TextAlign = ContentAlignment.MiddleCenter : rotulo.Parent = p
            End If
            If campo IsNot Nothing Then
                campo.Dock = DockStyle.None : campo.Font = _fonteTotal
                campo.ForeColor = CorVerdeTexto : campo.BackColor = CorVerdeFundo
                Dim tb = TryCast(campo, TextBox)
                If tb IsNot Nothing Then
                    tb.BorderStyle = BorderStyle.None : tb.TextAlign = HorizontalAlignment.Center
                    Dim formatando = False
                    AddHandler tb.TextChanged, Sub(s As Object, e As EventArgs)
                                                   If formatando OrElse tb.Text.Contains(".") Then Return
                                                   Dim valor As Decimal
                                                   If Decimal.TryParse(tb.Text, NumberStyles.Number,
                                                           Globalization.CultureInfo.CurrentCulture, valor) Then
                                                       Dim formatado = valor.ToString("#,##0.00", Globalization.CultureInfo.CurrentCulture)
                                                       If formatado <> tb.Text Then
                                                           formatando = True
                                                           Try : tb.Text = formatado : Finally : formatando = False : End Try
                                                       End If
                                                   End If
                                               End Sub
                End If
                campo.Parent = p
            End If
            Dim bottom = _hRotulo + CInt(2 * _esc) + hQuadro
            p.Height = bottom + 2 * gap
            AddHandler p.Resize, Sub(s As Object, e As EventArgs)
                                     Dim centro = Math.Max(gap, (p.Height - bottom) \ 2)
                                     If rotulo IsNot Nothing Then rotulo.SetBounds(gap, centro, p.Width - 2 * gap, _hRotulo)
                                     If campo IsNot Nothing Then campo.SetBounds(gap, centro + _hRotulo + CInt(2 * _esc), p.Width - 2 * gap, hQuadro)
                                 End Sub
            p.Parent = _cartaoTotais
            Return p
        End Function


        Private Sub MontaAcoes()
            _logo = TryCast(Achar(Logo), PictureBox)
            If _logo IsNot Nothing Then
                _logo.SizeMode = PictureBoxSizeMode.Zoom : _logo.BackColor = Color.White
                _logo.Parent = _acoes
            End If

            For Each Grupo In Acoes
                Dim g As GrupoAcoes = Nothing
                If Grupo(0) <> "" Then
                    Dim tom As Tom = Nothing
                    If Not CoresDosGrupos.TryGetValue(Grupo(0), tom) Then tom = TomNeutro
                    g = New GrupoAcoes() With {.Name = "GrupoAcoes" & Grupo(0), .BackColor = tom.Fundo}
                    g.Subtitulo = New Label() With {.Text = Grupo(0), .Font = _fonteSubtitulo,
                        .ForeColor = tom.Texto, .AutoSize = False, .BackColor = Color.Transparent,
                        .TextAlign = ContentAlignment.MiddleLeft}
                    g.Subtitulo.Parent = g : g.Parent = _acoes : g.TabIndex = _acoes.Controls.Count
                    _colunaAcoes.Add(g)
                End If
                For Each n In Grupo.Skip(1)
                    Dim b = TryCast(Achar(n), Button)
                    If b Is Nothing Then Continue For
                    EstiloDoBotao(b, g IsNot Nothing)
                    b.Dock = DockStyle.None : b.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    If g IsNot Nothing Then
                        b.Parent = g : b.TabIndex = g.Controls.Count : g.Botoes.Add(b)
                    Else
                        b.Parent = _acoes : b.TabIndex = _acoes.Controls.Count : _colunaAcoes.Add(b)
                    End If
                    AddHandler b.VisibleChanged, Sub(s As Object, e As EventArgs) OrganizaAcoes()
                Next
            Next
        End Sub

        ' Controle do Designer que não consta na tabela: preservado num quadro.
        Private Sub TrataNaoMapeados(menu As MenuStrip)
            Dim soltos = _f.Controls.Cast(Of Control)().Where(Function(c) c IsNot menu AndAlso c IsNot _ocultos).ToList()
            If soltos.Count = 0 Then Return
            Dim linha = soltos.Select(Function(c) NovoBloco("", "", NovoCampo(c.Name))).ToArray()
            AdicionaLinhas(_cartaoNota, New List(Of BlocoLeiaute()) From {linha}, False)
        End Sub

#Region "Estilos"

        Private Sub EstilosEspeciais()
            Dim lbStatus = TryCast(Achar("TxtStatus"), Label)
            If lbStatus IsNot Nothing Then
                AddHandler lbStatus.TextChanged, Sub(s As Object, e As EventArgs) CorDaSituacao(lbStatus)
                CorDaSituacao(lbStatus)
            End If
            Dim lbContigencia = TryCast(Achar("Contigencia"), Label)
            If lbContigencia IsNot Nothing Then
                lbContigencia.BorderStyle = BorderStyle.None : lbContigencia.BackColor = Color.Transparent
                lbContigencia.ForeColor = CorAviso
                lbContigencia.Font = New Font("Segoe UI Semibold", 11.0F)
                lbContigencia.TextAlign = ContentAlignment.MiddleLeft
                AddHandler lbContigencia.TextChanged, AddressOf PedeOrganizar
            End If
            ' Não carrega moldura nem cor de campo.
            Dim op = TryCast(Achar("OperacaoNatureza"), Label)
            If op IsNot Nothing Then
                op.BorderStyle = BorderStyle.None : op.BackColor = Color.Transparent : op.ForeColor = CorRotulo
                op.AutoSize = True : op.MaximumSize = New Size(CInt(160 * _esc), 0)
                AddHandler op.TextChanged, AddressOf PedeOrganizar
            End If
            ' Os campos do DIFAL ficam sempre visíveis.
            For Each n In SempreVisiveis
                Dim c = Achar(n)
                If c Is Nothing Then Continue For
                c.Visible = True
                AddHandler c.VisibleChanged, Sub(s As Object, e As EventArgs)
                                                 If c.IsDisposed OrElse c.Disposing _
                                                     OrElse _f.IsDisposed OrElse _f.Disposing Then Return
                                                 If Not VisivelProprio(c) Then c.Visible = True
                                             End Sub
                Dim l = TryCast(c, Label)
                If l IsNot Nothing AndAlso Not n.StartsWith("L", StringComparison.OrdinalIgnoreCase) Then
                    AddHandler l.TextChanged, Sub(s As Object, e As EventArgs)
                                                  If String.IsNullOrWhiteSpace(l.Text) Then l.Text = "0,00"
                                              End Sub
                    If String.IsNullOrWhiteSpace(l.Text) OrElse l.Text = l.Name OrElse l.Text = "Total DIFAL" Then l.Text = "0,00"
                End If
            Next
        End Sub

        ' À prova de caixa: compara sempre em maiúsculas.
        Private Shared Sub CorDaSituacao(status As Label)
            Dim v = If(status.Text, "").ToUpperInvariant()
            If v.Contains("AUTORIZ") Then
                status.BackColor = CorVerdeFundo : status.ForeColor = CorVerdeTexto
            ElseIf v.Contains("CANCEL") OrElse v.Contains("DENEG") OrElse v.Contains("REJEI") Then
                status.BackColor = CorVermelhoFundo : status.ForeColor = CorVermelho
            Else
                status.BackColor = CorAzulFundo : status.ForeColor = CorAzul
            End If
        End Sub

        Private Sub EstiloDoBotao(btn As Button, Optional emGrupo As Boolean = False)
            Dim a As Acao
            Dim tom = If(AcaoDoBotao.TryGetValue(btn.Name, a), Tons(a), TomNeutro)
            EstiloBotao(btn, tom, Solidos.Contains(btn.Name), If(emGrupo, Color.White, tom.Fundo))
        End Sub

        Private Sub EstiloBotao(btn As Button, tom As Tom, solido As Boolean, fundo As Color)
            btn.FlatStyle = FlatStyle.Flat : btn.UseVisualStyleBackColor = False
            btn.FlatAppearance.BorderSize = 1 : btn.Cursor = Cursors.Hand
            If solido Then
                btn.BackColor = tom.Cor : btn.ForeColor = Color.White
                btn.FlatAppearance.BorderColor = tom.Cor
                btn.FlatAppearance.MouseOverBackColor = ControlPaint.Dark(tom.Cor, 0.05F)
                btn.Font = _fonteBotaoForte
            Else
                btn.BackColor = fundo : btn.ForeColor = tom.Texto
                btn.FlatAppearance.BorderColor = Mistura(tom.Cor, fundo, 0.45F)
                btn.FlatAppearance.MouseOverBackColor = Mistura(tom.Cor, fundo, 0.12F)
                btn.Font = _fonteBotao
            End If
        End Sub

        Private Sub EstiloGrade(g As DataGridView)
            g.BorderStyle = BorderStyle.None : g.BackgroundColor = Color.White
            g.GridColor = Color.FromArgb(227, 231, 237) : g.EnableHeadersVisualStyles = False
            g.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            g.ColumnHeadersDefaultCellStyle.BackColor = CorSomenteLeitura
            g.ColumnHeadersDefaultCellStyle.ForeColor = CorTexto
            g.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI Semibold", 9.0F)
            g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            g.ColumnHeadersHeight = CInt(30 * _esc)
            g.DefaultCellStyle.Font = New Font("Segoe UI", 9.75F)
            g.DefaultCellStyle.SelectionBackColor = Color.FromArgb(220, 235, 251)
            g.DefaultCellStyle.SelectionForeColor = CorTexto
            g.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(247, 249, 252)
            g.RowTemplate.Height = CInt(25 * _esc)
            For Each col As DataGridViewColumn In g.Columns
                Dim min = TextRenderer.MeasureText(col.HeaderText, g.ColumnHeadersDefaultCellStyle.Font).Width + CInt(14 * _esc)
                If col.Width < min Then col.Width = min
            Next
        End Sub

#End Region

        Private Sub PedeOrganizar(sender As Object, e As EventArgs)
            If _organizando OrElse _pendente Then Return
            If _f.IsHandleCreated Then
                _pendente = True
                _f.BeginInvoke(New MethodInvoker(
                    Sub()
                        _pendente = False
                        Organiza()
                    End Sub))
            Else
                Organiza()
            End If
        End Sub

        ' As barras de rolagem encolhem ou esticam o que sobra, e por isso a
        ' organização converge por tentativas: repete até o tamanho sossegar.
        Private Sub Organiza()
            If _organizando OrElse _pagina Is Nothing Then Return
            _organizando = True
            Try
                For tentativa = 1 To 3
                    Dim antes = _pagina.ClientSize
                    OrganizaUmaVez()
                    If _pagina.ClientSize = antes Then Exit For
                Next
            Finally
                _organizando = False
            End Try
        End Sub

        Private Sub OrganizaUmaVez()
            Try
                _pagina.SuspendLayout()
                ' 6px de respiro nos quatro lados.
                Dim pad = CInt(6 * _esc), gap = CInt(6 * _esc), coluna = CInt(160 * _esc)
                Dim largura = Math.Max(_pagina.ClientSize.Width - 2 * pad, CInt(560 * _esc))
                Dim off = _pagina.AutoScrollPosition
                Dim y As Integer = pad

                ' Altura é consequência: cada cartão dá o que precisa.
                For Each c In {_cartaoNota, _cartaoCliente}
                    Dim h = c.Organiza(largura)
                    c.SetBounds(pad + off.X, y + off.Y, largura, h) : c.Acomoda() : c.Invalidate()
                    y += h + gap
                Next

                ' A grade fica com o espaço que sobra.
                Dim totH = _cartaoTotais.Organiza(largura)
                Dim topoItens = _cartaoItens.Organiza(largura)
                Dim itensH = topoItens + gap
                Dim restante = _pagina.ClientSize.Height - y - pad - totH - gap
                Dim maiorPeso = Math.Max(itensH + coluna, restante)
                _cartaoItens.SetBounds(pad + off.X, y + off.Y, largura, maiorPeso)
                _cartaoItens.Acomoda() : _cartaoItens.Invalidate()
                y += maiorPeso + gap

                _cartaoTotais.SetBounds(pad + off.X, y + off.Y, largura, totH)
                _cartaoTotais.Acomoda() : _cartaoTotais.Invalidate()
                y += totH
                ' A rolagem horizontal nunca sai silenciosa quando a largura aperta.
                Dim apertou = largura + 2 * pad > _pagina.ClientSize.Width
                _pagina.AutoScrollMinSize = New Size(If(apertou, largura + 2 * pad, 0), y + pad)
            Finally
                _pagina.ResumeLayout(True)
            End Try
        End Sub

        Private Sub OrganizaAcoes()
            If _acoes Is Nothing Then Return
            Dim pad = CInt(8 * _esc), gap = CInt(8 * _esc), gapG = CInt(8 * _esc)
            Dim area = _acoes.ClientSize, largura = area.Width - 2 * pad

            Dim off = _acoes.AutoScrollPosition, y As Integer = pad
            If _logo IsNot Nothing AndAlso VisivelProprio(_logo) Then
                Dim h = CInt(largura * 0.42)
                _logo.SetBounds(pad + off.X, y + off.Y, largura, h)
                y += h + gapG
            End If

            For Each c In _colunaAcoes
                Dim b = TryCast(c, Button)
                If b IsNot Nothing Then
                    If Not VisivelProprio(b) Then Continue For
                    b.SetBounds(pad + off.X, y + off.Y, largura, CInt(46 * _esc))
                    y += b.Height + gapG
                    Continue For
                End If
                Dim g = CType(c, GrupoAcoes)
                Dim visiveis = g.Botoes.Where(Function(bt) VisivelProprio(bt)).ToList()
                If visiveis.Count = 0 Then g.Size = Size.Empty : Continue For
                Dim py = gap
                g.Subtitulo.SetBounds(gap, py, largura - 2 * gap, g.Subtitulo.PreferredHeight)
                py += g.Subtitulo.Height + CInt(4 * _esc)
                For Each btn In visiveis
                    Dim lado = largura - 2 * gap - CInt(12 * _esc)
                    Dim alto = Math.Max(CInt(32 * _esc), TextRenderer.MeasureText(btn.Text, btn.Font, New Size(lado, 0), TextFormatFlags.WordBreak).Height + CInt(10 * _esc))
                    btn.SetBounds(gap, py, largura - 2 * gap, alto) : py += alto + CInt(4 * _esc)
                Next
                g.SetBounds(pad + off.X, y + off.Y, largura, py - CInt(4 * _esc) + gap)
                y += g.Height + gapG
            Next
            _acoes.AutoScrollMinSize = New Size(0, y + pad - gapG)
        End Sub

    End Class

#End Region

End Class
