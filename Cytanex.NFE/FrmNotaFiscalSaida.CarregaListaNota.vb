' Builds the item lines of an outgoing invoice form, keeps them in the shared List_NotaDados and
' shows them in the Itens grid. CarregaList_Nota reads the product, CFOP, customer and value
' fields and resolves the tax rule. It computes ICMS, interstate DIFAL, PIS/COFINS, IPI,
' IBS/CBS/IS and retained ST values into one NotaFiscalDados, appends it, then recalculates the
' ICMS base and refreshes the grid. Preenchegrid and ExcluiItem both go through RecalculaITens,
' which renumbers the lines and fills missing IBS/CBS rates. On activation the form reloads its
' configuration, runs its checks with the editing controls disabled through bloqueiaCamposAcesso,
' then enables them again. List_Cfop, List_Cliente and List_Produto are form state read here, and
' each must already hold its first entry before an item is added.
Imports AcessoDados
Imports ComunicaoSefaz.DFe.Classes.Flags
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Cytanex.NFE.GerenciarTEF.Tef
Imports BeltaRex
Imports BeltaRex.Variaveis
Imports MySql.Data.MySqlClient

Partial Public Class FrmNotaFiscalSaida
    Inherits Form

    ''' <summary>
    ''' Turns the current entry fields into one invoice line. Any exception, including an empty
    ''' List_Cliente or List_Produto or a non-numeric text field, goes to the Catch at the end. The
    ''' line is appended only near the end, so a failure leaves List_NotaDados unchanged, except
    ''' that it may have been created empty.
    ''' </summary>
    Public Sub CarregaList_Nota()

        UtilNFe.LeConfiguracaoSomaNFE()

        Dim config = Variaveis.ConfigSoma

        Dim Contador As Integer = 0
        Dim CfopEncontrado As Boolean = False
        Dim BaseIBS_CBS As Decimal = 0

        Try

            ' Default DIFAL settings for the customer's state. A null result simply skips the
            ' default path below.
            Dim difalPadrao = New ADODifalPadraoRepository().ObterPorEstado(List_Cliente(0).Estado)

            ' The CFOP code is the text before the first "-", trimmed. For example, "1234 -
            ' Descrição" gives "1234", and an empty box gives "".
            Dim finalidade As String = TxtCfop.Text.Split("-").FirstOrDefault().Trim()

            ' The rule lookup for the product and CFOP code. When it returns rows, they replace
            ' List_Cfop for the rest of this method.
            Dim resultadoConsulta = ImpostoPelaRegraGeral(CodPro.Text, 0, List_Cliente(0).Estado, finalidade)

            If resultadoConsulta IsNot Nothing AndAlso resultadoConsulta.Count > 0 Then

                List_Cfop = resultadoConsulta

                Contador = 0

                ' Picks the rule row whose CFOP equals the typed code. If none matches, Contador
                ' stays 0, so the first row is used and the CFOP still counts as found.
                For i = 0 To List_Cfop.Count - 1
                    If String.Concat(List_Cfop(i).CFOP).Trim() = finalidade Then
                        Contador = i
                        Exit For
                    End If
                Next

                Codigo_Imposto.Text = (List_Cfop(Contador).Codigo)
                CfopEncontrado = True

            ElseIf List_Cfop IsNot Nothing Then

                ' Fallback when the lookup returned nothing. It matches the full display text
                ' "CFOP - Descrição" against the existing List_Cfop. Without a match,
                ' CfopEncontrado stays False and the check below throws.
                For Contador = 0 To List_Cfop.Count - 1

                    If (List_Cfop(Contador).CFOP & " - " & List_Cfop(Contador).DescricaoCFOP) = TxtCfop.Text Then

                        Codigo_Imposto.Text = (List_Cfop(Contador).Codigo)
                        CfopEncontrado = True
                        Exit For

                    End If

                Next
            End If

            If Not CfopEncontrado Then
                Throw New Exception($"Não foi encontrado o CFOP {TxtCfop.Text} vinculado ao produto")
            End If

            ' The DIFAL fields start at zero, so lines that get no DIFAL still carry defined
            ' values.
            Dim Linha_nota As New NotaFiscalDados
            Linha_nota.BaseFCP = 0
            Linha_nota.pFCPUFDest = 0
            Linha_nota.pICMSInter = ""
            Linha_nota.PerPartilhaInterestadual = 0
            Linha_nota.VIcmsFCPDestino = 0
            Linha_nota.VIcmsDestino = 0
            Linha_nota.VIcmsRemetente = 0
            Linha_nota.ValorTotal = CDec(TxtValorTotal.Text)

            If List_NotaDados IsNot Nothing Then

                ' Item numbers are 1-based and follow the list size. RecalculaITens renumbers them
                ' later anyway.
                Linha_nota.Item = List_NotaDados.Count + 1

            Else

                Linha_nota.Item = 1

                List_NotaDados = New List(Of NotaFiscalDados)()

            End If

            ' The configuration is re-read before CodigoManual decides whether the user-typed
            ' product code goes on the line.
            UtilNFe.LeConfiguracaoSomaNFE()

            If Variaveis.ConfigSoma.CodigoManual = True Then

                Linha_nota.CodigoUsuario = CodProduto.Text

            Else

                Linha_nota.CodigoUsuario = ""

            End If

            Dim percentualDesconto As Decimal = 0
            Dim percentualOutrasDespessas As Decimal = 0

            ' Discount and other expenses become fractions of the products total. For example, a
            ' discount of 10 on a total of 200 gives 0.05. A zero products total makes the
            ' division throw.
            If IsNumeric(TxtDescontos.Text) AndAlso CType(TxtDescontos.Text, Decimal) > 0 Then

                percentualDesconto = CType(TxtDescontos.Text, Decimal) / CType(TxtTotalProdutos.Text, Decimal)

            End If

            If IsNumeric(OutrasDespesas.Text) AndAlso CType(OutrasDespesas.Text, Decimal) > 0 Then

                percentualOutrasDespessas = CType(OutrasDespesas.Text, Decimal) / CType(TxtTotalProdutos.Text, Decimal)

            End If

            ' Chooses between the state default path and the rule row path for CFOP, CST, ICMS
            ' rate and DIFAL.
            Dim usouDifalPadrao As Boolean = False

            ' The default applies only when its CFOP has exactly four characters and the typed
            ' CFOP contains it or is blank. A null default or CFOP makes the comparison Nothing,
            ' which If treats as False.
            If difalPadrao?.CFOP?.Length = 4 Then

                If TxtCfop.Text.Contains(difalPadrao.CFOP) OrElse TxtCfop.Text.Trim.Length = 0 Then

                    Linha_nota.CFOP = difalPadrao.CFOP
                    Linha_nota.CST = difalPadrao.CST
                    Linha_nota.Icms = difalPadrao.PerInterEstadual

                    ' DIFAL is computed only when all of these hold: the config does not disable
                    ' it, PermiteDifalNaNota allows it, the consumer text starts with "1", the
                    ' destination text matches exactly, the contributor type starts with "9" and
                    ' the purpose starts with "1". And evaluates every operand, including
                    ' PermiteDifalNaNota.
                    If (Not Variaveis.ConfigSoma.NaoCalculaDifal) And PermiteDifalNaNota() And Strings.Left(Me.Consumidor.Text, 1) = "1" And Me.DestinoOperacao.Text = "2 - Operação Interestadual" And Strings.Left(List_Cliente(0).TipoContribuinte, 1) = "9" And Strings.Left(Me.FinalidadeEmissao.Text, 1) = "1" Then

                        ' The rates come from the state default. The base passed to Calcular is
                        ' the total minus the discount share plus the other-expense share, each
                        ' fraction rounded to five places. For example, 1000 with 0.05 and 0.02
                        ' gives 970. The inside-calculation flag is set when either the default or
                        ' AcrescimoImpostoBase asks for it.
                        Linha_nota.pFCPUFDest = difalPadrao.PerFCP
                        Linha_nota.pICMSInter = difalPadrao.PerInterEstadual
                        Linha_nota.PerPartilhaInterestadual = 100

                        'Vdif
                        Dim ResultadoDifal = ComunicaoSefaz.CalculoDifal.Calcular(acertaNumero(Linha_nota.ValorTotal - (Linha_nota.ValorTotal * Math.Round(percentualDesconto, 5)) + (Linha_nota.ValorTotal * Math.Round(percentualOutrasDespessas, 5)), 2),
                                                          difalPadrao.PerInterEstadual, difalPadrao.PerInterno, difalPadrao.PerFCP, difalPadrao.CalculoPorDentro OrElse Variaveis.ConfigSoma.AcrescimoImpostoBase)

                        Linha_nota.AliquotaInternaDestino = difalPadrao.PerInterno
                        Linha_nota.AliquotaInternaOrigem = CDec(Linha_nota.pICMSInter)

                        Linha_nota.BaseFCP = ResultadoDifal.BaseFcp
                        Linha_nota.VIcmsFCPDestino = ResultadoDifal.Fcp
                        ' The share is 100 percent, so the destination receives the whole DIFAL
                        ' and the sender keeps zero. For example, a DIFAL of 50 gives 50 and 0.
                        Linha_nota.VIcmsDestino = acertaNumero(ResultadoDifal.Difal * (Linha_nota.PerPartilhaInterestadual / 100), 2)
                        Linha_nota.VIcmsRemetente = ResultadoDifal.Difal - Linha_nota.VIcmsDestino

                    End If

                    ' Set even when the DIFAL conditions failed, so the default CFOP, CST and rate
                    ' still replace the rule row's values.
                    usouDifalPadrao = True

                End If

            End If

            If Not usouDifalPadrao Then

                Linha_nota.CFOP = List_Cfop(Contador).CFOP
                Linha_nota.CST = List_Cfop(Contador).CST
                Linha_nota.Icms = List_Cfop(Contador).AliquotaICMS

                If (Not Variaveis.ConfigSoma.NaoCalculaDifal) And PermiteDifalNaNota() And Strings.Left(Me.Consumidor.Text, 1) = "1" And Me.DestinoOperacao.Text = "2 - Operação Interestadual" And Strings.Left(List_Cliente(0).TipoContribuinte, 1) = "9" And Strings.Left(Me.FinalidadeEmissao.Text, 1) = "1" Then

                    ' pICMSInter is text such as "12%". The part before "%" becomes the interstate
                    ' rate, and an empty text stops the line with an error.
                    If List_Cfop(Contador).pICMSInter.Length = 0 Then
                        Throw New Exception("O Percentual Interestadual para DIFAL não foi Informado")
                    End If

                    Dim percentual = List_Cfop(Contador).pICMSInter.Split("%")

                    Dim pICMSinterPadrao As Decimal = 0

                    If percentual.Length > 0 Then
                        pICMSinterPadrao = CDec(percentual(0))
                    End If

                    Linha_nota.pFCPUFDest = List_Cfop(Contador).pFCPUFDest
                    Linha_nota.pICMSInter = pICMSinterPadrao
                    Linha_nota.PerPartilhaInterestadual = 100

                    ' The divisor for a tax-inclusive base. For example, an internal destination
                    ' rate of 18 gives 0.82.
                    Dim calculoDifal As Decimal = (100 - List_Cfop(Contador).AliquotaInternaDestino) / 100

                    ' Only the other-expense share is divided by the divisor here. With
                    ' AcrescimoImpostoBase the whole base is divided again. For example, 1000 with
                    ' no discount or expenses becomes 1000 / 0.82 = 1219.51.
                    Dim baseDifal As Decimal = Math.Round(Linha_nota.ValorTotal - (Linha_nota.ValorTotal * Math.Round(percentualDesconto, 5)) + ((Linha_nota.ValorTotal * Math.Round(percentualOutrasDespessas, 5)) / calculoDifal), 2)

                    If Variaveis.ConfigSoma.AcrescimoImpostoBase Then
                        baseDifal = Math.Round(baseDifal / calculoDifal, 2)
                    End If

                    ' The interstate ICMS on the DIFAL base. With 1219.51 and 12 percent this is
                    ' about 146.34.
                    Dim valorTotalNota As Decimal = acertaNumero(baseDifal * (pICMSinterPadrao / 100), 2)

                    ' DIFAL is internal ICMS minus interstate ICMS. Following the example, about
                    ' 219.51 - 146.34 = 73.17.
                    Dim vIcmsDestino As Decimal = CDec(acertaNumero(
                    baseDifal * (List_Cfop(Contador).AliquotaInternaDestino / 100), 2)) - valorTotalNota

                    Linha_nota.AliquotaInternaDestino = List_Cfop(Contador).AliquotaInternaDestino
                    Linha_nota.AliquotaInternaOrigem = pICMSinterPadrao

                    ' The FCP uses the same base as DIFAL, multiplied by pFCPUFDest percent.
                    Linha_nota.BaseFCP = baseDifal
                    Linha_nota.VIcmsFCPDestino = acertaNumero(baseDifal * (Linha_nota.pFCPUFDest / 100), 2)
                    Linha_nota.VIcmsDestino = acertaNumero(vIcmsDestino * (Linha_nota.PerPartilhaInterestadual / 100), 2)
                    Linha_nota.VIcmsRemetente = vIcmsDestino - Linha_nota.VIcmsDestino

                End If

            End If

            ' List_Produto(0) is the selected product, and it must be loaded before this method
            ' runs.
            Linha_nota.ClassificacaoFiscal = List_Produto(0).ClassificacaoFiscal

            Linha_nota.CodProduto = CodPro.Text

            Linha_nota.Com = TxtCom.Text

            Linha_nota.OrdemCompra = OC.Text
            Linha_nota.NumeroOrdemCompra = ItemOC.Text

            Linha_nota.CodANP = ""
            Linha_nota.DescricaoANP = ""
            Linha_nota.UFANP = ""

            If Not IsNumeric(TotalIPDevolucao.Text) Then

                TotalIPDevolucao.Text = 0

            End If

            Linha_nota.IPI_Devolucao = CDec(TotalIPDevolucao.Text)

            Linha_nota.Pis = List_Cfop(Contador).AliquotaPis
            Linha_nota.confins = List_Cfop(Contador).AliquotaConfins
            Linha_nota.CodigoImposto = List_Cfop(Contador).Codigo

            Linha_nota.NomeProduto = NomeProduto.Text

            Linha_nota.PercentualValorAgregado = List_Cfop(Contador).PercentualMargemvalorAgregadoIcmsSubstituicao

            Linha_nota.Quantidade = CDec(TxtQuantidade.Text)
            Linha_nota.ReducaoBase = List_Cfop(Contador).PercentualReducaoBaseCalculo
            Linha_nota.Unidade = Unidade.Text
            Linha_nota.ValorUnitario = CDec(TxtValorUnitario.Text)
            Linha_nota.ValorTotal = CDec(TxtValorTotal.Text)

            Linha_nota.AliquotaICMSST = List_Cfop(Contador).AliquotaIcmsSubstituicao
            Linha_nota.ModalidadeBaseICMSSubst = List_Cfop(Contador).ModalidadeST

            ' The ST base is raised by the added-value margin. For example, 1000 with a 40 percent
            ' margin gives 1400. With no margin the field keeps its default.
            If Linha_nota.PercentualValorAgregado > 0 Then

                Linha_nota.BaseCalculoICMSST = Linha_nota.ValorTotal * (1 + (Linha_nota.PercentualValorAgregado / 100))

            End If

            ' IPI_Devolucao ends up coming from the IPIDevolucao box, and a non-numeric text gives
            ' 0.
            If IsNumeric(IPIDevolucao.Text) Then
                Linha_nota.IPI_Devolucao = CDec(IPIDevolucao.Text)
            Else
                Linha_nota.IPI_Devolucao = 0
            End If

            Dim vBCPIS, vBCCOFINS As Decimal

            ' ImpostoGeral is PIS plus COFINS on the full total, unrounded. For example, 1000 at
            ' 1.65 and 7.6 percent gives 92.5.
            vBCCOFINS = Linha_nota.ValorTotal * (Linha_nota.confins / 100)
            vBCPIS = Linha_nota.ValorTotal * (Linha_nota.Pis / 100)

            Linha_nota.ImpostoGeral = vBCCOFINS + vBCPIS

            Linha_nota.Outras = 0
            Linha_nota.Frete = 0

            ' The ICMS base is the full line total, with no discount or reduction applied. It is
            ' set only when the rate is positive, and RecalculaBaseIcms revises it after the line
            ' is added.
            If Linha_nota.Icms > 0 Then

                Linha_nota.BaseIcms = Linha_nota.ValorTotal

            End If

            Linha_nota.Desconto = 0
            Linha_nota.Seguro = 0

            If Linha_nota.Icms > 0 Then

                Linha_nota.ValorIcms = AcessoDados.Utilitarios.AcertaNumero(Linha_nota.ValorTotal * (Linha_nota.Icms / 100), 2)

            End If

            ' Concatenating "" turns Nothing into "". The CST codes are the first two characters
            ' of the trimmed text.
            Linha_nota.CstCofins = Strings.Left((List_Cfop(Contador).SituacaoTributariaConfins & "").Trim, 2)
            Linha_nota.CstPis = Strings.Left((List_Cfop(Contador).SituacaoTributariaPIS & "").Trim, 2)

            If Linha_nota.Pis > 0 Then

                Linha_nota.BasePis = Linha_nota.ValorTotal

                Linha_nota.ValorPis = AcessoDados.Utilitarios.AcertaNumero(Linha_nota.BasePis * (Linha_nota.Pis / 100), 2)

            End If

            If Linha_nota.confins > 0 Then

                Linha_nota.BaseCofins = Linha_nota.ValorTotal

                Linha_nota.ValorCofins = AcessoDados.Utilitarios.AcertaNumero(Linha_nota.BaseCofins * (Linha_nota.confins / 100), 2)

            End If

            ' Desoneração is a percentage of the line total, rounded to two places.
            Linha_nota.ValorIcmsDesoneracao = AcessoDados.Utilitarios.AcertaNumero(Linha_nota.ValorTotal * (List_Cfop(Contador).ValorIcmsDesoneracao / 100), 2)

            If List_Cliente.Count = 0 Then

                Throw New Exception("Cliente não encontrado")

            End If

            Linha_nota.CSTIbsCbs = List_Produto(0).CSTIbsCbs
            Linha_nota.cCLASStRIB = List_Produto(0).cCLASStRIB
            Linha_nota.IBS = List_Produto(0).IBS
            Linha_nota.CBS = List_Produto(0).CBS
            Linha_nota.I_S = List_Produto(0).I_S

            ' The IBS, CBS and IS rates come from the product. Each value is the rate times the
            ' rounded base. For example, base 1000 with CBS 0.9 gives 9.00.
            BaseIBS_CBS = CalculaBaseIBS_CBS(Linha_nota)

            Linha_nota.BaseIbsCbs = Math.Round(BaseIBS_CBS, 2)

            Linha_nota.ValorCBS = Math.Round(Linha_nota.CBS / 100 * Linha_nota.BaseIbsCbs, 2)
            Linha_nota.ValorIBS = Math.Round(Linha_nota.IBS / 100 * Linha_nota.BaseIbsCbs, 2)
            Linha_nota.ValorIS = Math.Round(Linha_nota.I_S / 100 * Linha_nota.BaseIbsCbs, 2)

            ' ANP data is copied only for CFOPs that Verifica_CFOP_Combustivel accepts. Other
            ' lines keep the blanks set earlier.
            If Variaveis.Verifica_CFOP_Combustivel(Linha_nota.CFOP) Then

                Linha_nota.CodANP = List_Produto(0).CodANP & ""

                Linha_nota.DescricaoANP = List_Produto(0).DescricaoANP & ""

                Linha_nota.UFANP = List_Produto(0).UFANP & ""

            End If

            Dim CNPJAux As String = List_Cliente(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
            Dim CPFAux As String = List_Cliente(0).CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")

            ' The IPI CST is the text before the first "-", without "IPI" and spaces. For example,
            ' "IPI 50 - Texto" gives "50". The IPI base is unit price times quantity, not
            ' ValorTotal.
            If List_Cfop(Contador).SituacaoTributariaIPI.Length > 0 Then

                Dim Impostoipi() = List_Cfop(Contador).SituacaoTributariaIPI.Split("-")

                Dim CstIPIAux As String

                If Impostoipi.Length > 0 Then

                    CstIPIAux = Impostoipi(0).Replace("IPI", "").Replace(" ", "")
                Else
                    CstIPIAux = "99"
                End If

                Linha_nota.CstIPI = CstIPIAux
                Linha_nota.AliquotaIPI = List_Cfop(Contador).AliquotaIPI
                Linha_nota.BaseCalculoIPI = Linha_nota.ValorUnitario * Linha_nota.Quantidade
                Linha_nota.ValorIPi = Linha_nota.BaseCalculoIPI * (Linha_nota.AliquotaIPI / 100)
            Else

                ' Without an IPI situation on the rule, the line gets CST "99" and zero IPI
                ' amounts.
                Linha_nota.CstIPI = "99"
                Linha_nota.AliquotaIPI = 0
                Linha_nota.BaseCalculoIPI = 0
                Linha_nota.ValorIPi = Linha_nota.BaseCalculoIPI * (Linha_nota.AliquotaIPI / 100)

            End If

            PReencheListaCliente()
            ' Retained ST applies only when the consumer text starts with "0". A CST such as "ICMS
            ' 60 - Texto" is cut to "60" first, and CInt throws if it is still not numeric.
            If Strings.Left(Consumidor.Text, 1) = 0 Then
                If Linha_nota.CST.Length > 0 Then
                    If Not IsNumeric(Linha_nota.CST) Then
                        Dim CSTAux = Linha_nota.CST.Split("-")

                        CSTAux(0) = CSTAux(0).ToUpper.Replace("ICMS", "").Trim()
                        Linha_nota.CST = CSTAux(0)
                    End If
                End If

                ' For CST 60 or 500, the product's per-unit retained ST values are scaled by
                ' quantity. For example, vBCSTRet 10 times 3 units gives 30.
                If CInt(Linha_nota.CST) = 60 OrElse CInt(Linha_nota.CST) = 500 Then
                    Linha_nota.vBCSTRet = (List_Produto(0).vBCSTRet * Linha_nota.Quantidade)
                    Linha_nota.pST = List_Produto(0).pST
                    Linha_nota.vICMSSubstituto = (List_Produto(0).vICMSSubstituto * Linha_nota.Quantidade)
                    Linha_nota.vICMSSTRet = (List_Produto(0).vICMSSTRet * Linha_nota.Quantidade)
                Else
                    Linha_nota.vBCSTRet = 0
                    Linha_nota.pST = 0
                    Linha_nota.vICMSSubstituto = 0
                    Linha_nota.vICMSSTRet = 0
                End If
            Else
                Linha_nota.vBCSTRet = 0
                Linha_nota.pST = 0
                Linha_nota.vICMSSubstituto = 0
                Linha_nota.vICMSSTRet = 0
            End If

            ' The list is changed only at this point. The ICMS base recalculation and the optional
            ' new-tax adjustment below run over the list that now includes the new line.
            List_NotaDados.Add(Linha_nota)

            Call RecalculaBaseIcms()

            If Variaveis.ConfigSoma.UsarReformaTributaria Then
                AcertaValorNovoTributo()
            End If

            ' The rule's complementary text replaces the whole box, rather than being appended,
            ' unless the box already contains it.
            Dim InformacaoComplementar As String = List_Cfop(Contador).InformacaoComplementar

            If Not TxtInformacoesComplementares.Text.Contains(InformacaoComplementar) Then

                TxtInformacoesComplementares.Text = InformacaoComplementar

            End If

            Preenchegrid()

        Catch ex As Exception

            ' Every failure in building the line ends here as a message, so the caller never sees
            ' the exception.
            MsgBox("Ocorreu o seguinte erro Processando os dados nota:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Aviso")

        End Try


    End Sub
    ''' <summary>
    ''' Binding the list again after setting DataSource to Nothing makes the grid reread a list it
    ''' already references. A null or empty list clears the grid.
    ''' </summary>
    Public Sub Preenchegrid()

        If List_NotaDados IsNot Nothing Then


            If List_NotaDados.Count > 0 Then

                RecalculaITens()

                Itens.AutoGenerateColumns = False
                Itens.DataSource = Nothing

                Itens.DataSource = List_NotaDados

                Itens.Refresh()

            Else
                Itens.DataSource = Nothing
            End If

        Else
            Itens.DataSource = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Needs a non-null List_NotaDados. It queries the product for every line and renumbers the
    ''' items 1..n. IBS/CBS/IS data is refilled only when the IBS or CBS rate is zero and the
    ''' product has a CSTIbsCbs, and the values are recomputed on the line's existing BaseIbsCbs.
    ''' </summary>
    Public Sub RecalculaITens()

        For i = 0 To List_NotaDados.Count - 1


            Dim produto = Dao_PRoduto.PesquisaProdutos_Codigo(List_NotaDados(i).CodProduto)

            List_NotaDados(i).Item = CShort(i + 1)

            If List_NotaDados(i).IBS = 0 OrElse List_NotaDados(i).CBS = 0 Then

                If produto IsNot Nothing AndAlso produto.Count > 0 AndAlso produto(0).Codigo > 0 Then
                    If produto(0).CSTIbsCbs IsNot Nothing AndAlso produto(0).CSTIbsCbs.Length > 0 Then
                        List_NotaDados(i).CBS = produto(0).CBS
                        List_NotaDados(i).IBS = produto(0).IBS
                        List_NotaDados(i).I_S = produto(0).I_S
                        List_NotaDados(i).CSTIbsCbs = produto(0).CSTIbsCbs
                        List_NotaDados(i).cCLASStRIB = produto(0).cCLASStRIB

                        List_NotaDados(i).ValorCBS = FormatNumber(List_NotaDados(i).BaseIbsCbs * (List_NotaDados(i).CBS / 100), 2)
                        List_NotaDados(i).ValorIBS = FormatNumber(List_NotaDados(i).BaseIbsCbs * (List_NotaDados(i).IBS / 100), 2)
                        List_NotaDados(i).ValorIS = FormatNumber(List_NotaDados(i).BaseIbsCbs * (List_NotaDados(i).I_S / 100), 2)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes the first line whose Item equals NumeroItem. Exit For is required because the list
    ''' has just shrunk and been renumbered. After a removal, the grid, the totals and the entry
    ''' fields are refreshed.
    ''' </summary>
    Public Sub ExcluiItem(ByVal NumeroItem As Short)

        Dim Encontrado As Boolean = False

        For i = 0 To List_NotaDados.Count - 1

            If List_NotaDados(i).Item = NumeroItem Then

                Encontrado = True

                List_NotaDados.RemoveAt(i)

                RecalculaITens()

                Exit For

            End If

        Next

        If Encontrado Then

            Preenchegrid()

            CalculaValoresNota()

            CalculaValoresNota()

            LimpaItem()

            MsgBox("Item Excluido com Sucesso.", MsgBoxStyle.Information, "Aviso")

        Else

            MsgBox("Item não encontrado", MsgBoxStyle.Information, "Aviso")
        End If

    End Sub


    ''' <summary>
    ''' Runs every time the form is activated, so the configuration reload, the checks and the
    ''' dialog can repeat. The caption is saved first and restored after the Try, even when an error
    ''' occurs.
    ''' </summary>
    Private Sub FrmNotaFiscalSaida_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        Dim texto As String = Me.Text

        Try
            UtilNFe.LeConfiguracaoSomaNFE()

            ' BloqueiaNNF locks the number, key, protocol, receipt and date fields against manual
            ' editing.
            If Variaveis.ConfigSoma.BloqueiaNNF Then
                Me.ChaveAcesso.Enabled = False

                Me.NumeroNota.Enabled = False

                Me.Protocolo.Enabled = False

                Me.Recibo.Enabled = False

                Me.Emissao.Enabled = False

                Me.SaidaData.Enabled = False

                Me.SaidaHora.Enabled = False

            Else

                Me.ChaveAcesso.Enabled = True

                Me.NumeroNota.Enabled = True

                Me.Protocolo.Enabled = True

                Me.Recibo.Enabled = True

                Me.Emissao.Enabled = True

                Me.SaidaData.Enabled = True

                Me.SaidaHora.Enabled = True

            End If

            CalculaDifalPorDentro.Checked = Variaveis.ConfigSoma.difalporDentro

            ChaveAcesso.BackColor = Color.White

            Me.NumeroNota.BackColor = Color.White

            Me.Protocolo.BackColor = Color.White

            Me.Recibo.BackColor = Color.White

            Me.Text = "Nota Fiscal - Saída 6.01.10"

            Dim SerieNfe As String, espera As String = "", FormaEmitente As String = ""

            SerieNfe = (Variaveis.ConfigSoma.SerieNfe)

            ' A Nothing series becomes "", and the other two settings use & "" for the same
            ' reason, so the length tests below cannot fail on Nothing.
            If SerieNfe Is Nothing Then

                SerieNfe = ""

            End If

            espera = (Variaveis.ConfigSoma.Espera & "")

            FormaEmitente = (Variaveis.ConfigSoma.FerderacaoEmitente & "")

            Call Emissao.Focus()

            ' If any required setting is empty, the configuration dialog opens modally before the
            ' checks continue.
            If SerieNfe.Length = 0 Or espera.Length = 0 Or FormaEmitente.Length = 0 Then

                Dim config As New FRMConfiguracaoNFE()

                config.ShowDialog()

            End If

            VerificaContigencia()

            importacaoNCMCEST.FrmSaida = Me

            Application.DoEvents()

            ' The editing controls stay disabled while the NCM/CEST import and the checks run.
            ' DoEvents lets the form repaint first. The final call enables the editing controls
            ' again, both groups included.
            bloqueiaCamposAcesso(False)

            Application.DoEvents()

            Cl_Importa_NCM_CEST.VerificaNCMCEST()

            AvisarTabelaNcmVencida()

            VerificaNaturezasSemCfop()

            bloqueiaCamposAcesso(True, True)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Me.Text = texto
    End Sub

    ''' <summary>
    ''' Sets Enabled on the main controls to the value of bloqueio, so True enables them. The second
    ''' group follows bloqueio only when Total is True, and is otherwise forced enabled along with
    ''' Modelo. Errors are ignored.
    ''' </summary>
    Public Sub bloqueiaCamposAcesso(bloqueio As Boolean, Optional Total As Boolean = False)

        Try
            'Tela da Nota Fiscal
            Me.ChaveAcesso.Enabled = bloqueio
            Me.NumeroNota.Enabled = bloqueio
            Me.CmdExcluirItem.Enabled = bloqueio
            Me.CmdCartaCorrecao.Enabled = bloqueio
            Me.AlteraBase.Enabled = bloqueio
            Me.FinalidadeEmissao.Enabled = bloqueio
            Me.CmdNotaRef.Enabled = bloqueio
            Me.TipoOperacao.Enabled = bloqueio
            Me.TipoAtendimento.Enabled = bloqueio
            Me.CodVendedor.Enabled = bloqueio
            Me.NomeVendedor.Enabled = bloqueio
            Me.CodCliente.Enabled = bloqueio
            Me.NomeCliente.Enabled = bloqueio
            Me.CodProduto.Enabled = bloqueio
            Me.NomeProduto.Enabled = bloqueio
            Me.Unidade.Enabled = bloqueio
            Me.TxtCom.Enabled = bloqueio
            Me.TxtQuantidade.Enabled = bloqueio
            Me.TxtValorUnitario.Enabled = bloqueio
            Me.Modelo.Enabled = bloqueio
            Me.TxtDescontos.Enabled = bloqueio
            Me.TxtBaseCalculoIcms.Enabled = bloqueio
            Me.TxtValorIcms.Enabled = bloqueio
            Me.TxtBaseCalculoSubst.Enabled = bloqueio
            Me.TxtValorIcmsSubst.Enabled = bloqueio
            Me.BaseCalculoPis.Enabled = bloqueio
            Me.TotalPis.Enabled = bloqueio
            Me.BaseCalculoCofins.Enabled = bloqueio
            Me.TotalConfins.Enabled = bloqueio
            Me.TxtTotalProdutos.Enabled = bloqueio
            Me.TxtTotalNota.Enabled = bloqueio
            Me.BaseCalculoIPI.Enabled = bloqueio
            Me.totalipi.Enabled = bloqueio
            Me.CmdExcluirItem.Enabled = bloqueio

            If Total Then

                Me.ItemOC.Enabled = bloqueio
                Me.CmdLancarProduto.Enabled = bloqueio
                Me.Itens.Enabled = bloqueio
                Me.TxtCfop.Enabled = bloqueio
                Me.FinalidadeEmissao.Enabled = bloqueio
                Me.FormaEmissao.Enabled = bloqueio
                Me.DestinoOperacao.Enabled = bloqueio
                Me.Natureza.Enabled = bloqueio
                Me.Frete.Enabled = bloqueio
                Me.Seguro.Enabled = bloqueio
                Me.OutrasDespesas.Enabled = bloqueio
                Me.OC.Enabled = bloqueio

            Else

                Me.OC.Enabled = True
                Me.ItemOC.Enabled = True
                Me.CmdLancarProduto.Enabled = True
                Me.Itens.Enabled = True
                Me.TxtCfop.Enabled = True
                Me.FinalidadeEmissao.Enabled = True
                Me.FormaEmissao.Enabled = True
                Me.DestinoOperacao.Enabled = True
                Me.Natureza.Enabled = True
                Me.Frete.Enabled = True
                Me.Seguro.Enabled = True
                Me.OutrasDespesas.Enabled = True
                Me.Modelo.Enabled = True

            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
