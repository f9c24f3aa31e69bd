' Builds, saves and resets the outgoing invoice held by the FrmNotaFiscalSaida form, and fills the
' item-entry fields from a product lookup. GeraListNota creates a new Nota_Fiscal. It copies
' carrier, payment, delivery and receiver data from the first List_Nota entry and the header
' values and totals from the form's text boxes, publishes the result through Variaveis, and may
' apply the default DIFAL CFOP to the items. SalvaNota validates, then passes Nota_Fiscal and
' List_NotaDados to DAONotaFiscal and shows the stored code and number on the form. limpanota and
' LimpaItem return the header and the item line to a blank state. PreencheDadosProduto fills
' price, name and unit for the typed product before calling preencheCFOP.
Imports System.Data.SqlClient
Imports Cytanex.NFE.Auxiliar
Imports System.Drawing.Printing
Imports BeltaRex
Imports BeltaRex.Auxiliares
Imports BeltaRex.UtilNFe
Imports BeltaRex.DAONotaFiscal
Imports BeltaRex.DAONotaFiscalDados
Imports BeltaRex.DAONotaRef
Imports BeltaRex.DAOCliente
Imports BeltaRex.DAOProduto
Imports BeltaRex.DAONotaFiscalST
Imports BeltaRex.DAOTransportadora
Imports System.Resources


Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

