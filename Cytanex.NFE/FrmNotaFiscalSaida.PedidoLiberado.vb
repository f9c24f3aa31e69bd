' Turns a released sales order into the lines of an outgoing invoice form, and can reprice those
' lines or offer the client's vouchers. The event handler loads every order for the number it
' receives and merges them. It can stop at a credit or overdue check, which may ask for a password
' through SenhaLiberada. It fills the header controls from the first order, then builds one
' NotaFiscalDados per product line with tax rates taken from the product's tax rows. After that it
' refreshes the grid, prorates discount, expenses, freight and insurance, and recomputes the
' totals. The methods share the form fields List_NotaDados, List_Cliente, List_Cfop, List_Produto
' and List_Emitente, and the handler needs the config to be reloaded before each read of
' Variaveis.ConfigSoma.
Imports AcessoDados.Utilitarios
Imports BeltaRex.Criptografia
Imports BeltaRex

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Any exception thrown anywhere in this handler is caught at the end and shown in a box titled
    ''' "Item:" with the value of cont. Every Exit Sub before the item loop leaves List_NotaDados
    ''' and the grid untouched.
    ''' </summary>
    Private Sub FRM_Pesquia_Pedido_Numero_Pedido_Liberado(ByVal Numero_Pedido As String) Handles FRM_Pesquia_Pedido.Numero_Pedido_Liberado
        ' Collects comma-separated NumeroOrcamento values, and that string is the key passed to
        ' Dao_Pedido.Lista_Dados_Produto to fetch the product lines.
        Dim Numero_Pedido_Original As String = ""
        ' Holds the product code of the item being processed, so the error box title points to the
        ' failing item. It stays 0 if the failure happens before the item loop.
        Dim cont As Integer = 0
        Try
            Dim ListaPedidoCliente As List(Of PedidoCliente) = Dao_Pedido.PesquisaOrcamento_Codigo(Numero_Pedido)
            Dim Lista_Dados_Produto As New List(Of PedidoClienteDados)
            Dim NumerosPedidos As String = ""
            Dim DescontoTotal As Decimal = 0
            Dim NumerosOrcamento As String = ""
            Dim NomesVendedores As String = ""
            ' Example: two orders with Codigo 10 and 11 and NumeroOrcamento 5 and 6 give
            ' NumerosPedidos "10,11", NumerosOrcamento "5-6" and Numero_Pedido_Original "5,6".
            For i As Integer = 0 To ListaPedidoCliente.Count - 1
                If Numero_Pedido_Original.Length > 0 Then Numero_Pedido_Original &= ","
                If NumerosOrcamento.Length > 0 Then NumerosOrcamento &= "-"
                If NumerosPedidos.Length > 0 Then NumerosPedidos &= ","

                ' Numero_Pedido_Original always takes NumeroOrcamento, while the display string
                ' below falls back to Codigo when NumeroOrcamento is empty.
                Numero_Pedido_Original &= ListaPedidoCliente(i).NumeroOrcamento.ToString
                DescontoTotal += ListaPedidoCliente(i).Desconto
                'Separa os Codigos do Pedido
                NumerosPedidos &= ListaPedidoCliente(i).Codigo.ToString

                If ListaPedidoCliente(i).NumeroOrcamento.ToString.Length > 0 Then
                    NumerosOrcamento &= ListaPedidoCliente(i).NumeroOrcamento.ToString
                Else
                    NumerosOrcamento &= ListaPedidoCliente(i).Codigo.ToString
                End If
                ' Vendor names are deduplicated by a case-insensitive substring search, so any
                ' name already contained in the joined string is skipped. For example, "ANA" is
                ' skipped after "MARIANA".
                If NomesVendedores.ToUpper.LastIndexOf(ListaPedidoCliente(i).NomeVendedor.ToUpper) = -1 Then
                    If NomesVendedores.Length > 0 Then NomesVendedores &= "/"
                    NomesVendedores += ListaPedidoCliente(i).NomeVendedor
                End If

            Next

            ' Items are fetched and List_NotaDados is replaced only when at least one order was
            ' found. Otherwise Lista_Dados_Produto stays empty and the item loop below does
            ' nothing.
            If Numero_Pedido_Original.Length > 0 Then
                Lista_Dados_Produto = Dao_Pedido.Lista_Dados_Produto(Numero_Pedido_Original)
                List_NotaDados = New List(Of NotaFiscalDados)
            End If
            '==============PREENCHE DADOS DO CABECALHOAQUI
            If ListaPedidoCliente.Count > 0 Then
                ' Header values such as the totals, client and Natureza come from the first order
                ' only, even when several orders are merged; only the discount is summed over all
                ' orders.
                Emissao.Text = Format(Date.Now, "dd/MM/yy")
                SaidaData.Text = Format(Date.Now, "dd/MM/yy")
                ' Called before Variaveis.ConfigSoma is read, here and again at each later flag
                ' check in this method.
                UtilNFe.LeConfiguracaoSomaNFE()
                If Variaveis.ConfigSoma.ControleCreditoCliente = True Then
                    ' The message shows the client's limit and the used amount plus this note's
                    ' ValorNota. SenhaLiberada is reset before the dialog, so the load continues
                    ' only if the password dialog sets it to True; otherwise limpanota clears the
                    ' form and the handler returns.
                    If CreditoClienteOK(ListaPedidoCliente(0).Cliente, ListaPedidoCliente(0).ValorNota) = False Then
                        List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(ListaPedidoCliente(0).Cliente)
                        FrmSenha = New SenhaLiberacao
                        FrmSenha.Msg.Text = "Cliente com Credito Insuficiente." & vbCr & "Limite de Credito:" & Format(List_Cliente(0).LimiteCredito, "Currency") & vbCr & "Utilizado:" & Format(List_Cliente(0).LimiteUtilizado + CSng(ListaPedidoCliente(0).ValorNota), "Currency")
                        SenhaLiberada = False
                        FrmSenha.ShowDialog()
                        If SenhaLiberada = False Then limpanota() : Exit Sub
                    End If
                End If
                ' When NaoPedirSenhaClienteAtraso is set, an overdue client stops the load with a
                ' notice and no password option, and the form is not cleared. Otherwise the same
                ' password flow as the credit check applies.
                Dim Total_Atraso As Decimal = VerificaAtrasoCliente(ListaPedidoCliente(0).Cliente)
                If Total_Atraso > 0 Then
                    If Variaveis.ConfigSoma.NaoPedirSenhaClienteAtraso = True Then
                        MsgBox("Cliente com Contas em Atraso." & vbCr & "Impossível gerar a nota.", MsgBoxStyle.Information, "Aviso")
                        Exit Sub
                    End If

                    FrmSenha = New SenhaLiberacao
                    FrmSenha.Msg.Text = "Cliente possui:" & Format(Total_Atraso, "Currency") & " em atraso."
                    SenhaLiberada = False
                    FrmSenha.ShowDialog()
                    If SenhaLiberada = False Then limpanota() : Exit Sub

                End If
                ExibeNumeroPedido.Text = NumerosOrcamento
                NumeroPedido.Text = NumerosPedidos
                ' Two implementation names force the fixed Natureza text; all others take it from
                ' the first order. BuscaOperacaoNatureza then runs with whichever text was set.
                If SistemaImplementado.ToUpper = "SELVINIX" Then
                    Natureza.Text = "VENDA NO ESTADO"
                Else
                    If AcessoDados.Utilitarios.SistemaImplementado.ToUpper = "AUTOPECAS" Then
                        Natureza.Text = "VENDA NO ESTADO"
                    Else
                        Natureza.Text = ListaPedidoCliente(0).Natureza
                    End If
                End If

                BuscaOperacaoNatureza()
                CodVendedor.Text = ListaPedidoCliente(0).Vendedor
                NomeVendedor.Text = ListaPedidoCliente(0).NomeVendedor
                ' NomesVendedores is empty only when every order had an empty vendor name, so the
                ' first order's name is used then.
                If NomesVendedores.Length = 0 Then
                    VendedorImprimir.Text = ListaPedidoCliente(0).NomeVendedor
                Else
                    VendedorImprimir.Text = NomesVendedores
                End If
                CodCliente.Text = ListaPedidoCliente(0).Cliente
                NomeCliente.Text = ListaPedidoCliente(0).NomeCliente
                ' Product and note totals come from the first order, while the discount is the sum
                ' of all orders. The tax totals start at zero and are recomputed by
                ' CalculaValoresNota at the end.
                TxtTotalProdutos.Text = ListaPedidoCliente(0).ValorProduto
                TxtTotalNota.Text = ListaPedidoCliente(0).ValorNota
                TxtDescontos.Text = DescontoTotal
                OutrasDespesas.Text = 0
                TxtBaseCalculoIcms.Text = 0
                TxtBaseCalculoSubst.Text = 0
                TxtValorIcms.Text = 0
                TxtValorIcmsSubst.Text = 0
                TxtInformacoesComplementares.Text = ListaPedidoCliente(0).InformacaoComplementar
                ' List_Cliente(0) is used by the item loop without a count check until
                ' PReencheListaCliente refreshes the list inside the loop.
                List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CLng(CodCliente.Text))

                ' DestinoOperacao is set to 3 for a client abroad, to 1 when the emitter's and
                ' client's states match ignoring case, and to 2 otherwise. The interstate text is
                ' compared literally in the DIFAL condition below.
                Dim daoem As DAOEmitente = New DAOEmitente
                daoem.Nome_Projeto = UtilNFe.Gl_NomeProjeto
                daoem.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado
                List_Emitente = daoem.RecuperaDadosEmitente()
                If List_Emitente.Count > 0 Then
                    If ClienteDoExterior(List_Cliente(0)) Then
                        DestinoOperacao.Text = "3 - Operação com Exterior"
                    ElseIf List_Emitente(0).Estado.ToUpper = List_Cliente(0).Estado.ToUpper Then
                        DestinoOperacao.Text = "1 - Operação Interna"
                    Else
                        DestinoOperacao.Text = "2 - Operação Interestadual"
                    End If
                    AtualizaNaturezasCompativeis(True)
                End If

            End If

            '==============FIM PREENCHE DADOS DO CABECALHO AQUI
            Dim erros As String = ""
            ' One NotaFiscalDados is built per product line, with Item numbered from 1.
            For i As Integer = 0 To Lista_Dados_Produto.Count - 1
                Dim nota As New NotaFiscalDados
                nota.Item = i + 1
                ' Set before the lookups so an error title names this product. CInt throws here if
                ' the code is not an integer.
                cont = CInt(Lista_Dados_Produto(i).CodigoProduto.ToString)

                List_Produto = Dao_PRoduto.PesquisaProdutos_Codigo(Lista_Dados_Produto(i).CodigoProduto)
                If List_Produto Is Nothing Then
                    Throw New Exception("O Produto " &
                                        Lista_Dados_Produto(i).CodigoProduto &
                                        " - " &
                                        Lista_Dados_Produto(i).NomeProduto &
                                        " esta com erros.")
                End If
                ' Tax rows are looked up by product and client state. An empty result only adds a
                ' message here; the Throw further down then aborts the whole load.
                List_Cfop = Dao_PRoduto.Lista_IcmsProduto(Lista_Dados_Produto(i).CodigoProduto, List_Cliente(0).Estado, 0, "", "", "")
                If List_Cfop.Count = 0 Then
                    If erros.Length > 0 Then erros &= vbCr
                    erros &= "Imposto não cadastrado para o Produto:" & List_Produto(0).Nome
                End If

                UtilNFe.LeConfiguracaoSomaNFE()

                ' erros is declared outside the loop, so this box shows every message collected so
                ' far on each later item as well.
                If erros.Length > 0 Then MsgBox(erros, MsgBoxStyle.Information, "Erros Encontrados.")
                Dim cst As String = ""
                Dim percmva As Decimal = 0
                Dim reducaobase As Decimal = 0
                Dim vcfop As String = ""
                Dim vicms As Decimal = 0
                ' The first tax row is the default, and the first row flagged Padrao overrides it.
                ' With rows A, B(Padrao) and C(Padrao), B is chosen.
                If List_Cfop.Count > 0 Then
                    cst = List_Cfop(0).CST
                    percmva = List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao
                    reducaobase = List_Cfop(0).PercentualReducaoBaseCalculo
                    vcfop = List_Cfop(0).CFOP
                    vicms = List_Cfop(0).AliquotaICMS
                End If
                Dim j As Integer = 0
                For j = 0 To List_Cfop.Count - 1
                    If List_Cfop(j).Padrao = True Then
                        cst = List_Cfop(j).CST
                        percmva = List_Cfop(j).PercentualMargemvalorAgregadoIcmsSubstituicao
                        reducaobase = List_Cfop(j).PercentualReducaoBaseCalculo
                        vcfop = List_Cfop(j).CFOP
                        vicms = List_Cfop(j).AliquotaICMS
                        Exit For
                    End If
                Next
                ' A fuel CFOP with missing ANP data only raises a warning; the item is still
                ' added.
                If Variaveis.Verifica_CFOP_Combustivel(vcfop) Then
                    If List_Produto(0).CodANP.Length = 0 Or List_Produto(0).DescricaoANP.Length = 0 Or List_Produto(0).UFANP.Length = 0 Then
                        Dim msg As String = "CFOP COMBUSTÍVEL (PREENCHER DADOS ANP): " & List_Produto(0).Nome
                        If msg.Length > 0 Then MsgBox(msg, MsgBoxStyle.Information, "Erros Encontrados.")
                    End If
                End If

                UtilNFe.LeConfiguracaoSomaNFE()
                ' With CodigoManual on, CodigoUsuario shows the product's manual code. CodProduto
                ' is always the internal code.
                If Variaveis.ConfigSoma.CodigoManual = True Then
                    Dim ProdPesq As List(Of Produto) = Dao_PRoduto.PesquisaProdutos_Codigo(Lista_Dados_Produto(i).CodigoProduto)
                    If ProdPesq.Count > 0 Then
                        nota.CodigoUsuario = ProdPesq(0).CodigoManual
                        nota.CodProduto = Lista_Dados_Produto(i).CodigoProduto
                    Else
                        nota.CodigoUsuario = ""
                        nota.CodProduto = Lista_Dados_Produto(i).CodigoProduto
                    End If
                Else
                    nota.CodigoUsuario = ""
                    nota.CodProduto = Lista_Dados_Produto(i).CodigoProduto
                End If
                nota.ClassificacaoFiscal = List_Produto(0).ClassificacaoFiscal
                nota.Com = Lista_Dados_Produto(i).QuantidadeUnidade
                nota.CST = cst
                nota.Icms = vicms
                nota.NomeProduto = List_Produto(0).Nome
                nota.PercentualValorAgregado = percmva
                nota.Quantidade = Lista_Dados_Produto(i).Quantidade
                nota.ReducaoBase = reducaobase
                nota.Unidade = Lista_Dados_Produto(i).Unidade
                nota.ValorUnitario = Lista_Dados_Produto(i).ValorUnitario
                ' The line total is rounded to 2 places through acertaNumero on its string form,
                ' and every tax value below is derived from this rounded amount.
                nota.ValorTotal = Variaveis.acertaNumero(CStr(Lista_Dados_Produto(i).ValorTotal), 2)
                nota.CFOP = vcfop
                nota.CodANP = ""
                nota.DescricaoANP = ""
                nota.UFANP = ""
                If Variaveis.Verifica_CFOP_Combustivel(vcfop) Then
                    nota.CodANP = List_Produto(0).CodANP
                    nota.DescricaoANP = List_Produto(0).DescricaoANP
                    nota.UFANP = List_Produto(0).UFANP
                End If

                ' Each item carries its own purchase order.
                nota.OrdemCompra = Lista_Dados_Produto(i).OrdemCompra
                nota.NumeroOrdemCompra = Lista_Dados_Produto(i).NumeroOrdemCompra
                ' Dots, slashes, dashes and spaces are stripped from both documents. Below, only
                ' whether each string is empty matters, and every branch assigns the same
                ' AliquotaICMS.
                Dim cpf As String = List_Cliente(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                Dim cnpj As String = List_Cliente(0).CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                ' posc is the first tax row whose CFOP equals the chosen one, defaulting to 0. The
                ' rates read from that row overwrite the ones set a few lines above.
                Dim posc As Integer = 0
                For l As Integer = 0 To List_Cfop.Count - 1
                    If List_Cfop(l).CFOP = nota.CFOP Then
                        posc = l
                        Exit For
                    End If
                Next
                If List_Cfop.Count = 0 Then Throw New Exception("Imposto não cadastrado para o Produto:" & List_Produto(0).Nome)
                If cpf.Length > 0 Then
                    If List_Cfop.Count > 0 Then
                        nota.Icms = List_Cfop(posc).AliquotaICMS
                    End If
                Else
                    If cnpj.Length > 0 Then
                        nota.Icms = List_Cfop(posc).AliquotaICMS
                    Else
                        nota.Icms = List_Cfop(posc).AliquotaICMS
                    End If
                End If
                If List_Cfop.Count > 0 Then
                    nota.Pis = IIf(List_Cfop.Count > 0, List_Cfop(posc).AliquotaPis, 0)
                    nota.confins = IIf(List_Cfop.Count > 0, List_Cfop(posc).AliquotaConfins, 0)
                    nota.PercentualValorAgregado = IIf(List_Cfop.Count > 0, List_Cfop(posc).PercentualMargemvalorAgregadoIcmsSubstituicao, 0)
                    nota.ReducaoBase = IIf(List_Cfop.Count > 0, List_Cfop(posc).PercentualReducaoBaseCalculo, 0)
                Else
                    nota.Pis = 0
                    nota.confins = 0
                    nota.PercentualValorAgregado = 0
                    nota.ReducaoBase = 0
                End If
                nota.AliquotaICMSST = List_Cfop(posc).AliquotaIcmsSubstituicao

                ' The ST base is the total plus the MVA percentage, set only when the row has an
                ' ST rate. For example, 100.00 with a 40% MVA gives 140.00.
                If List_Cfop(posc).AliquotaIcmsSubstituicao > 0 Then
                    nota.BaseCalculoICMSST = AcertaNumero(CStr((nota.ValorTotal + (nota.ValorTotal * (nota.PercentualValorAgregado / 100)))), 2)
                End If
                nota.Outras = 0
                nota.Frete = 0
                ' The ICMS base is the line total and the value is total × rate / 100. For
                ' example, 200.00 at 18% gives 36.00.
                If nota.Icms > 0 Then nota.BaseIcms = nota.ValorTotal
                nota.Desconto = 0
                nota.Seguro = 0
                If nota.Icms > 0 Then nota.ValorIcms = AcertaNumero(CStr((nota.ValorTotal * (nota.Icms / 100))), 2)

                ' A tax row without a PIS or COFINS situation aborts the whole load with a message
                ' naming the product.
                If List_Cfop(posc).SituacaoTributariaConfins.Length = 0 Then Throw New Exception("O Cofins do produto " & List_Produto(0).Codigo & " " & List_Produto(0).Nome & " Não foi cadastrado")
                If List_Cfop(posc).SituacaoTributariaPIS.Length = 0 Then Throw New Exception("O PIS do produto " & List_Produto(0).Codigo & " " & List_Produto(0).Nome & " Não foi cadastrado")


                ' Keeps the first two characters of the trimmed situation text, so "01 - ..."
                ' becomes "01". The & "" turns Nothing into an empty string.
                nota.CstCofins = Microsoft.VisualBasic.Left((List_Cfop(posc).SituacaoTributariaConfins & "").Trim, 2)
                nota.CstPis = Microsoft.VisualBasic.Left((List_Cfop(posc).SituacaoTributariaPIS & "").Trim, 2)
                nota.CodigoImposto = List_Cfop(posc).Codigo

                ' PIS and COFINS each use the line total as their base only when their rate is
                ' positive. For example, 100.00 at 1.65% gives 1.65.
                If nota.Pis > 0 Then
                    nota.BasePis = nota.ValorTotal
                    nota.ValorPis = AcertaNumero(CStr((nota.BasePis * (nota.Pis / 100))), 2)
                End If

                If nota.confins > 0 Then
                    nota.BaseCofins = nota.ValorTotal
                    nota.ValorCofins = AcertaNumero(CStr((nota.BaseCofins * (nota.confins / 100))), 2)
                End If
                Dim cest As String = ""
                Dim ipi As String = ""
                ' RecuperaInformacaoNCM fills ipi and cest by reference, and only cest is stored
                ' on the item.
                Dao_PRoduto.RecuperaInformacaoNCM(List_Produto(0).ClassificacaoFiscal, ipi, cest)
                nota.CEST = cest
                ' List_Cliente is refreshed for every item, and an empty result aborts the load.
                PReencheListaCliente()
                If List_Cliente.Count = 0 Then
                    Throw New Exception("Cliente não encontrado")
                End If
                ' The first character of TipoContribuinte is read as a numeric code: 9 is tested
                ' here and 1 further below.
                If List_Cliente(0).TipoContribuinte.Length = 0 Then Throw New Exception("O tipo de Contribuinte do Cliente " & List_Cliente(0).Nome & " não foi definido")

                'Teste difal
                If Variaveis.ConfigSoma.NaoCalculaDifal = False And
                    PermiteDifalNaNota() = True And
                    Strings.Left(Consumidor.Text, 1) = "1" And
                    DestinoOperacao.Text = "2 - Operação Interestadual" And
                    CDbl(Strings.Left(List_Cliente(0).TipoContribuinte, 1)) = 9.0# Then
                    ' All five conditions of the If are evaluated because they are joined with
                    ' And, so CDbl on TipoContribuinte runs, and can throw, even when an earlier
                    ' condition is false.
                    Dim tp As String = "Saida"
                    If TipoOperacao.Text = "0 - Entrada" Then tp = "Entrada"
                    ' The tax rows are reloaded with the operation type, and posc from the
                    ' previous list is reused as an index into this new list.
                    List_Cfop = Dao_PRoduto.Lista_IcmsProduto(CLng(Lista_Dados_Produto(i).CodigoProduto), List_Cliente(0).Estado, 0, tp, "", "")

                    Dim vdifal As String()
                    ' A value such as "12%" splits into "12" and "", which sets icmsorigem to 12.
                    ' A value without "%" yields a single element and icmsorigem stays 0.
                    If List_Cfop(posc).pICMSInter.Trim.Length > 0 Then
                        vdifal = List_Cfop(posc).pICMSInter.Split("%")
                    End If
                    Dim icmsorigem As Decimal = 0
                    If vdifal IsNot Nothing AndAlso vdifal.Length > 1 Then icmsorigem = vdifal(0)

                    nota.pFCPUFDest = List_Cfop(posc).pFCPUFDest
                    nota.pICMSInter = icmsorigem

                    ' The partition percentage depends on the current year: 2016 gives 40, 2017
                    ' gives 60, 2018 gives 80 and any other year gives 100.
                    Select Case Date.Now.Year
                        Case 16, 2016
                            nota.PerPartilhaInterestadual = 40
                        Case 17, 2017
                            nota.PerPartilhaInterestadual = 60
                        Case 18, 2018
                            nota.PerPartilhaInterestadual = 80
                        Case Else
                            nota.PerPartilhaInterestadual = 100
                    End Select

                    Dim PercentualDesoneracao As Decimal = 0, PercentualDescontoTotal As Decimal = 0

                    ' The discount share is TxtDescontos divided by TxtTotalProdutos, that is, the
                    ' summed discount over the first order's product total. Decimal division
                    ' throws when the total is zero.
                    If Microsoft.VisualBasic.IsNumeric(TxtDescontos.Text) = True Then
                        If CDec(TxtDescontos.Text) > 0 Then
                            PercentualDescontoTotal = CDec(TxtDescontos.Text) / CDec(TxtTotalProdutos.Text)
                        End If
                    End If

                    ' OutrasDespesas was set to 0 while filling the header, so this share is
                    ' normally 0 on this path.
                    If Microsoft.VisualBasic.IsNumeric(OutrasDespesas.Text) = True Then
                        If CDec(OutrasDespesas.Text) > 0 Then
                            PercentualDesoneracao = CDec(OutrasDespesas.Text) / CDec(TxtTotalProdutos.Text)
                        End If
                    End If

                    Dim ValorBaseCalculoIcms As Decimal = 0

                    ' Example with total 1000, discount share 0.1, expense share 0, destination
                    ' rate 18 and origin 12: the base is 900.00, origin ICMS 108.00 and
                    ' destination 162.00 − 108.00 = 54.00. With partition 60, VIcmsDestino is
                    ' 32.40 and VIcmsRemetente is 21.60; an FCP rate of 2 gives 18.00.
                    Dim dd As Decimal = (100 - List_Cfop(posc).AliquotaInternaDestino) / 100
                    ValorBaseCalculoIcms = (nota.ValorTotal - (nota.ValorTotal * Math.Round(PercentualDescontoTotal, 5))) + ((nota.ValorTotal * Math.Round(PercentualDesoneracao, 5)) / dd)
                    ValorBaseCalculoIcms = Math.Round(ValorBaseCalculoIcms, 2)

                    Dim vicmsorigem As Decimal = Variaveis.acertaNumero(CStr((ValorBaseCalculoIcms * (icmsorigem / 100))), 2)
                    Dim ValorCalculoIcmsDestino As Decimal = Variaveis.acertaNumero(CStr((ValorBaseCalculoIcms * (List_Cfop(posc).AliquotaInternaDestino / 100))), 2) - vicmsorigem

                    nota.AliquotaInternaDestino = List_Cfop(posc).AliquotaInternaDestino
                    nota.AliquotaInternaOrigem = icmsorigem
                    nota.BaseFCP = ValorBaseCalculoIcms
                    nota.VIcmsFCPDestino = Variaveis.acertaNumero(CStr((ValorBaseCalculoIcms * (nota.pFCPUFDest / 100))), 2)
                    nota.VIcmsDestino = Variaveis.acertaNumero(CStr((ValorCalculoIcmsDestino * (nota.PerPartilhaInterestadual / 100))), 2)
                    nota.VIcmsRemetente = ValorCalculoIcmsDestino - nota.VIcmsDestino
                Else
                    ' Outside DIFAL, all partition and FCP fields are zeroed and pICMSInter is set
                    ' to an empty string.
                    nota.BaseFCP = 0
                    nota.pFCPUFDest = 0
                    nota.pICMSInter = ""
                    nota.PerPartilhaInterestadual = 0
                    nota.VIcmsFCPDestino = 0
                    nota.VIcmsDestino = 0
                    nota.VIcmsRemetente = 0
                End If

                ' For Consumidor code 0, the CST text is cut at "-" and "ICMS" is removed, so
                ' "ICMS 60 - ..." gives 60. CST 60 or 500 copies the product's retained ST values
                ' scaled by quantity, except pST; CInt throws on a non-numeric CST.
                If CDbl(Strings.Left(Consumidor.Text, 1)) = 0.0# Then
                    Dim sb As String() = List_Cfop(posc).CST.Split("-")
                    sb(0) = sb(0).ToUpper.Replace("ICMS", "").Trim
                    If CInt(sb(0)) = 60 Or CInt(sb(0)) = 500 Then
                        nota.vBCSTRet = List_Produto(0).vBCSTRet * nota.Quantidade
                        nota.pST = List_Produto(0).pST
                        nota.vICMSSubstituto = List_Produto(0).vICMSSubstituto * nota.Quantidade
                        nota.vICMSSTRet = List_Produto(0).vICMSSTRet * nota.Quantidade
                    Else
                        nota.vBCSTRet = 0
                        nota.pST = 0
                        nota.vICMSSubstituto = 0
                        nota.vICMSSTRet = 0
                    End If
                Else
                    nota.vBCSTRet = 0
                    nota.pST = 0
                    nota.vICMSSubstituto = 0
                    nota.vICMSSTRet = 0
                End If


                List_NotaDados.Add(nota)

            Next
            ' After all items, the grid is refreshed, vouchers are offered, and discount,
            ' accessory expenses, freight and insurance are prorated in that order before the
            ' fields are unlocked.
            Preenchegrid()

            BuscaVale()
            RateiaDesconto()
            RateiaDespesasAcessorias()
            RateiaFrete()
            RateiaSeguro()

            bloqueiaCampos(False, False)

            UtilNFe.LeConfiguracaoSomaNFE()
            If Variaveis.ConfigSoma.BloqueiaCampos Then
                Frete.Focus()
            Else
                CodProduto.Focus()
            End If

            ' DestinoOperacao is recomputed from freshly loaded emitter data. Consumidor is set
            ' from TipoContribuinte: 9 gives "1 - Sim", 1 gives "0 - Não", and other codes leave
            ' it unchanged. The item loop above has already used the previous Consumidor value.
            If List_Cliente.Count > 0 Then


                Dim daoem As DAOEmitente = New DAOEmitente
                daoem.Nome_Projeto = UtilNFe.Gl_NomeProjeto
                daoem.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado
                List_Emitente = daoem.RecuperaDadosEmitente()
                If List_Emitente.Count > 0 Then
                    If ClienteDoExterior(List_Cliente(0)) Then
                        DestinoOperacao.Text = "3 - Operação com Exterior"
                    ElseIf List_Emitente(0).Estado.ToUpper = List_Cliente(0).Estado.ToUpper Then
                        DestinoOperacao.Text = "1 - Operação Interna"
                    Else
                        DestinoOperacao.Text = "2 - Operação Interestadual"
                    End If
                    AtualizaNaturezasCompativeis(True)
                End If

                If List_Cliente(0).TipoContribuinte.Length > 0 Then
                    If CInt(Strings.Left(List_Cliente(0).TipoContribuinte, 1)) = 9 Then
                        Consumidor.Text = "1 - Sim"
                    End If
                    If CInt(Strings.Left(List_Cliente(0).TipoContribuinte, 1)) = 1 Then
                        Consumidor.Text = "0 - Não"
                    End If
                    NomeCliente.Text = List_Cliente(0).Nome
                End If

            Else
                NomeCliente.Text = ""
            End If
            ' HabiltaDifaldetro runs first, then CalculaValoresNota recomputes the note totals
            ' from List_NotaDados.
            HabiltaDifaldetro()
            CalculaValoresNota()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Item:" & cont)
        End Try
    End Sub
    ''' <summary>
    ''' Reprices each item from the product lookup, using Custo_NFentrada when UsarPrecoCusto is
    ''' checked and PrecoVenda otherwise. ValorTotal becomes Quantidade × ValorUnitario without the
    ''' 2-place rounding used on load, and the per-item tax values are not recomputed. Items whose
    ''' product is not found keep their prices.
    ''' </summary>
    Public Sub AcertaPreco()
        Dim dao As New BeltaRex.DAOProduto
        For i As Integer = 0 To List_NotaDados.Count - 1
            Dim li As List(Of BeltaRex.Produto) = dao.PesquisaProdutos_Codigo(List_NotaDados(i).CodProduto)
            If li.Count > 0 Then
                If UsarPrecoCusto.Checked Then
                    List_NotaDados(i).ValorUnitario = li(0).Custo_NFentrada
                Else
                    List_NotaDados(i).ValorUnitario = li(0).PrecoVenda
                End If
                List_NotaDados(i).ValorTotal = List_NotaDados(i).Quantidade * List_NotaDados(i).ValorUnitario
            End If
        Next
        Preenchegrid()
        CalculaValoresNota()
        CalculasubTotal()
    End Sub
    ''' <summary>
    ''' This only applies to SELVINIX and opens the voucher picker when the client has any vouchers.
    ''' Errors are swallowed so that the note load carries on.
    ''' </summary>
    Public Sub BuscaVale()
        Try
            If SistemaImplementado.ToUpper <> "SELVINIX" Then Exit Sub
            Dim dao As New DaoVales
            ' Vouchers are listed by client code with an empty first filter, and the picker opens
            ' as a modal dialog only when at least one voucher exists.
            Dim li As List(Of Vales) = dao.Lista("", CodCliente.Text)
            If li.Count > 0 Then
                FrmVales = New FrmPesquisaVales
                FrmVales.TxtCliente.Text = NomeCliente.Text
                FrmVales.CodCliente.Text = CodCliente.Text
                ' filtrar runs before ShowDialog so the picker opens already filtered by the
                ' client code and name copied into it.
                FrmVales.filtrar()
                FrmVales.ShowDialog()
            End If
        Catch ex As Exception

        End Try
    End Sub


End Class
