' Fills the outgoing invoice form from a customer order chosen in a search form. It builds one
' invoice line for each matched order item and for each extra product string, then passes the line
' list to the grid, apportioning and totals routines. Before any line is built, the customer
' credit limit and overdue balance can each stop the load unless a password dialog sets
' SenhaLiberada. Other handlers take referenced notes from FrmRefNFe, print the DANFE either from
' the saved XML or from the in-memory lists, and add exchange-voucher items. List_NotaDados,
' List_Cliente, List_Cfop and List_Produto are form-level lists that these handlers share and
' overwrite.
Imports System.IO
Imports AcessoDados
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports BeltaRex.SefazWebService
Imports System.Xml
Imports EASendMail

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

#Region "Objetos ..."
    ''' <summary>
    ''' Declared WithEvents so that FrmNfRef_GeraLista receives its GeraLista event; each click on
    ''' CmdNotaRef assigns a new instance.
    ''' </summary>
    Private WithEvents FrmNfRef As FrmRefNFe
#End Region

#Region "Grid de notas"

    ''' <summary>
    ''' Evento de quando tiver retorno de pedido pra notas
    ''' </summary>
    Private Sub FRM_PesquiaLajes_Pedido_Lajes(ByVal Numero_Pedido As String, ByVal listaCodigoItemPedido As ArrayList, ByVal ListaProdutoSub As ArrayList,
                                              ByVal ListaItens_Nao_Selcionado As ArrayList, ByVal ValorTotalNaoSelecionado As Double) Handles FRM_PesquiaLajes.Pedido_Lajes
        ' listaCodigoItemPedido holds the order item codes to invoice, and ListaProdutoSub holds
        ' extra products as "code|quantity|unit price|total" strings. Line numbers come from j,
        ' which both loops share, so two matched order items and one extra product get Item values
        ' 1, 2 and 3.
        Dim ListaPedidos As List(Of PedidoCliente)
        Dim List_ItemPedidoCliente As New List(Of PedidoClienteDados)
        Dim valor As Decimal = 0
        ' Only the first header row returned for the order number is read below; when none is
        ' returned, List_ItemPedidoCliente stays the empty list created above and the first item
        ' loop adds nothing.
        ListaPedidos = Dao_Pedido.PesquisaOrcamento_Codigo(Numero_Pedido)
        Dim j = 0
        If ListaPedidos.Count > 0 Then
            List_ItemPedidoCliente = Dao_Pedido.Lista_Dados_Produto(Numero_Pedido)
            ' A new list drops the lines of any note loaded earlier; both item loops below append
            ' to it.
            List_NotaDados = New List(Of NotaFiscalDados)
        End If

        If ListaPedidos.Count > 0 Then
            'Estamos Utilizando Pedido de Cliente Para Gerar a Nota Fiscal. 
            Call UtilNFe.LeConfiguracaoSomaNFE()

            ' Credit control runs only when the configuration enables it; a rejected order
            ' continues only if the password dialog sets SenhaLiberada to True, otherwise
            ' limpanota clears the form and the handler returns.
            If BeltaRex.Variaveis.ConfigSoma.ControleCreditoCliente Then
                If CreditoClienteOK(ListaPedidos(0).Cliente, ListaPedidos(0).ValorNota) = False Then
                    ' The customer record is loaded here for the message; the used amount shown
                    ' includes this order, e.g. 800.00 already used plus a 300.00 order shows
                    ' 1,100.00.
                    List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(ListaPedidos(0).Cliente)
                    FrmSenha = New SenhaLiberacao
                    ' TxtTotalNota still holds the previous note's value here, because it is
                    ' overwritten with ValorNota further down, so the order's ValorNota is
                    ' used directly.
                    FrmSenha.Msg.Text = "Cliente com Credito Insuficiente." & vbCr & "Limite de Credito:" & Format(List_Cliente(0).LimiteCredito, "Currency") & vbCr & "Utilizado:" & Format(List_Cliente(0).LimiteUtilizado + ListaPedidos(0).ValorNota, "Currency")
                    ' Reset before the modal dialog so a release left from an earlier check cannot
                    ' pass this order.
                    SenhaLiberada = False
                    FrmSenha.ShowDialog()
                    If SenhaLiberada = False Then
                        Call limpanota()
                        Exit Sub
                    End If

                End If
            End If
            ' The overdue check runs whether or not credit control is on; any positive overdue
            ' amount needs the same password release.
            Dim ValorAtraso As Decimal = VerificaAtrasoCliente(ListaPedidos(0).Cliente)
            If ValorAtraso > 0 Then
                FrmSenha = New SenhaLiberacao
                FrmSenha.Msg.Text = "Cliente possui:" & Format(ValorAtraso, "Currency") & " em atraso."
                SenhaLiberada = False
                FrmSenha.ShowDialog()
                If SenhaLiberada = False Then
                    limpanota()
                    Exit Sub
                End If

            End If

            ' Header fields come from the first order row; the ICMS and ST totals, other expenses
            ' and complementary information are set to zero so that values from a previous note do
            ' not remain before the closing routines run.
            ExibeNumeroPedido.Text = ListaPedidos(0).NumeroOrcamento
            NumeroPedido.Text = ListaPedidos(0).Codigo
            Natureza.Text = ListaPedidos(0).Natureza
            CodVendedor.Text = ListaPedidos(0).Vendedor
            NomeVendedor.Text = ListaPedidos(0).NomeVendedor
            VendedorImprimir.Text = ListaPedidos(0).NomeVendedor
            CodCliente.Text = ListaPedidos(0).Cliente
            NomeCliente.Text = ListaPedidos(0).NomeCliente
            TxtTotalProdutos.Text = ListaPedidos(0).ValorProduto
            TxtTotalNota.Text = ListaPedidos(0).ValorNota
            OutrasDespesas.Text = 0
            TxtBaseCalculoIcms.Text = 0
            TxtBaseCalculoSubst.Text = 0
            TxtValorIcms.Text = 0
            TxtValorIcmsSubst.Text = 0
            TxtInformacoesComplementares.Text = ""
            TxtDescontos.Text = ListaPedidos(0).Desconto
            ' Runs only after Natureza.Text holds the order's value.
            Call BuscaOperacaoNatureza()
            ' Reloaded from the code just written, because both item loops read
            ' List_Cliente(0).Estado and the customer's CNPJ and CPF.
            List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodCliente.Text)
        End If
        Dim i0 = 0
        ' For each selected code, the inner loop scans every order item; each match adds one line,
        ' so a code with no match adds nothing and a repeated code adds repeated lines.
        For i0 = 0 To listaCodigoItemPedido.Count - 1
            Dim j0 = 0
            For j0 = 0 To List_ItemPedidoCliente.Count - 1

                If List_ItemPedidoCliente(j0).Codigo = listaCodigoItemPedido(i0) Then
                    Dim ItemNota As New NotaFiscalDados
                    j += 1
                    ' The tax lookup is filtered by the customer's state; an empty result cancels
                    ' the whole load and clears the form, even when earlier lines were already
                    ' built.
                    List_Produto = Dao_PRoduto.PesquisaProdutos_Codigo(List_ItemPedidoCliente(j0).CodigoProduto)
                    List_Cfop = Dao_PRoduto.Lista_IcmsProduto(List_ItemPedidoCliente(j0).CodigoProduto, List_Cliente(0).Estado, 0, "", "", "")
                    If List_Cfop.Count = 0 Then
                        MsgBox("Imposto não cadastrado para o Produto:" & List_Produto(0).Nome & vbCr & "Operação Cancelada.", MsgBoxStyle.Exclamation, "Aviso")
                        Call limpanota()
                        Exit Sub
                    End If
                    ItemNota.Item = j
                    ItemNota.ClassificacaoFiscal = List_Produto(0).ClassificacaoFiscal
                    ItemNota.CodProduto = List_ItemPedidoCliente(j0).CodigoProduto
                    ItemNota.Com = List_ItemPedidoCliente(j0).QuantidadeUnidade
                    ItemNota.CST = List_Cfop(0).CST
                    ItemNota.Icms = List_Cfop(0).AliquotaICMS
                    ItemNota.NomeProduto = List_ItemPedidoCliente(j0).NomeProduto
                    ItemNota.PercentualValorAgregado = List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao
                    ItemNota.Quantidade = List_ItemPedidoCliente(j0).Quantidade
                    ItemNota.ReducaoBase = List_Cfop(0).PercentualReducaoBaseCalculo
                    ItemNota.Unidade = List_ItemPedidoCliente(j0).Unidade
                    ItemNota.ValorUnitario = List_ItemPedidoCliente(j0).ValorUnitario
                    ' The rounded line total is the base for ICMS, PIS and COFINS below.
                    ItemNota.ValorTotal = BeltaRex.Variaveis.acertaNumero(List_ItemPedidoCliente(j0).ValorTotal, 2)
                    Dim contador = 0

                    Dim CFOP As String

                    ' The CFOP comes from the first tax row, and the search below stops at the
                    ' first row with that CFOP, which is index 0, so the rates that follow are
                    ' read from that same row.
                    CFOP = List_Cfop(contador).CFOP()


                    ItemNota.CFOP = CFOP
                    ItemNota.OrdemCompra = List_ItemPedidoCliente(j0).OrdemCompra
                    ItemNota.NumeroOrdemCompra = List_ItemPedidoCliente(j0).NumeroOrdemCompra

                    Dim CnpjSo As String
                    Dim CpfSo As String
                    ' Separators and spaces are stripped from both documents; whether CNPJ, CPF or
                    ' neither is filled, the ICMS rate is taken from List_Cfop(contador).
                    CnpjSo = List_Cliente(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                    CpfSo = List_Cliente(0).CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                    Dim n As Integer = 0
                    For n = 0 To List_Cfop.Count - 1
                        If List_Cfop(n).CFOP = ItemNota.CFOP Then
                            contador = n
                            GoTo pulaicms
                        End If
                    Next
pulaicms:
                    If CnpjSo.Length > 0 Then
                        ItemNota.Icms = List_Cfop(contador).AliquotaICMS
                    ElseIf CpfSo.Length > 0 Then
                        ItemNota.Icms = List_Cfop(contador).AliquotaICMS
                    Else
                        ItemNota.Icms = List_Cfop(contador).AliquotaICMS
                    End If
                    ItemNota.CodigoImposto = List_Cfop(contador).Codigo
                    ItemNota.Pis = List_Cfop(contador).AliquotaPis
                    ItemNota.confins = List_Cfop(contador).AliquotaConfins
                    ItemNota.PercentualValorAgregado = List_Cfop(contador).PercentualMargemvalorAgregadoIcmsSubstituicao
                    ItemNota.ReducaoBase = List_Cfop(contador).PercentualReducaoBaseCalculo

                    ItemNota.Outras = 0
                    ItemNota.Frete = 0
                    ' ICMS base and value are set only for a positive rate, otherwise they keep
                    ' their NotaFiscalDados defaults; e.g. a 1,000.00 line at 12% gets BaseIcms
                    ' 1,000.00 and ValorIcms 120.00.
                    If ItemNota.Icms > 0 Then
                        ItemNota.BaseIcms = ItemNota.ValorTotal

                    End If
                    ItemNota.Desconto = 0
                    ItemNota.Seguro = 0
                    If ItemNota.Icms > 0 Then
                        ItemNota.ValorIcms = Utilitarios.AcertaNumero(ItemNota.ValorTotal * (ItemNota.Icms / 100), 2)
                    End If


                    ' Concatenating "" turns a Nothing value into an empty string before Trim;
                    ' only the first two characters are kept as the CST.
                    ItemNota.CstCofins = Strings.Left((List_Cfop(contador).SituacaoTributariaConfins & "").Trim, 2)
                    ItemNota.CstPis = Strings.Left((List_Cfop(contador).SituacaoTributariaPIS & "").Trim, 2)
                    ' PIS and COFINS use the full line total as base, e.g. 1.65% and 7.6% of
                    ' 1,000.00 give 16.50 and 76.00; a zero rate leaves both fields untouched.
                    If ItemNota.Pis > 0 Then
                        ItemNota.BasePis = ItemNota.ValorTotal
                        ItemNota.ValorPis = Utilitarios.AcertaNumero(ItemNota.BasePis * (ItemNota.Pis / 100), 2)
                    End If

                    If ItemNota.confins > 0 Then
                        ItemNota.BaseCofins = ItemNota.ValorTotal
                        ItemNota.ValorCofins = Utilitarios.AcertaNumero(ItemNota.BaseCofins * (ItemNota.confins / 100), 2)
                    End If

                    Dim CestSo As String = ""
                    Dim Ncm As String = ""
                    ' CestSo is read after the call and becomes the line's CEST.
                    Dao_PRoduto.RecuperaInformacaoNCM(List_Produto(0).ClassificacaoFiscal, Ncm, CestSo)
                    ItemNota.CEST = CestSo

                    Dim da As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
                    ' The customer list is refilled for each matched item; an empty result throws
                    ' instead of clearing the form, unlike the missing-tax case.
                    Call PReencheListaCliente()
                    If List_Cliente.Count = 0 Then
                        Throw New Exception("Cliente não encontrado")
                    End If

                    ' DIFAL fields are calculated only when all of these hold: DIFAL is not
                    ' disabled in the configuration, PermiteDifalNaNota is True, Consumidor starts
                    ' with 1, the destination text is the interstate option, the contributor type
                    ' starts with 9 and the purpose starts with 1. Any other case goes to the Else
                    ' branch, which zeroes them.
                    If BeltaRex.Variaveis.ConfigSoma.NaoCalculaDifal = False And PermiteDifalNaNota() = True And Microsoft.VisualBasic.Left(Consumidor.Text, 1) = "1" And DestinoOperacao.Text = "2 - Operação Interestadual" And Microsoft.VisualBasic.Left(List_Cliente(0).TipoContribuinte, 1) = "9" And Microsoft.VisualBasic.Left(FinalidadeEmissao.Text, 1) = "1" Then

                        Dim vetPICMSInter As String()


                        ' Only the text before "%" is kept and converted, e.g. "12%" gives 12.
                        vetPICMSInter = List_Cfop(contador).pICMSInter.Split("%")
                        Dim _pICMSInterOrigem_ As Decimal = 0
                        If vetPICMSInter.Length > 0 Then
                            _pICMSInterOrigem_ = vetPICMSInter(0)
                        End If

                        ItemNota.pFCPUFDest = List_Cfop(contador).pFCPUFDest
                        ItemNota.pICMSInter = _pICMSInterOrigem_
                        ' The destination share depends on the current year: 40 in 2016, 60 in
                        ' 2017, 80 in 2018 and 100 in any other year.
                        Select Case Now.Year

                            Case 16, 2016
                                ItemNota.PerPartilhaInterestadual = 40

                            Case 17, 2017
                                ItemNota.PerPartilhaInterestadual = 60
                            Case 18, 2018
                                ItemNota.PerPartilhaInterestadual = 80
                            Case Else
                                ItemNota.PerPartilhaInterestadual = 100
                        End Select


                        ' Discount and other expenses become fractions of the products total, e.g.
                        ' a 50.00 discount on 1,000.00 gives 0.05; non-numeric or zero text leaves
                        ' the fraction at 0.
                        Dim _dPerctDesc_ As Decimal = 0
                        Dim _dPerctDespAc_ As Decimal = 0

                        If IsNumeric(TxtDescontos.Text) Then
                            If CDec(TxtDescontos.Text) > 0 Then
                                _dPerctDesc_ = CDec(TxtDescontos.Text) / CDec(TxtTotalProdutos.Text)

                            End If
                        End If
                        If IsNumeric(OutrasDespesas.Text) Then
                            If CDec(OutrasDespesas.Text) > 0 Then
                                _dPerctDespAc_ = CDec(OutrasDespesas.Text) / CDec(TxtTotalProdutos.Text)

                            End If
                        End If

                        ' Complement of the destination internal rate, e.g. 18% gives 0.82.
                        Dim _dAliquotaInternaDestino_ As Decimal = ((100 - List_Cfop(contador).AliquotaInternaDestino) / 100)

                        ' Only the expenses term is divided by the factor, because division binds
                        ' tighter than addition. For a 1,000.00 line with a 0.05 discount and no
                        ' expenses the base is 950.00; adding a 0.01 expense fraction adds
                        ' 10/0.82, which gives 962.20 after rounding.
                        Dim _Proporcao_ As Decimal = Math.Round((ItemNota.ValorTotal - (ItemNota.ValorTotal * Math.Round(_dPerctDesc_, 5))) + (ItemNota.ValorTotal * Math.Round(_dPerctDespAc_, 5)) / _dAliquotaInternaDestino_, 2)
                        ' With a 950.00 base, 12% interstate and 18% internal rates, 171.00 -
                        ' 114.00 leaves a 57.00 difference to share.
                        Dim _VBcFCPUFDest_ As Decimal = BeltaRex.Variaveis.acertaNumero(_Proporcao_ * (_pICMSInterOrigem_ / 100), 2)
                        Dim _vICMSDestino_ As Decimal = BeltaRex.Variaveis.acertaNumero(_Proporcao_ * (List_Cfop(contador).AliquotaInternaDestino / 100), 2) - _VBcFCPUFDest_
                        ItemNota.AliquotaInternaDestino = List_Cfop(contador).AliquotaInternaDestino
                        ItemNota.AliquotaInternaOrigem = _pICMSInterOrigem_
                        ItemNota.BaseFCP = _Proporcao_
                        ' FCP is charged on the same base, e.g. 2% of 950.00 is 19.00. With a 60%
                        ' share the destination gets 34.20 of the 57.00 and the sender the
                        ' remaining 22.80; at 100% the sender gets 0.
                        ItemNota.VIcmsFCPDestino = BeltaRex.Variaveis.acertaNumero(_Proporcao_ * (ItemNota.pFCPUFDest / 100), 2)
                        ItemNota.VIcmsDestino = BeltaRex.Variaveis.acertaNumero(_vICMSDestino_ * (ItemNota.PerPartilhaInterestadual / 100), 2)
                        ItemNota.VIcmsRemetente = _vICMSDestino_ - ItemNota.VIcmsDestino
                    Else

                        ItemNota.BaseFCP = 0
                        ItemNota.pFCPUFDest = 0
                        ItemNota.pICMSInter = ""
                        ItemNota.PerPartilhaInterestadual = 0
                        ItemNota.VIcmsFCPDestino = 0
                        ItemNota.VIcmsDestino = 0
                        ItemNota.VIcmsRemetente = 0

                    End If

                    ' Order items add their SubTotal to valor, while extra products add their
                    ' ValorTotal.
                    valor += List_ItemPedidoCliente(j0).SubTotal()

                    List_NotaDados.Add(ItemNota)
                End If

            Next
        Next
        Dim Kj As Integer
        Kj = 0
        ' Campos holds code, quantity, unit price and total in that order. These lines get Com 1
        ' and empty purchase-order fields, and they receive no ICMS or PIS/COFINS base and value,
        ' CEST, CodigoImposto or DIFAL fields in this loop.
        For Kj = 0 To ListaProdutoSub.Count - 1
            Dim Campos() As String
            Campos = ListaProdutoSub.Item(Kj).ToString.Split("|")


            Dim ItemNota As New NotaFiscalDados
            j += 1
            List_Produto = Dao_PRoduto.PesquisaProdutos_Codigo(Campos(0))
            ' Depends on List_Cliente already being loaded, as it is when an order was found
            ' above.
            List_Cfop = Dao_PRoduto.Lista_IcmsProduto(Campos(0), List_Cliente(0).Estado, 0, "", "", "")
            If List_Cfop.Count = 0 Then
                MsgBox("Imposto não cadastrado para o Produto:" & List_Produto(0).Nome & vbCr & "Operação Cancelada.", MsgBoxStyle.Exclamation, "Aviso")
                Call limpanota()
                Exit Sub
            End If
            ItemNota.Item = j
            ItemNota.ClassificacaoFiscal = List_Produto(0).ClassificacaoFiscal
            ' The string fields are converted to numbers as they are assigned; a malformed entry
            ' throws, because this handler has no Try block.
            ItemNota.CodProduto = CType(Campos(0), Long)
            ItemNota.Com = 1
            ItemNota.CST = List_Cfop(0).CST
            ItemNota.Icms = List_Cfop(0).AliquotaICMS
            ItemNota.NomeProduto = List_Produto(0).Nome
            ItemNota.PercentualValorAgregado = List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao
            ItemNota.Quantidade = Campos(1)
            ItemNota.ReducaoBase = List_Cfop(0).PercentualReducaoBaseCalculo
            ItemNota.Unidade = List_Produto(0).Unidade
            ItemNota.ValorUnitario = Campos(2)
            ItemNota.ValorTotal = Campos(3)

            Dim contador = 0
            ItemNota.CFOP = List_Cfop(contador).CFOP
            ItemNota.OrdemCompra = ""
            ItemNota.NumeroOrdemCompra = ""

            Dim CnpjSo As String
            Dim CpfSo As String
            CnpjSo = List_Cliente(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
            CpfSo = List_Cliente(0).CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
            Dim n As Integer = 0
            For n = 0 To List_Cfop.Count - 1
                If List_Cfop(n).CFOP = ItemNota.CFOP Then
                    contador = n
                    GoTo pulaicms2
                End If
            Next
pulaicms2:
            If CnpjSo.Length > 0 Then
                ItemNota.Icms = List_Cfop(contador).AliquotaICMS
            ElseIf CpfSo.Length > 0 Then
                ItemNota.Icms = List_Cfop(contador).AliquotaICMS
            Else
                ItemNota.Icms = List_Cfop(contador).AliquotaICMS
            End If
            ItemNota.Pis = List_Cfop(contador).AliquotaPis
            ItemNota.confins = List_Cfop(contador).AliquotaConfins
            ItemNota.PercentualValorAgregado = List_Cfop(contador).PercentualMargemvalorAgregadoIcmsSubstituicao
            ItemNota.ReducaoBase = List_Cfop(contador).PercentualReducaoBaseCalculo
            valor += ItemNota.ValorTotal
            List_NotaDados.Add(ItemNota)
        Next

        ' Totals are calculated last, after the grid is filled and discount, accessory expenses,
        ' freight and insurance are apportioned in that order.
        Call Preenchegrid()
        Call RateiaDesconto()
        Call RateiaDespesasAcessorias()
        Call RateiaFrete()
        Call RateiaSeguro()
        Call CalculaValoresNota()

    End Sub

#End Region

#Region "Selecao de notas de compra referenciadas"

    ''' <summary>
    ''' The current referenced-note list is handed to the dialog so that it starts from the notes
    ''' already chosen; any exception is caught and ignored, so the form stays as it was.
    ''' </summary>
    Private Sub CmdNotaRef_Click(sender As Object, e As EventArgs) Handles CmdNotaRef.Click
        Try

            FrmNfRef = New FrmRefNFe
            FrmNfRef._Lista = List_NotaRef
            FrmNfRef.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Referenced notes are always replaced, but item lines are replaced only when a non-empty list
    ''' comes back, so an empty selection keeps the current items. A customer code takes priority
    ''' over a supplier code, and a supplier code also sets PesquisarFornecedor to "SIM".
    ''' </summary>
    Private Sub FrmNfRef_GeraLista(ListaNF As List(Of NotaReferencia), Lista_Dados_Nota As List(Of NotaFiscalDados), [Codigo_Cliente] As Integer, [Codigo_Fornecedor] As Integer) Handles FrmNfRef.GeraLista
        Try
            List_NotaRef = ListaNF
            If Lista_Dados_Nota IsNot Nothing Then
                If Lista_Dados_Nota.Count > 0 Then
                    List_NotaDados = Lista_Dados_Nota
                End If
            End If
            If Codigo_Cliente > 0 Then
                CodCliente.Text = Codigo_Cliente
            ElseIf Codigo_Fornecedor > 0 Then
                CodCliente.Text = Codigo_Fornecedor
                PesquisarFornecedor.Text = "SIM"
            End If
            ' Customer data is loaded only for a numeric, positive CodCliente. The grid is
            ' refreshed either way.
            If IsNumeric(CodCliente.Text) AndAlso CInt(CodCliente.Text) > 0 Then
                Call PreencheDadosCliente(False)
            End If

            ' Setting DataSource to Nothing before assigning the list makes the grid rebind to the
            ' new list; AutoGenerateColumns is off, so only the designer's columns are shown.
            Itens.AutoGenerateColumns = False
            Itens.DataSource = Nothing
            Itens.DataSource = List_NotaDados
            Itens.Refresh()
            CalculaValoresNota()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Danfe formulário"

    ''' <summary>
    ''' Printing happens only for authorized or cancelled notes, compared case-insensitively; any
    ''' other status does nothing.
    ''' </summary>
    Private Sub CmdDanfe_Click(sender As Object, e As EventArgs) Handles CmdDanfe.Click
        If TxtStatus.Text.ToUpper = "Autorizado o uso da NF-e".ToUpper Or TxtStatus.Text.ToUpper = "CANCELADA".ToUpper Then

            ' In direct transmission the DANFE comes from the saved XML. The first path in Tupla
            ' is used when that file exists, otherwise the second; if no saved XML content is
            ' found, an exception naming the first path is thrown.
            If Variaveis.Transmissao_Direta() = True Then


                Dim Tupla As (String, String) = BeltaRex.UtilNFe.Get_Caminho_NFe_Completo(0, List_Nota(0).ChaveAcesso, List_Nota(0).Emissao, List_Nota(0).NumeroNota, 0, False, List_Nota(0).NomeCliente)
                Dim Transmitiu As Boolean = False

                Dim _caminho As String = ""

                Dim Documento_XML As New XmlDocument


                If BeltaRex.UtilNFe.Recupera_XML_Base_NF_E_Salva(List_Nota(0).ChaveAcesso, List_Nota(0).Emissao, List_Nota(0).NumeroNota, 0, List_Nota(0).NomeCliente).InnerXml.Length > 0 Then

                    Transmitiu = True
                    If File.Exists(Tupla.Item1) Then
                        _caminho = Tupla.Item1
                    Else
                        _caminho = Tupla.Item2
                    End If
                End If

                If Transmitiu = True Then
                    Call ImpressaoDANFE.GeraPeloUnidanfe(_caminho, List_Nota(0))
                    Exit Sub
                Else
                    Throw New Exception(String.Format("O Arquivo XML {0} não foi encontrado para a impressão do DANFE", Tupla.Item1))
                End If

            Else
                ' Without direct transmission, GeraListNota rebuilds the note lists, and the DANFE
                ' is printed with a cancelled flag when the status is "CANCELADA".
                Dim Cancelado As Boolean = False
                If TxtStatus.Text.ToUpper = "CANCELADA" Then
                    Cancelado = True
                End If
                'Chama Classe para Montar os Dados para Enviar para Impressão da Mesma
                Call GeraListNota()
                Call Variaveis.ImprimeDAnfe("", Cancelado, List_Nota(0), List_NotaDados, True)
            End If
        End If
    End Sub
#End Region

#Region "Gerar vale de troca"

    Private Sub CmdVales_Click(sender As Object, e As EventArgs) Handles CmdVales.Click
        ' The voucher search opens modeless, and its chosen items come back through the
        ' PesquisaVale event.
        FrmVales = New FrmPesquisaVales
        FrmVales.Show()
    End Sub
    ''' <summary>
    ''' When a customer is already on the form, the voucher items are simply added; otherwise
    ''' AcrescentaItensVale also receives the voucher numbers and the voucher's customer code.
    ''' Exceptions are caught and ignored.
    ''' </summary>
    Private Sub FrmVales_PesquisaVale(ByVal ListaItens As List(Of ValeItens), ByVal Cod_Cliente As String, ByVal NumerosVales As String) Handles FrmVales.PesquisaVale
        Try
            NumeroVales.Text = NumerosVales
            If CodCliente.Text.Length > 0 Then
                Call Acrescentaitens(ListaItens)
            Else
                Call AcrescentaItensVale(ListaItens, NumerosVales, Cod_Cliente)
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
