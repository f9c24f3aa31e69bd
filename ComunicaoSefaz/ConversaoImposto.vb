Imports BeltaRex

''' <summary>
''' Converte o imposto determinado (ImpostoResolvido) para as duas pontas que o
''' usam: (a) o <see cref="BeltaRex.IcmsProduto"/> padrão, montado
''' como as linhas digitadas na tela, e (b) o
''' <see cref="BeltaRex.NotaFiscalDados"/> de um item de nota. Toda a
''' decisão está em ImpostoResolver; aqui só se lê uma saída e se escreve na
''' outra. Sem estado e sem tomada de decisão do lado de cá.
''' </summary>
Public NotInheritable Class ConversaoImposto
    ''' <summary>
    ''' Stateless helper; the private constructor prevents instances.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' O IcmsProduto de uma decisão — da linha do imposto ou do padrão do
    ''' DIFAL, com as quantidades já em PERCENTUAL (forma em que se digita na
    ''' tela) — montado campo a campo como uma linha digitada. ufCliente e
    ''' codigoImposto preenchem o Estado e o Codigo da linha.
    ''' </summary>
    Public Shared Function IcmsProdutoDe(
            r As ImpostoResolvido, Optional ufCliente As String = "",
            Optional codigoImposto As Long = 0L) As IcmsProduto
        ' A null decision is rejected rather than producing an empty line.
        If r Is Nothing Then Throw New ArgumentNullException(NameOf(r))

        ' The line is built as an output default (Origem "Saida", Padrao True), and a blank
        ' product origin becomes "0". CSng narrows the Decimal values to Single precision.
        ' ModalidadeST always takes the ST modality. ModalidadeBcST takes it too for CST 201, 202
        ' and 203, and takes the own-ICMS modality otherwise.
        Dim linha As New IcmsProduto() With {
            .Codigo = codigoImposto,
            .Estado = (If(ufCliente, "")).Trim().ToUpperInvariant(),
            .Origem = "Saida",
            .Padrao = True,
            .CFOP = If(r.Cfop, ""),
            .CST = If(r.Cst, ""),
            .OrigemProduto = If(String.IsNullOrWhiteSpace(r.OrigemProduto), "0", r.OrigemProduto.Trim()),
            .AliquotaICMS = CSng(r.AliquotaIcms),
            .PercentualReducaoBaseCalculo = CSng(r.ReducaoBase),
            .PercentualMargemvalorAgregadoIcmsSubstituicao = CSng(r.Mva),
            .AliquotaIcmsSubstituicao = CSng(r.AliquotaIcmsSt),
            .PercentualReducaoBaseCalculoSubstituicao = CSng(r.ReducaoBaseSt),
            .ModalidadeST = If(r.ModalidadeBcSt, ""),
            .ModalidadeBcST = If(CstComModalidadeUnicaDeSt(r.Cst), If(r.ModalidadeBcSt, ""), If(r.ModalidadeBc, ""))}

        ' The IPI rate, calculation type and enquadramento are set only when the CST reduces to a
        ' code. Otherwise they keep the values of a new IcmsProduto.
        Dim codigoIpi As String = CodigoDoCstIpi(r.CstIpi)
        linha.SituacaoTributariaIPI = codigoIpi
        If codigoIpi <> "" Then
            linha.AliquotaIPI = CSng(r.AliquotaIpi)
            linha.TipoCalculoIPI = "Percentual"
            ' Enquadramento is fixed at "999" for every line that has an IPI CST.
            linha.CodigoEnquadramentoIPI = "999"
        End If

        ' These three fields are always written empty and never taken from the decision.
        linha.MotivoDesoneracao = ""
        linha.DescricaoCFOP = ""
        linha.TipoTributacao = ""

        ' The decision carries a single PIS/COFINS CST, so both sides get the same trimmed code.
        linha.SituacaoTributariaPIS = (If(r.CstPisCofins, "")).Trim()
        linha.SituacaoTributariaConfins = (If(r.CstPisCofins, "")).Trim()
        linha.AliquotaPis = CSng(r.AliquotaPis)
        linha.AliquotaConfins = CSng(r.AliquotaCofins)

        linha.InformacaoComplementar = If(r.InformacaoComplementar, "")

        ' Without DIFAL, pICMSInter is empty, and pFCPUFDest and AliquotaInternaDestino keep the
        ' new instance's values.
        linha.pICMSInter = ""
        If r.AplicaDifal Then
            linha.pICMSInter = TextoDaAliquota(r.AliquotaInterestadual)
            linha.pFCPUFDest = r.PercentualFcp
            linha.AliquotaInternaDestino = r.AliquotaInternaDestino
        End If

        Return linha
    End Function

    ''' <summary>
    ''' Carimba no item o CFOP, o CST, as alíquotas e o código do imposto de uma
    ''' decisão e, se esta aplicar o DIFAL, seus percentuais.
    ''' </summary>
    Public Shared Sub AplicaNoItem(item As NotaFiscalDados, r As ImpostoResolvido, Optional codigoImposto As Long = 0L)
        If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
        If r Is Nothing Then Throw New ArgumentNullException(NameOf(r))

        ' Unlike IcmsProdutoDe, the item receives the rates as Decimal, with no CSng narrowing.
        item.CFOP = If(r.Cfop, "")
        item.CST = If(r.Cst, "")
        item.Icms = r.AliquotaIcms
        item.ReducaoBase = r.ReducaoBase
        item.PercentualValorAgregado = r.Mva
        item.AliquotaICMSST = r.AliquotaIcmsSt
        item.ModalidadeBaseICMSSubst = If(r.ModalidadeBcSt, "")

        Dim codigoIpi As String = CodigoDoCstIpi(r.CstIpi)
        ' With no IPI code, the item still gets CST "99" and rate "0". Otherwise the rate comes
        ' from Decimal.ToString, whose separator follows the current culture.
        item.CstIPI = If(codigoIpi = "", "99", codigoIpi)
        item.AliquotaIPI = If(codigoIpi = "", "0", r.AliquotaIpi.ToString())

        item.Pis = r.AliquotaPis
        item.confins = r.AliquotaCofins
        item.CstPis = (If(r.CstPisCofins, "")).Trim()
        item.CstCofins = (If(r.CstPisCofins, "")).Trim()

        ' The code is stamped even when it is 0. The DIFAL fields below are only ever written,
        ' never cleared, so a non-DIFAL decision leaves any earlier values on the item.
        item.CodigoImposto = codigoImposto
        ' Com DIFAL, o item recebe os percentuais e a partilha interestadual de 100%.
        If r.AplicaDifal Then
            item.pFCPUFDest = r.PercentualFcp
            item.pICMSInter = TextoDaAliquota(r.AliquotaInterestadual)
            item.AliquotaInternaDestino = r.AliquotaInternaDestino
            item.PerPartilhaInterestadual = 100D
        End If
    End Sub

    ''' <summary>
    ''' Carimba o item com o PIS/COFINS do padrão do DIFAL. Nada faz se o padrão
    ''' ou o item faltarem ou se o padrão não trouxer CST de PIS/COFINS.
    ''' </summary>
    Public Shared Function PisCofinsDoDifal(padrao As DifalPadrao, item As NotaFiscalDados) As Boolean
        If padrao Is Nothing OrElse item Is Nothing Then Return False
        If String.IsNullOrWhiteSpace(padrao.CstPisCofins) Then Return False

        ' The same trimmed code goes to both PIS and COFINS.
        Dim cst As String = padrao.CstPisCofins.Trim()
        item.CstPis = cst
        item.CstCofins = cst
        item.Pis = padrao.AliquotaPis
        item.confins = padrao.AliquotaCofins

        Return True
    End Function

    ''' <summary>
    ''' Aplica no item o PIS/COFINS do IcmsProduto padrão, quando houver linha;
    ''' o CST só é trocado quando a linha traz um. Depois, o PIS/COFINS do padrão
    ''' do DIFAL, se existir, prevalece. Devolve True quando o padrão do DIFAL
    ''' trouxe PIS/COFINS.
    ''' </summary>
    Public Shared Function AplicaPisCofinsNoItem(item As NotaFiscalDados,
                                                 linha As IcmsProduto,
                                                 Optional padraoDifal As DifalPadrao = Nothing) As Boolean
        If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))

        If linha IsNot Nothing Then
            ' The rates are overwritten whenever a line exists, even if its CST is blank. The CSTs
            ' change only when they reduce to a code.
            item.Pis = CDec(linha.AliquotaPis)
            item.confins = CDec(linha.AliquotaConfins)

            Dim cstPis As String = CodigoDoCstPisCofins(linha.SituacaoTributariaPIS)
            Dim cstCofins As String = CodigoDoCstPisCofins(linha.SituacaoTributariaConfins)
            If cstPis <> "" Then item.CstPis = cstPis
            If cstCofins <> "" Then item.CstCofins = cstCofins
        End If

        ' This runs last so that the DIFAL default overrides the line. The return value reflects
        ' only whether DIFAL supplied PIS/COFINS.
        Return PisCofinsDoDifal(padraoDifal, item)
    End Function

    ''' <summary>
    ''' O item prevalece com o próprio CST-código de PIS/COFINS se tiver um; no
    ''' item vazio ou ilegível, traz o da linha de imposto como fallback.
    ''' </summary>
    Public Shared Function CstPisCofinsDoXml(cstDoItem As String, cstDaLinha As String) As String
        ' For example, "PIS06" gives "06" and "COFINS 49 - outras" gives "49". Text that reduces
        ' to empty falls back to the line's code.
        Dim doItem As String = CodigoDoCstPisCofins(cstDoItem)
        If doItem <> "" Then Return doItem
        Return CodigoDoCstPisCofins(cstDaLinha)
    End Function

    ''' <summary>
    ''' O item prevalece com o próprio CST-código de ICMS se tiver um; no item
    ''' sem ele, vale o da linha de imposto como fallback. Do código só contam os
    ''' dígitos antes do hífen.
    ''' </summary>
    Public Shared Function CstIcmsDoXml(cstDoItem As String, cstDaLinha As String) As String
        Dim doItem As String = CodigoDoCstIcms(cstDoItem)
        If doItem <> "" Then Return doItem
        Return CodigoDoCstIcms(cstDaLinha)
    End Function

    ' CST de ICMS só com os dígitos do que vem antes do hífen.
    Private Shared Function CodigoDoCstIcms(texto As String) As String
        ' Only the digits before the hyphen are kept: "ICMS 00 - Tributada" gives "00".
        Dim t As String = (If(texto, "")).Split("-"c)(0)
        Return New String(t.Where(Function(c) c >= "0"c AndAlso c <= "9"c).ToArray())
    End Function

    ' CST de PIS/COFINS (49, PIS06, COFINS49, ICMS06...): só o código, sem as
    ' siglas, os espaços e a descrição depois do hífen.
    Private Shared Function CodigoDoCstPisCofins(texto As String) As String
        Dim t As String = (If(texto, "")).Split("-"c)(0)
        ' The prefixes are removed only in uppercase.
        Return t.Replace("ICMS", "").Replace("COFINS", "").Replace("PIS", "").Replace(" ", "").Trim()
    End Function

    ''' <summary>
    ''' Descrição, para o humano, do nível onde o imposto foi achado, segundo a
    ''' Origem do ImpostoResolvido. Quando o nível é o CFOP do produto ou da
    ''' natureza, o texto traz o CFOP usado e sua abrangência; nos demais, a
    ''' frase do nível, com a UF do cliente quando cabe.
    ''' </summary>
    Public Shared Function TextoDaOrigem(r As ImpostoResolvido, Optional ufCliente As String = "") As String
        If r Is Nothing Then Return ""

        ' O nível é o CFOP, com a abrangência que resolveu.
        Select Case r.Origem
            Case OrigemImposto.ProdutoCfop
                Return "CFOP do produto " & r.CfopUsado & " · imposto geral (" & TextoAbrangencia(r.AbrangenciaUsada) & ")"
            Case OrigemImposto.NaturezaCfop
                Return "CFOP da natureza " & r.CfopUsado & " · imposto geral (" & TextoAbrangencia(r.AbrangenciaUsada) & ")"
        End Select

        ' Every other origin gets the level phrase; an origin that Texto does not list yields "".
        Return Texto(r.Origem, ufCliente)
    End Function

    ''' <summary>
    ''' Descrição, para o humano, do nível onde o PIS/COFINS foi achado: o
    ''' cadastro do produto tem frase própria; os demais níveis usam a mesma
    ''' frase do imposto.
    ''' </summary>
    Public Shared Function TextoDaOrigemPisCofins(r As ImpostoResolvido, Optional ufCliente As String = "") As String
        If r Is Nothing Then Return ""
        ' Texto has no case for PisCofinsProduto, so the phrase is returned here.
        If r.OrigemPisCofins = OrigemImposto.PisCofinsProduto Then Return "PIS/COFINS do cadastro do produto"
        Return Texto(r.OrigemPisCofins, ufCliente)
    End Function

    Private Shared Function TextoAbrangencia(abr As String) As String
        Select Case (If(abr, "")).Trim().ToUpperInvariant()
            Case "DENTRO" : Return "dentro do estado"
            Case "FORA" : Return "fora do estado"
            Case "EXTERIOR" : Return "exterior"
            Case "TODAS" : Return "todos os destinos"
            Case "" : Return "sem abrangência"
            ' Any other scope, such as a UF, is echoed back trimmed and uppercased.
            Case Else : Return (If(abr, "")).Trim().ToUpperInvariant()
        End Select
    End Function

    ''' <summary>
    ''' Carimba o PIS/COFINS (só ele) numa linha de IcmsProduto. O do cadastro do
    ''' produto vale para os dois lados e sobrepõe o da linha; nos demais, só o
    ''' lado do PIS ou o da COFINS que a linha deixou em branco recebe o CST e a
    ''' alíquota da decisão. Sem CST na decisão, não carimba nada.
    ''' </summary>
    Public Shared Sub AplicaPisCofinsResolvido(linha As IcmsProduto, r As ImpostoResolvido)
        If linha Is Nothing OrElse r Is Nothing Then Return
        Dim cst As String = (If(r.CstPisCofins, "")).Trim()

        ' O do cadastro do produto, fixo por definição, vale para os dois lados e
        ' sobrepõe o da linha.
        If r.OrigemPisCofins = OrigemImposto.PisCofinsProduto Then
            ' The product's PIS/COFINS overwrites both sides even when its CST is empty.
            linha.SituacaoTributariaPIS = cst
            linha.SituacaoTributariaConfins = cst
            linha.AliquotaPis = CSng(r.AliquotaPis)
            linha.AliquotaConfins = CSng(r.AliquotaCofins)
            Return
        End If

        ' Os demais: só o lado que está em branco na linha recebe o da decisão.
        If cst = "" Then Return
        If String.IsNullOrWhiteSpace(linha.SituacaoTributariaPIS) Then
            linha.SituacaoTributariaPIS = cst
            linha.AliquotaPis = CSng(r.AliquotaPis)
        End If
        If String.IsNullOrWhiteSpace(linha.SituacaoTributariaConfins) Then
            linha.SituacaoTributariaConfins = cst
            linha.AliquotaConfins = CSng(r.AliquotaCofins)
        End If
    End Sub

    Private Shared Function Texto(origem As OrigemImposto, ufCliente As String) As String
        Dim uf As String = (If(ufCliente, "")).Trim().ToUpperInvariant()
        ' Sem UF, o texto genérico; com UF, por exemplo "UF SP".
        Dim rotulo As String = If(uf = "", "UF do cliente", "UF " & uf)
        Select Case origem
            Case OrigemImposto.Produto : Return "cadastro do produto"
            Case OrigemImposto.GeralUf : Return "imposto geral da " & rotulo
            Case OrigemImposto.GeralGrupo : Return "imposto geral (grupo de destino)"
            Case OrigemImposto.ProdutoZero : Return "imposto padrão (produto 0)"
            Case OrigemImposto.DifalPadrao : Return "DIFAL padrão da " & rotulo
            Case OrigemImposto.PadraoEmpresa : Return "padrão da empresa"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Porcentagem como o campo pICMSInter do IcmsProduto padrão a espera: a
    ''' própria, não a fração, sem os zeros à direita da parte decimal.
    ''' </summary>
    Private Shared Function TextoDaAliquota(valor As Decimal) As String
        ' Dividing by 1 written with 28 decimal places drops trailing zeros from the scale: 4.50
        ' becomes 4.5 and 12.00 becomes 12. ToString then uses the current culture's separator.
        Return (valor / 1.0000000000000000000000000000D).ToString()
    End Function

    ''' <summary>
    ''' Reconhece se o cst de ICMS repassado possui apenas modalidade bc ST como:
    ''' [ 201 - Tributada com permissão de crédito e com cobrança do ICMS por substituição tributária]
    ''' [ 202 - Tributada sem permissão de crédito e com cobrança do ICMS por substituição tributária]
    ''' [ 203 - Isenta do ICMS com cobrança do ICMS por substituição tributária]
    ''' O cst será primeiramente tratado para extrair seu valor numérico para depois:
    ''' -Retorna true em caso de Modalidade único ser do ST para sinalização de que não deve registrar modalidade BC (Propria) 
    ''' </summary>
    Private Shared Function CstComModalidadeUnicaDeSt(cst As String) As Boolean
        ' Separador cst codigo - descricao
        Dim cstTratado As String = System.Text.RegularExpressions.Regex.Replace(If(cst, "").Trim(), "^ICMS", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Trim().Split("-"c)(0).Trim()

        ' "ICMS201 - Tributada..." and "201" both reduce to "201", because the leading ICMS is
        ' removed case-insensitively.
        Select Case cstTratado
            Case "201", "202", "203"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ' CST-CÓDIGO do IPI: tira a descrição depois do hífen, a sigla "IPI" (em
    ' qualquer das grafias usuais) e os espaços, e devolve o código
    ' (02 - Tributado..., ipi51...). Sem código, devolve vazio.
    Private Shared Function CodigoDoCstIpi(texto As String) As String
        ' "IPI 50 - Saída tributada" gives "50". Only the three listed casings of the prefix are
        ' removed.
        Return (If(texto, "")).Split("-"c)(0) _
               .Replace("IPI", "").Replace("ipi", "").Replace("Ipi", "").Replace(" ", "").Trim()
    End Function
End Class
