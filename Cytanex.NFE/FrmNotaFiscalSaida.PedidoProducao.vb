' Loads a production order or a sale into the outgoing invoice form, and opens related NF-e
' screens from its menu. For an order, the handler first checks the client's credit and overdue
' balance, and either check can block the load unless released through the password dialog. It
' then fills the header fields and turns each selected order item into a NotaFiscalDados with
' ICMS, PIS, COFINS and, when the DIFAL conditions hold, interstate sharing values. Totals summed
' in the item loop either replace the header totals (partial selection) or move a rounding
' difference onto the last item (full selection). The grid fill, apportioning steps and note
' totals then run in a fixed order. For a sale, the text fetched by number is written to a
' temporary file, processed, deleted, and then used to fill the form.
Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    Private WithEvents FrmSenha As BeltaRex.SenhaLiberacao
    Private WithEvents FrmCancelamento As FrmCancelaNFe


    Private Sub FRM_Pesquia_Pedido_producao_Numero_Pedido_Liberado(Numero_Pedido As String, ByVal ListaDadosProducao As List(Of PedidoClienteDados)) Handles FRM_Pesquia_Pedido_producao.Numero_Pedido_Liberado

        'consultar pedido 
        Dim ListPedido As List(Of PedidoCliente) = DaoPedido_Producao.PesquisaOrcamento_Codigo(CLng(Numero_Pedido))
        ' Stays empty when no order is found, so the item loop below does nothing and the handler
        ' leaves at the ListPedido.Count check.
        Dim TotalProdutos As New List(Of PedidoClienteDados)

        ' Running sums over selected items only; they become the header totals when the selection
        ' is partial.
        Dim totalProduto = 0D
        Dim ValorNota = 0D
        Dim ValorDesconto = 0D
        Dim ValorSubtotal = 0D

        If (ListPedido.Count > 0) Then

            ' Items passed in by the search form take precedence; otherwise every item of the
            ' order is read again from the database.
            If Not IsNothing(ListaDadosProducao) Then
                TotalProdutos = ListaDadosProducao
            Else
                TotalProdutos = DaoPedido_Producao.Lista_Dados_Produto(ListPedido.Item(0).Codigo)
            End If


            'adicionar produtos em NotaFiscalDados
            List_NotaDados = New List(Of BeltaRex.NotaFiscalDados)
        End If

        ''preenche objeto
        If ListPedido.Count > 0 Then

            ' Loads the configuration before its ControleCreditoCliente flag is read, so the
            ' credit test follows the current settings.
            BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            'teste de credito do cliente 
            If BeltaRex.Variaveis.ConfigSoma.ControleCreditoCliente Then
                ' Tests the client's limit against this order's note value, so the check counts
                ' what the invoice would add.
                Dim ClienteDentroDoCredito As Boolean = CreditoClienteOK(ListPedido.Item(0).Cliente, ListPedido.Item(0).ValorNota)
                If ClienteDentroDoCredito = False Then

                    List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(ListPedido.Item(0).Cliente)
                    FrmSenha = New BeltaRex.SenhaLiberacao


                    ' The "used" figure shown is the client's current usage plus this order's note
                    ' value, i.e. the total after invoicing.
                    FrmSenha.Msg.Text = "Cliente com Credito Insuficiente." & Chr(13) &
                        "Limite de Credito:" & Format(List_Cliente(0).LimiteCredito, "Currency") & Chr(13) &
                        "Utilizado:" & Format(List_Cliente(0).LimiteUtilizado + CSng(ListPedido.Item(0).ValorNota), "Currency")
                    ' Reset before the dialog so that the load continues only if SenhaLiberada
                    ' becomes True while the dialog is open; otherwise the note is cleared and the
                    ' handler stops.
                    SenhaLiberada = False
                    FrmSenha.ShowDialog()

                    If SenhaLiberada = False Then
                        limpanota()
                        Exit Sub
                    End If

                End If
            End If

            'teste de saldo devedor no contas a receber
            Dim SaldoEmAtraso = VerificaAtrasoCliente(ListPedido.Item(0).Cliente)

            ' Any positive overdue amount requires the same password release as the credit check,
            ' independently of the credit configuration.
            If SaldoEmAtraso > 0 Then
                FrmSenha = New BeltaRex.SenhaLiberacao


                FrmSenha.Msg.Text = "Cliente possui:" & Format(SaldoEmAtraso, "Currency") & " em atraso."
                SenhaLiberada = False
                FrmSenha.ShowDialog()

                If SenhaLiberada = False Then
                    limpanota()
                    Exit Sub
                End If
            End If
            '------------------------------------------------------------------  
            ExibeNumeroPedido.Text = ListPedido.Item(0).NumeroOrcamento
            ' Header fields come from the first order row; the product, note and discount totals
            ' may be overwritten after the item loop.
            NumeroPedido.Text = ListPedido.Item(0).Codigo
            Natureza.Text = ListPedido.Item(0).Natureza
            CodVendedor.Text = ListPedido.Item(0).Vendedor
            NomeVendedor.Text = ListPedido.Item(0).NomeVendedor
            VendedorImprimir.Text = ListPedido.Item(0).NomeVendedor
            CodCliente.Text = ListPedido.Item(0).Cliente
            NomeCliente.Text = ListPedido.Item(0).NomeCliente
            TxtTotalProdutos.Text = ListPedido.Item(0).ValorProduto
            TxtTotalNota.Text = ListPedido.Item(0).ValorNota
            OutrasDespesas.Text = CSng(0)
            TxtBaseCalculoIcms.Text = CSng(0)
            TxtBaseCalculoSubst.Text = CSng(0)
            TxtValorIcms.Text = CSng(0)
            TxtValorIcmsSubst.Text = CSng(0)
            TxtInformacoesComplementares.Text = ""
            TxtDescontos.Text = ListPedido.Item(0).Desconto

            'preenche dados da natureza da operação
            BuscaOperacaoNatureza()

            'preenche list cliente
            List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodCliente.Text)

        End If

        ' Stays True only if every item is selected; this decides between replacing the totals and
        ' absorbing the rounding difference.
        Dim TodosSelecionados As Boolean = True
        Dim i = 0
        'Preenche Produtos do Pedido
        For ir As Integer = 0 To TotalProdutos.Count - 1

            ' Only the exact text "SIM" counts as selected; for items 1 and 3 selected, the note
            ' items are numbered 1 and 2.
            If TotalProdutos(ir).Selecao = "SIM" Then

                Dim DadosNota As New BeltaRex.NotaFiscalDados
                i += 1
                DadosNota.Item = i

                'busca lista produto 
                List_Produto = Dao_PRoduto.PesquisaProdutos_Codigo(TotalProdutos(ir).CodigoProduto)

                'busca icms produto por estado
                List_Cfop = Dao_PRoduto.Lista_IcmsProduto(TotalProdutos(ir).CodigoProduto, List_Cliente(0).Estado, 0, "", "", "")
                ' A product without a tax row for the client's state cancels the whole note, not
                ' only that item.
                If List_Cfop.Count = 0 Then
                    MsgBox("Imposto não cadastrado para o Produto:" & List_Produto(0).Nome & Chr(13) & "Operação Cancelada.", 63, "Aviso")
                    limpanota()
                    Exit Sub
                End If

                DadosNota.ClassificacaoFiscal = List_Produto(0).ClassificacaoFiscal
                DadosNota.CodProduto = TotalProdutos(ir).CodigoProduto
                DadosNota.Com = TotalProdutos(ir).QuantidadeUnidade
                DadosNota.CST = List_Cfop(0).CST
                DadosNota.Icms = List_Cfop(0).AliquotaICMS
                DadosNota.NomeProduto = TotalProdutos(ir).NomeProduto
                DadosNota.PercentualValorAgregado = List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao
                DadosNota.Quantidade = TotalProdutos(ir).Quantidade
                DadosNota.ReducaoBase = List_Cfop(0).PercentualReducaoBaseCalculo
                DadosNota.Unidade = TotalProdutos(ir).Unidade
                DadosNota.ValorUnitario = TotalProdutos(ir).ValorUnitario

                ' The item total is the order subtotal rounded to two decimals, and it is the base
                ' for every tax below.
                DadosNota.ValorTotal = BeltaRex.Variaveis.acertaNumero(CStr(TotalProdutos(ir).SubTotal), 2)


                ' Sums use the unrounded order values, while each item's ValorTotal uses the
                ' rounded one.
                totalProduto += TotalProdutos(ir).SubTotal
                ValorDesconto += TotalProdutos(ir).DescontoTotal
                ValorNota += TotalProdutos(ir).ValorTotal
                ' The CFOP comes from the first tax row, so the search below stops at index 0 and
                ' the rates that follow come from that same row.
                DadosNota.CFOP = List_Cfop(0).CFOP

                'proximo item importação openCart
                DadosNota.OrdemCompra = TotalProdutos(ir).OrdemCompra
                DadosNota.NumeroOrdemCompra = TotalProdutos(ir).NumeroOrdemCompra


                'QUANDO EXISTE CFOP POR CADASTRO CLIENTE, PISTA PARA OUTROS 
                Dim CnpjCliente = List_Cliente(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                Dim CpfCliente = List_Cliente(0).CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")

                Dim pCFOP As Integer = 0

                For il As Integer = 0 To List_Cfop.Count - 1
                    'Seleciona o CFOP
                    If List_Cfop(il).CFOP = DadosNota.CFOP Then
                        pCFOP = il
                        Exit For
                    End If
                Next


                ' Whichever of CNPJ, CPF or neither the client has, the ICMS rate comes from the
                ' selected tax row.
                If CnpjCliente.Length > 0 Then
                    DadosNota.Icms = List_Cfop(pCFOP).AliquotaICMS

                Else
                    If CpfCliente.Length > 0 Then
                        DadosNota.Icms = List_Cfop(pCFOP).AliquotaICMS
                    Else
                        DadosNota.Icms = List_Cfop(pCFOP).AliquotaICMS
                    End If
                End If

                DadosNota.Pis = List_Cfop(pCFOP).AliquotaPis
                DadosNota.confins = List_Cfop(pCFOP).AliquotaConfins
                DadosNota.PercentualValorAgregado = List_Cfop(pCFOP).PercentualMargemvalorAgregadoIcmsSubstituicao
                DadosNota.ReducaoBase = List_Cfop(pCFOP).PercentualReducaoBaseCalculo
                DadosNota.CodigoImposto = CStr(List_Cfop(pCFOP).Codigo)


                'acertos dados merc
                DadosNota.Outras = Nothing

                DadosNota.Frete = 0

                ' The ICMS base is set only for a positive rate, so zero-rate items keep whatever
                ' default BaseIcms has.
                If DadosNota.Icms > 0 Then
                    DadosNota.BaseIcms = DadosNota.ValorTotal
                End If

                DadosNota.Desconto = 0

                DadosNota.Seguro = 0
                If DadosNota.Icms > 0 Then
                    ' Example: total 200.00 at 18% gives 36.00, rounded to two decimals.
                    DadosNota.ValorIcms = AcessoDados.Utilitarios.AcertaNumero(DadosNota.ValorTotal * (DadosNota.Icms / 100), 2)
                End If

                ' Tax situation codes are trimmed and cut to their first two characters.
                DadosNota.CstCofins = Strings.Left(Trim(List_Cfop(pCFOP).SituacaoTributariaConfins), 2)
                DadosNota.CstPis = Strings.Left(Trim(List_Cfop(pCFOP).SituacaoTributariaPIS), 2)

                ' Example: total 100.00 at a PIS rate of 1.65 gives base 100.00 and value 1.65;
                ' COFINS below follows the same pattern.
                If DadosNota.Pis > 0 Then
                    DadosNota.BasePis = DadosNota.ValorTotal
                    DadosNota.ValorPis = AcessoDados.Utilitarios.AcertaNumero(DadosNota.BasePis * (DadosNota.Pis / 100), 2)
                End If

                If DadosNota.confins > 0 Then
                    DadosNota.BaseCofins = DadosNota.ValorTotal
                    DadosNota.ValorCofins = AcessoDados.Utilitarios.AcertaNumero(DadosNota.BaseCofins * (DadosNota.confins / 100), 2)
                End If

                Dim Cest = ""
                Dim Ncm As String = ""
                'adicionar Rotina de consulta NCM NVE
                Dao_PRoduto.RecuperaInformacaoNCM(List_Produto(0).ClassificacaoFiscal, Ncm, Cest)


                DadosNota.CEST = Cest


                Dim db_Cliente As New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)

                PReencheListaCliente()

                ' Raised to the caller, so an item loop that reaches here without a client stops
                ' the whole load.
                If List_Cliente.Count = 0 Then Throw New Exception("Cliente não encontrado")

                'preenche DIFAL
                If Not BeltaRex.Variaveis.ConfigSoma.NaoCalculaDifal And PermiteDifalNaNota() And Strings.Left(Consumidor.Text, 1) = "1" And
                    DestinoOperacao.Text = "2 - Operação Interestadual" And Strings.Left(List_Cliente(0).TipoContribuinte, 1) = "9" And
                    Strings.Left(FinalidadeEmissao.Text, 1) = "1" Then

                    ' Takes the text before the first "%" as the interstate rate, so "12%" gives
                    ' 12.
                    Dim letras() As String = List_Cfop(pCFOP).pICMSInter.Split("%"c)

                    Dim pICMSInter As Decimal = 0

                    If letras.Length > 0 Then
                        pICMSInter = CDec(letras(0))
                    End If

                    DadosNota.pFCPUFDest = List_Cfop(pCFOP).pFCPUFDest
                    DadosNota.pICMSInter = pICMSInter

                    ' The share goes by the current year on the clock, not by the note's date; the
                    ' three listed years get 40, 60 and 80 percent and any other year 100.
                    Select Case CInt(Date.Now.Year)
                        Case 2016, 16
                            DadosNota.PerPartilhaInterestadual = 40
                        Case 2017, 17
                            DadosNota.PerPartilhaInterestadual = 60
                        Case 2018, 18
                            DadosNota.PerPartilhaInterestadual = 80
                        Case Else
                            DadosNota.PerPartilhaInterestadual = 100
                    End Select

                    Dim PercDesconto As Decimal = 0
                    Dim PercDespAcess As Decimal = 0

                    ' The discount becomes a fraction of the products total, e.g. 10.00 on 200.00
                    ' gives 0.05. A products total of zero would raise a division error here.
                    If IsNumeric(TxtDescontos.Text) Then
                        If CDec(TxtDescontos.Text) > 0 Then
                            PercDesconto = CDec(TxtDescontos.Text) / CDec(TxtTotalProdutos.Text)
                        End If
                    End If

                    If IsNumeric(OutrasDespesas.Text) Then
                        If CDec(OutrasDespesas.Text) > 0 Then
                            PercDespAcess = CDec(OutrasDespesas.Text) / CDec(TxtTotalProdutos.Text)
                        End If
                    End If


                    'CALCULAR BS de icms destino

                    Dim BaseICMSDestino As Decimal = (100 - List_Cfop(pCFOP).AliquotaInternaDestino) / 100

                    ' Division binds before addition, so only the expenses share is divided.
                    ' Example: total 100, discount fraction 0.05, expenses fraction 0.02, factor
                    ' 0.82 gives 95 + 2.44 = 97.44.
                    Dim BaseFCPCalc = Math.Round((DadosNota.ValorTotal - (DadosNota.ValorTotal * Math.Round(PercDesconto, 5))) +
                                             (DadosNota.ValorTotal * Math.Round(PercDespAcess, 5)) / BaseICMSDestino, 2)

                    ' Example: base 100.00 with interstate rate 12 gives 12.00.
                    Dim ValorFCPCalc As Decimal = CDec(BeltaRex.Variaveis.acertaNumero(CStr(BaseFCPCalc * (pICMSInter / 100)), 2))

                    ' The ICMS difference is the destination internal tax minus the interstate
                    ' part, e.g. base 100.00 at 18 minus 12.00 gives 6.00.
                    Dim ValorIcmsCalc As Decimal = CDec(BeltaRex.Variaveis.acertaNumero(CStr(BaseFCPCalc * (List_Cfop(pCFOP).AliquotaInternaDestino / 100)), 2)) -
                                                                                             ValorFCPCalc


                    DadosNota.AliquotaInternaDestino = List_Cfop(pCFOP).AliquotaInternaDestino
                    DadosNota.AliquotaInternaOrigem = pICMSInter

                    DadosNota.BaseFCP = BaseFCPCalc
                    ' Example: base 100.00 with a destination FCP rate of 2 gives 2.00.
                    DadosNota.VIcmsFCPDestino = BeltaRex.Variaveis.acertaNumero(CStr(BaseFCPCalc * (DadosNota.pFCPUFDest / 100)), 2)
                    ' The destination gets the year's share of the difference and the sender keeps
                    ' the rest, e.g. 6.00 at 60 gives 3.60 and 2.40.
                    DadosNota.VIcmsDestino = BeltaRex.Variaveis.acertaNumero(CStr(ValorIcmsCalc * (DadosNota.PerPartilhaInterestadual / 100)), 2)
                    DadosNota.VIcmsRemetente = ValorIcmsCalc - DadosNota.VIcmsDestino

                Else
                    ' Items outside the DIFAL conditions have all DIFAL fields zeroed, so values
                    ' from the tax row never carry over.
                    DadosNota.BaseFCP = 0
                    DadosNota.pFCPUFDest = 0
                    DadosNota.pICMSInter = ""
                    DadosNota.PerPartilhaInterestadual = 0
                    DadosNota.VIcmsFCPDestino = 0
                    DadosNota.VIcmsDestino = 0
                    DadosNota.VIcmsRemetente = 0
                End If

                ' Only selected items are added, so this sum matches the products total only when
                ' everything is selected.
                ValorSubtotal += TotalProdutos(ir).SubTotal

                List_NotaDados.Add(DadosNota)
            Else
                TodosSelecionados = False
            End If
        Next


        ' With a partial selection the header totals from the order no longer apply and are
        ' replaced by the sums of the selected items.
        If TodosSelecionados = False Then
            TxtTotalProdutos.Text = BeltaRex.Variaveis.acertaNumero(CStr(totalProduto), 2)
            TxtTotalNota.Text = BeltaRex.Variaveis.acertaNumero(CStr(ValorNota), 2)
            TxtDescontos.Text = Math.Round(ValorDesconto, 2)

        End If

        If ListPedido.Count = 0 Then Exit Sub

        ' This is the gap between the order's product value and the sum of the selected subtotals;
        ' for an empty order the handler has already left above.
        Dim Diferenca_nota = ListPedido.Item(0).ValorProduto - ValorSubtotal


        If Diferenca_nota <> 0 And TodosSelecionados Then

            Dim Item_nt As Integer = List_NotaDados.Count - 1

            ' Example: ValorProduto 100.00 with three items of 33.33 gives 0.01, so the last item
            ' becomes 33.34.
            Dim diferenca = ListPedido.Item(0).ValorProduto - ValorSubtotal

            List_NotaDados(Item_nt).ValorTotal += diferenca
            ' The unit price is recomputed from the adjusted total, e.g. 33.34 over quantity 2
            ' gives 16.67.
            List_NotaDados(Item_nt).ValorUnitario = List_NotaDados(Item_nt).ValorTotal / List_NotaDados(Item_nt).Quantidade


        End If

        ' The grid is filled before discount, expenses, freight and insurance are apportioned, and
        ' the note totals are calculated last.
        Preenchegrid()

        RateiaDesconto()
        RateiaDespesasAcessorias()
        RateiaFrete()
        RateiaSeguro()
        CalculaValoresNota()
    End Sub

    Private Sub FrmPesq_PesquisaVenda(NumeroVenda As Integer) Handles FrmPesq.PesquisaVenda

        If Not IsNumeric(NumeroVenda) Then
            MsgBox("Número da venda inválido!", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If

        Variaveis.GeraLog("FrmNotaFiscalSaida.FrmPesq_PesquisaVenda- Iniciando FrmPesq_PesquisaVenda", "")
        Dim NomeArquivo As String = "Venda-" & NumeroVenda.ToString & ".txt"
        Dim Diretorio As String = My.Computer.FileSystem.SpecialDirectories.Temp

        If Microsoft.VisualBasic.Right(Diretorio, 1) <> "\" Then Diretorio &= "\"

        Dim dirInfo As New System.IO.DirectoryInfo(Diretorio)

        ' The fetched text is expected as pipe-separated pieces, each written below as one file
        ' line.
        Texto = LePaginaWeb(NumeroVenda)

        '2)separar a string recebida por PIPE "|"
        Dim linha() = Texto.Split("|")

        ' An "ERRO" anywhere in the first piece stops the load and shows every piece on its own
        ' line.
        If linha(0).LastIndexOf("ERRO") > -1 Then
            MsgBox(Texto.Replace("|", vbCr), MsgBoxStyle.Information, "Erro encontrado.")
            Exit Sub
        End If

        '3)gerar arquivo que pode ser chamado da funcao ledadosocamento
        Dim Arquivo As String = dirInfo.FullName & NomeArquivo
        ' An older file for the same sale number is removed before writing.
        If IO.File.Exists(Arquivo) = True Then
            IO.File.Delete(Arquivo)
        End If
        ' Written in ISO-8859-1 so that accented characters reach ProcessaArquivo in that
        ' encoding.
        Using sw = New IO.StreamWriter(Arquivo, False, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            Dim i As Integer = 0
            For i = 0 To linha.Length - 1
                sw.WriteLine(linha(i))
            Next

            sw.Close()
        End Using

        ' Runs after the Using block has closed the writer, so the file is complete and not held
        ' open.
        ProcessaArquivo(Arquivo)

        ' The temporary file is removed after processing, so nothing stays in the temp folder.
        If IO.File.Exists(Arquivo) = True Then
            IO.File.Delete(Arquivo)
        End If



        ' The sale number fills both the displayed and the internal order number.
        ExibeNumeroPedido.Text = NumeroVenda
        NumeroPedido.Text = ExibeNumeroPedido.Text

        ' Filling the form depends on what ProcessaArquivo loaded, and totals are recalculated
        ' after it.
        PreencheFormulario()     'preenche infomações na tela
        CalculaValoresNota()
        Variaveis.GeraLog("FrmNotaFiscalSaida.FrmPesq_PesquisaVenda- Finalizando FrmPesq_PesquisaVenda", "")

    End Sub

    Private Sub FrmPesq_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles FrmPesq.PreviewKeyDown

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

    Private Sub CadastroNaturezaDeOperaçõesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CadastroNaturezaDeOperaçõesToolStripMenuItem.Click
        ' Any failure opening this screen is shown to the user.
        Try
            ' Opened modeless and owned by this form, so both stay usable.
            Dim FrmNatOprc As New FrmNaturezaOperacao()

            FrmNatOprc.Show(Me)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Aviso")
        End Try

    End Sub

    Private Sub CancelarNFeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancelarNFeToolStripMenuItem.Click
        Try
            ' Kept in a WithEvents field so that this form can handle the cancellation window's
            ' events.
            FrmCancelamento = New FrmCancelaNFe


            ' When a note number is on screen, the cancellation window opens already filtered to
            ' that note.
            If NumeroNota.TextLength > 0 Then
                FrmCancelamento.NumeroNota.Text = NumeroNota.Text
                FrmCancelamento.Filtro()
            End If


            FrmCancelamento.Show(Me)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Aviso")
        End Try
    End Sub

    Private Sub InutilizaçãoDeNúmerosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InutilizaçãoDeNúmerosToolStripMenuItem.Click
        Try
            ' Opened modeless and owned by this form; any failure is shown to the user as a
            ' warning.
            Dim FrmInutiliza As New FrmInutilizacao()

            FrmInutiliza.Show(Me)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Aviso")
        End Try
    End Sub



End Class
