Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' Writes the per-item IBSCBS and IS groups and adds every value into the shared
''' TotalizadoresImposto. Generating the same item twice therefore counts it twice in the
''' totals.
''' </summary>
Public Class GeradorImpostosReformaTributaria
    Private ReadOnly _logger As ILogger
    Private ReadOnly _estrategia As IEstrategiaNFe

    Public Sub New(logger As ILogger, estrategia As IEstrategiaNFe)
        _logger = logger
        _estrategia = estrategia
    End Sub

    Public Function SuportaReformaTributaria() As Boolean
        Return _estrategia.SuportaIBSCBS()
    End Function

    ''' <summary>
    ''' Nothing is written and no total changes when the strategy lacks IBS/CBS support or the
    ''' item total is zero or negative. Rates are percentages and values are ValorTotal times
    ''' rate divided by 100.
    ''' </summary>
    Public Sub GerarIBSCBS(construtor As ConstrutorXMLNFe, item As BeltaRex.NotaFiscalDados, totalizadores As TotalizadoresImposto)
        _logger.LogInfo("Gerando bloco IBSCBS (Reforma Tributária)")

        If Not SuportaReformaTributaria() Then
            _logger.LogWarning("Versão NFe não suporta IBS/CBS")
            Return
        End If

        If item.ValorTotal > 0 Then
            construtor.AbrirTag("IBSCBS")

            ' CST e Classe Tributária
            Dim cst = ObterCSTIBSCBS(item)
            construtor.AdicionarElemento("CST", cst)

            Dim cClassTrib = ObterClasseTributaria(item)
            construtor.AdicionarElemento("cClassTrib", cClassTrib)

            ' gIBSCBS - Grupo IBS e CBS
            construtor.AbrirTag("gIBSCBS")

            ' ======== BASE DE CÁLCULO ========
            construtor.AdicionarElementoDecimal("vBC", item.ValorTotal, 2)
            ' The full item value is added to the base, even when a reduction class brings the
            ' effective rates to zero.
            totalizadores.BaseCalculoIBSCBS += item.ValorTotal

            ' ======== gIBSUF - IBS Estadual (Regra 11.1) ========
            construtor.AbrirTag("gIBSUF")
            ' Alíquota IBS Estadual (mesma para todos os estados)
            Dim aliquotaIBSUF = If(item.IBS > 0, item.IBS, 0.1D)
            ' An item rate of zero or less falls back to 0.1.
            construtor.AdicionarElementoDecimal("pIBSUF", aliquotaIBSUF, 2)

            ' Valor diferido/devolvido de IBS Estadual (Regra 11.1.3)
            Dim valorDiferido = CalcularDiferimento(item.ValorTotal, aliquotaIBSUF, item)
            If valorDiferido > 0 Then
                construtor.AbrirTag("gDif")
                construtor.AdicionarElemento("pDif", "100")
                construtor.AdicionarElementoDecimal("vDif", valorDiferido, 2)
                construtor.FecharTag("gDif")
                totalizadores.ValorDiferimentoIBS += valorDiferido
            End If

            ' Devolução de tributos (Regra 11.1.4)
            Dim devolucaoTributos = CalcularDevolucaoTributo(item.ValorTotal, aliquotaIBSUF, item)
            If devolucaoTributos > 0 Then
                construtor.AbrirTag("gDevTrib")
                construtor.AdicionarElementoDecimal("vDevTrib", devolucaoTributos, 2)
                construtor.FecharTag("gDevTrib")
                totalizadores.ValorDevolucaoIBS += devolucaoTributos
            End If

            ' Redução de Alíquota (Regra 11.1.5)
            Dim aliquotaEfetiva = CalcularReducaoAliquota(aliquotaIBSUF, item)
            If aliquotaEfetiva < aliquotaIBSUF Then
                construtor.AbrirTag("gRed")
                ' This division is only reached when the effective rate is below the base,
                ' which needs a base above zero, so it never divides by zero. For example,
                ' base 0.1 and effective 0 give pRedAliq 100.
                Dim percReducao = ((aliquotaIBSUF - aliquotaEfetiva) / aliquotaIBSUF) * 100
                construtor.AdicionarElementoDecimal("pRedAliq", percReducao, 2)
                construtor.AdicionarElementoDecimal("pAliqEfet", aliquotaEfetiva, 2)
                construtor.FecharTag("gRed")
            End If

            ' Example: ValorTotal 1000 at 0.1 gives 1.00. The unrounded product goes into the
            ' total, so 333.33 at 0.1 adds 0.33333.
            Dim valorIBSUF = item.ValorTotal * (aliquotaEfetiva / 100)
            construtor.AdicionarElementoDecimal("vIBSUF", valorIBSUF, 2)
            totalizadores.ValorTotalIBS += valorIBSUF
            construtor.FecharTag("gIBSUF")

            ' ======== gIBSMun - IBS Municipal (Regra 11.2) ========
            construtor.AbrirTag("gIBSMun")
            ' Alíquota IBS Municipal (varia por município)
            Dim aliquotaIBSMun = If(item.IBSMun > 0, item.IBSMun, 0D)
            ' The municipal rate falls back to 0. No gRed is written here, and a reduction
            ' class does not lower this rate.
            construtor.AdicionarElementoDecimal("pIBSMun", aliquotaIBSMun, 2)

            ' Valor diferido/devolvido de IBS Municipal (Regra 11.2.3)
            Dim valorDiferirMun = CalcularDiferimento(item.ValorTotal, aliquotaIBSMun, item)
            If valorDiferirMun > 0 Then
                construtor.AbrirTag("gDif")
                construtor.AdicionarElemento("pDif", "100")
                construtor.AdicionarElementoDecimal("vDif", valorDiferirMun, 2)
                construtor.FecharTag("gDif")
                totalizadores.ValorDiferimentoMun += valorDiferirMun
            End If

            ' Devolução de tributos municipal
            Dim devolucaoMun = CalcularDevolucaoTributo(item.ValorTotal, aliquotaIBSMun, item)
            If devolucaoMun > 0 Then
                construtor.AbrirTag("gDevTrib")
                construtor.AdicionarElementoDecimal("vDevTrib", devolucaoMun, 2)
                construtor.FecharTag("gDevTrib")
                totalizadores.ValorDevolucaoMun += devolucaoMun
            End If

            Dim valorIBSMun = item.ValorTotal * (aliquotaIBSMun / 100)
            construtor.AdicionarElementoDecimal("vIBSMun", valorIBSMun, 2)
            totalizadores.ValorTotalIBSMun += valorIBSMun
            construtor.FecharTag("gIBSMun")

            Dim valorTotalIBS = valorIBSUF + valorIBSMun
            ' vIBS is written but not accumulated. The totals keep the state and municipal
            ' parts apart.
            construtor.AdicionarElementoDecimal("vIBS", valorTotalIBS, 2)

            ' ======== gCBS - Contribuição de Bens e Serviços (Regra 11.3) ========
            construtor.AbrirTag("gCBS")
            ' Alíquota CBS
            Dim aliquotaCBS = If(item.CBS > 0, item.CBS, 0.9D)
            ' An item rate of zero or less falls back to 0.9, so ValorTotal 1000 gives vCBS
            ' 9.00 unless a reduction class applies.
            construtor.AdicionarElementoDecimal("pCBS", aliquotaCBS, 2)

            ' Valor diferido/devolvido de CBS (Regra 11.3.3)
            Dim valorDiferirCBS = CalcularDiferimento(item.ValorTotal, aliquotaCBS, item)
            If valorDiferirCBS > 0 Then
                construtor.AbrirTag("gDif")
                construtor.AdicionarElemento("pDif", "100")
                construtor.AdicionarElementoDecimal("vDif", valorDiferirCBS, 2)
                construtor.FecharTag("gDif")
                totalizadores.ValorDiferimentoCBS += valorDiferirCBS
            End If

            ' Devolução de tributos CBS
            Dim devolucaoCBS = CalcularDevolucaoTributo(item.ValorTotal, aliquotaCBS, item)
            If devolucaoCBS > 0 Then
                construtor.AbrirTag("gDevTrib")
                construtor.AdicionarElementoDecimal("vDevTrib", devolucaoCBS, 2)
                construtor.FecharTag("gDevTrib")
                totalizadores.ValorDevolucaoCBS += devolucaoCBS
            End If

            ' Redução de Alíquota CBS
            Dim aliquotaEfetivaCBS = CalcularReducaoAliquota(aliquotaCBS, item)
            If aliquotaEfetivaCBS < aliquotaCBS Then
                construtor.AbrirTag("gRed")
                Dim percReducaoCBS = ((aliquotaCBS - aliquotaEfetivaCBS) / aliquotaCBS) * 100
                construtor.AdicionarElementoDecimal("pRedAliq", percReducaoCBS, 2)
                construtor.AdicionarElementoDecimal("pAliqEfet", aliquotaEfetivaCBS, 2)
                construtor.FecharTag("gRed")
            End If

            ' With class "200002" or "200003" the effective rate is 0, so vCBS is 0 while pCBS
            ' still shows the base rate.
            Dim valorCBS = item.ValorTotal * (aliquotaEfetivaCBS / 100)
            construtor.AdicionarElementoDecimal("vCBS", valorCBS, 2)
            totalizadores.ValorTotalCBS += valorCBS
            construtor.FecharTag("gCBS")

            ' ======== gMono - Tributação Monofásica ========
            construtor.AbrirTag("gMono")
            ' Por padrão, sem tributação monofásica
            construtor.AdicionarElementoDecimal("vIBSMono", 0, 2)
            construtor.AdicionarElementoDecimal("vCBSMono", 0, 2)
            construtor.AdicionarElementoDecimal("vIBSMonoReten", 0, 2)
            construtor.AdicionarElementoDecimal("vCBSMonoReten", 0, 2)
            construtor.AdicionarElementoDecimal("vIBSMonoRet", 0, 2)
            construtor.AdicionarElementoDecimal("vCBSMonoRet", 0, 2)
            construtor.FecharTag("gMono")

            ' gIBSCBS must close here, because IS and gTribRegular are written as its siblings
            ' inside IBSCBS.
            construtor.FecharTag("gIBSCBS")

            ' ======== BLOCO IS - Imposto Seletivo (Regra 11.4) ========
            ' Gerar IS apenas se houver item que requeira imposto seletivo
            If item.TemIS Then
                ' The IS value goes into ValorTotalIS, separate from the IBS and CBS totals.
                GerarIS(construtor, item, totalizadores)
            End If

            ' ======== gTribRegular - Tributação Regular ========
            ' Gerar quando há ICMS
            If DeveGerarTributoRegular(item) Then
                ' Only the state IBS value, after reduction, is passed. The municipal fields
                ' in gTribRegular are always written as zero.
                GerarTributoRegular(construtor, item, valorIBSUF, valorCBS)
            End If

            construtor.FecharTag("IBSCBS")
        End If
    End Sub

    ' ======== GERADOR IS - IMPOSTO SELETIVO ========
    Private Sub GerarIS(construtor As ConstrutorXMLNFe, item As BeltaRex.NotaFiscalDados, totalizadores As TotalizadoresImposto)
        _logger.LogInfo("Gerando bloco IS (Imposto Seletivo)")

        ' Example: ValorTotal 500 at the 20 fallback gives vIS 100.00.
        Dim aliquotaIS As Decimal = If(item.I_S > 0, item.I_S, 20D) ' Alíquota padrão 20% ou do item
        construtor.AbrirTag("IS")

        ' CST do IS
        construtor.AdicionarElemento("CSTIS", "01")

        ' Classe tributária do IS
        Dim cClassTribIS = ObterClasseIS(item)
        construtor.AdicionarElemento("cClassTribIS", cClassTribIS)

        ' Base de cálculo
        construtor.AdicionarElementoDecimal("vBCIS", item.ValorTotal, 2)

        ' Alíquota
        construtor.AdicionarElementoDecimal("pIS", aliquotaIS, 2)

        ' Valor
        Dim valorIS = item.ValorTotal * (aliquotaIS / 100)
        construtor.AdicionarElementoDecimal("vIS", valorIS, 2)
        totalizadores.ValorTotalIS += valorIS

        construtor.FecharTag("IS")
    End Sub

    ' ======== GERADOR TRIBUTO REGULAR ========
    Private Sub GerarTributoRegular(construtor As ConstrutorXMLNFe, item As BeltaRex.NotaFiscalDados, valorIBS As Decimal, valorCBS As Decimal)
        ' The rates written here are the item's own IBS and CBS values, not the fallbacks used
        ' in gIBSUF and gCBS, so a rate can show 0 next to a nonzero value.
        construtor.AbrirTag("gTribRegular")

        ' CST em regime regular
        construtor.AdicionarElemento("CSTReg", "000")

        ' Classe tributária regime regular
        Dim cClassTribReg = ObterClasseTributaria(item)
        construtor.AdicionarElemento("cClassTribReg", cClassTribReg)

        ' Tributação com conta gráfica - IBS Estadual
        construtor.AdicionarElementoDecimal("pAliqEfetRegIBSUF", item.IBS, 2)
        construtor.AdicionarElementoDecimal("vTribRegIBSUF", valorIBS, 2)

        ' Tributação com conta gráfica - IBS Municipal
        construtor.AdicionarElementoDecimal("pAliqEfetRegIBSMun", 0, 2)
        construtor.AdicionarElementoDecimal("vTribRegIBSMun", 0, 2)

        ' Tributação com conta gráfica - CBS
        construtor.AdicionarElementoDecimal("pAliqEfetRegCBS", item.CBS, 2)
        construtor.AdicionarElementoDecimal("vTribRegCBS", valorCBS, 2)

        construtor.FecharTag("gTribRegular")
    End Sub

    ' ======== CÁLCULOS DE REGRAS 11.1.3, 11.1.4, 11.1.5 ========
    Private Function CalcularDiferimento(
        valor As Decimal,
        aliquota As Decimal,
        item As BeltaRex.NotaFiscalDados) As Decimal
        Return 0
    End Function

    Private Function CalcularDevolucaoTributo(
        valor As Decimal,
        aliquota As Decimal,
        item As BeltaRex.NotaFiscalDados) As Decimal
        Return 0
    End Function

    ''' <summary>
    ''' Only exact matches of "200002" or "200003" give an effective rate of 0. Any other class,
    ''' empty included, keeps the base rate, so the result never exceeds the base.
    ''' </summary>
    Private Function CalcularReducaoAliquota(
        aliquotaBase As Decimal,
        item As BeltaRex.NotaFiscalDados) As Decimal
        ' Se há classe tributária de redução (ex: 200002, 200003), aplicar redução

        If item.cCLASStRIB = "200002" Then
            ' 100% de redução = 0% de alíquota
            Return aliquotaBase * 0
        ElseIf item.cCLASStRIB = "200003" Then
            ' Isenção
            Return aliquotaBase * 0
        Else
            Return aliquotaBase
        End If
    End Function

    ' ======== HELPERS ========
    Private Function ObterCSTIBSCBS(item As BeltaRex.NotaFiscalDados) As String
        ' CST IBS/CBS é de 3 dígitos, diferente do CST ICMS
        If Not String.IsNullOrEmpty(item.CSTIbsCbs) Then
            Return item.CSTIbsCbs
        End If
        ' An empty item CST falls back to "000".
        Return "000"
    End Function

    Private Function ObterClasseTributaria(item As BeltaRex.NotaFiscalDados) As String
        ' cClassTrib com 6 dígitos numéricos
        ' Exemplos:
        ' 200003 = 100% redução de IBS/CBS com benefício fiscal
        ' 200004 = 100% redução de IBS/CBS sem benefício fiscal
        ' 200005 = Redução de 60% para alíquota de referência de IBS/CBS
        ' 400002 = Exportação com suspensão de IBS e CBS
        ' 410008 = Sem substituição de IBS/CBS com devolução de IBS/CBS
        ' 811001 = Sem substituição de IS

        If Not String.IsNullOrEmpty(item.cCLASStRIB) Then
            ' An empty item class falls back to "000001". The same value also fills
            ' cClassTribReg.
            Return item.cCLASStRIB
        End If

        ' Classe genérica padrão
        Return "000001"
    End Function

    Private Function ObterClasseIS(item As BeltaRex.NotaFiscalDados) As String
        ' cClassTribIS para Imposto Seletivo
        Return "000001" ' Classe genérica
    End Function

    ''' <summary>
    ''' The only condition checked is a positive ValorIcms on the item.
    ''' </summary>
    Private Function DeveGerarTributoRegular(item As BeltaRex.NotaFiscalDados) As Boolean
        ' Gerar tributo regular quando há ICMS ativo
        Return item.ValorIcms > 0
    End Function
End Class