#Region "Funções e Rotinas"

    ''' <summary>
    ''' Rebuilds Nota_Fiscal from List_Nota and the form fields, in two passes over mostly the same
    ''' text boxes. The values assigned last are the ones Nota_Fiscal keeps, so a change to one of
    ''' these assignments must be made in both passes.
    ''' </summary>
    Sub GeraListNota()
        '#####################################
        Nota_Fiscal = New BeltaRex.Percistencia.NotaFiscal() ' Nova Class 
        Try
            ' Only the first entry of List_Nota is read. Each optional text taken from it turns
            ' Nothing into an empty string, so later code and the DAO get "" rather than Nothing.
            If List_Nota.Count > 0 Then
                If List_Nota(0).Oc Is Nothing Then
                    Nota_Fiscal.Oc = ""
                Else
                    Nota_Fiscal.Oc = List_Nota(0).Oc
                End If
                If List_Nota(0).dias Is Nothing Then
                    Nota_Fiscal.dias = ""
                Else
                    Nota_Fiscal.dias = List_Nota(0).dias
                End If
                '-----------------------------------------
                '-----------------------------------------
                If List_Nota(0).CepTransp Is Nothing Then
                    Nota_Fiscal.CepTransp = ""
                Else
                    Nota_Fiscal.CepTransp = List_Nota(0).CepTransp
                End If
                '-----------------------------------------
                If List_Nota(0).CNPJTrans Is Nothing Then
                    Nota_Fiscal.CNPJTrans = ""
                Else
                    Nota_Fiscal.CNPJTrans = List_Nota(0).CNPJTrans
                End If
                '-----------------------------------------
                If List_Nota(0).FoneTransp Is Nothing Then
                    Nota_Fiscal.FoneTransp = ""
                Else
                    Nota_Fiscal.FoneTransp = List_Nota(0).FoneTransp
                End If
                '-----------------------------------------
                If List_Nota(0).InscricaoTransp Is Nothing Then
                    Nota_Fiscal.InscricaoTransp = ""
                Else
                    Nota_Fiscal.InscricaoTransp = List_Nota(0).InscricaoTransp
                End If
                '-----------------------------------------
                If List_Nota(0).MunicipioTrans Is Nothing Then
                    Nota_Fiscal.MunicipioTrans = ""
                Else
                    Nota_Fiscal.MunicipioTrans = List_Nota(0).MunicipioTrans
                End If
                '-----------------------------------------
                If List_Nota(0).PlacaTrans Is Nothing Then
                    Nota_Fiscal.PlacaTrans = ""
                Else
                    Nota_Fiscal.PlacaTrans = List_Nota(0).PlacaTrans
                End If
                '-----------------------------------------
                If List_Nota(0).TipoTrans Is Nothing Then
                    Nota_Fiscal.TipoTrans = ""
                Else
                    Nota_Fiscal.TipoTrans = List_Nota(0).TipoTrans
                End If

                '-----------------------------------------
                If List_Nota(0).Transportadora Is Nothing Then
                    Nota_Fiscal.Transportadora = ""
                Else
                    Nota_Fiscal.Transportadora = List_Nota(0).Transportadora
                End If
                '-----------------------------------------
                If List_Nota(0).UFmunic Is Nothing Then
                    Nota_Fiscal.UFmunic = ""
                Else
                    Nota_Fiscal.UFmunic = List_Nota(0).UFmunic
                End If
                '-----------------------------------------
                If List_Nota(0).UFTrans Is Nothing Then
                    Nota_Fiscal.UFTrans = ""
                Else
                    Nota_Fiscal.UFTrans = List_Nota(0).UFTrans
                End If
                '-----------------------------------------
                If List_Nota(0).EnderecoEntrega Is Nothing Then
                    Nota_Fiscal.EnderecoEntrega = ""
                Else
                    Nota_Fiscal.EnderecoEntrega = List_Nota(0).EnderecoEntrega
                End If
                '-----------------------------------------
                If List_Nota(0).LocalEntrega Is Nothing Then
                    Nota_Fiscal.LocalEntrega = ""
                Else
                    Nota_Fiscal.LocalEntrega = List_Nota(0).LocalEntrega
                End If
                '-----------------------------------------
                If List_Nota(0).FormaPagamanto Is Nothing Then
                    Nota_Fiscal.FormaPagamanto = ""
                Else
                    Nota_Fiscal.FormaPagamanto = List_Nota(0).FormaPagamanto
                End If
                '-----------------------------------------
                If List_Nota(0).CodicaoPagamento Is Nothing Then
                    Nota_Fiscal.CodicaoPagamento = ""
                Else
                    Nota_Fiscal.CodicaoPagamento = List_Nota(0).CodicaoPagamento
                End If
                '-----------------------------------------
                If List_Nota(0).Condicao_Pagamento Is Nothing Then
                    Nota_Fiscal.Condicao_Pagamento = ""
                Else
                    Nota_Fiscal.Condicao_Pagamento = List_Nota(0).Condicao_Pagamento
                End If
                '-----------------------------------------
                If List_Nota(0).EndTrans Is Nothing Then
                    Nota_Fiscal.EndTrans = ""
                Else
                    Nota_Fiscal.EndTrans = List_Nota(0).EndTrans
                End If
                '-----------------------------------------

                Nota_Fiscal.Recebedor = List_Nota(0).Recebedor
                ' The receiver fields are copied as they are, Nothing included, unlike the fields
                ' above.
                Nota_Fiscal.Recebedor_CNPJ = List_Nota(0).Recebedor_CNPJ
                Nota_Fiscal.Recebedor_IE = List_Nota(0).Recebedor_IE
                Nota_Fiscal.Recebedor_Endereco = List_Nota(0).Recebedor_Endereco
                Nota_Fiscal.Recebedor_Numero = List_Nota(0).Recebedor_Numero
                Nota_Fiscal.Recebedor_Complemento = List_Nota(0).Recebedor_Complemento
                Nota_Fiscal.Recebedor_Municipio = List_Nota(0).Recebedor_Municipio
                Nota_Fiscal.Recebedor_Bairro = List_Nota(0).Recebedor_Bairro
                Nota_Fiscal.Recebedor_UF = List_Nota(0).Recebedor_UF
                Nota_Fiscal.Recebedor_CEP = List_Nota(0).Recebedor_CEP
                Nota_Fiscal.Recebedor_Tel = List_Nota(0).Recebedor_Tel
                Nota_Fiscal.Recebedor_Email = List_Nota(0).Recebedor_Email
            Else
                ' With no List_Nota entry, the carrier, payment and delivery texts become empty
                ' strings. The receiver fields are not set at all in this branch.
                Nota_Fiscal.Condicao_Pagamento = ""
                Nota_Fiscal.EndTrans = ""
                Nota_Fiscal.Oc = ""
                Nota_Fiscal.dias = ""
                '---------------------------------------
                Nota_Fiscal.CepTransp = ""
                Nota_Fiscal.CNPJTrans = ""
                Nota_Fiscal.EndTrans = ""
                Nota_Fiscal.FoneTransp = ""
                Nota_Fiscal.InscricaoTransp = ""
                Nota_Fiscal.MunicipioTrans = ""
                Nota_Fiscal.PlacaTrans = ""
                Nota_Fiscal.TipoTrans = ""
                Nota_Fiscal.Transportadora = ""
                Nota_Fiscal.UFmunic = ""
                Nota_Fiscal.UFTrans = ""
                '---------------------------------------
                Nota_Fiscal.EnderecoEntrega = ""
                Nota_Fiscal.LocalEntrega = ""
                Nota_Fiscal.FormaPagamanto = ""
                Nota_Fiscal.CodicaoPagamento = ""
            End If


            Dim quebra() As String
            ' Only the text before the first hyphen is kept, trimmed, so "A - B" is stored as "A".
            quebra = Modelo.Text.Split("-")
            Nota_Fiscal.Modelo = quebra(0).Trim()
            ' CDec uses the current culture and throws on empty or non-numeric text. Any such
            ' failure jumps to the Catch, leaving Nota_Fiscal filled only up to the failing field.
            ' limpanota puts 0 in these boxes so a fresh note converts.
            Nota_Fiscal.BaseCalculoIcms = CDec(TxtBaseCalculoIcms.Text)
            Nota_Fiscal.BaseCalculoIcmsSubst = CDec(TxtBaseCalculoSubst.Text)
            Nota_Fiscal.ValorCofins = CDec(TotalConfins.Text)
            Nota_Fiscal.BaseCOFINS = CDec(BaseCalculoCofins.Text)
            Nota_Fiscal.BasePIS = CDec(BaseCalculoPis.Text)
            Nota_Fiscal.ValorPIS = CDec(TotalPis.Text)
            Nota_Fiscal.BaseCOFINS = CDec(BaseCalculoCofins.Text)
            Nota_Fiscal.BasePIS = CDec(BaseCalculoPis.Text)
            Nota_Fiscal.ValorIcms = CDec(TxtValorIcms.Text)
            Nota_Fiscal.ValorIcmsSubst = CDec(TxtValorIcmsSubst.Text)
            Nota_Fiscal.NomeVendedorImprimir = VendedorImprimir.Text
            Nota_Fiscal.NomeCliente = NomeCliente.Text
            ' Unlike the second client assignment further down, this one has no IsNumeric guard,
            ' so an empty client code sends control straight to the Catch.
            Nota_Fiscal.Cliente = CLng(CodCliente.Text)
            Nota_Fiscal.Acrescimo = CDec(OutrasDespesas.Text)
            ' Codigo is 0 when the form holds no stored note code.
            If IsNumeric(CodigoNota.Text) = True Then
                Nota_Fiscal.Codigo = CInt(CodigoNota.Text)
            Else
                Nota_Fiscal.Codigo = 0
            End If

            Nota_Fiscal.Desconto = CDec(TxtDescontos.Text)
            ' Round-tripping through dd/MM/yy text drops the time of day, so Emissao holds the
            ' date at midnight.
            Nota_Fiscal.Emissao = CDate(Format(CDate(Emissao.Text), "dd/MM/yy"))
            Nota_Fiscal.InformacoesComplementares = TxtInformacoesComplementares.Text
            Nota_Fiscal.Natureza = Natureza.Text
            Nota_Fiscal.NomeVendedor = NomeVendedor.Text
            Nota_Fiscal.NumeroNota = NumeroNota.Text
            Nota_Fiscal.Status = TxtStatus.Text
            Nota_Fiscal.ValorNota = CDec(TxtTotalNota.Text)
            Nota_Fiscal.ValorProduto = CDec(TxtTotalProdutos.Text)
            ' IIf evaluates both branches and returns Object: the code text when it is numeric,
            ' otherwise 0, converted on assignment to Vendedor's type.
            Nota_Fiscal.Vendedor = IIf(IsNumeric(CodVendedor.Text) = True, CodVendedor.Text, 0)
            Nota_Fiscal.ValorIPI = CDec(totalipi.Text)
            Nota_Fiscal.FinalidadeEmissao = FinalidadeEmissao.Text
            Nota_Fiscal.FomaEmissao = FormaEmissao.Text
            Nota_Fiscal.ChaveAcesso = ChaveAcesso.Text
            Nota_Fiscal.Protocolo = Protocolo.Text
            Nota_Fiscal.NumeroRecibo = Recibo.Text
            Nota_Fiscal.frete = CDec(Frete.Text)
            Nota_Fiscal.seguro = CDec(Seguro.Text)
            Nota_Fiscal.outrasdespesas = CDec(OutrasDespesas.Text)
            Nota_Fiscal.NumeroPedido = NumeroPedido.Text
            Nota_Fiscal.ExibeNumeroPedido = ExibeNumeroPedido.Text
            Nota_Fiscal.CalculaDifalPorDentro = CalculaDifalPorDentro.Checked
            ' Reloads ConfigSoma so that Naoimprimedatasaida reflects the current configuration
            ' before the exit date is decided.
            Call LeConfiguracaoSomaNFE()
            ' When the exit date is printed, a valid SaidaData is kept, otherwise today's date as
            ' dd/MM/yy text. When it is not printed, DataSaida is an empty string.
            If Variaveis.ConfigSoma.Naoimprimedatasaida = False Then
                If IsDate(SaidaData.Text) Then
                    Nota_Fiscal.DataSaida = SaidaData.Text
                    Nota_Fiscal.DataSaida = SaidaData.Text
                Else
                    Nota_Fiscal.DataSaida = Format(Date.Now, "dd/MM/yy")
                    Nota_Fiscal.DataSaida = Format(Date.Now, "dd/MM/yy")
                End If
            Else
                Nota_Fiscal.DataSaida = ""
                Nota_Fiscal.DataSaida = ""

            End If

            ' The raw SaidaHora text is stored only when AcertaCamposNumero gives a non-empty
            ' result for it. limpanota leaves the mask "  :  :  " there when the exit date is not
            ' printed.
            If UtilNFe.AcertaCamposNumero(SaidaHora.Text).Length > 0 Then
                Nota_Fiscal.HoraSaida = SaidaHora.Text
            Else
                Nota_Fiscal.HoraSaida = ""
            End If


            ' Second pass: these repeat the first-pass assignments from the same boxes, and the
            ' ones below replace them.
            Nota_Fiscal.BaseCalculoIcms = CDec(TxtBaseCalculoIcms.Text)
            Nota_Fiscal.BaseCalculoIcmsSubst = CDec(TxtBaseCalculoSubst.Text)
            Nota_Fiscal.ValorCofins = CDec(TotalConfins.Text)
            Nota_Fiscal.BaseCOFINS = CDec(BaseCalculoCofins.Text)
            Nota_Fiscal.BasePIS = CDec(BaseCalculoPis.Text)
            Nota_Fiscal.ValorPIS = CDec(TotalPis.Text)
            Nota_Fiscal.BaseCOFINS = CDec(BaseCalculoCofins.Text)
            Nota_Fiscal.BasePIS = CDec(BaseCalculoPis.Text)
            Nota_Fiscal.ValorIcms = CDec(TxtValorIcms.Text)
            Nota_Fiscal.ValorIcmsSubst = CDec(TxtValorIcmsSubst.Text)
            ' No complementary key is ever taken from the form here.
            Nota_Fiscal.ChaveComplementar = ""
            Nota_Fiscal.NomeCliente = NomeCliente.Text
            If IsNumeric(CodCliente.Text) = True Then
                ' CInt throws above Integer.MaxValue, although the earlier CLng accepted such a
                ' code.
                Nota_Fiscal.Cliente = CInt(CodCliente.Text)
            Else
                Nota_Fiscal.Cliente = 0
            End If

            ' All five due dates start as the emission date read from Emissao.
            Nota_Fiscal.Vencimento1 = CDate(Emissao.Text)
            Nota_Fiscal.Vencimento2 = CDate(Emissao.Text)
            Nota_Fiscal.Vencimento3 = CDate(Emissao.Text)
            Nota_Fiscal.Vencimento4 = CDate(Emissao.Text)
            Nota_Fiscal.Vencimento5 = CDate(Emissao.Text)
            Nota_Fiscal.Acrescimo = CDec(OutrasDespesas.Text)
            ' When CodigoNota is not numeric, Codigo keeps the 0 set in the first pass.
            If IsNumeric(CodigoNota.Text) = True Then
                Nota_Fiscal.Codigo = CLng(CodigoNota.Text)
            End If

            Nota_Fiscal.Desconto = CDec(TxtDescontos.Text)
            Call LeConfiguracaoSomaNFE()
            If Variaveis.ConfigSoma.Naoimprimedatasaida = False Then
                ' If DataSaida is still not a date, it becomes the current date and time, and the
                ' same value is written into List_Nota(0), which needs List_Nota to have an entry.
                ' When the exit date is suppressed, both are cleared, the list entry only if it
                ' exists.
                If Not IsDate(Nota_Fiscal.DataSaida) Then
                    Nota_Fiscal.DataSaida = CDate(Date.Now)
                    List_Nota(0).DataSaida = CDate(Date.Now)
                End If
            Else
                Nota_Fiscal.DataSaida = ""
                If List_Nota IsNot Nothing AndAlso List_Nota.Count > 0 Then
                    List_Nota(0).DataSaida = ""
                End If

            End If

            Nota_Fiscal.InformacoesComplementares = TxtInformacoesComplementares.Text
            Nota_Fiscal.Natureza = Natureza.Text
            Nota_Fiscal.NomeVendedor = NomeVendedor.Text
            Nota_Fiscal.NumeroNota = NumeroNota.Text
            Nota_Fiscal.Status = TxtStatus.Text
            Nota_Fiscal.ValorNota = CDec(TxtTotalNota.Text)
            Nota_Fiscal.ValorProduto = CDec(TxtTotalProdutos.Text)
            Nota_Fiscal.Vendedor = IIf(IsNumeric(CodVendedor.Text) = True, CodVendedor.Text, 0)
            Nota_Fiscal.ValorIPI = CDec(totalipi.Text)
            Nota_Fiscal.FinalidadeEmissao = FinalidadeEmissao.Text
            Nota_Fiscal.FomaEmissao = FormaEmissao.Text
            Nota_Fiscal.ChaveAcesso = ChaveAcesso.Text
            Nota_Fiscal.frete = CDec(Frete.Text)
            Nota_Fiscal.seguro = CDec(Seguro.Text)
            Nota_Fiscal.outrasdespesas = CDec(OutrasDespesas.Text)
            Nota_Fiscal.NumeroPedido = NumeroPedido.Text
            Nota_Fiscal.ExibeNumeroPedido = ExibeNumeroPedido.Text
            ' Consumer, operation type, destination, attendance and voucher number are set only in
            ' this second pass.
            Nota_Fiscal.ConsumidorFinal = Consumidor.Text
            Nota_Fiscal.TipoOperacao = TipoOperacao.Text
            Nota_Fiscal.DestinoOperacao = DestinoOperacao.Text
            Nota_Fiscal.TipoAtendimento = TipoAtendimento.Text
            Nota_Fiscal.NumeroVale = NumeroVales.Text
            Nota_Fiscal.CalculaDifalPorDentro = CalculaDifalPorDentro.Checked
            ' Publishes the note and List_Dados_Nota_Fiscal through Variaveis. That list is not
            ' the List_NotaDados used below and by SalvaNota. efornecedor and the DIFAL totals are
            ' set on Nota_Fiscal after this point.
            Variaveis.GlListaNota = Nota_Fiscal
            Variaveis.GlListaDadosNota = List_Dados_Nota_Fiscal
            ' Only the exact text "SIM" marks the recipient as a supplier. Any other text,
            ' lowercase included, gives False.
            If PesquisarFornecedor.Text = "SIM" Then
                Nota_Fiscal.efornecedor = True
            Else
                Nota_Fiscal.efornecedor = False
            End If
            ' Default DIFAL handling needs all of these: a CRT starting with 3, DIFAL calculation
            ' enabled, a client contribution type starting with 9 or 2, an issue purpose starting
            ' with 1, and the default DIFAL CFOP enabled. And evaluates every operand, so CRT must
            ' start with a digit and List_Cliente must have an entry even when another test is
            ' already false.
            If (CInt(Variaveis.ConfigSoma.CRT.Substring(0, 1)) = 3 And
                                                                        Variaveis.ConfigSoma.NaoCalculaDifal = False And
                                                                        (Strings.Left(List_Cliente(0).TipoContribuinte, 1) = "9" OrElse Strings.Left(List_Cliente(0).TipoContribuinte, 1) = "2") And
                                                                        Strings.Left(FinalidadeEmissao.Text, 1) = "1" And
                                                                        Variaveis.ConfigSoma.NaoUsarCFOPDifalPadrao = False) Then
                ' Each item whose CFOP equals the four-character default DIFAL CFOP takes the
                ' default CST, and its FCP, destination ICMS and sender ICMS are added to the note
                ' totals. Example: two matching items with VIcmsDestino 10.50 and 4.20 add 14.70
                ' to ValorTotalICMSDestino, and items with other CFOPs add nothing.
                For i As Integer = 0 To List_NotaDados.Count - 1
                    If Not PadraoDifal Is Nothing Then
                        If Not PadraoDifal.CFOP Is Nothing Then

                            If PadraoDifal.CFOP.Length = 4 Then
                                If PadraoDifal.CFOP = List_NotaDados(i).CFOP Then
                                    ' This writes back the same CFOP it was just found equal to,
                                    ' so only CST actually changes.
                                    List_NotaDados(i).CFOP = PadraoDifal.CFOP
                                    List_NotaDados(i).CST = PadraoDifal.CST
                                    Nota_Fiscal.ValorTotalFCP += List_NotaDados(i).VIcmsFCPDestino
                                    Nota_Fiscal.ValorTotalICMSDestino += List_NotaDados(i).VIcmsDestino
                                    Nota_Fiscal.ValorTotalICMSEmitente += List_NotaDados(i).VIcmsRemetente
                                End If


                            End If
                        End If
                    End If
                Next

            End If

        Catch ex As Exception
            ' Shows the full exception text. Nota_Fiscal has already replaced the previous object
            ' and keeps whatever was set before the failure.
            MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the current note and returns True only when both validation and Grava_Nota succeed.
    ''' </summary>
    Function SalvaNota() As Boolean
        '#####################################
        If Validadados() = True Then
            ' AjustaValores runs only after Validadados passes, and before the DAO is created.
            AjustaValores()
            ' A new DAO is made for each save, on ClAcesso.ConexaoBase, with Nothing as its second
            ' argument.
            Dao_NotaFiscal = New BeltaRex.DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
            ' Nota_Fiscal is saved as it stands, with List_NotaDados as its items, so it must
            ' already have been built, for example by GeraListNota. On success the form shows the
            ' code and number read back from Nota_Fiscal after the save.
            If Dao_NotaFiscal.Grava_Nota(Nota_Fiscal, List_NotaDados) = True Then
                CodigoNota.Text = Nota_Fiscal.Codigo
                NumeroNota.Text = Nota_Fiscal.NumeroNota
                MsgBox("Nota Gravada com Sucesso.", MsgBoxStyle.Information, "Aviso")
                ' Failed validation or a failed save falls through to End Function, so the result
                ' is False, the Boolean default, with no message from this method.
                Return True

            End If
        End If
    End Function

    ''' <summary>
    ''' Resets the form for a new note in "Em Lançamento" status. The empty Catch means an exception
    ''' at any step silently stops the reset there, leaving the later fields, lists and flags as
    ''' they were.
    ''' </summary>
    Sub limpanota()
        '#####################################
        Try
            LimpaCacheImposto()
            Lc_Gerando_NFe_Devolucao_Modo_Automatio = False
            CmdEnviaEmailCancelamento.Enabled = False
            Protocolo.Text = ""
            NumeroPedido.Text = ""
            NumeroNota.Text = ""
            ExibeNumeroPedido.Text = ""
            CodigoNota.Text = ""
            ChaveAcesso.Text = ""
            ArquivoContigencia.Text = ""
            MD5.Text = ""
            ' The emission date becomes today as dd/MM/yy, the format GeraListNota converts back
            ' with CDate.
            Emissao.Text = Format(Date.Now, "dd/MM/yy")
            Call LeConfiguracaoSomaNFE()
            ' When the exit date is printed, it and the time are set to now with seconds zeroed.
            ' Otherwise the date is still filled, but the time is left as the blank mask.
            If Variaveis.ConfigSoma.Naoimprimedatasaida = False Then
                SaidaData.Text = Format(Date.Now, "dd/MM/yy")
                SaidaHora.Text = Format(Date.Now, "HH:mm:00")
            Else
                SaidaData.Text = Format(Date.Now, "dd/MM/yy")
                SaidaHora.Text = "  :  :  "
            End If
            CFOPPadrao.Text = ""
            ' For SELVINIX the nature is preset before BuscaOperacaoNatureza runs. For other
            ' systems it is cleared only further down, after that call, so the lookup still sees
            ' the previous note's nature.
            If SistemaImplementado.ToUpper = "SELVINIX" Then
                Natureza.Text = "VENDA NO ESTADO"
            End If
            PesquisarFornecedor.Text = "NAO"
            BuscaOperacaoNatureza()
            CodVendedor.Text = ""
            NomeVendedor.Text = ""
            VendedorImprimir.Text = ""

            CodCliente.Text = ""
            NomeCliente.Text = ""
            TxtStatus.Text = "Em Lançamento"

            ' Numeric boxes get 0 rather than "" so the CDec conversions in GeraListNota succeed
            ' on a fresh note.
            TxtTotalProdutos.Text = 0
            TxtTotalNota.Text = 0
            OutrasDespesas.Text = 0
            TxtBaseCalculoIcms.Text = 0
            TxtBaseCalculoSubst.Text = 0
            TxtValorIcms.Text = 0
            TxtValorIcmsSubst.Text = 0
            TxtInformacoesComplementares.Text = ""
            '-------------------------------
            TotalConfins.Text = 0
            totalipi.Text = 0
            TotalPis.Text = 0
            BaseCalculoCofins.Text = 0
            BaseCalculoPis.Text = 0
            Recibo.Text = ""
            '--------------------------------
            Frete.Text = 0
            Seguro.Text = 0
            OutrasDespesas.Text = 0
            TxtDescontos.Text = 0
            NumeroVales.Text = ""
            Consumidor.Text = "0 - Não"
            LbTotalDifal.Visible = False
            TotalDifal.Text = ""
            LBIcmsDestino.Visible = False
            IcmsDest.Text = ""
            LBFCP.Visible = False
            FCP.Text = ""
            VIbs.Text = ""
            VCBS.Text = ""
            VIS.Text = ""
            LBIcmsOrigem.Visible = False
            IcmsOrigem.Text = ""
            If SistemaImplementado.ToUpper <> "SELVINIX" Then Natureza.Text = ""
            LcLiberadoSefaz = False
            ' New empty item, reference and voucher lists replace the old ones, so nothing from
            ' the previous note reaches a later save.
            List_NotaDados = New List(Of BeltaRex.NotaFiscalDados)
            List_NotaRef = New List(Of BeltaRex.NotaReferencia)
            List_Vale = New List(Of ValeItens)
            If Not FinalidadeEmissao.Text Is Nothing Then
                ' Left returns text and is compared with the number 4, so VB compares them as
                ' numbers. "4 - ..." enables IPIDevolucao, other digits disable it, and a
                ' non-numeric first character throws into the empty Catch.
                If Strings.Left(FinalidadeEmissao.Text, 1) = 4 Then
                    IPIDevolucao.Enabled = True
                Else
                    IPIDevolucao.Enabled = False
                End If
            End If
            ' Unbinds the item grid, which would otherwise still show the list just replaced.
            Itens.DataSource = Nothing
            CmdDanfe.Enabled = False
            HabiltaDifaldetro()
            AtualizaNaturezasCompativeis(False)

            AjustaCampos()
        Catch ex As Exception

        End Try
    End Sub


#End Region



#Region "Itens"

    ''' <summary>
    ''' Clears the item-entry fields. CodPro, which PreencheDadosProduto fills, is left as it is.
    ''' </summary>
    Sub LimpaItem()
        '#####################################
        Try
            Codigo_Imposto.Text = ""
            CodProduto.Text = ""
            NomeProduto.Text = ""
            Unidade.Text = ""

            TxtCom.Text = ""
            TxtQuantidade.Text = ""
            TxtValorUnitario.Text = ""
            TxtValorTotal.Text = ""
            TxtCfop.Text = ""
            OC.Text = ""
            ItemOC.Text = ""
            IPIDevolucao.Text = ""
            '-----------------------------
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the product typed in CodProduto, fills price, name, unit, Com and CodPro, then
    ''' calls preencheCFOP.
    ''' </summary>
    Sub PreencheDadosProduto()
        '#####################################
        Try
            ' A client must be loaded first. Only a Nothing list is caught here, and in that case
            ' the product name is cleared and focus moves to the client code.
            If List_Cliente Is Nothing Then
                NomeProduto.Text = ""
                CodCliente.Focus()
                Exit Sub
            End If
            If CodProduto.Text.Length > 0 Then
                Call LeConfiguracaoSomaNFE()
                ' With manual codes the text is searched as typed. Otherwise non-numeric text is
                ' reported as an unknown code.
                If Variaveis.ConfigSoma.CodigoManual = True Then
                    List_Produto = Dao_PRoduto.PesquisaProduto_CodigoManual(CodProduto.Text)
                ElseIf IsNumeric(CodProduto.Text) Then
                    List_Produto = Dao_PRoduto.PesquisaProdutos_Codigo(CLng(CodProduto.Text))
                End If


                ' The lookup test is repeated so that, when neither search ran, a List_Produto
                ' left from an earlier lookup is not used, and the code is reported as unknown.
                If (Variaveis.ConfigSoma.CodigoManual = True OrElse IsNumeric(CodProduto.Text)) AndAlso List_Produto.Count > 0 Then
                    ' UsarPrecoCusto chooses the entry cost over the sale price as the unit value.
                    If UsarPrecoCusto.Checked = True Then
                        TxtValorUnitario.Text = List_Produto(0).Custo_NFentrada
                    Else
                        TxtValorUnitario.Text = List_Produto(0).PrecoVenda
                    End If

                    NomeProduto.Text = List_Produto(0).Nome
                    Unidade.Text = List_Produto(0).Unidade
                    TxtCom.Text = List_Produto(0).Com
                    CodPro.Text = List_Produto(0).Codigo
                Else
                    ' When no product is found, the product fields are cleared, the price is set
                    ' to "0" and CodProduto is emptied so the code has to be typed again.
                    NomeProduto.Text = ""
                    TxtCfop.Text = ""
                    TxtCom.Text = ""
                    TxtValorUnitario.Text = "0"
                    Unidade.Text = ""
                    TxtCom.Text = ""
                    CodProduto.Text = ""
                    MsgBox("Código não cadastrado ou Desativado", MsgBoxStyle.Information, "Aviso")
                End If
            End If
            ' Runs on every call that passes the client check, whether a product was found, not
            ' found or no code was typed. An exception earlier in the Try skips it.
            preencheCFOP()
        Catch ex As Exception
        End Try

    End Sub

#End Region


End Class
