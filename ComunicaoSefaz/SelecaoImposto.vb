Imports System.Text.RegularExpressions
Imports BeltaRex

''' <summary>
''' Decide o imposto de cada produto. A chave de tudo e o par [UF, CFOP]: UF do cliente e o
''' CFOP candidato. So vale o que encontrar o CFOP exato, na ordem de precedencia (geral,
''' produto, produto zero). Sem CFOP nao ha imposto.
''' Os metodos estaticos fazem o calculo, puros, que nao leem o banco. Decide qual dado
''' prevalece, entre as origens possiveis de um codigo tributario (ICMS, PIS/COFINS, IPI,
''' DIFAL), e de onde vem.
''' </summary>
Public NotInheritable Class SelecaoImposto

    Private Sub New() : End Sub

    ''' <summary>
    ''' Classifica o destino a partir da UF e do pais: DENTRO, FORA ou EXTERIOR.
    ''' </summary>
    Public Shared Function GrupoDoCliente(ufEmitente As String, ufCliente As String, pais As Integer) As String
        ' Only 1058 and 0 count as domestic; any other country code gives EXTERIOR, whatever the
        ' UF says.
        If pais <> 1058 AndAlso pais <> 0 Then Return "EXTERIOR"
        Dim uf = If(ufCliente, "").Trim()
        If uf.Equals("EX", StringComparison.OrdinalIgnoreCase) Then Return "EXTERIOR"
        ' A blank client UF never matches the issuer's, so it falls through to FORA rather than
        ' DENTRO.
        If uf <> "" AndAlso ((If(ufEmitente, "")).Trim().Equals(uf, StringComparison.OrdinalIgnoreCase)) Then Return "DENTRO"
        Return "FORA"
    End Function

    ''' <summary>
    ''' Converte o codigo de contribuinte da NF-e no papel usado na selecao do imposto.
    ''' </summary>
    Public Shared Function TipoClienteDe(tipoContribuinte As String) As String
        Dim t = (If(tipoContribuinte, "")).Trim()
        ' Only the first character is checked; a blank code or any other leading digit counts as
        ' CONTRIBUINTE.
        If t.StartsWith("9") Then Return "NAO_CONTRIBUINTE"
        If t.StartsWith("2") Then Return "ISENTO"
        Return "CONTRIBUINTE"
    End Function

    ''' <summary>
    ''' Nome a usar no texto para o tipo de cliente.
    ''' </summary>
    Public Shared Function TextoDoTipoCliente(tipoContribuinte As String) As String
        Select Case TipoClienteDe(tipoContribuinte)
            Case "NAO_CONTRIBUINTE" : Return "não contribuinte"
            Case "ISENTO" : Return "isento"
        End Select
        Return "contribuinte"
    End Function

    ''' <summary>
    ''' Texto do aviso de produto sem imposto para o cliente. Nunca vai vazio: sem o motivo
    ''' informado, monta um com CFOP, UF e o nome do tipo de cliente, para o usuario saber
    ''' onde olhar.
    ''' </summary>
    Public Shared Function MensagemSemImposto(cfop As String, ufCliente As String, tipoContribuinte As String, Optional motivo As String = "", Optional codigoProduto As Long = 0) As String
        Dim detalhe = (If(motivo, "")).Trim()
        If detalhe = "" Then
            ' Only the text before the first hyphen is normalized, so "5102 - Venda" passes just
            ' the code part.
            Dim c = CompatibilidadeNatureza.Normaliza((If(cfop, "")).Split("-"c)(0))
            Dim uf = (If(ufCliente, "")).Trim().ToUpperInvariant()
            detalhe = "CFOP " & If(c = "", "não informado", c)
            If uf <> "" Then detalhe &= " · " & uf
            detalhe &= " · " & TextoDoTipoCliente(tipoContribuinte)
        End If
        ' A product code of zero or less drops the product prefix from the message.
        Return If(codigoProduto > 0, "Produto " & codigoProduto & ": sem imposto para ", "Sem imposto para ") & detalhe & "." & vbCrLf & "Cadastre no produto ou no imposto geral."
    End Function

    ''' <summary>
    ''' Resolve o imposto de um item. So vale o que encontrar o par [UF, CFOP], na precedencia
    ''' geral, produto, produto zero. Depois vem o DIFAL padrao da UF, quando se aplica. O
    ''' PIS/COFINS padrao da empresa so entra se nada tiver ditado um CST; o PIS/COFINS do
    ''' produto manda sobre tudo.
    ''' </summary>
    Public Shared Function Resolver(d As DadosSelecaoImposto) As ImpostoResolvido
        If d Is Nothing Then Throw New ArgumentNullException(NameOf(d))

        Dim r As New ImpostoResolvido
        Dim ufCliente = (If(d.UfCliente, "")).Trim().ToUpperInvariant()
        Dim grupo = GrupoDoCliente(d.UfEmitente, ufCliente, d.CodigoPaisCliente)
        Dim tipo = TipoClienteDe(d.TipoContribuinte)

        ' Os CFOPs candidatos, na ordem de precedencia em que prevalecem. O produto com CFOP
        ' proprio vem primeiro; a natureza entra com o dela, depois do produto.
        Dim candidatos As New List(Of KeyValuePair(Of String, OrigemImposto))
        Dim natureza = CompatibilidadeNatureza.Normaliza(d.CfopNatureza)

        ' With this flag only the nature's own CFOP is tried, so there is at most one candidate.
        ' Product CFOPs and per-side CFOPs are ignored.
        If d.SoCfopNatureza Then
            ' So existe o CFOP da natureza.
            If natureza <> "" Then candidatos.Add(New KeyValuePair(Of String, OrigemImposto)(natureza, OrigemImposto.NaturezaCfop))
        Else
            Dim cfopProduto = ""
            ' EXTERIOR matches neither side, so a foreign client never gets the product's CFOP as
            ' a candidate.
            If grupo = "DENTRO" Then cfopProduto = CompatibilidadeNatureza.Normaliza(d.CfopProdutoDentro)
            If grupo = "FORA" Then cfopProduto = CompatibilidadeNatureza.Normaliza(d.CfopProdutoFora)
            ' O CFOP proprio do produto so entra nas naturezas de venda.
            If cfopProduto <> "" AndAlso d.NaturezaEhVenda Then
                candidatos.Add(New KeyValuePair(Of String, OrigemImposto)(cfopProduto, OrigemImposto.ProdutoCfop))
            End If
            ' O CFOP da natureza do lado geografico (dentro, fora ou exterior).
            Dim cfopNatureza = ""
            Select Case grupo
                Case "DENTRO" : cfopNatureza = CompatibilidadeNatureza.Normaliza(d.CfopNaturezaDentro)
                Case "FORA" : cfopNatureza = CompatibilidadeNatureza.Normaliza(d.CfopNaturezaFora)
                Case Else : cfopNatureza = CompatibilidadeNatureza.Normaliza(d.CfopNaturezaExterior)
            End Select
            ' Sem a coluna preenchida usa o CFOP da natureza.
            If cfopNatureza = "" Then cfopNatureza = natureza
            ' A CFOP already listed is not added again; the earlier product entry keeps its place
            ' and its ProdutoCfop origin.
            If cfopNatureza <> "" AndAlso Not candidatos.Any(Function(c) c.Key = cfopNatureza) Then
                candidatos.Add(New KeyValuePair(Of String, OrigemImposto)(cfopNatureza, OrigemImposto.NaturezaCfop))
            End If
        End If

        ' Geral: so as linhas ativas, sem as que sao padrao de PIS/COFINS.
        Dim gerais = If(d.LinhasGerais, New List(Of ImpostoGeral)()).Where(Function(g) g IsNot Nothing AndAlso g.Ativo AndAlso Not g.EhPadraoPisCofins).ToList()

        ' O CFOP candidato acha a linha da UF do cliente, depois a do lado geografico e, sem
        ' nenhuma das duas, a de TODAS.
        For Each cfop In candidatos
            Dim do_cfop = gerais.Where(Function(g) CompatibilidadeNatureza.Normaliza(g.CFOP) = cfop.Key).ToList()
            Dim g_resultado = EscolheGeral(do_cfop, ufCliente, tipo)
            ' Fallback order for each CFOP is the exact client UF, then DENTRO/FORA/EXTERIOR, then
            ' TODAS. abrangencia records which level matched.
            Dim abrangencia = ufCliente
            If g_resultado Is Nothing Then g_resultado = EscolheGeral(do_cfop, grupo, tipo) : abrangencia = grupo
            If g_resultado Is Nothing Then g_resultado = EscolheGeral(do_cfop, "TODAS", tipo) : abrangencia = "TODAS"
            If g_resultado IsNot Nothing Then
                ' Origem records which candidate matched (product or nature CFOP), not that the
                ' line came from the general table.
                CopiaDeGeral(r, g_resultado, tipo, cfop.Value)
                r.CfopUsado = cfop.Key
                r.AbrangenciaUsada = abrangencia
                ' The first candidate with any general line wins; later candidates and the product
                ' tables are not consulted.
                Exit For
            End If
        Next

        ' Produto: imposto do produto pela UF do cliente e pelo CFOP candidato, na mesma ordem.
        If r.Origem = OrigemImposto.Nenhuma Then
            For Each cfop In candidatos
                Dim e_produto = EscolheProduto(d.ImpostosDoProduto, ufCliente, cfop.Key)
                If e_produto Is Nothing Then Continue For
                CopiaDeProduto(r, e_produto, OrigemImposto.Produto)
                r.CfopUsado = cfop.Key
                Exit For
            Next
        End If

        ' Produto zero: a mesma busca nos impostos do produto zero.
        If r.Origem = OrigemImposto.Nenhuma Then
            For Each cfop In candidatos
                Dim e_zero = EscolheProduto(d.ImpostosProdutoZero, ufCliente, cfop.Key)
                If e_zero Is Nothing Then Continue For
                CopiaDeProduto(r, e_zero, OrigemImposto.ProdutoZero)
                r.CfopUsado = cfop.Key
                Exit For
            Next
        End If

        ' Set before DIFAL, which can still mark the item found when no rule matched.
        r.Encontrado = r.Origem <> OrigemImposto.Nenhuma

        ' DIFAL padrao da UF do cliente: emitente no regime normal (CRT 3), venda para fora do
        ' estado a nao contribuinte ou isento, finalidade normal e natureza que calcula DIFAL.
        ' Substitui o CFOP, o CST e as aliquotas do ICMS.
        Dim dif = d.DifalPadraoDaUf
        ' When every condition holds, DIFAL overwrites the ICMS CFOP, CST and rates, even over a
        ' matched rule. CfopUsado and AbrangenciaUsada keep the values from the lookup.
        If d.CrtEmitente = 3 AndAlso grupo = "FORA" AndAlso (tipo = "NAO_CONTRIBUINTE" OrElse tipo = "ISENTO") AndAlso d.Finalidade = 1 AndAlso d.NaturezaCalculaDifal AndAlso dif IsNot Nothing AndAlso CompatibilidadeNatureza.Normaliza(dif.CFOP) <> "" Then
            r.AplicaDifal = True
            r.Cfop = CompatibilidadeNatureza.Normaliza(dif.CFOP)
            r.Cst = (If(dif.CST, "")).Trim()
            r.AliquotaIcms = dif.PerInterEstadual
            r.AliquotaInterestadual = dif.PerInterEstadual
            r.AliquotaInternaDestino = dif.PerInterno
            r.PercentualFcp = dif.PerFCP
            r.DifalPorDentro = dif.CalculoPorDentro
            r.Origem = OrigemImposto.DifalPadrao
            r.Encontrado = True
            ' CST e aliquotas de PIS/COFINS do padrao, so se o padrao ditar um CST.
            r.CstPisCofins = ""
            r.AliquotaPis = 0
            r.AliquotaCofins = 0
            r.OrigemPisCofins = OrigemImposto.Nenhuma
            If Not String.IsNullOrWhiteSpace(dif.CstPisCofins) Then
                r.CstPisCofins = dif.CstPisCofins.Trim()
                r.AliquotaPis = dif.AliquotaPis
                r.AliquotaCofins = dif.AliquotaCofins
                r.OrigemPisCofins = OrigemImposto.DifalPadrao
            End If
        End If

        ' PIS/COFINS padrao da empresa: so entra se nada antes dele tiver ditado um CST.
        If r.CstPisCofins = "" AndAlso d.PadraoPisCofins IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(d.PadraoPisCofins.CstPisCofins) Then
            r.CstPisCofins = d.PadraoPisCofins.CstPisCofins.Trim()
            r.AliquotaPis = d.PadraoPisCofins.AliquotaPis
            r.AliquotaCofins = d.PadraoPisCofins.AliquotaCofins
            r.OrigemPisCofins = OrigemImposto.PadraoEmpresa
        End If

        ' PIS/COFINS do produto, se ditar: manda sobre tudo o que veio antes.
        If d.PisCofinsDoProduto IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(d.PisCofinsDoProduto.Cst) Then
            r.CstPisCofins = d.PisCofinsDoProduto.Cst.Trim()
            r.AliquotaPis = d.PisCofinsDoProduto.AliquotaPis
            r.AliquotaCofins = d.PisCofinsDoProduto.AliquotaCofins
            r.OrigemPisCofins = OrigemImposto.PisCofinsProduto
        End If

        ' A reason is built only when neither a rule nor DIFAL applied, e.g. "CFOP 6102 (produto)
        ' / 6108 (natureza) · BA ou FORA · NAO_CONTRIBUINTE".
        If Not r.Encontrado Then
            If candidatos.Count = 0 Then
                ' Sem CFOP nao ha como achar imposto: o produto fica sem.
                r.Motivo = "CFOP da natureza em branco ou inválido (" & (If(d.CfopNatureza, "")).Trim() & ") · " & ufCliente & " ou " & grupo & " · " & tipo
            Else
                ' Only ProdutoCfop is labelled as product; every other origin is labelled as
                ' nature.
                Dim cfops = candidatos.Select(Function(c) c.Key & If(c.Value = OrigemImposto.ProdutoCfop, " (produto)", " (natureza)"))
                r.Motivo = "CFOP " & String.Join(" / ", cfops) & " · " & ufCliente & " ou " & grupo & " · " & tipo
            End If
        End If

        Return r
    End Function

    ''' <summary>
    ''' Acha o imposto do produto pela UF e pelo CFOP. Entre os iguais, o padrao; sem padrao,
    ''' o de menor codigo. Sem UF ou sem CFOP correspondente nao ha imposto.
    ''' </summary>
    Private Shared Function EscolheProduto(lista As IList(Of IcmsProduto), uf As String, cfop As String) As IcmsProduto
        ' Unlike the general lookup, there is no group or TODAS fallback here: a blank UF means no
        ' product rule.
        If lista Is Nothing OrElse uf = "" Then Return Nothing
        Dim do_estado = lista.Where(Function(i) i IsNot Nothing AndAlso (If(i.Estado, "")).Trim().Equals(uf, StringComparison.OrdinalIgnoreCase) AndAlso CompatibilidadeNatureza.Normaliza(i.CFOP) = cfop).ToList()
        If do_estado.Count = 0 Then Return Nothing
        ' Among ties on UF and CFOP, the flagged default with the lowest Codigo wins, else the
        ' lowest Codigo. For example, codes 3 and 7 with only 7 flagged give 7.
        Return If(do_estado.OrderBy(Function(i) i.Codigo).ToList().FirstOrDefault(Function(i) i.Padrao), do_estado.OrderBy(Function(i) i.Codigo).First())
    End Function

    ''' <summary>
    ''' Acha a linha geral pela abrangencia; entre elas, a do tipo de cliente, senao a de TODOS.
    ''' </summary>
    Private Shared Function EscolheGeral(lista As IList(Of ImpostoGeral), abrangencia As String, tipo As String) As ImpostoGeral
        ' A blank client UF makes the first lookup return nothing, so the search moves on to the
        ' group level.
        If abrangencia = "" Then Return Nothing
        Dim porAbrangencia = lista.Where(Function(l) (If(l.Abrangencia, "")).Trim().Equals(abrangencia, StringComparison.OrdinalIgnoreCase)).ToList()
        Dim porTipo = porAbrangencia.FirstOrDefault(Function(l) (If(l.TipoCliente, "")).Trim().Equals(tipo, StringComparison.OrdinalIgnoreCase))
        Return If(porTipo, porAbrangencia.FirstOrDefault(Function(l) (If(l.TipoCliente, "")).Trim().Equals("TODOS", StringComparison.OrdinalIgnoreCase)))
    End Function

    ''' <summary>
    ''' Copia o imposto do produto pro resultado. O PIS/COFINS so entra se a situacao
    ''' tributaria comecar com dois digitos.
    ''' </summary>
    Private Shared Sub CopiaDeProduto(r As ImpostoResolvido, i As IcmsProduto, origem As OrigemImposto)
        r.Origem = origem
        r.Cfop = CompatibilidadeNatureza.Normaliza(i.CFOP)
        r.Cst = CodigoDoCst(i.CST)
        ' A blank origin defaults to "0".
        r.OrigemProduto = If(String.IsNullOrWhiteSpace(i.OrigemProduto), "0", i.OrigemProduto.Trim())
        r.AliquotaIcms = Dec(i.AliquotaICMS)
        r.ReducaoBase = Dec(i.PercentualReducaoBaseCalculo)
        r.Mva = Dec(i.PercentualMargemvalorAgregadoIcmsSubstituicao)
        r.AliquotaIcmsSt = Dec(i.AliquotaIcmsSubstituicao)
        r.ReducaoBaseSt = Dec(i.PercentualReducaoBaseCalculoSubstituicao)
        r.ModalidadeBc = If(i.ModalidadeBcST, "")
        r.ModalidadeBcSt = If(i.ModalidadeST, "")
        ' O IPI sai do imposto do produto.
        r.CstIpi = CodigoDoCst(i.SituacaoTributariaIPI)
        r.AliquotaIpi = Dec(i.AliquotaIPI)
        r.InformacaoComplementar = If(i.InformacaoComplementar, "")

        ' PIS/COFINS is taken only when the code starts with two digits, e.g. "01 - Tributavel"
        ' gives "01". Otherwise the fields stay blank for the later defaults.
        Dim pc = PrimeirosDois(i.SituacaoTributariaPIS)
        If pc <> "" Then
            r.CstPisCofins = pc
            r.AliquotaPis = Dec(i.AliquotaPis)
            r.AliquotaCofins = Dec(i.AliquotaConfins)
            r.OrigemPisCofins = origem
        End If
    End Sub

    Private Shared Sub CopiaDeGeral(r As ImpostoResolvido, g As ImpostoGeral, tipo As String, origem As OrigemImposto)
        r.Origem = origem
        r.Cfop = CompatibilidadeNatureza.Normaliza(g.CFOP)
        ' CFOP proprio pra nao contribuinte/isento, mas so quando tiver.
        If tipo = "NAO_CONTRIBUINTE" OrElse tipo = "ISENTO" Then
            ' Only the output CFOP changes; CfopUsado still holds the candidate that matched.
            If CompatibilidadeNatureza.Normaliza(g.CfopNaoContribuinte) <> "" Then r.Cfop = CompatibilidadeNatureza.Normaliza(g.CfopNaoContribuinte)
        End If
        r.Cst = (If(g.CST, "")).Trim()
        r.OrigemProduto = If(String.IsNullOrWhiteSpace(g.OrigemProduto), "0", g.OrigemProduto.Trim())
        r.AliquotaIcms = g.AliquotaIcms
        r.ReducaoBase = g.ReducaoBase
        r.Mva = g.Mva
        r.AliquotaIcmsSt = g.AliquotaIcmsSt
        r.ReducaoBaseSt = g.ReducaoBaseSt
        r.ModalidadeBc = If(g.ModalidadeBc, "")
        r.ModalidadeBcSt = If(g.ModalidadeBcSt, "")
        r.CstIpi = If(g.CstIpi, "")
        r.AliquotaIpi = g.AliquotaIpi
        r.InformacaoComplementar = If(g.InformacaoComplementar, "")

        ' A blank CST leaves PIS/COFINS empty so the later steps can fill it.
        If Not String.IsNullOrWhiteSpace(g.CstPisCofins) Then
            r.CstPisCofins = g.CstPisCofins.Trim()
            r.AliquotaPis = g.AliquotaPis
            r.AliquotaCofins = g.AliquotaCofins
            r.OrigemPisCofins = origem
        End If
    End Sub

    ''' <summary>
    ''' Rounds through Double to four places so Single noise does not reach the Decimal. For
    ''' example, 0.65F is 0.6499999762 as Double and becomes 0.65.
    ''' </summary>
    Private Shared Function Dec(valor As Single) As Decimal
        Return CDec(Math.Round(CDbl(valor), 4))
    End Function

    ''' <summary>
    ''' "40 - Isenta" vira "40"; o prefixo ICMS no inicio sai.
    ''' </summary>
    Private Shared Function CodigoDoCst(texto As String) As String
        ' The ICMS prefix is removed case-insensitively before splitting, so "ICMS40 - Isenta"
        ' also gives "40".
        Return Regex.Replace((If(texto, "")).Trim(), "^ICMS", "", RegexOptions.IgnoreCase).Trim().Split("-"c)(0).Trim()
    End Function

    Private Shared Function PrimeirosDois(s As String) As String
        Dim t = (If(s, "")).Trim()
        ' A value shorter than two characters, or with a non-digit in either place, gives blank:
        ' "1" and "A1" both do.
        If t.Length < 2 Then Return ""
        Return If(Char.IsDigit(t(0)) AndAlso Char.IsDigit(t(1)), t.Substring(0, 2), "")
    End Function

End Class
