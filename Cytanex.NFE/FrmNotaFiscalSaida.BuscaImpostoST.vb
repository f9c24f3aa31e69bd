' Computes tax values for the items of an outgoing invoice form and loads saved invoices into it.
' CalculaTotalIBSCBS derives per-item IBS, CBS and IS values from each item's base and percentages
' and shows the totals on screen. BuscaImpostoST reads the recipient, then picks a tax
' registration row for each item and either fills the interstate sharing fields or clears them.
' Both search-form handlers call Pesquisa_NFe_Codigo, which clears the form, loads the invoice,
' flags NCM problems and then locks the fields or resets the invoice for duplication, guarded by
' _carregandoNota. AjustaCampos toggles header editing from LcLiberadoSefaz.
Imports BeltaRex
Imports BeltaRex.Percistencia

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes every item of List_NotaDados in place and writes the four totals to VIbs, VCBS,
    ''' VIS and VBaseIbsCbs. When the list is Nothing no field changes; an empty list writes zero
    ''' totals.
    ''' </summary>
    Public Sub CalculaTotalIBSCBS()

        Dim lg_ValorTotalIBS As Decimal = 0
        Dim lg_ValorTotalCBS As Decimal = 0
        Dim lg_ValorTotalIS As Decimal = 0
        Dim lg_TotalBase As Decimal = 0
        If Not List_NotaDados Is Nothing Then
            For li_Cont As Integer = 0 To List_NotaDados.Count - 1
                List_NotaDados(li_Cont).BaseIbsCbs = CalculaBaseIBS_CBS(List_NotaDados(li_Cont))
                ' Each value is rounded to two places through FormatNumber before it is summed, so
                ' each total is a sum of rounded item values. Example: base 1000 with CBS 0.9
                ' gives 1000 × 0.009 = 9.00.
                List_NotaDados(li_Cont).ValorCBS = FormatNumber(List_NotaDados(li_Cont).BaseIbsCbs * (List_NotaDados(li_Cont).CBS / 100), 2)
                List_NotaDados(li_Cont).ValorIBS = FormatNumber(List_NotaDados(li_Cont).BaseIbsCbs * (List_NotaDados(li_Cont).IBS / 100), 2)
                List_NotaDados(li_Cont).ValorIS = FormatNumber(List_NotaDados(li_Cont).BaseIbsCbs * (List_NotaDados(li_Cont).I_S / 100), 2)
                lg_TotalBase = lg_TotalBase + List_NotaDados(li_Cont).BaseIbsCbs
                lg_ValorTotalIBS = lg_ValorTotalIBS + List_NotaDados(li_Cont).ValorIBS
                lg_ValorTotalCBS = lg_ValorTotalCBS + List_NotaDados(li_Cont).ValorCBS
                lg_ValorTotalIS = lg_ValorTotalIS + List_NotaDados(li_Cont).ValorIS
            Next
            VIbs.Text = FormatNumber(lg_ValorTotalIBS, 2)
            VCBS.Text = FormatNumber(lg_ValorTotalCBS, 2)
            VIS.Text = FormatNumber(lg_ValorTotalIS, 2)
            VBaseIbsCbs.Text = FormatNumber(lg_TotalBase, 2)
        End If
    End Sub

    ''' <summary>
    ''' For each item, finds its tax registration rows and sets ClassificacaoFiscal, CEST and the
    ''' interstate sharing fields. Missing registrations are collected into one message shown after
    ''' the loop. Any exception ends the whole loop and is shown as a critical message, so items
    ''' after the failing one keep their old values.
    ''' </summary>
    Public Sub BuscaImpostoST(List_Dados As List(Of NotaFiscalDados))
        Dim Erros As String = ""
        Try


            ' The text "SIM" switches the recipient source to suppliers, and
            ' _listaClienteEhFornecedor records which source filled List_Cliente.
            ' List_Cliente(0).Estado is read for every item, so an empty result throws at the
            ' first item and ends in the Catch.
            If PesquisarFornecedor.Text = "SIM" Then
                _listaClienteEhFornecedor = True
                Dim DaoFornecedor As New DAOFornecedor
                List_Cliente = DaoFornecedor.PesquisaFornecedor_Para_Emissao_Nota(CInt(CodCliente.Text), "")
            Else
                _listaClienteEhFornecedor = False
                List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CodCliente.Text)
            End If
            For li_Cont As Integer = 0 To List_Dados.Count - 1
                Dim EhValido As Boolean = True
                List_Produto = Dao_PRoduto.PesquisaProdutos_Codigo(List_Dados(li_Cont).CodProduto)

                ' Verifica se o imposto está cadastrado
                List_Cfop = BuscaImpostoCadastro(List_Dados(li_Cont).CodigoImposto, List_Dados(li_Cont).CodProduto, List_Cliente(0).Estado, List_Dados(li_Cont).CFOP, "")

                ' Fallback when the registration lookup returns nothing. A positive CodigoImposto
                ' searches by that tax code alone; otherwise the search is by product code. Both
                ' searches use the recipient's state.
                If List_Cfop Is Nothing OrElse List_Cfop.Count() = 0 Then

                    If (List_Dados(li_Cont).CodigoImposto > 0) Then
                        List_Cfop = Dao_PRoduto.Lista_IcmsProduto(Nothing, List_Cliente(0).Estado, List_Dados(li_Cont).CodigoImposto)
                    Else
                        List_Cfop = Dao_PRoduto.Lista_IcmsProduto(List_Dados(li_Cont).CodProduto, List_Cliente(0).Estado, Nothing)
                    End If

                End If

                If List_Cfop.Count = 0 Then
                    ' On an authorized or cancelled invoice, an item with no tax rows is skipped
                    ' without a message. For any other status the message is added and the item is
                    ' still processed with the empty list.
                    If TxtStatus.Text = "Autorizado o uso da NF-e" Or TxtStatus.Text = "CANCELADA" Then
                        EhValido = False
                    Else
                        If Erros.Length > 0 Then Erros = Erros & vbCr
                        Erros = Erros & "Imposto não cadastrado para o Produto:" & List_Produto(0).Nome
                    End If
                End If
                If EhValido Then
                    UtilNFe.LeConfiguracaoSomaNFE()

                    Dim lc_Cst As String = Nothing
                    Dim Base As Decimal = 0
                    Dim Aliquota As Decimal = 0
                    Dim lc_Cfop As String = Nothing
                    Dim ValorReducao As Decimal = 0

                    Dim li_Cfop As Integer = 0
                    ' The first row supplies the defaults, and the first row flagged Padrao
                    ' overrides them. Example: for rows A, B (Padrao) and C (Padrao), B's values
                    ' are used.
                    If List_Cfop.Count > 0 Then
                        lc_Cst = List_Cfop(0).CST
                        Base = List_Cfop(0).PercentualMargemvalorAgregadoIcmsSubstituicao
                        ValorReducao = List_Cfop(0).PercentualReducaoBaseCalculo
                        lc_Cfop = List_Cfop(0).CFOP
                        Aliquota = List_Cfop(0).AliquotaICMS
                        For li_Cason As Integer = 0 To List_Cfop.Count - 1
                            If List_Cfop(li_Cason).Padrao Then
                                lc_Cst = List_Cfop(li_Cason).CST
                                Base = List_Cfop(li_Cason).PercentualMargemvalorAgregadoIcmsSubstituicao
                                ValorReducao = List_Cfop(li_Cason).PercentualReducaoBaseCalculo
                                lc_Cfop = List_Cfop(li_Cason).CFOP
                                Aliquota = List_Cfop(li_Cason).AliquotaICMS
                                Exit For
                            End If
                        Next
                    End If

                    UtilNFe.LeConfiguracaoSomaNFE()

                    List_Dados(li_Cont).ClassificacaoFiscal = List_Produto(0).ClassificacaoFiscal
                    Dim cnpj As String = List_Cliente(0).CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                    Dim CPF As String = List_Cliente(0).CPF.Replace(".", "").Replace("/", "").Replace("-", "").Replace(" ", "")
                    Dim Ind_Imposto As Integer = 0

                    ' Ind_Imposto is the first row whose CFOP equals the item's CFOP, or 0 when
                    ' none matches. It selects the row that supplies the interstate percentages
                    ' below.
                    For li_Imposto As Integer = 0 To List_Cfop.Count - 1
                        If List_Cfop(li_Imposto).CFOP = List_Dados(li_Cont).CFOP Then
                            Ind_Imposto = li_Imposto
                            Exit For
                        End If
                    Next
                    ' Cest starts empty, and whatever it holds after the NCM lookup is stored on
                    ' the item.
                    Dim Cest As String = ""
                    Dim Cof As String = ""
                    Dao_PRoduto.RecuperaInformacaoNCM(List_Produto(0).ClassificacaoFiscal, Cof, Cest)
                    List_Dados(li_Cont).CEST = Cest

                    ' The recipient list is refilled before the count check. An empty list raises
                    ' "Cliente não encontrado", which the outer Catch shows, ending the loop.
                    Call PReencheListaCliente()
                    If List_Cliente.Count = 0 Then
                        Throw New Exception("Cliente não encontrado")
                    End If

                    ' Sharing is filled only when every condition holds: the configuration does
                    ' not disable it, PermiteDifalNaNota allows it, Consumidor starts with "1",
                    ' DestinoOperacao is exactly the interstate text, the recipient's
                    ' TipoContribuinte starts with "9" and FinalidadeEmissao starts with "1".
                    ' Because And is used rather than AndAlso, every operand is evaluated.
                    If Not Variaveis.ConfigSoma.NaoCalculaDifal And PermiteDifalNaNota() And Microsoft.VisualBasic.Left(Consumidor.Text, 1) = "1" And DestinoOperacao.Text = "2 - Operação Interestadual" And Microsoft.VisualBasic.Left(List_Cliente(0).TipoContribuinte, 1) = "9" And Microsoft.VisualBasic.Left(FinalidadeEmissao.Text, 1) = "1" Then
                        ' A text such as "12%" splits into "12" and an empty piece, and the first
                        ' piece is converted to Decimal. Split always returns at least one
                        ' element, so the length check passes even for a text without "%".
                        Dim lc_Lista() As String = List_Cfop(Ind_Imposto).pICMSInter.Split("%"c)
                        Dim lg_PercentualICMS As New Decimal(0)

                        If lc_Lista.Length > 0 Then
                            lg_PercentualICMS = lc_Lista(0)
                        End If

                        List_Dados(li_Cont).pFCPUFDest = List_Cfop(Ind_Imposto).pFCPUFDest
                        List_Dados(li_Cont).pICMSInter = lg_PercentualICMS

                        ' The share depends on the current clock year, not on the invoice date:
                        ' 2016 gives 40, 2017 gives 60, 2018 gives 80, and any other year gives
                        ' 100.
                        Select Case Date.Now.Year
                            Case 2016, 16
                                List_Dados(li_Cont).PerPartilhaInterestadual = 40
                            Case 2017, 17
                                List_Dados(li_Cont).PerPartilhaInterestadual = 60
                            Case 2018, 18
                                List_Dados(li_Cont).PerPartilhaInterestadual = 80
                            Case Else
                                List_Dados(li_Cont).PerPartilhaInterestadual = 100
                        End Select

                        Dim PerDesconto As Decimal = 0
                        Dim PerDespesas As Decimal = 0
                        ' The discount and other expenses are each taken as a fraction of the
                        ' products total. Example: a discount of 50 on 1000 gives 0.05. A zero or
                        ' non-numeric entry leaves the fraction at 0.
                        If IsNumeric(TxtDescontos.Text) AndAlso CType(TxtDescontos.Text, Decimal) > 0 Then
                            PerDesconto = CType(TxtDescontos.Text, Decimal) / CType(TxtTotalProdutos.Text, Decimal)
                        End If

                        If IsNumeric(OutrasDespesas.Text) AndAlso CType(OutrasDespesas.Text, Decimal) > 0 Then
                            PerDespesas = CType(OutrasDespesas.Text, Decimal) / CType(TxtTotalProdutos.Text, Decimal)
                        End If

                    Else
                        ' Outside the sharing case, each item's interstate fields are cleared so
                        ' that values from an earlier calculation do not remain.
                        List_Dados(li_Cont).BaseFCP = 0
                        List_Dados(li_Cont).pFCPUFDest = 0
                        List_Dados(li_Cont).pICMSInter = ""
                        List_Dados(li_Cont).PerPartilhaInterestadual = 0
                        List_Dados(li_Cont).VIcmsFCPDestino = 0
                        List_Dados(li_Cont).VIcmsDestino = 0
                        List_Dados(li_Cont).VIcmsRemetente = 0
                    End If
                End If
            Next
            ' Messages for all items are shown together in one box after the loop.
            If Erros.Length > 0 Then
                MsgBox(Erros, MsgBoxStyle.Information, "Erros Encontrados.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erros Encontrados.")
        End Try

    End Sub

    ''' <summary>
    ''' Both search forms route to the same loader, and load errors end here with a message.
    ''' </summary>
    Private Sub FRM_PesquisaNotaSaida_Nota_Fiscal_Selecionada(Numero_da_Nota As String, ParaDuplicar As Boolean) Handles FRM_PesquisaNotaSaida.Nota_Fiscal_Selecionada
        Try
            Pesquisa_NFe_Codigo(Numero_da_Nota, ParaDuplicar)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erros Encontrados.")
        End Try
    End Sub

    Private Sub FrmCancelamento_Nota_Fiscal_Selecionada(Numero_da_Nota As String, ParaDuplicar As Boolean) Handles FrmCancelamento.Nota_Fiscal_Selecionada
        Try
            Pesquisa_NFe_Codigo(Numero_da_Nota, ParaDuplicar)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erros Encontrados.")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the invoice with the given number into the form. When ParaDuplicar is True, it turns
    ''' the loaded invoice into a new draft. limpanota runs before PesquisaNF so that values from
    ''' the previous invoice don't mix with the loaded one. The NCM check runs after loading because
    ''' it needs the loaded items.
    ''' </summary>
    Private Sub Pesquisa_NFe_Codigo(Numero_da_Nota As String, ParaDuplicar As Boolean)

        ' ---- Proteção contra re-entrada ----
        If _carregandoNota Then Exit Sub
        _carregandoNota = True

        Dim frm As FrmAguarde = Nothing
        Try
            Try
                ' The wait form is optional. A failure to show it is swallowed, and each step
                ' checks for Nothing, so loading continues without progress messages.
                frm = FrmAguarde.Mostrar(Me, If(ParaDuplicar, "Duplicando a nota...", "Carregando a nota..."))
            Catch ex As Exception
                frm = Nothing
            End Try
            ' Ensures that Nota_Fiscal exists before limpanota and the duplication branch write to
            ' it.
            If Nota_Fiscal Is Nothing Then Nota_Fiscal = New NotaFiscal
            Call limpanota()
            If frm IsNot Nothing Then frm.Etapa("Lendo a nota")
            PesquisaNF(Numero_da_Nota)
            If frm IsNot Nothing Then frm.Etapa("Conferindo NCM dos itens")
            MarcaNCMInvalido()
            If frm IsNot Nothing Then frm.Etapa("Calculando os valores")

            If ParaDuplicar = False Then
                ' Locks editing when the status is authorized, cancelled, or contains "Denega".
                If TxtStatus.Text = "Autorizado o uso da NF-e" Or TxtStatus.Text = "CANCELADA" Or TxtStatus.Text.LastIndexOf("Denega") >= 0 Then
                    bloqueiaCampos(False, True)
                Else

                    bloqueiaCampos(True, False)
                    OutrasDespesas.Enabled = True
                End If

            Else
                ' Duplication keeps the loaded items and parties. It clears the number, code,
                ' access key, receipt and protocol both on screen and in Nota_Fiscal, sets the
                ' status to "Em Lancamento" and the dates to now, and unlocks the fields. The copy
                ' therefore carries no identity of the source invoice.
                Emissao.Text = Format(DateTime.Now, "dd/MM/yy")
                TxtStatus.Text = "Em Lancamento"
                NumeroNota.Text = ""
                CodigoNota.Text = ""
                ChaveAcesso.Text = ""
                Recibo.Text = ""
                Protocolo.Text = ""

                Nota_Fiscal.Emissao = DateTime.Now
                Nota_Fiscal.DataSaida = CStr(DateTime.Now)
                Nota_Fiscal.Status = "Em Lancamento"
                Nota_Fiscal.NumeroNota = ""
                Nota_Fiscal.Codigo = CLng(0)
                Nota_Fiscal.ChaveAcesso = ""
                Nota_Fiscal.Protocolo = ""
                Nota_Fiscal.NumeroRecibo = ""
                Nota_Fiscal.Transmitida = False
                bloqueiaCampos(True, False)
                OutrasDespesas.Enabled = True
            End If

        Catch ex As Exception
            ' Rethrows to the caller after Finally runs. Both selection handlers show its message.
            Throw

        Finally

            ' The flag is reset in Finally, so a failed load does not cause later selections to be
            ' ignored. The wait form is closed on every path.
            _carregandoNota = False
            If frm IsNot Nothing Then frm.Fechar()

        End Try

    End Sub

    ''' <summary>
    ''' Disables these header controls when LcLiberadoSefaz is True and enables them when it is
    ''' False.
    ''' </summary>
    Public Sub AjustaCampos()
        CmdExcluirItem.Enabled = Not LcLiberadoSefaz
        Natureza.Enabled = Not LcLiberadoSefaz
        FormaEmissao.Enabled = Not LcLiberadoSefaz
        FinalidadeEmissao.Enabled = Not LcLiberadoSefaz
        NomeVendedor.Enabled = Not LcLiberadoSefaz
        Emissao.Enabled = Not LcLiberadoSefaz
    End Sub

End Class
