Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' Responsável por gerar os totalizadores da nota fiscal
''' </summary>
Public Class GeradorTotalizadoresNFe

    Private ReadOnly _logger As ILogger
    Private ReadOnly _estrategia As IEstrategiaNFe

    Public Sub New(logger As ILogger, estrategia As IEstrategiaNFe)
        _logger = logger
        _estrategia = estrategia
    End Sub

    ''' <summary>
    ''' Gera o totalizador da nota
    ''' </summary>
    Public Sub Gerar(construtor As ConstrutorXMLNFe, contexto As ContextoNFe)
        _logger.LogInfo("Gerando seção TOTAL")

        ' Extrair dados do contexto
        Dim nota As NotaFiscal = contexto.Dados.Nota
        Dim impostos As TotalizadoresImposto = contexto.Impostos

        ' Only the note is checked. The exception is raised before the total tag is opened.
        If nota Is Nothing Then
            Throw New InvalidOperationException("Nota não foi carregada")
        End If

        construtor.AbrirTag("total")

        ' ICMSTot
        construtor.AbrirTag("ICMSTot")
        construtor.AdicionarElementoDecimal("vBC", nota.BaseCalculoIcms, 2)
        construtor.AdicionarElementoDecimal("vICMS", nota.ValorIcms, 2)
        ' Desoneration, FCP and IS amounts come from contexto.Impostos; the other values come
        ' from the note itself.
        construtor.AdicionarElementoDecimal("vICMSDeson", impostos.ValorDesoneracaoICMS, 2)
        ' The items write no FCP of their own, so vFCP is zero.
        construtor.AdicionarElementoDecimal("vFCP", 0, 2)
        construtor.AdicionarElementoDecimal("vBCST", nota.BaseCalculoIcmsSubst, 2)
        construtor.AdicionarElementoDecimal("vST", nota.ValorIcmsSubst, 2)
        construtor.AdicionarElementoDecimal("vFCPST", impostos.ValorFCPST, 2)
        construtor.AdicionarElementoDecimal("vFCPSTRet", impostos.ValorFCPSTRetido, 2)

        construtor.AdicionarElementoDecimal("vProd", nota.ValorProduto, 2)
        construtor.AdicionarElementoDecimal("vFrete", nota.frete, 2)
        construtor.AdicionarElementoDecimal("vSeg", nota.seguro, 2)
        construtor.AdicionarElementoDecimal("vDesc", nota.Desconto, 2)
        ' vII is always 0.
        construtor.AdicionarElementoDecimal("vII", 0, 2)
        construtor.AdicionarElementoDecimal("vIPI", nota.ValorIPI, 2)
        construtor.AdicionarElementoDecimal("vIPIDevol", CalcularTotalIPIDevolucao(contexto), 2)

        construtor.AdicionarElementoDecimal("vPIS", nota.ValorPIS, 2)
        construtor.AdicionarElementoDecimal("vCOFINS", nota.ValorCofins, 2)
        construtor.AdicionarElementoDecimal("vOutro", nota.outrasdespesas, 2)
        construtor.AdicionarElementoDecimal("vNF", nota.ValorNota, 2)
        ' Calcular vTotTrib (Total aproximado de tributos federais, estaduais e municipais)
        Dim valorTotalTributo As Decimal =
            nota.ValorIcms +
            nota.ValorIPI +
            nota.ValorPIS +
            nota.ValorCofins +
            impostos.ValorFCPST +
            impostos.ValorTotalIS +
            impostos.ObterTotalIBSCBS()

        ' vTotTrib sums ICMS, IPI, PIS, COFINS, FCP-ST, IS and IBS/CBS, e.g. 180.00 + 50.00 +
        ' 16.50 + 76.00 + 0 + 0 + 0 = 322.50. A zero or negative sum omits the tag.
        If valorTotalTributo > 0 Then
            construtor.AdicionarElementoDecimal("vTotTrib", valorTotalTributo, 2)
        End If

        construtor.FecharTag("ICMSTot")

        ' ISTot appears only for a positive IS total, while the IS value still counts in
        ' vTotTrib above.
        If impostos.ValorTotalIS > 0 Then
            construtor.AbrirTag("ISTot")
            construtor.AdicionarElementoDecimal("vIS", impostos.ValorTotalIS, 2)
            construtor.FecharTag("ISTot")
        End If

        ' IBSCBSTot and vNFTot are written only when the strategy supports IBS/CBS, and they
        ' always come after ISTot.
        If _estrategia.SuportaIBSCBS() Then
            GerarIBSCBSTot(construtor, contexto)
        End If

        construtor.FecharTag("total")

    End Sub

    ''' <summary>
    ''' Gera o bloco IBSCBSTot conforme especificação da reforma tributária (RT).
    ''' ESTRUTURA:
    ''' - <total>
    '''     <ICMSTot>...</ICMSTot>  ← (JÁ GERADO ANTES)
    '''     <ISTot>...</ISTot>       ← (Imposto Seletivo - já gerado)
    '''     <IBSCBSTot>              ← (SEÇÃO ADICIONAL PARA RT)
    '''       <vBCIBSCBS>...</vBCIBSCBS>
    '''       <gIBS>...</gIBS>
    '''       <gCBS>...</gCBS>
    '''       <gMono>...</gMono>
    '''     </IBSCBSTot>
    '''     <vNFTot>...</vNFTot>
    '''   </total>
    ''' </summary>
    Private Sub GerarIBSCBSTot(construtor As ConstrutorXMLNFe, contexto As ContextoNFe)
        Dim impostos As TotalizadoresImposto = contexto.Impostos
        Dim nota As NotaFiscal = contexto.Dados.Nota

        ' === INÍCIO DA TAG IBSCBSTot ===
        construtor.AbrirTag("IBSCBSTot")

        ' vBCIBSCBS - Base de cálculo do IBS/CBS
        construtor.AdicionarElementoDecimal("vBCIBSCBS", impostos.BaseCalculoIBSCBS, 2)

        ' === GRUPO gIBS: Imposto sobre Bens e Serviços ===
        construtor.AbrirTag("gIBS")

        ' gIBSUF - Detalhamento do IBS Estadual
        construtor.AbrirTag("gIBSUF")
        construtor.AdicionarElementoDecimal("vDif", impostos.ValorDiferimentoIBS, 2)
        construtor.AdicionarElementoDecimal("vDevTrib", impostos.ValorDevolucaoIBS, 2)
        ' vIBSUF takes ValorTotalIBS, which is also the state share added into vIBS below.
        construtor.AdicionarElementoDecimal("vIBSUF", impostos.ValorTotalIBS, 2)
        construtor.FecharTag("gIBSUF")
        ' FIM gIBSUF

        ' gIBSMun - Detalhamento do IBS Municipal
        construtor.AbrirTag("gIBSMun")
        construtor.AdicionarElementoDecimal("vDif", impostos.ValorDiferimentoMun, 2)
        construtor.AdicionarElementoDecimal("vDevTrib", impostos.ValorDevolucaoMun, 2)
        construtor.AdicionarElementoDecimal("vIBSMun", impostos.ValorTotalIBSMun, 2)
        construtor.FecharTag("gIBSMun")
        ' FIM gIBSMun

        ' vIBS - Valor total do IBS
        ' Soma: vIBSUF + vIBSMun
        Dim totalIBS As Decimal = impostos.ValorTotalIBS + impostos.ValorTotalIBSMun
        ' vIBS is state plus municipal IBS, e.g. 30.00 + 5.00 = 35.00. The same sum feeds
        ' vNFTot, which keeps the two consistent.
        construtor.AdicionarElementoDecimal("vIBS", totalIBS, 2)

        ' vCredPres - Crédito presumido do IBS (zerado)
        construtor.AdicionarElementoDecimal("vCredPres", 0, 2)

        ' vCredPresCondSus - Valor do crédito presumido em condição suspensa (zerado)
        construtor.AdicionarElementoDecimal("vCredPresCondSus", 0, 2)

        construtor.FecharTag("gIBS")
        ' === FIM DO GRUPO gIBS ===

        ' === GRUPO gCBS: Contribuição sobre Bens e Serviços Federal ===
        construtor.AbrirTag("gCBS")

        construtor.AdicionarElementoDecimal("vDif", impostos.ValorDiferimentoCBS, 2)
        construtor.AdicionarElementoDecimal("vDevTrib", impostos.ValorDevolucaoCBS, 2)
        construtor.AdicionarElementoDecimal("vCBS", impostos.ValorTotalCBS, 2)

        ' vCredPres - Crédito presumido da CBS (zerado)
        construtor.AdicionarElementoDecimal("vCredPres", 0, 2)

        ' vCredPresCondSus - Valor do crédito presumido em condição suspensa
        construtor.AdicionarElementoDecimal("vCredPresCondSus", 0, 2)

        construtor.FecharTag("gCBS")
        ' === FIM DO GRUPO gCBS ===

        ' === ESTRUTURA gMono: Tributos Monofásicos ===
        construtor.AbrirTag("gMono")

        ' Campos monofásicos (todos zerados nesta implementação)
        construtor.AdicionarElementoDecimal("vIBSMono", 0, 2)
        construtor.AdicionarElementoDecimal("vCBSMono", 0, 2)
        construtor.AdicionarElementoDecimal("vIBSMonoReten", 0, 2)
        construtor.AdicionarElementoDecimal("vCBSMonoReten", 0, 2)
        construtor.AdicionarElementoDecimal("vIBSMonoRet", 0, 2)
        construtor.AdicionarElementoDecimal("vCBSMonoRet", 0, 2)

        construtor.FecharTag("gMono")
        ' === FIM DA ESTRUTURA gMono ===

        ' === FIM DA TAG IBSCBSTot ===
        construtor.FecharTag("IBSCBSTot")

        ' === vNFTot - Valor Total da Nota Fiscal ===
        ' CÁLCULO: valor da nota + IBS total + CBS total
        Dim valorNotaTotal As Decimal = nota.ValorNota + totalIBS + impostos.ValorTotalCBS
        ' vNFTot adds IBS and CBS on top of vNF, e.g. 1000.00 + 35.00 + 20.00 = 1055.00. It is
        ' written after IBSCBSTot closes, as a direct child of total.
        construtor.AdicionarElementoDecimal("vNFTot", valorNotaTotal, 2)

    End Sub

    ''' <summary>
    ''' Calcula o total de IPI de devolução dos itens da nota
    ''' </summary>
    Private Function CalcularTotalIPIDevolucao(contexto As ContextoNFe) As Decimal
        Dim total As Decimal = 0

        For Each item In contexto.Dados.Itens
            ' Only positive values count, the same test GerrarItem uses to emit impostoDevol,
            ' so this total matches the per-item vIPIDevol values.
            If item.IPI_Devolucao > 0 Then
                total += item.IPI_Devolucao
            End If
        Next

        Return total
    End Function

End Class
