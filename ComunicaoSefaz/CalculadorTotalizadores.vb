' Sums the per-item tax values of a note into the TotalizadoresImposto held by the context, then
' copies the main totals back onto the note. Calcular clears those totals and passes each item
' through CalcularItem. CalcularItem adds ICMS, ST, FCP, PIS, COFINS and IPI and, when the
' strategy allows it, the IBS/CBS/IS amounts from CalcularReformaTributaria.
' CalcularTotaisConsolidados then runs. The injected strategy decides which groups are counted,
' and the totals object is changed in place and returned.
Imports BeltaRex

''' <summary>
''' Extrai cálculo de totalizadores GerarXml
''' Adiciona suporte a Reforma Tributária IBS/CBS
''' </summary>
Public Class CalculadorTotalizadores

    Private ReadOnly _logger As ILogger
    ''' <summary>
    ''' The strategy flags SuportaFCP and SuportaIBSCBS decide which tax groups are summed and
    ''' logged.
    ''' </summary>
    Private ReadOnly _estrategia As IEstrategiaNFe

    Public Sub New(logger As ILogger, estrategia As IEstrategiaNFe)
        _logger = logger
        _estrategia = estrategia
    End Sub

    ''' <summary>
    ''' Calcula todos os totalizadores da nota
    ''' </summary>
    Public Function Calcular(contexto As ContextoNFe) As TotalizadoresImposto

        _logger.LogInfo("Iniciando cálculo de totalizadores")

        ' With no items, the existing totals come back unchanged: they are not cleared and nothing
        ' is copied to the note.
        If contexto.Dados.Itens Is Nothing OrElse contexto.Dados.Itens.Count = 0 Then
            _logger.LogWarning("Nenhum item para calcular totalizadores")
            Return contexto.Impostos
        End If

        ' Zera totalizadores
        contexto.Impostos.Limpar()

        ' Acumula valores dos itens
        For Each item In contexto.Dados.Itens
            ' Every item adds onto the same totals object, so Limpar must run first or a second
            ' call would double every sum.
            CalcularItem(item, contexto.Impostos, contexto.Dados.Nota)
        Next

        ' Calcula campos consolidados na NotaFiscal
        CalcularTotaisConsolidados(contexto)

        _logger.LogInfo("Cálculo de totalizadores concluído")

        Return contexto.Impostos
    End Function

    ''' <summary>
    ''' Calcula totalizadores de um item
    ''' </summary>
    Private Sub CalcularItem(item As NotaFiscalDados,
                            impostos As TotalizadoresImposto,
                            nota As Percistencia.NotaFiscal)

        ' ICMS
        If item.ValorIcms > 0 Then
            ' Only positive item values are summed, so a zero or negative value leaves the total
            ' untouched.
            impostos.ValorICMS += item.ValorIcms
            impostos.BaseCalculoICMS += item.BaseIcms
        End If

        ' ICMS ST
        If item.ValorIcmsST > 0 Then
            impostos.ValorICMSST += item.ValorIcmsST
            impostos.BaseCalculoICMSST += item.BaseCalculoICMSST
        End If

        ' Desoneração ICMS
        If item.ValorIcmsDesoneracao > 0 Then
            impostos.ValorDesoneracaoICMS += item.ValorIcmsDesoneracao
        End If

        ' FCP
        If _estrategia.SuportaFCP Then
            If item.VIcmsFCPDestino > 0 Then
                ' The destination FCP value goes into ValorFCPST, and its base goes into
                ' BaseCalculoICMSRetido.
                impostos.ValorFCPST += item.VIcmsFCPDestino
                impostos.BaseCalculoICMSRetido += item.BaseFCP
            End If

            ' The item holds no FCP retained earlier by ST, so the retained total keeps its
            ' cleared value; the destination FCP is counted once, in ValorFCPST above.
            If item.VIcmsFCPDestino > 0 Then
                impostos.ValorFCPSTRetido += 0
            End If
        End If

        ' PIS
        If item.ValorPis > 0 Then
            impostos.ValorPIS += item.ValorPis
        End If

        ' COFINS
        If item.ValorCofins > 0 Then
            impostos.ValorCOFINS += item.ValorCofins
        End If

        ' IPI
        If item.ValorIPi > 0 Then
            impostos.ValorIPI += item.ValorIPi
        End If

        ' IPI Devolução
        If _estrategia.SuportaFCP AndAlso item.IPI_Devolucao > 0 Then
            impostos.ValorIPIDevolucao += item.IPI_Devolucao
        End If

        ' REFORMA TRIBUTÁRIA IBS/CBS
        If _estrategia.SuportaIBSCBS Then
            CalcularReformaTributaria(item, impostos)
        End If

        ' Consumidor final
        If nota.ConsumidorFinal = "1" Then
            ' For a final-consumer note, each item's ICMS base and value are added here even when
            ' they are zero, with no positive check.
            impostos.BaseCalculoICMSConsumidorFinal += item.BaseIcms
            impostos.ValorICMSConsumidorFinal += item.ValorIcms
        End If
    End Sub

    ''' <summary>
    ''' Calcula IBS, CBS e IS
    ''' </summary>
    Private Sub CalcularReformaTributaria(item As NotaFiscalDados,
                                         impostos As TotalizadoresImposto)

        ' Alíquotas
        Dim ibsRate As Decimal = If(item.IBS > 0, item.IBS, 0.1D)
        ' A rate of zero or below falls back to the default percentages 0.1 for IBS and 0.9 for
        ' CBS. IS has no default, so an item without an IS rate adds no IS.
        Dim cbsRate As Decimal = If(item.CBS > 0, item.CBS, 0.9D)
        Dim isRate As Decimal = If(item.I_S > 0, item.I_S, 0D)

        ' IBS
        impostos.BaseCalculoIBSCBS += item.ValorTotal
        ' The IBS/CBS base grows by the full item value even when cClassTrib lowers the rate, so
        ' base and tax do not move together.
        Dim valorIbs = CalcularImpostoComReducao(item.ValorTotal, ibsRate, item)
        impostos.ValorTotalIBS += valorIbs

        ' IBS Municipal
        Dim ibsMun As Decimal = If(item.IBSMun > 0, item.IBSMun, 0D)
        Dim valorIbsMun = CalcularImpostoComReducao(item.ValorTotal, ibsMun, item)
        impostos.ValorTotalIBSMun += valorIbsMun

        ' CBS
        Dim valorCbs = CalcularImpostoComReducao(item.ValorTotal, cbsRate, item)
        impostos.ValorTotalCBS += valorCbs

        ' IS (somente se item tem IS ativado)
        If isRate > 0 AndAlso item.TemIS Then
            ' IS is applied directly to the item value without the cClassTrib reduction; for a
            ' value of 500 at rate 2 it adds 500 × 0.02 = 10.
            Dim valorIs As Decimal = item.ValorTotal * (isRate / 100D)
            impostos.ValorTotalIS += valorIs
        End If
    End Sub

    ''' <summary>
    ''' Aplica redução conforme cClassTrib
    ''' </summary>
    Private Function CalcularImpostoComReducao(valor As Decimal,
                                               aliquota As Decimal,
                                               item As NotaFiscalDados) As Decimal

        Dim aliquotaEfetiva As Decimal = aliquota

        ' Redução baseada em cClassTrib
        Select Case item.cCLASStRIB
            ' Codes 200002 and 200003 bring the rate to zero, 200010 keeps 20% of it, and any
            ' other code keeps the full rate.
            Case "200002"  ' Alíquota zerada
                aliquotaEfetiva = aliquota * 0D
            Case "200003"  ' Redução 100%
                aliquotaEfetiva = aliquota * 0D
            Case "200010"  ' Alíquota efetiva de 20%
                aliquotaEfetiva = aliquota * 0.2D
        End Select

        ' Rates are percentages, so with valor 1000, aliquota 0.9 and cClassTrib 200010 the
        ' effective rate is 0.18 and the result is 1000 × 0.0018 = 1.8.
        Return valor * (aliquotaEfetiva / 100D)
    End Function

    ''' <summary>
    ''' Calcula totais consolidados
    ''' </summary>
    Private Sub CalcularTotaisConsolidados(contexto As ContextoNFe)

        With contexto.Dados.Nota
            Dim totals = contexto.Impostos

            ' Transfere para Nota
            .BaseCalculoIcms = totals.BaseCalculoICMS
            ' Only ICMS, ST, IPI, PIS and COFINS are copied onto the note; the IBS, CBS, IS and
            ' FCP totals stay only in the returned totals object.
            .ValorIcms = totals.ValorICMS
            .BaseCalculoIcmsSubst = totals.BaseCalculoICMSST
            .ValorIcmsSubst = totals.ValorICMSST
            .ValorIPI = totals.ValorIPI
            .ValorPIS = totals.ValorPIS
            .ValorCofins = totals.ValorCOFINS


            Dim valorProdutos = .ValorProduto
            Dim frete = .frete
            Dim seguro = .seguro
            Dim desconto = .Desconto
            Dim outrasDespesas = .outrasdespesas

            ' The note value comes from the note's own product, freight, insurance, other-expense
            ' and discount fields, not from the tax totals; for example, 100 + 10 + 5 + 0 − 15
            ' gives 100.
            .ValorNota = valorProdutos + frete + seguro + outrasDespesas - desconto

            ' Log resumo
            Dim totalImposto = totals.CalcularTotais()
            _logger.LogInfo($"Totalizadores Calculados:")
            _logger.LogInfo($"  Base ICMS: R$ {totals.BaseCalculoICMS:N2}")
            _logger.LogInfo($"  ICMS: R$ {totals.ValorICMS:N2}")
            _logger.LogInfo($"  IPI: R$ {totals.ValorIPI:N2}")
            _logger.LogInfo($"  PIS: R$ {totals.ValorPIS:N2}")
            _logger.LogInfo($"  COFINS: R$ {totals.ValorCOFINS:N2}")
            If _estrategia.SuportaIBSCBS Then
                _logger.LogInfo($"  IBS: R$ {totals.ObterTotalIBS():N2}")
                _logger.LogInfo($"  CBS: R$ {totals.ObterTotalCBS():N2}")
                _logger.LogInfo($"  IS: R$ {totals.ValorTotalIS:N2}")
            End If
            _logger.LogInfo($"  Total Impostos: R$ {totalImposto:N2}")
            _logger.LogInfo($"  Valor Final Nota: R$ {.ValorNota:N2}")
        End With

    End Sub

End Class
