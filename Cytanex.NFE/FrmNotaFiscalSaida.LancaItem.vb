' Validates the item fields of the outgoing invoice form and then either recomputes an existing
' invoice line or adds a new one; it also handles the buttons for order search, invoice search,
' item deletion and value adjustment. Lanca_Item reads the product, its stock and the tax rule for
' the chosen CFOP, and writes taxes into the matching entry of List_NotaDados. It shares
' List_NotaDados, List_Produto, List_Cfop, List_Cliente and ConfigSoma with the rest of the form.
' ErroLancandoModoAutomatico is set True on every rejected entry, so automated callers can tell
' that nothing was launched.
Imports BeltaRex
Imports BeltaRex.Variaveis
Imports BeltaRex.UtilNFe
Imports ComunicaoSefaz

Partial Public Class FrmNotaFiscalSaida
    Inherits Form

    ''' <summary>
    ''' CalculaNota set to False skips the second CalculaValoresNota call in Finally and the offer
    ''' to register a missing tax rule. The branch taken depends on LinhaAtual: non-empty means an
    ''' existing line is being edited, empty means a new item is added.
    ''' </summary>
    Sub Lanca_Item(Optional CalculaNota As Boolean = True)
        'Necessário para que toda vez que o item seja lançado, se verifique se gerar finalidade
        'NFE Ajuste, a movimentação do estoque será feita de acordo com os parâmetros do sistema
        LeConfiguracaoSomaNFE()
        ' Freight is apportioned before any validation, so it runs even when the entry is then
        ' rejected. Frete.Text is converted implicitly for the > 0 comparison, which is why
        ' IsNumeric is checked first with AndAlso.
        If IsNumeric(Frete.Text) AndAlso Frete.Text > 0 Then
            RateiaFrete()
        End If
        If List_NotaDados Is Nothing Then
            List_NotaDados = New List(Of NotaFiscalDados)
        End If

        ' Reset on every call so that an earlier failure does not persist. Each validation exit
        ' below sets it True before leaving.
        Me.ErroLancandoModoAutomatico = False
        If CodProduto.Text.Length = 0 Then
            ErroLancandoModoAutomatico = True
            MsgBox("Escolha o produto para lançamento.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        ElseIf TxtCom.Text.Length = 0 Then
            ErroLancandoModoAutomatico = True
            MsgBox("Escolha a quantidade de unidades para o lançamento.", MsgBoxStyle.Information, "Aviso")
            Exit Sub

        ElseIf Not IsNumeric(TxtCom.Text) Then
            ErroLancandoModoAutomatico = True
            MsgBox("A quantidade de unidades para o lançamento deve ser numérica.", MsgBoxStyle.Information, "Aviso")
            Exit Sub

        ElseIf CSng(TxtCom.Text) <= 0 Then
            ErroLancandoModoAutomatico = True
            MsgBox("A quantidade de unidades para o lançamento deve ser maior que Zero.", MsgBoxStyle.Information, "Aviso")
            Exit Sub

        ElseIf FinalidadeEmissao.Text = "2- NF-e complementar" Or
            FinalidadeEmissao.Text = "3- NF-e de ajuste" Or
            ConfigSoma.PermiteValorZero Then
            If Not IsNumeric(TxtQuantidade.Text) Then
                TxtQuantidade.Text = 0
            End If
            If Not IsNumeric(TxtValorUnitario.Text) Then
                TxtValorUnitario.Text = 0
            End If
        Else
            ' Normal invoices require quantity and unit value to be present, numeric and greater
            ' than zero, checked in that order so that CSng never sees text.
            If TxtQuantidade.Text.Length = 0 Then
                ErroLancandoModoAutomatico = True
                MsgBox("Escolha a quantidade para o lançamento.", MsgBoxStyle.Information, "Aviso")
                Exit Sub

            ElseIf Not IsNumeric(TxtQuantidade.Text) Then
                ErroLancandoModoAutomatico = True
                MsgBox("A quantidade para o lançamento deve ser numérica.", MsgBoxStyle.Information, "Aviso")
                Exit Sub

            ElseIf CSng(TxtQuantidade.Text) <= 0 Then
                ErroLancandoModoAutomatico = True
                MsgBox("A quantidade para o lançamento deve ser maior que Zero.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If

            If TxtValorUnitario.Text.Length = 0 Then
                ErroLancandoModoAutomatico = True
                MsgBox("Digite o Valor unitario para o lançamento.", MsgBoxStyle.Information, "Aviso")
                Exit Sub

            ElseIf Not IsNumeric(TxtValorUnitario.Text) Then
                ErroLancandoModoAutomatico = True
                MsgBox("O Valor unitario para o lançamento deve ser numérica.", MsgBoxStyle.Information, "Aviso")
                Exit Sub

            ElseIf CSng(TxtValorUnitario.Text) <= 0 Then
                ErroLancandoModoAutomatico = True
                MsgBox("O Valor unitario para o lançamento deve ser maior que Zero.", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If
        End If
        ' These checks run in every mode, including zero-value mode, and they are outside the Try,
        ' so their exits do not trigger the Finally recalculation.
        If TxtCfop.Text.Length = 0 Then
            ErroLancandoModoAutomatico = True
            MsgBox("Escolha o CFOP para o lançamento.", MsgBoxStyle.Information, "Aviso")
            Exit Sub

        ElseIf Unidade.Text.Length = 0 Then
            ErroLancandoModoAutomatico = True
            MsgBox("Escolha a Unidade para o lançamento.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If

        Try

            'Atualiza Informações Do Produto
            List_Produto = Dao_PRoduto.PesquisaProdutos_Codigo(CodPro.Text)
            Dim Cest As String = ""
            Dim ncm As String = ""
            ' Cest is filled here and later stored on the item. ncm is not used further in this
            ' method.
            Dao_PRoduto.RecuperaInformacaoNCM(List_Produto(0).ClassificacaoFiscal, ncm, Cest)
            Dim EstoqueAtual As String = List_Produto(0).EstoqueExibicao
            ' Blank or non-numeric display stock counts as 0. With that value, the check below
            ' fails for any positive required amount.
            If EstoqueAtual.Length > 0 Then
                If Not IsNumeric(EstoqueAtual) Then
                    EstoqueAtual = 0
                End If
            Else
                EstoqueAtual = 0
            End If
            LeConfiguracaoSomaNFE()
            If ConfigSoma.VerificaEstoque Then
                If ConfigSoma.NaoBaixaEstoqueFiscal = False Then
                    'Verifica o estoque apenas se o estoque for diferente de fiscal
                    If CSng(EstoqueAtual) < (CSng(TxtCom.Text) * CSng(TxtQuantidade.Text)) Then
                        ErroLancandoModoAutomatico = True
                        MsgBox("O estoque Fiscal do Produto é insuficiente!" & vbLf & vbLf &
                        "Estoque Atual: " & EstoqueAtual, MsgBoxStyle.Critical, "Aviso")
                        Exit Sub
                    End If
                Else
                    If ConfigSoma.NaoBaixaEstoque = False Then
                        'Verifica o estoque apenas se o estoque for de movimentação
                        If CSng(EstoqueAtual) < (CSng(TxtCom.Text) * CSng(TxtQuantidade.Text)) Then
                            ErroLancandoModoAutomatico = True
                            MsgBox("O estoque do Produto é insuficiente!" & vbLf & vbLf &
                            "Estoque Atual: " & EstoqueAtual, MsgBoxStyle.Critical, "Aviso")
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' The CFOP code is the text before the first "-" in TxtCfop. A fuel CFOP requires all
            ' three ANP fields of the product to be non-empty.
            If Variaveis.Verifica_CFOP_Combustivel(TxtCfop.Text.Split("-")(0).Trim) AndAlso (List_Produto(0).CodANP.Length = 0 Or List_Produto(0).DescricaoANP.Length = 0 Or List_Produto(0).UFANP.Length = 0) Then
                ErroLancandoModoAutomatico = True
                MsgBox("CFOP COMBUSTÍVEL (PREENCHER DADOS ANP)", MsgBoxStyle.Critical, "Aviso")
                Exit Sub
            End If

            If LinhaAtual.Text.Length > 0 Then
                Dim Index As Integer = 0
                ' Refreshes the tax rules for the product, customer state and CFOP, and locates
                ' the rule whose CFOP equals the selected code. Index stays 0 when none matches,
                ' and Codigo_Imposto is then left unchanged.
                If List_Cfop Is Nothing = False Then
                    Dim CfopSelecionado As String() = TxtCfop.Text.Split("-")
                    ' The customer list must be loaded before List_Cliente(0).Estado is read in
                    ' the rule lookup.
                    If List_Cliente Is Nothing Then
                        PReencheListaCliente()
                    ElseIf List_Cliente.Count = 0 Then
                        PReencheListaCliente()
                    End If
                    List_Cfop = ImpostoPelaRegraGeral(List_Produto(0).Codigo, 0, List_Cliente(0).Estado, CfopSelecionado(0).Trim)
                    'Os dados devem ser pegos da Lista List_Cfop, Em caso de substituição para Nota que gere DIFAL
                    'Sempre considerar o imposto do item
                    Index = 0
                    For i As Integer = 0 To List_Cfop.Count - 1
                        If List_Cfop(i).CFOP = CfopSelecionado(0).Trim Then
                            Index = i
                            Codigo_Imposto.Text = List_Cfop(i).Codigo
                            Exit For
                        End If
                    Next
                End If

                ' Only the entry whose Item equals LinhaAtual is rewritten. The rule lookup is
                ' repeated with the CFOP now on screen.
                For z As Integer = 0 To List_NotaDados.Count - 1
                    If List_NotaDados(z).Item = LinhaAtual.Text Then
                        Dim CFOP As String() = TxtCfop.Text.Split("-")
                        'Em caso de venda para área livre de comércio deve-se verificar o novo cfop
                        List_Cfop = ImpostoPelaRegraGeral(List_Produto(0).Codigo, 0, List_Cliente(0).Estado, CFOP(0).Trim)
                        If List_Cfop Is Nothing OrElse List_Cfop.Count = 0 Then
                            'Se não houver regra especifica, verificar se há uma regra geral para o tipo de cliente
                            If List_Cfop Is Nothing OrElse List_Cfop.Count = 0 Then

                                ' When no rule exists, the user may register one, but only in
                                ' interactive runs that calculate the note and are not automatic
                                ' return generation. The lookup is then retried once.
                                If CalculaNota AndAlso Not Lc_Gerando_NFe_Devolucao_Modo_Automatio AndAlso
                                        OferecerCadastroImposto(CFOP(0).Trim) Then

                                    List_Cfop = ImpostoPelaRegraGeral(List_Produto(0).Codigo, 0, List_Cliente(
                                    0).Estado, CFOP(0).Trim)
                                End If
                            End If
                            If List_Cfop Is Nothing OrElse List_Cfop.Count = 0 Then
                                ErroLancandoModoAutomatico = True
                                MsgBox("Não há regra de imposto cadastrada para o CFOP escolhido.", MsgBoxStyle.Information, "Aviso")
                                Exit Sub
                            End If
                            ' After the retry the list may be shorter than before, so Index is
                            ' reset to 0 to keep List_Cfop(Index) in range.
                            If Index >= List_Cfop.Count() Then
                                Index = 0
                            End If
                        End If

                        ' Previous tax values of this line are cleared before the new ones are
                        ' written, so the values below start from the current rule.
                        EsqueceCalculoDoItem(List_NotaDados(z))

                        Dim Pis As Decimal = 0
                        Dim confins As Decimal = 0
                        Dim reducao As String = ""
                        If CFOP.Length > 1 Then reducao = CFOP(1).Trim
                        List_NotaDados(z).NomeProduto = NomeProduto.Text
                        List_NotaDados(z).Unidade = Unidade.Text
                        List_NotaDados(z).Com = TxtCom.Text
                        List_NotaDados(z).Quantidade = TxtQuantidade.Text
                        List_NotaDados(z).ValorUnitario = TxtValorUnitario.Text
                        List_NotaDados(z).ValorTotal = TxtValorTotal.Text
                        ' A non-numeric returned IPI is stored as 0. This value feeds the ICMS-ST
                        ' base when IPI_Base_ICMS_ST is enabled.
                        If IsNumeric(IPIDevolucao.Text) Then
                            List_NotaDados(z).IPI_Devolucao = IPIDevolucao.Text
                        Else
                            List_NotaDados(z).IPI_Devolucao = 0
                        End If
                        List_NotaDados(z).OrdemCompra = OC.Text
                        List_NotaDados(z).NumeroOrdemCompra = ItemOC.Text
                        List_NotaDados(z).CEST = Cest
                        List_NotaDados(z).CodProduto = CodPro.Text
                        List_NotaDados(z).Com = TxtCom.Text
                        List_NotaDados(z).ClassificacaoFiscal = List_Produto(0).ClassificacaoFiscal

                        Dim ExibeCampoDifal As Boolean = False
                        Dim descricaocst, valorFrete As String
                        ' In the DIFAL case, the DIFAL defaults are looked up by the selected rule
                        ' code, which falls back to 0 when Index is out of range. Exceptions from
                        ' the lookup are swallowed, so the check below runs with whatever
                        ' PadraoDifal then holds.
                        If DeveCalcularDifal(CFOP(0).Trim) Then 'Calcula difal
                            Try
                                Dim codigoCfop As Integer = 0
                                If Not List_Cfop Is Nothing Then
                                    If Index >= 0 Then
                                        If List_Cfop.Count > Index Then
                                            codigoCfop =
                                    List_Cfop(Index).Codigo
                                        End If
                                    End If
                                End If
                                RecuperaInformacaoDifal(codigoCfop, List_Cliente(0).Estado)
                            Catch ex As Exception
                            End Try
                            If Not PadraoDifal Is Nothing AndAlso PadraoDifal.CFOP IsNot
                                Nothing AndAlso PadraoDifal.CFOP.Length > 0 Then

                                ' A default CFOP from the operation nature takes precedence over
                                ' the DIFAL CFOP. The DIFAL CST and interstate rate are used
                                ' either way, and ExibeCampoDifal marks the line for DIFAL
                                ' display.
                                Dim objnatureza As NaturezaOperacao = RecuperaNaturezaOperacao()
                                If objnatureza IsNot Nothing AndAlso objnatureza.CFOPPadrao.Trim.Length > 0 Then
                                    List_NotaDados(z).CFOP = objnatureza.CFOPPadrao.Trim
                                Else
                                    List_NotaDados(z).CFOP = PadraoDifal.CFOP
                                End If

                                List_NotaDados(z).CST = PadraoDifal.CST
                                List_NotaDados(z).Icms = PadraoDifal.PerInterEstadual
                                ExibeCampoDifal = True
                            Else
                                ' With no usable DIFAL default, CFOP, CST and ICMS rate come from
                                ' the located rule, the same as the non-DIFAL branch.
                                List_NotaDados(z).CFOP = List_Cfop(Index).CFOP
                                List_NotaDados(z).CST = List_Cfop(Index).CST
                                List_NotaDados(z).Icms = List_Cfop(Index).AliquotaICMS
                            End If
                        Else
                            List_NotaDados(z).CFOP = List_Cfop(Index).CFOP
                            List_NotaDados(z).CST = List_Cfop(Index).CST
                            List_NotaDados(z).Icms = List_Cfop(Index).AliquotaICMS
                        End If

                        Dim CpfCnpj, CpfCgc As String
                        CpfCnpj = List_Cliente(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                        CpfCgc = List_Cliente(0).CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")

                        If List_Cfop IsNot Nothing AndAlso List_Cfop.Count > 0 Then
                            List_NotaDados(z).Pis = List_Cfop(Index).AliquotaPis
                            List_NotaDados(z).confins = List_Cfop(Index).AliquotaConfins
                            ' This holds True only when DIFAL applies and PisCofinsDoDifal reports
                            ' an adjustment. In that case the PIS/COFINS CST codes written by that
                            ' call are kept at the check further down.
                            Dim ajustou_PIS_COFINS As Boolean = ExibeCampoDifal AndAlso
                                ConversaoImposto.PisCofinsDoDifal(PadraoDifal, List_NotaDados(z))
                            ' Both amounts use the item rates after any DIFAL adjustment, rounded
                            ' to 2 places. For example, 100 × 7.6% = 7.60 and 100 × 1.65% = 1.65,
                            ' giving ImpostoGeral 9.25.
                            confins =
                        Variaveis.acertaNumero(List_NotaDados(z).ValorTotal * (List_NotaDados(z).confins / 100), 2)
                            Pis =
                        Variaveis.acertaNumero(List_NotaDados(z).ValorTotal * (List_NotaDados(z).Pis / 100), 2)

                            List_NotaDados(z).ImpostoGeral = confins + Pis

                            List_NotaDados(z).PercentualValorAgregado = List_Cfop(Index).PercentualMargemvalorAgregadoIcmsSubstituicao
                            If IsNumeric(List_Cfop(Index).AliquotaIcmsSubstituicao) Then
                                List_NotaDados(z).AliquotaICMSST = List_Cfop(Index).AliquotaIcmsSubstituicao
                            End If

                            List_NotaDados(z).CodigoImposto = List_Cfop(Index).Codigo
                            List_NotaDados(z).Outras = 0
                            List_NotaDados(z).Frete = 0
                            ' The ICMS base and value are set only for a positive rate. A
                            ' zero-rate line keeps the values left after EsqueceCalculoDoItem.
                            If List_NotaDados(z).Icms > 0 Then
                                List_NotaDados(z).BaseIcms = List_NotaDados(z).ValorTotal
                                'descontada no final
                            End If
                            List_NotaDados(z).Seguro = 0
                            If List_NotaDados(z).Icms > 0 Then
                                List_NotaDados(z).ValorIcms = AcessoDados.Utilitarios.AcertaNumero(List_NotaDados(z).ValorTotal * (List_NotaDados(z).Icms / 100), 2)
                            End If
                            If Not ajustou_PIS_COFINS Then
                                ' The CST codes keep only the first two characters of the trimmed
                                ' rule text, and a Nothing value becomes an empty string.
                                List_NotaDados(z).CstCofins = Strings.Left(If(List_Cfop(Index).SituacaoTributariaConfins, "").Trim, 2)
                                List_NotaDados(z).CstPis = Strings.Left(If(List_Cfop(Index).SituacaoTributariaPIS, "").Trim, 2)
                            End If

                            If List_NotaDados(z).Pis > 0 Then
                                List_NotaDados(z).BasePis = List_NotaDados(z).ValorTotal
                                List_NotaDados(z).ValorPis = AcessoDados.Utilitarios.AcertaNumero(List_NotaDados(z).BasePis * (List_NotaDados(z).Pis / 100), 2)
                            End If

                            If List_NotaDados(z).confins > 0 Then
                                List_NotaDados(z).BaseCofins = List_NotaDados(z).ValorTotal
                                List_NotaDados(z).ValorCofins = AcessoDados.Utilitarios.AcertaNumero(List_NotaDados(z).BaseCofins * (List_NotaDados(z).confins / 100), 2)
                            End If

                            List_NotaDados(z).ReducaoBase = List_Cfop(Index).PercentualReducaoBaseCalculo
                            ' The ST base adds the value-added margin to the total, optionally
                            ' with returned IPI. For example, a total of 100, margin 40 and ST
                            ' rate 18 gives a base of 140 and ST of 25.20. The item's own ICMS is
                            ' then subtracted: at 12% that is 12, leaving 13.20.
                            If List_NotaDados(z).PercentualValorAgregado > 0 Then 'Se tiver valor agregado, calcular a base do IcmsSt
                                If ConfigSoma.IPI_Base_ICMS_ST Then
                                    List_NotaDados(z).BaseCalculoICMSST = (List_NotaDados(z).ValorTotal +
                                            List_NotaDados(z).IPI_Devolucao) * ((List_NotaDados(z).PercentualValorAgregado / 100) + 1)
                                Else
                                    List_NotaDados(z).BaseCalculoICMSST = List_NotaDados(z).ValorTotal * ((List_NotaDados(z).PercentualValorAgregado / 100) + 1)
                                End If
                                List_NotaDados(z).ValorIcmsST = List_NotaDados(z).BaseCalculoICMSST * (List_Cfop(Index).AliquotaIcmsSubstituicao / 100)
                                If List_NotaDados(z).ValorIcmsST > 0 Then
                                    List_NotaDados(z).ValorIcmsST = List_NotaDados(z).ValorIcmsST - (List_NotaDados(z).ValorTotal * (List_NotaDados(z).Icms / 100))
                                End If

                            Else
                                List_NotaDados(z).BaseCalculoICMSST = 0
                            End If
                            ' The exemption amount is the total times the rule's percentage,
                            ' rounded to 2 places, and it is computed even when that percentage is
                            ' 0.
                            List_NotaDados(z).ValorIcmsDesoneracao = AcessoDados.Utilitarios.AcertaNumero(List_NotaDados(z).ValorTotal * (List_Cfop(Index).ValorIcmsDesoneracao / 100), 2)
                            'Repassar cst, cfop, aliquota ICMS e aliquota icms-st
                            Dim dao_cliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
                            ' The customer list is reloaded here. An empty list throws, and the
                            ' outer Catch shows "Cliente não encontrado".
                            PReencheListaCliente()
                            If List_Cliente.Count = 0 Then
                                Throw New Exception("Cliente não encontrado")
                            End If

                            ' The Consumidor text is treated as a final consumer when its first
                            ' character is "0". Only then, for CST 60 or 500, are the withheld-ST
                            ' values copied from the product and multiplied by quantity. Every
                            ' other case zeroes them.
                            If Strings.Left(Consumidor.Text, 1) = 0 Then
                                'é consumidor final?
                                Dim cst_temp As String() = List_Cfop(Index).CST.Split("-")
                                cst_temp(0) = cst_temp(0).ToUpper.Replace("ICMS", "").Trim
                                If CInt(cst_temp(0)) = 60 Or CInt(cst_temp(0)) = 500 Then
                                    'Preenche valor ST
                                    List_NotaDados(z).vBCSTRet = List_Produto(0).vBCSTRet * List_NotaDados(z).Quantidade
                                    List_NotaDados(z).pST = List_Produto(0).pST
                                    List_NotaDados(z).vICMSSubstituto = List_Produto(0).vICMSSubstituto * List_NotaDados(z).Quantidade
                                    List_NotaDados(z).vICMSSTRet = List_Produto(0).vICMSSTRet * List_NotaDados(z).Quantidade
                                Else
                                    List_NotaDados(z).vBCSTRet = 0
                                    List_NotaDados(z).pST = 0
                                    List_NotaDados(z).vICMSSubstituto = 0
                                    List_NotaDados(z).vICMSSTRet = 0
                                End If
                            Else
                                List_NotaDados(z).vBCSTRet = 0
                                List_NotaDados(z).pST = 0
                                List_NotaDados(z).vICMSSubstituto = 0
                                List_NotaDados(z).vICMSSTRet = 0
                            End If
                        End If
                        ' The rule's complementary information replaces the whole complementary
                        ' text whenever it is not already contained in it.
                        Dim InfoComplementar As String = List_Cfop(Index).InformacaoComplementar

                        If TxtInformacoesComplementares.Text.Contains(InfoComplementar) = False Then
                            TxtInformacoesComplementares.Text = InfoComplementar
                        End If

                        ' The IBS, CBS and IS rates come from the product. Their amounts are
                        ' rate/100 times the BaseIbsCbs already on the item, rounded to 2 places;
                        ' this method does not set that base.
                        List_NotaDados(z).CSTIbsCbs = List_Produto(0).CSTIbsCbs
                        List_NotaDados(z).cCLASStRIB = List_Produto(0).cCLASStRIB
                        List_NotaDados(z).IBS = List_Produto(0).IBS
                        List_NotaDados(z).CBS = List_Produto(0).CBS
                        List_NotaDados(z).I_S = List_Produto(0).I_S

                        List_NotaDados(z).ValorCBS = System.Math.Round((List_NotaDados(z).CBS / 100) * List_NotaDados(z).BaseIbsCbs, 2)
                        List_NotaDados(z).ValorIBS = System.Math.Round((List_NotaDados(z).IBS / 100) * List_NotaDados(z).BaseIbsCbs, 2)
                        List_NotaDados(z).ValorIS = System.Math.Round((List_NotaDados(z).I_S / 100) * List_NotaDados(z).BaseIbsCbs, 2)

                        ' The grid is refreshed first, and then DIFAL is calculated for this line
                        ' only, passing its index z and the customer state, or an empty string if
                        ' there is no customer.
                        Preenchegrid()
                        Dim Estado As String = ""
                        If List_Cliente.Count > 0 Then
                            Estado = List_Cliente(0).Estado
                        End If
                        CalculaDIFAL(Nota_Fiscal, List_NotaDados, Estado, z)
                    End If
                Next
                ' After the edit, the entry fields and LinhaAtual are cleared, so the next launch
                ' adds a new item.
                LimpaItem()
                LinhaAtual.Text = ""
            Else
                LeConfiguracaoSomaNFE()
                ' This is the same stock rule as above, run again after reloading the
                ' configuration. The message shows the raw EstoqueExibicao rather than the value
                ' normalized to 0.
                If ConfigSoma.VerificaEstoque Then
                    If ConfigSoma.NaoBaixaEstoqueFiscal = False Then
                        'Verifica o estoque apenas se o estoque for diferente de fiscal
                        If CSng(EstoqueAtual) < (CSng(TxtCom.Text) * CSng(TxtQuantidade.Text)) Then
                            MsgBox("O estoque Fiscal do Produto é insuficiente!" & vbLf & vbLf &
                                   "Estoque Atual: " & List_Produto(0).EstoqueExibicao, MsgBoxStyle.Critical, "Aviso")
                            Exit Sub
                        End If
                    Else
                        If ConfigSoma.NaoBaixaEstoque = False Then
                            'Verifica o estoque apenas se o estoque for de movimentação
                            If CSng(EstoqueAtual) < (CSng(TxtCom.Text) * CSng(TxtQuantidade.Text)) Then
                                MsgBox("O estoque do Produto é insuficiente!" & vbLf & vbLf &
                                   "Estoque Atual: " & List_Produto(0).EstoqueExibicao, MsgBoxStyle.Critical, "Aviso")
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' The new item is added with the False flag, and then discount, accessory
                ' expenses, freight and insurance are processed in this order. The new-tax
                ' adjustment runs only when the tax reform option is on.
                LancaItem(CalculaNota, False)
                RateiaDesconto()
                RateiaDespesasAcessorias()
                RateiaFrete()
                RateiaSeguro()

                If ConfigSoma.UsarReformaTributaria Then
                    AcertaValorNovoTributo()
                End If
                LimpaItem()
                ' Focus returns to the product code so the next item can be typed at once.
                CodProduto.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Aviso")
        Finally
            ' Finally also runs after the Exit Sub calls and exceptions inside the Try, so note
            ' totals and the DIFAL display are refreshed even when the item was rejected there.
            CalculaValoresNota()
            If CalculaNota Then CalculaValoresNota()
            MostraDifal(Nota_Fiscal, List_NotaDados)
        End Try
    End Sub
    ''' <summary>
    ''' The form is cleared and the configuration reread before searching. The first enabled option,
    ''' in the order TXT import, production orders, selection search, decides which search window
    ''' opens; otherwise the customer order list is used. The window is shown modeless and owned by
    ''' this form.
    ''' </summary>
    Private Sub CmdBuscaPedido_Click(sender As Object, e As EventArgs) Handles CmdBuscaPedido.Click
        Try
            LimpaFormuario()
            LeConfiguracaoSomaNFE() 'Lê as configurações da conexão Soma
            If ConfigSoma.BuscaPedidoTXT Then
                BuscarPedidoTXT()
            ElseIf ConfigSoma.PesquisaPedidoProducao Then
                FRM_Pesquia_Pedido_producao = New FrmListaPedidoProducao
                FRM_Pesquia_Pedido_producao.Show(Me)
            ElseIf ConfigSoma.PesquisaSelecao Then
                FRM_PesquiaLajes = New FrmPesquisaPedidoLajes
                FRM_PesquiaLajes.Show(Me)
            Else
                FRM_Pesquia_Pedido = New FRMListaPedidosCliente
                FRM_Pesquia_Pedido.Show(Me)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The current data is cleared before the invoice search window opens modeless, owned by this
    ''' form.
    ''' </summary>
    Private Sub CmdPesquisaNota_Click(sender As Object, e As EventArgs) Handles CmdPesquisaNota.Click
        Try
            LimpaFormuario()
            FRM_PesquisaNotaSaida = New FRMPesquisaNotaSaida
            FRM_PesquisaNotaSaida.Show(Me)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The guard checks only that the invoice has items. The item number is read from the "Item"
    ''' cell of the row holding the grid's current cell and is passed to ExcluiItem.
    ''' </summary>
    Private Sub CmdExcluirItem_Click(sender As Object, e As EventArgs) Handles CmdExcluirItem.Click
        If List_NotaDados.Count > 0 Then
            Dim Linha As Short = Itens.CurrentCell.RowIndex
            Dim Item As Short = Itens.Rows(Linha).Cells("Item").Value
            ExcluiItem(Item)
        Else
            MsgBox("Escolha o item para a exclusão", MsgBoxStyle.Information, "Aviso")
        End If
    End Sub

    ''' <summary>
    ''' An invoice without items is rejected before asking. After confirmation, the text returned by
    ''' AjustarValores is shown as the result message.
    ''' </summary>
    Private Sub CmdAjustarValores_Click(sender As Object, e As EventArgs) Handles CmdAjustarValores.Click
        If List_NotaDados Is Nothing OrElse List_NotaDados.Count = 0 Then
            MsgBox("A nota não tem itens.", MsgBoxStyle.Information, "Ajustar valores")
            Exit Sub
        End If

        If MsgBox("Rebuscar produto (NCM, CEST, IBS/CBS) e impostos de todos os itens, mantendo o CFOP lançado, e recalcular a nota?",
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ajustar valores") = MsgBoxResult.Yes Then
            MsgBox(AjustarValores(), MsgBoxStyle.Information, "Ajustar valores")
        End If
    End Sub

End Class
