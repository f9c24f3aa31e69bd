' Validates and prepares an outgoing NF-e or NFC-e when the user confirms it, then hands the note
' to the transport and payment dialog. The click handler runs a fixed chain of gates, and any
' failing gate shows a message and leaves the handler: tax registration per product, fiscal rules,
' client credit and overdue balance, the client or supplier record, document model, general data,
' stock and referenced notes. After the gates pass, AjustaValores and GeraListNota build
' Nota_Fiscal and List_Dados_Nota_Fiscal, which every later step reads. The dialog's fields come
' from one of two sources: a note already stored under the same number, or the pending transport,
' volume and payment data in DadosTransp, DadosNF and DadosForma. The form's text boxes,
' List_Cliente, List_Emitente, the note lists and the BeltaRex.Variaveis.ConfigSoma flags are
' shared state that the steps read and rewrite along the way.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports Zen.Barcode.Core
Imports BeltaRex
Imports System.Drawing.Imaging
Imports System.Drawing.Bitmap
Imports System.Math
Imports BeltaRex.Percistencia
Imports BeltaRex.UtilNFe
Imports MySql.Data.MySqlClient
Imports ComunicaoSefaz

Imports System.IO.Compression

Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each gate that fails shows a message and returns, so nothing reaches the transport dialog
    ''' until every check has passed. Three nested Try blocks report errors differently: the
    ''' innermost shows the full exception text, and the two outer ones show only the message.
    ''' </summary>
    Private Sub CmdConfirmaNota_Click(sender As Object, e As EventArgs) Handles CmdConfirmaNota.Click
        Try

            Dim msg As String = ""
            Dim UF_Cliente As String = ""

            ' Item1 and Item2 of this connection pair are passed to each DaoTransportadora created
            ' further down.
            Dim cx = Variaveis.GetConexao

            ' The client's state (UF) is needed by the tax validation below. It comes from the
            ' cached List_Cliente when that has entries; otherwise the client is loaded by the
            ' code typed in CodCliente. If no client is found, the thrown exception lands in the
            ' outermost Catch, which shows its message.
            If List_Cliente IsNot Nothing AndAlso List_Cliente.Count > 0 Then
                UF_Cliente = List_Cliente(0).Estado
            Else
                List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CLng(CodCliente.Text))
                If List_Cliente IsNot Nothing AndAlso List_Cliente.Count > 0 Then
                    UF_Cliente = List_Cliente(0).Estado
                Else
                    Throw New Exception("As informações do cliente não estão completas, verifique antes de confirmar a emissão da NFe")
                End If
            End If

            ' ValidaCadastroImposto runs once per item, with its tax code, product code, CFOP and
            ' the client's UF. The non-empty results are joined with CRLF into msg, so an empty
            ' msg means every item passed.
            For Each Prod As NotaFiscalDados In List_NotaDados
                If msg.Length > 0 Then
                    msg += vbCrLf
                End If
                msg += ValidaCadastroImposto(CInt(Prod.CodigoImposto), CInt(Prod.CodProduto), Prod.CFOP, UF_Cliente)
            Next

            ' If any item failed, the handler stops either way. The collected messages are
            ' displayed only when ConferirRegrasFiscais returns True. Because of this exit, msg is
            ' always empty when execution gets past this block, and the stock check below starts
            ' from an empty string.
            If msg.Length > 0 Then
                If ConferirRegrasFiscais() = True Then

                    MsgBox(msg, MsgBoxStyle.Critical, "Aviso")

                End If
                Exit Sub
            End If

            ' ConferirRegrasFiscais runs a second time here for the case with no tax messages, and
            ' a False result stops the confirmation.
            If ConferirRegrasFiscais() = False Then
                Exit Sub
            End If


            Call LeConfiguracaoSomaNFE()

            ' Lista_Clientes starts empty and is filled only by the transfer lookup or the
            ' fallback lookup below. codigoIBGEPais stays 0 unless the chosen record holds a
            ' numeric country code.
            Dim Daocliente As New BeltaRex.DAOCliente(Gl_NomeProjeto, Gl_SistemaImplementado)
            Dim Lista_Clientes As New List(Of Cliente)
            Dim codigoIBGEPais As Integer = 0


            ' verifica se o cliente tem limite de credito para faturar a nota
            If (BeltaRex.Variaveis.ConfigSoma.ControleCreditoCliente = True And PesquisarFornecedor.Text <> "SIM") Then
                ' The credit check applies only to clients, because the enclosing condition skips
                ' it when PesquisarFornecedor is "SIM", and only when the ControleCreditoCliente
                ' flag is on.
                Dim Chave As String = ChaveAcesso.Text
                Dim protc As String = Protocolo.Text


                ' CreditoClienteOK is evaluated only when the note has neither an access key nor a
                ' protocol. AndAlso skips the call once either field has text.
                If ((Chave.Length = 0 And protc.Length = 0) AndAlso CreditoClienteOK(CodCliente.Text, CDec(TxtTotalNota.Text)) = False) Then

                    FrmSenha = New SenhaLiberacao
                    ' The message shows the client's credit limit and the amount already used plus
                    ' this note's total. For example, a limit of 1000, 800 used and a note of 300
                    ' display as Limite 1000 and Utilizado 1100.
                    FrmSenha.Msg.Text = "Cliente com Credito Insuficiente." & vbCr & "Limite de Credito:" & Format(List_Cliente(0).LimiteCredito, "Currency") & vbCr & "Utilizado:" & Format(List_Cliente(0).LimiteUtilizado + CSng(TxtTotalNota.Text), "Currency")

                    ' SenhaLiberada is reset before the modal password dialog opens, so only a
                    ' change made while the dialog is open lets the flow go on. Otherwise the note
                    ' is cleared with limpanota and the handler returns.
                    SenhaLiberada = False
                    FrmSenha.ShowDialog()
                    If SenhaLiberada = False Then
                        Call limpanota()
                        Exit Sub
                    End If
                End If

            End If

            ' The overdue check uses the same condition as the credit check: both the access key
            ' and the protocol must be empty.
            If ChaveAcesso.Text.Length = 0 And Protocolo.Text.Length = 0 Then
                Dim ValorEmAtraso As Decimal = VerificaAtrasoCliente(CLng(CodCliente.Text))
                If ValorEmAtraso > 0 Then
                    ' When NaoPedirSenhaClienteAtraso is on, any overdue amount blocks the note
                    ' outright. When it is off, the user may go on after a password release, with
                    ' the same reset-and-check of SenhaLiberada used for credit.
                    If BeltaRex.Variaveis.ConfigSoma.NaoPedirSenhaClienteAtraso = True Then
                        MsgBox("Cliente com Contas em Atraso." & vbCr & "Impossível gerar a nota.", MsgBoxStyle.Information, "Aviso")
                        Exit Sub
                    Else

                        FrmSenha = New SenhaLiberacao
                        FrmSenha.Msg.Text = "Cliente possui:" & Format(ValorEmAtraso, "Currency") & " em atraso."

                        SenhaLiberada = False
                        FrmSenha.ShowDialog()
                        If SenhaLiberada = False Then
                            Call limpanota()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            Try
                ' If the exit date field still has characters after AcertaCamposNumero, it must
                ' parse with CDate. An exit date earlier than the issue date is raised to the
                ' issue date. For example, issue 10/05/24 and exit 08/05/24 become exit 10/05/24.
                If AcertaCamposNumero(SaidaData.Text).Length > 0 Then

                    If CDate(SaidaData.Text) < CDate(Emissao.Text) Then
                        SaidaData.Text = Emissao.Text
                    End If
                End If
                Call LeConfiguracaoSomaNFE()
                ' List_Cliente is reloaded from the supplier table or the client table, depending
                ' on PesquisarFornecedor. _listaClienteEhFornecedor records which of the two the
                ' list now holds, for other code that reads it.
                If PesquisarFornecedor.Text = "SIM" Then
                    _listaClienteEhFornecedor = True
                    Dim fornecedor As New DAOFornecedor
                    List_Cliente = fornecedor.PesquisaFornecedor_Para_Emissao_Nota(CInt(CodCliente.Text), "")
                Else
                    _listaClienteEhFornecedor = False
                    List_Cliente = Dao_Cliente.PesquisaCliente_Codigo(CLng(CodCliente.Text))
                End If
                ' A missing record and a record without an address number both stop the
                ' confirmation. The message names Fornecedor or Cliente to match the source used
                ' for the lookup.
                If List_Cliente Is Nothing OrElse List_Cliente.Count = 0 Then

                    MsgBox(String.Format("O {0} não encontado no cadastro.", IIf(PesquisarFornecedor.Text = "SIM", "Fornecedor", "Cliente")))
                    Exit Sub
                Else
                    If List_Cliente(0).Numero.Length = 0 Then
                        MsgBox("Informe o Numero do Endereço do " & IIf(PesquisarFornecedor.Text = "SIM", " Fornecedor.", " Cliente."), MsgBoxStyle.Information, "Aviso")
                        Exit Sub
                    End If
                End If
                ' The model must be exactly one of these two display strings; any other text in
                ' the combo stops the note.
                If Modelo.Text <> "55 - NF-e" And Modelo.Text <> "65 - NFC-e" Then
                    MsgBox("O Modelo do Documento fiscal deve ser" & vbCr & vbCr & "55 - NF-e ou 65 - NFC-e", MsgBoxStyle.Information, "Aviso")
                    Exit Sub
                End If

                Dim CNPJ_EmitenteCompativel As String = ""


                Call SetaParametrosUnife()

                ' This applies only in the AUTOPECAS system when the nature of operation contains
                ' TRANSFERENCIA. The recipient is then the company's other establishment. If the
                ' emitter's normalized CNPJ equals the fixed value marked as matriz, the client is
                ' looked up by one fixed CNPJ; otherwise by the other.
                If Gl_SistemaImplementado.ToUpper = "AUTOPECAS" AndAlso Natureza.Text.ToUpper.Contains("TRANSFERENCIA") Then
                    Dim daoemit = New DAOEmitente()
                    daoemit.Sistema_Implementado = AcessoDados.Utilitarios.SistemaImplementado
                    daoemit.Nome_Projeto = AcessoDados.Utilitarios.NomeProjeto
                    Dim listemit = daoemit.RecuperaDadosEmitente


                    If listemit.Count > 0 Then
                        If UtilNFe.AcertaCamposNumero(ValidadorCNPJAlfanumerico.Normalizar(listemit(0).CNPJ)) = "12345678000195" Then 'matriz
                            Dim cnpjfilial As String = UtilNFe.AcertaCamposNumero(ValidadorCNPJAlfanumerico.Normalizar("12.345.678/0003-57"))
                            Lista_Clientes = Daocliente.PesquisaCliente_CNPJ(cnpjfilial)
                        Else
                            Dim cnpjmatriz As String = UtilNFe.AcertaCamposNumero(ValidadorCNPJAlfanumerico.Normalizar("12.345.678/0001-95"))
                            Lista_Clientes = Daocliente.PesquisaCliente_CNPJ(cnpjmatriz)
                        End If
                    End If


                End If


                ' If the transfer lookup was skipped or found nothing, the recipient is looked up
                ' again by the code in CodCliente, from the supplier or client table according to
                ' PesquisarFornecedor.
                If Lista_Clientes.Count = 0 Then
                    If PesquisarFornecedor.Text = "SIM" Then
                        Dim fornecedor As New DAOFornecedor()
                        Lista_Clientes = fornecedor.PesquisaFornecedor_Para_Emissao_Nota(CInt(CodCliente.Text), "")
                    Else
                        Lista_Clientes = Daocliente.PesquisaCliente_Codigo(CLng(CodCliente.Text))
                    End If

                End If


                ' The chosen record overwrites the client code and name on the form and the UF
                ' used from here on. In a transfer, this replaces the client the user typed with
                ' the counterpart establishment.
                If Lista_Clientes.Count > 0 Then
                    CodCliente.Text = Lista_Clientes(0).Codigo
                    NomeCliente.Text = Lista_Clientes(0).Nome
                    UF_Cliente = Lista_Clientes(0).Estado
                    If IsNumeric(Lista_Clientes(0).CodigoIBGEPais) = True Then
                        codigoIBGEPais = CInt(Lista_Clientes(0).CodigoIBGEPais)
                    End If
                End If


                ' Natureza is set only when empty, comparing states without case. The same state
                ' gives an in-state sale. A different state gives an out-of-state sale unless the
                ' client's state is "EX", which gives an international sale.
                If Natureza.Text.Length = 0 Then
                    ' This step indexes Lista_Clientes(0) and List_Emitente(0). If either list is
                    ' empty, the exception falls to the middle Catch and only its message is
                    ' shown.
                    If Lista_Clientes(0).Estado.ToUpper = List_Emitente(0).Estado.ToUpper Then
                        Natureza.Text = "VENDA NO ESTADO"
                    ElseIf Lista_Clientes(0).Estado.ToUpper <> List_Emitente(0).Estado.ToUpper AndAlso Lista_Clientes(0).Estado.ToUpper <> "EX" Then
                        Natureza.Text = "VENDA FORA DO ESTADO"
                    Else
                        Natureza.Text = "VENDA INTERNACIONAL"
                    End If
                End If


                ' Validadados is the last gate before the note is built. On False it returns
                ' without creating the transport form.
                If Validadados() = False Then
                    Exit Sub
                Else
                    Try
                        ' A fresh transport form is made on each confirmation, so no fields carry
                        ' over from an earlier attempt. Its Informacoes box is rebuilt further
                        ' down.
                        LcDadosTransp = New FRMDadosTransp
                        LcDadosTransp.Informacoes.Text = ""
                        ' AjustaValores runs before GeraListNota. All the code after these two
                        ' calls reads the Nota_Fiscal and List_Dados_Nota_Fiscal they leave
                        ' behind.
                        Call AjustaValores()
                        Call GeraListNota()
                        ' The exit date and time are filled in only when the Naoimprimedatasaida
                        ' flag is off. An unparseable date is replaced by today in dd/MM/yy. A
                        ' valid date is copied to Nota_Fiscal.DataSaida, but only when the note
                        ' object exists.
                        If BeltaRex.Variaveis.ConfigSoma.Naoimprimedatasaida = False Then

                            If IsDate(SaidaData.Text) = False Then
                                SaidaData.Text = Format(Date.Now, "dd/MM/yy")
                            Else
                                If Nota_Fiscal IsNot Nothing Then
                                    Nota_Fiscal.DataSaida = SaidaData.Text
                                End If
                            End If
                            ' The time is normalized to whole minutes. For example, 14:37:52
                            ' becomes 14:37:00, and an unparseable time becomes the current time
                            ' with seconds set to 00.
                            If IsDate(SaidaHora.Text) = False Then
                                SaidaHora.Text = Format(Date.Now, "HH:mm:00")
                            Else
                                SaidaHora.Text = Format(CDate(SaidaHora.Text), "HH:mm:00")
                            End If
                        End If
                        If DadosTransp.TipoTransp IsNot Nothing Then
                            Nota_Fiscal.TipoTrans = DadosTransp.TipoTransp
                        End If
                        Call LeConfiguracaoSomaNFE()


                        If NumeroNota.Text.Length > 0 Then ' para tentar pegar a transmissão anterior
                            Dim lista_nota_valida_contingencia As New List(Of NotaFiscal)
                            ' The search key is note number, finalidade, the configured NF-e
                            ' series and model. The first match donates its database code,
                            ' transmitted flag, ten due dates and installment values, days,
                            ' installment count, weight, volume and species to Nota_Fiscal. A
                            ' nonzero Codigo then sends the dialog setup down the stored-note
                            ' branch.
                            Dao_NotaFiscal = New DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
                            lista_nota_valida_contingencia = Dao_NotaFiscal.Pesquisa_NumeroNF(CLng(NumeroNota.Text), FinalidadeEmissao.Text, BeltaRex.Variaveis.ConfigSoma.SerieNfe, Modelo.Text)

                            If lista_nota_valida_contingencia.Count > 0 Then


                                Nota_Fiscal.Codigo = lista_nota_valida_contingencia(0).Codigo
                                Nota_Fiscal.Transmitida = lista_nota_valida_contingencia(0).Transmitida
                                Nota_Fiscal.Vencimento1 = lista_nota_valida_contingencia(0).Vencimento1
                                Nota_Fiscal.Vencimento2 = lista_nota_valida_contingencia(0).Vencimento2
                                Nota_Fiscal.Vencimento3 = lista_nota_valida_contingencia(0).Vencimento3
                                Nota_Fiscal.Vencimento4 = lista_nota_valida_contingencia(0).Vencimento4
                                Nota_Fiscal.Vencimento5 = lista_nota_valida_contingencia(0).Vencimento5
                                Nota_Fiscal.Vencimento6 = lista_nota_valida_contingencia(0).Vencimento6
                                Nota_Fiscal.Vencimento7 = lista_nota_valida_contingencia(0).Vencimento7
                                Nota_Fiscal.Vencimento8 = lista_nota_valida_contingencia(0).Vencimento8
                                Nota_Fiscal.Vencimento9 = lista_nota_valida_contingencia(0).Vencimento9
                                Nota_Fiscal.Vencimento10 = lista_nota_valida_contingencia(0).Vencimento10
                                Nota_Fiscal.ValorPromissoria1 = lista_nota_valida_contingencia(0).ValorPromissoria1
                                Nota_Fiscal.ValorPromissoria2 = lista_nota_valida_contingencia(0).ValorPromissoria2
                                Nota_Fiscal.ValorPromissoria3 = lista_nota_valida_contingencia(0).ValorPromissoria3
                                Nota_Fiscal.ValorPromissoria4 = lista_nota_valida_contingencia(0).ValorPromissoria4
                                Nota_Fiscal.ValorPromissoria5 = lista_nota_valida_contingencia(0).ValorPromissoria5
                                Nota_Fiscal.ValorPromissoria6 = lista_nota_valida_contingencia(0).ValorPromissoria6
                                Nota_Fiscal.ValorPromissoria7 = lista_nota_valida_contingencia(0).ValorPromissoria7
                                Nota_Fiscal.ValorPromissoria8 = lista_nota_valida_contingencia(0).ValorPromissoria8
                                Nota_Fiscal.ValorPromissoria9 = lista_nota_valida_contingencia(0).ValorPromissoria9
                                Nota_Fiscal.ValorPromissoria10 = lista_nota_valida_contingencia(0).ValorPromissoria10
                                Nota_Fiscal.dias = lista_nota_valida_contingencia(0).dias
                                Nota_Fiscal.QuantidadeParcela = lista_nota_valida_contingencia(0).QuantidadeParcela
                                Nota_Fiscal.Peso = lista_nota_valida_contingencia(0).Peso
                                Nota_Fiscal.Volume = lista_nota_valida_contingencia(0).Volume
                                Nota_Fiscal.Especie = lista_nota_valida_contingencia(0).Especie

                            End If

                        End If


                        Dim baixafiscal As Boolean
                        Dim baixa_estoque As Boolean
                        ' Stock is checked only when the note is not yet transmitted,
                        ' VerificaEstoque is on and the note is not LiberadaSefaz. The two config
                        ' flags are inverted into baixafiscal and baixa_estoque, and both are
                        ' passed to Quantidade_Estoque to choose which balance is queried.
                        If Nota_Fiscal.Transmitida = False Then
                            If BeltaRex.Variaveis.ConfigSoma.VerificaEstoque = True Then
                                If Nota_Fiscal.LiberadaSefaz = False Then
                                    baixafiscal = Not (BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal)
                                    baixa_estoque = Not (BeltaRex.Variaveis.ConfigSoma.NaoBaixaEstoque)
                                    Dim qtd_Estoque As Decimal
                                    For x As Integer = 0 To List_Dados_Nota_Fiscal.Count - 1
                                        qtd_Estoque = Dao_PRoduto.Quantidade_Estoque(List_Dados_Nota_Fiscal(x).CodProduto, baixafiscal, baixa_estoque)
                                        ' The required quantity is Quantidade times Com. For
                                        ' example, 3 units with Com 12 need 36, and a balance of
                                        ' 30 puts that product's code and name in msg. The handler
                                        ' stops after listing every short product, one per line.
                                        If (List_Dados_Nota_Fiscal(x).Quantidade * List_Dados_Nota_Fiscal(x).Com) > qtd_Estoque Then
                                            If msg.Length > 0 Then
                                                msg += vbCr
                                            End If
                                            msg = msg & List_Dados_Nota_Fiscal(x).CodProduto & " - " & List_Dados_Nota_Fiscal(x).NomeProduto
                                        End If
                                    Next
                                    If msg.Length > 0 Then
                                        MsgBox("O estoque do(s) Produto(s) é insuficiente!" & vbCr & msg, MsgBoxStyle.Critical, "Aviso")
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                        Dim finalidade As String = FinalidadeEmissao.Text
                        ' The finalidade is compared without regard to case. Any finalidade other
                        ' than normal NF-e requires at least one referenced note in List_NotaRef.
                        ' The msg added to the text is empty at this point, because the stock step
                        ' exits whenever it is not.
                        If finalidade.ToUpper <> "1- NF-e normal".ToUpper AndAlso List_NotaRef.Count = 0 Then
                            MsgBox(String.Format("A finanidade de emissão {0} Requer que seja informado NFe referenciada, cadastre as notas referenciadas antes de tentar emitir.", FinalidadeEmissao.Text) & vbCr & msg, MsgBoxStyle.Critical, "Aviso")
                            Exit Sub

                        End If

                        ' The destination field is set from the UF and the IBGE country code. A
                        ' different UF with a code other than 1058 gives exterior, and so does a
                        ' code left at 0 because it was not numeric. A different UF with 1058
                        ' gives interstate. The same UF gives internal in every case. This UF
                        ' comparison is case-sensitive, unlike the Natureza one above.
                        If UF_Cliente <> List_Emitente(0).Estado AndAlso codigoIBGEPais <> 1058 Then

                            If DestinoOperacao.Text <> "3 - Operação com Exterior" Then
                                DestinoOperacao.Text = "3 - Operação com Exterior"
                            End If

                        ElseIf UF_Cliente <> List_Emitente(0).Estado AndAlso codigoIBGEPais = 1058 Then
                            If DestinoOperacao.Text <> "2 - Operação Interestadual" Then
                                DestinoOperacao.Text = "2 - Operação Interestadual"
                            End If
                        Else
                            If DestinoOperacao.Text <> "1 - Operação Interna" Then
                                DestinoOperacao.Text = "1 - Operação Interna"
                            End If
                        End If

                        ' The carrier code and name are cleared first, so only the lookups below
                        ' can fill them.
                        LcDadosTransp.CodTransp.Text = ""
                        LcDadosTransp.Transportadora.Text = ""

                        Nota_Fiscal.Protocolo = Protocolo.Text
                        Nota_Fiscal.ChaveAcesso = ChaveAcesso.Text
                        Nota_Fiscal.ChaveComplementar = ""
                        LcDadosTransp.CHComplementar.Text = ""
                        ' The dialog receives the note, its referenced notes, its items, the
                        ' operation type and the total. Lista_nota_Dados is assigned twice, both
                        ' times with the same list.
                        LcDadosTransp.Lista_nota = Nota_Fiscal
                        LcDadosTransp.Lista_Ref = List_NotaRef
                        LcDadosTransp.Lista_nota_Dados = List_Dados_Nota_Fiscal
                        If PesquisarFornecedor.Text = "SIM" Then
                            LcDadosTransp.Fornecedor.Text = "SIM"
                        Else
                            LcDadosTransp.Fornecedor.Text = "NÃO"
                        End If
                        LcDadosTransp.TipoBaixa.Text = OperacaoNatureza.Text.ToUpper
                        LcDadosTransp.Valor_Total_Nota = CDec(TxtTotalNota.Text)
                        LcDadosTransp.Lista_nota_Dados = List_Dados_Nota_Fiscal
                        LcDadosTransp.CmdTransmiteContigencia.Enabled = CmdBuscaContigencia.Enabled
                        LcDadosTransp.ArquivoContigencia.Text = ArquivoContigencia.Text

                        ' The complementary text is the configured InfoCompl (empty when unset)
                        ' followed by the text typed on the form. The {PEDIDO} placeholder becomes
                        ' the order number shown on the form, or is removed. For example, "PEDIDO
                        ' {PEDIDO}" with order 123 becomes "PEDIDO 123". The result is placed
                        ' after a leading CRLF.
                        Dim InformacaoComplementar As String = ""
                        If BeltaRex.Variaveis.ConfigSoma.InfoCompl IsNot Nothing Then
                            InformacaoComplementar = BeltaRex.Variaveis.ConfigSoma.InfoCompl
                        End If

                        If TxtInformacoesComplementares.Text.Length > 0 Then
                            InformacaoComplementar += TxtInformacoesComplementares.Text
                        End If
                        If ExibeNumeroPedido.Text.Length > 0 Then
                            InformacaoComplementar = InformacaoComplementar.Replace(UCase("{PEDIDO}"), ExibeNumeroPedido.Text)
                        Else
                            InformacaoComplementar = InformacaoComplementar.Replace(UCase("{PEDIDO}"), "")
                        End If

                        LcDadosTransp.Informacoes.Text = vbCrLf + InformacaoComplementar
                        ' Codigo 0 means no stored note matched the number. The dialog is then
                        ' filled from the pending DadosTransp, DadosNF and DadosForma data.
                        ' Otherwise it is filled from the stored Nota_Fiscal in the Else branch.
                        If Nota_Fiscal.Codigo = 0 Then
                            Dim DaoTransportadora As New DaoTransportadora(cx.Item1, cx.Item2)
                            ' The registered carrier is looked up only for a CNPJ of at least 14
                            ' characters, after normalizing it and keeping digits. A match sets
                            ' the carrier code and name in the dialog.
                            If DadosTransp.CNPJTransportadora IsNot Nothing AndAlso DadosTransp.CNPJTransportadora.Length >= 14 Then
                                Dim cnpjpesquisa As String = AcertaCamposNumero(ValidadorCNPJAlfanumerico.Normalizar(DadosTransp.CNPJTransportadora))
                                Dim Lista_Transportadora As List(Of Transportadora) = DaoTransportadora.Pesquisa(0, cnpjpesquisa)
                                If Lista_Transportadora.Count > 0 Then
                                    LcDadosTransp.CodTransp.Text = Lista_Transportadora(0).Codigo
                                    LcDadosTransp.Transportadora.Text = Lista_Transportadora(0).Nome
                                End If
                            End If
                            ' When DadosTransp has a carrier name, that name replaces the one from
                            ' the lookup and the freight and vehicle fields are copied. A
                            ' TipoTransp containing "2" anywhere selects the recipient as freight
                            ' payer; anything else selects the emitter.
                            If DadosTransp.Transportadora IsNot Nothing Then
                                LcDadosTransp.Transportadora.Text = DadosTransp.Transportadora
                                If DadosTransp.TipoTransp IsNot Nothing AndAlso DadosTransp.TipoTransp.LastIndexOf("2") > -1 Then
                                    LcDadosTransp.tipo.Text = "1 - DESTINATARIO"
                                Else
                                    LcDadosTransp.tipo.Text = "0- EMITENTE"
                                End If

                                LcDadosTransp.cnpj.Text = DadosTransp.CNPJTransportadora
                                LcDadosTransp.inscricao.Text = DadosTransp.IETransportadora
                                ' Address plus neighbourhood, and the municipality, are each cut
                                ' to their first 60 characters. For example, a 75-character
                                ' address string keeps characters 1 to 60.
                                LcDadosTransp.endereco.Text = Strings.Left(DadosTransp.EndTransportadora & " - " & DadosTransp.BairroTransportadora, 60)
                                LcDadosTransp.municipio.Text = Strings.Left(DadosTransp.MunicipioTransportadora, 60)
                                LcDadosTransp.uf.Text = DadosTransp.EstadoTransportadora
                                LcDadosTransp.Placa.Text = DadosTransp.Placa
                                LcDadosTransp.UFVeiculo.Text = DadosTransp.EstadoVeiculo
                                LcDadosTransp.RNTC.Text = DadosTransp.RNTC
                                LcDadosTransp.LocalEmbarque.Text = DadosTransp.LocalEmbarque
                                LcDadosTransp.UfEmbarque.Text = DadosTransp.UFEmbarque

                            End If
                            ' The loading place and UF fields are enabled only for a client whose
                            ' country is neither BRASIL (trimmed, any case) nor empty.
                            If List_Cliente(0).Pais.Trim.ToUpper = "BRASIL" Then
                                LcDadosTransp.LocalEmbarque.Enabled = False
                                LcDadosTransp.UfEmbarque.Enabled = False
                            ElseIf List_Cliente(0).Pais.Length = 0 Then
                                LcDadosTransp.LocalEmbarque.Enabled = False
                                LcDadosTransp.UfEmbarque.Enabled = False
                            Else
                                LcDadosTransp.LocalEmbarque.Enabled = True
                                LcDadosTransp.UfEmbarque.Enabled = True
                            End If

                            ' DadosNF.Volume being set gates the copy of volume, species, weight,
                            ' extra text, purchase order and payment fields.
                            If DadosNF.Volume IsNot Nothing Then
                                LcDadosTransp.volume.Text = DadosNF.Volume
                                LcDadosTransp.Especie.Text = DadosNF.Especie
                                LcDadosTransp.Peso.Text = DadosNF.Peso

                                ' The DadosNF text is added only when the box does not already
                                ' contain it, compared ignoring case, so it is not repeated. An
                                ' empty DadosNF text is always "contained" and adds nothing.
                                If LcDadosTransp.Informacoes.Text.ToUpper.Contains(DadosNF.InformacoesComplementares.ToUpper) = False Then
                                    If LcDadosTransp.Informacoes.Text.Length > 0 Then
                                        LcDadosTransp.Informacoes.Text += " "
                                    End If
                                    LcDadosTransp.Informacoes.Text += DadosNF.InformacoesComplementares
                                End If
                                LcDadosTransp.OrdemCompra.Text = DadosNF.OrdemDeCompra
                                ' A payment type of DINHEIRO (any case) means cash payment; every
                                ' other type becomes payment on credit.
                                If DadosNF.tipoMonetario.ToUpper = "DINHEIRO" Then
                                    LcDadosTransp.CondPag.Text = "0 - A Vista"
                                Else
                                    LcDadosTransp.CondPag.Text = "1 - A Prazo"
                                End If

                                LcDadosTransp.FormaPag.Text = DadosNF.tipoMonetario
                                LcDadosTransp.CalculaValorParcelas()

                                If DadosEntrega.EnderecoEntrega IsNot Nothing Then
                                    LcDadosTransp.EnderecoEntrega.Text = DadosEntrega.EnderecoEntrega & "," & DadosEntrega.NumeroEntrega & " " & DadosEntrega.BairroEntrega & " " & DadosEntrega.MunicipioEntrega & " - " & DadosEntrega.EstadoEntrega
                                End If


                            End If

                            If DadosForma.Dias IsNot Nothing Then

                                ' The days, values and due dates in DadosForma are pipe-separated
                                ' strings, aligned by position. For example, days "30|60|90" give
                                ' 3 installments. The value and due-date strings must have at
                                ' least as many segments as days, because each slot reads all
                                ' three at the same index.
                                Dim Lista_Dias() As String = DadosForma.Dias.Split(Char.Parse("|"))
                                Dim Lista_Valores() As String = DadosForma.Valor.Split(Char.Parse("|"))
                                Dim Lista_vencimento() As String = DadosForma.Vencimento.Split(Char.Parse("|"))
                                Dim x As Integer = 0
                                ' Automatic recalculation is off while the slots are filled. It is
                                ' switched on for one final CalculaValorParcelas, then off again,
                                ' so the values read from DadosForma are not recomputed slot by
                                ' slot.
                                LcDadosTransp.Calcular_Parcela = False
                                If Lista_Dias.Length > 0 Then
                                    LcDadosTransp.Parcelas.Text = CStr(Lista_Dias.Length)
                                Else
                                    LcDadosTransp.Parcelas.Text = CStr(1)
                                End If

                                ' x advances with Num, so slot n receives segment n-1. Only the
                                ' first ten segments fit the dialog's ten slots; any further
                                ' segments are skipped.
                                For Num As Integer = 0 To Lista_Dias.Length - 1

                                    If x = 0 Then
                                        LcDadosTransp.Dias1.Text = Lista_Dias(0)
                                        LcDadosTransp.Vencimento1.Text = Lista_vencimento(0)
                                        LcDadosTransp.Valor1.Text = Lista_Valores(0)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 1 Then
                                        LcDadosTransp.Dias2.Text = Lista_Dias(1)
                                        LcDadosTransp.Vencimento2.Text = Lista_vencimento(1)
                                        LcDadosTransp.Valor2.Text = Lista_Valores(1)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 2 Then
                                        LcDadosTransp.Dias3.Text = Lista_Dias(2)
                                        LcDadosTransp.Vencimento3.Text = Lista_vencimento(2)
                                        LcDadosTransp.Valor3.Text = Lista_Valores(2)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 3 Then
                                        LcDadosTransp.dias4.Text = Lista_Dias(3)
                                        LcDadosTransp.Vencimento4.Text = Lista_vencimento(3)
                                        LcDadosTransp.valor4.Text = Lista_Valores(3)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 4 Then
                                        LcDadosTransp.dias5.Text = Lista_Dias(4)
                                        LcDadosTransp.Vencimento5.Text = Lista_vencimento(4)
                                        LcDadosTransp.valor5.Text = Lista_Valores(4)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 5 Then
                                        LcDadosTransp.dias6.Text = Lista_Dias(5)
                                        LcDadosTransp.Vencimento6.Text = Lista_vencimento(5)
                                        LcDadosTransp.valor6.Text = Lista_Valores(5)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 6 Then
                                        LcDadosTransp.dias7.Text = Lista_Dias(6)
                                        LcDadosTransp.Vencimento7.Text = Lista_vencimento(6)
                                        LcDadosTransp.valor7.Text = Lista_Valores(6)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 7 Then
                                        LcDadosTransp.dias8.Text = Lista_Dias(7)
                                        LcDadosTransp.Vencimento8.Text = Lista_vencimento(7)
                                        LcDadosTransp.valor8.Text = Lista_Valores(7)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 8 Then
                                        LcDadosTransp.dias9.Text = Lista_Dias(8)
                                        LcDadosTransp.Vencimento9.Text = Lista_vencimento(8)
                                        LcDadosTransp.valor9.Text = Lista_Valores(8)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If
                                    If x = 9 Then
                                        LcDadosTransp.dias10.Text = Lista_Dias(9)
                                        LcDadosTransp.Vencimento10.Text = Lista_vencimento(9)
                                        LcDadosTransp.valor10.Text = Lista_Valores(9)
                                        LcDadosTransp.CalculaValorParcelas()
                                    End If

                                    x += 1

                                Next
                                LcDadosTransp.Calcular_Parcela = True
                                LcDadosTransp.CalculaValorParcelas()
                                LcDadosTransp.Calcular_Parcela = False
                            End If
                        Else
                            ' For a stored note, the carrier is looked up by the note's normalized
                            ' CNPJ to get its code. The name from the lookup is then replaced by
                            ' the name saved on the note.
                            Dim DaoTransportadora As New DaoTransportadora(cx.Item1, cx.Item2)
                            Dim CpnjTransportadora As String = AcertaCamposNumero(ValidadorCNPJAlfanumerico.Normalizar(Nota_Fiscal.CNPJTrans))
                            Dim Lista_Transportadora As List(Of Transportadora) = DaoTransportadora.Pesquisa(0, CpnjTransportadora)
                            If Lista_Transportadora.Count > 0 Then
                                LcDadosTransp.CodTransp.Text = Lista_Transportadora(0).Codigo
                                LcDadosTransp.Transportadora.Text = Lista_Transportadora(0).Nome
                            End If

                            LcDadosTransp.Transportadora.Text = Nota_Fiscal.Transportadora
                            LcDadosTransp.tipo.Text = Nota_Fiscal.TipoTrans
                            LcDadosTransp.cnpj.Text = Nota_Fiscal.CNPJTrans
                            LcDadosTransp.inscricao.Text = Nota_Fiscal.InscricaoTransp
                            LcDadosTransp.endereco.Text = Nota_Fiscal.EndTrans
                            LcDadosTransp.municipio.Text = Nota_Fiscal.MunicipioTrans
                            LcDadosTransp.uf.Text = Nota_Fiscal.UFTrans
                            LcDadosTransp.Placa.Text = Nota_Fiscal.PlacaTrans
                            LcDadosTransp.UFVeiculo.Text = Nota_Fiscal.UFVeiculo
                            LcDadosTransp.RNTC.Text = Nota_Fiscal.RNTC
                            LcDadosTransp.LocalEmbarque.Text = Nota_Fiscal.LocalEmbarque
                            LcDadosTransp.UfEmbarque.Text = Nota_Fiscal.UfEmbarque
                            ' Same enabling rule as the pending-data branch, except that here the
                            ' country is trimmed before the empty test.
                            If List_Cliente(0).Pais.Trim.ToUpper = "BRASIL" OrElse List_Cliente(0).Pais.Trim.Length = 0 Then
                                LcDadosTransp.LocalEmbarque.Enabled = False
                                LcDadosTransp.UfEmbarque.Enabled = False
                            ElseIf List_Cliente(0).Pais.Length = 0 Then
                                LcDadosTransp.LocalEmbarque.Enabled = False
                                LcDadosTransp.UfEmbarque.Enabled = False
                            Else
                                LcDadosTransp.LocalEmbarque.Enabled = True
                                LcDadosTransp.UfEmbarque.Enabled = True
                            End If

                            LcDadosTransp.volume.Text = Nota_Fiscal.Volume
                            LcDadosTransp.Especie.Text = Nota_Fiscal.Especie
                            LcDadosTransp.Peso.Text = Nota_Fiscal.Peso
                            ' The stored note's complementary text is appended after the
                            ' configured and typed text already in the box, without a duplicate
                            ' check.
                            LcDadosTransp.Informacoes.Text += Nota_Fiscal.InformacoesComplementares
                            LcDadosTransp.OrdemCompra.Text = Nota_Fiscal.Oc
                            LcDadosTransp.CondPag.Text = Nota_Fiscal.Condicao_Pagamento
                            ' For cash payment, the first installment holds the whole note total.
                            If LcDadosTransp.CondPag.Text = "0 - A Vista" Then
                                LcDadosTransp.Valor1.Text = TxtTotalNota.Text
                            End If
                            LcDadosTransp.FormaPag.Text = Nota_Fiscal.FormaPagamanto

                            LcDadosTransp.EnderecoEntrega.Text = Nota_Fiscal.EnderecoEntrega

                            ' When the stored note has installments and is not a cash sale, all
                            ' ten slots are cleared. Null due dates become empty strings so IsDate
                            ' can test them. Each valid date is then written as dd/MM/yy, with its
                            ' day count from Calcular_Dias and its stored promissory value.
                            If Nota_Fiscal.QuantidadeParcela > 0 AndAlso LcDadosTransp.CondPag.Text <> "0 - A Vista" Then
                                LcDadosTransp.Valor1.Text = ""
                                LcDadosTransp.Valor2.Text = ""
                                LcDadosTransp.Valor3.Text = ""
                                LcDadosTransp.valor4.Text = ""
                                LcDadosTransp.valor5.Text = ""
                                LcDadosTransp.valor6.Text = ""
                                LcDadosTransp.valor7.Text = ""
                                LcDadosTransp.valor8.Text = ""
                                LcDadosTransp.valor9.Text = ""
                                LcDadosTransp.valor10.Text = ""
                                LcDadosTransp.Vencimento1.Text = ""
                                LcDadosTransp.Vencimento2.Text = ""
                                LcDadosTransp.Vencimento3.Text = ""
                                LcDadosTransp.Vencimento4.Text = ""
                                LcDadosTransp.Vencimento5.Text = ""
                                LcDadosTransp.Vencimento6.Text = ""
                                LcDadosTransp.Vencimento7.Text = ""
                                LcDadosTransp.Vencimento8.Text = ""
                                LcDadosTransp.Vencimento9.Text = ""
                                LcDadosTransp.Vencimento10.Text = ""
                                LcDadosTransp.Dias1.Text = ""
                                LcDadosTransp.Dias2.Text = ""
                                LcDadosTransp.Dias3.Text = ""
                                LcDadosTransp.dias4.Text = ""
                                LcDadosTransp.dias5.Text = ""
                                LcDadosTransp.dias6.Text = ""
                                LcDadosTransp.dias7.Text = ""
                                LcDadosTransp.dias8.Text = ""
                                LcDadosTransp.dias9.Text = ""
                                LcDadosTransp.dias10.Text = ""

                                If IsNothing(Nota_Fiscal.Vencimento1) Then
                                    Nota_Fiscal.Vencimento1 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento2) Then
                                    Nota_Fiscal.Vencimento2 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento3) Then
                                    Nota_Fiscal.Vencimento3 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento4) Then
                                    Nota_Fiscal.Vencimento4 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento5) Then
                                    Nota_Fiscal.Vencimento5 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento6) Then
                                    Nota_Fiscal.Vencimento6 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento7) Then
                                    Nota_Fiscal.Vencimento7 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento8) Then
                                    Nota_Fiscal.Vencimento8 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento9) Then
                                    Nota_Fiscal.Vencimento9 = ""
                                End If
                                If IsNothing(Nota_Fiscal.Vencimento10) Then
                                    Nota_Fiscal.Vencimento10 = ""
                                End If
                                If IsDate(Nota_Fiscal.Vencimento1) Then
                                    LcDadosTransp.Vencimento1.Text = Format$(CDate(Nota_Fiscal.Vencimento1), "dd/MM/yy")
                                    LcDadosTransp.Dias1.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento1.Text))
                                    LcDadosTransp.Valor1.Text = CStr(Nota_Fiscal.ValorPromissoria1)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento2) Then
                                    LcDadosTransp.Vencimento2.Text = Format$(CDate(Nota_Fiscal.Vencimento2), "dd/MM/yy")
                                    LcDadosTransp.Dias2.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento2.Text))
                                    LcDadosTransp.Valor2.Text = CStr(Nota_Fiscal.ValorPromissoria2)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento3) Then
                                    LcDadosTransp.Vencimento3.Text = Format$(CDate(Nota_Fiscal.Vencimento3), "dd/MM/yy")
                                    LcDadosTransp.Dias3.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento3.Text))
                                    LcDadosTransp.Valor3.Text = CStr(Nota_Fiscal.ValorPromissoria3)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento4) Then
                                    LcDadosTransp.Vencimento4.Text = Format$(CDate(Nota_Fiscal.Vencimento4), "dd/MM/yy")
                                    LcDadosTransp.dias4.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento4.Text))
                                    LcDadosTransp.valor4.Text = CStr(Nota_Fiscal.ValorPromissoria4)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento5) Then
                                    LcDadosTransp.Vencimento5.Text = Format$(CDate(Nota_Fiscal.Vencimento5), "dd/MM/yy")
                                    LcDadosTransp.dias5.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento5.Text))
                                    LcDadosTransp.valor5.Text = CStr(Nota_Fiscal.ValorPromissoria5)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento6) Then
                                    LcDadosTransp.Vencimento6.Text = Format$(CDate(Nota_Fiscal.Vencimento6), "dd/MM/yy")
                                    LcDadosTransp.dias6.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento6.Text))
                                    LcDadosTransp.valor6.Text = CStr(Nota_Fiscal.ValorPromissoria6)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento7) Then
                                    LcDadosTransp.Vencimento7.Text = Format$(CDate(Nota_Fiscal.Vencimento7), "dd/MM/yy")
                                    LcDadosTransp.dias7.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento7.Text))
                                    LcDadosTransp.valor7.Text = CStr(Nota_Fiscal.ValorPromissoria7)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento8) Then
                                    LcDadosTransp.Vencimento8.Text = Format$(CDate(Nota_Fiscal.Vencimento8), "dd/MM/yy")
                                    LcDadosTransp.dias8.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento8.Text))
                                    LcDadosTransp.valor8.Text = CStr(Nota_Fiscal.ValorPromissoria8)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento9) Then
                                    LcDadosTransp.Vencimento9.Text = Format$(CDate(Nota_Fiscal.Vencimento9), "dd/MM/yy")
                                    LcDadosTransp.dias9.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento9.Text))
                                    LcDadosTransp.valor9.Text = CStr(Nota_Fiscal.ValorPromissoria9)
                                End If
                                If IsDate(Nota_Fiscal.Vencimento10) Then
                                    LcDadosTransp.Vencimento10.Text = Format$(CDate(Nota_Fiscal.Vencimento10), "dd/MM/yy")
                                    LcDadosTransp.dias10.Text = CStr(LcDadosTransp.Calcular_Dias(LcDadosTransp.Vencimento10.Text))
                                    LcDadosTransp.valor10.Text = CStr(Nota_Fiscal.ValorPromissoria10)
                                End If
                            End If
                        End If

                        ' The recipient fields are copied from Nota_Fiscal in both branches, so
                        ' for a new note they hold whatever GeraListNota left in it.
                        LcDadosTransp.Recebedor.Text = Nota_Fiscal.Recebedor
                        LcDadosTransp.CNPJ_Recebedor.Text = Nota_Fiscal.Recebedor_CNPJ
                        LcDadosTransp.IE_REcebedor.Text = Nota_Fiscal.Recebedor_IE
                        LcDadosTransp.Endereco_Recebedor.Text = Nota_Fiscal.Recebedor_Endereco
                        LcDadosTransp.Numero_Recebedor.Text = Nota_Fiscal.Recebedor_Numero
                        LcDadosTransp.Complemento_Recebedor.Text = Nota_Fiscal.Recebedor_Complemento
                        LcDadosTransp.CboCidade.Text = Nota_Fiscal.Recebedor_Municipio
                        LcDadosTransp.Recebedor_Bairro.Text = Nota_Fiscal.Recebedor_Bairro
                        LcDadosTransp.Recebedor_UF.Text = Nota_Fiscal.Recebedor_UF
                        LcDadosTransp.CEP_Recebedor.Text = Nota_Fiscal.Recebedor_CEP
                        LcDadosTransp.Fone_Recebedor.Text = Nota_Fiscal.Recebedor_Tel
                        LcDadosTransp.Email_Recebedor.Text = Nota_Fiscal.Recebedor_Email
                        ' totalizador de ICMS ST
                        Dim vBCSTRet As Decimal = 0D
                        Dim vICMSSTRet As Decimal = 0D
                        ' The retained ICMS-ST base and amount are summed over List_NotaDados, not
                        ' over List_Dados_Nota_Fiscal.
                        For Linha As Integer = 0 To List_NotaDados.Count - 1
                            vBCSTRet = vBCSTRet + List_NotaDados(Linha).vBCSTRet
                            vICMSSTRet = vICMSSTRet + List_NotaDados(Linha).vICMSSTRet
                        Next

                        ' The totals are added only when the summed base is positive. For example,
                        ' bases of 100.00 and 50.50 give "BASE ICMSST.:150.50" followed by the
                        ' summed ICMS amount, with two decimals.
                        If vBCSTRet > 0D Then
                            If LcDadosTransp.Informacoes.Text.Length > 0 Then
                                LcDadosTransp.Informacoes.Text += "  "
                            End If
                            LcDadosTransp.Informacoes.Text += "BASE ICMSST.:" & FormatNumber(vBCSTRet, 2) & "  VALOR ICMSST.:" & FormatNumber(vICMSSTRet, 2)
                        End If

                        'Calculo para diferencança de Icms

                        If BeltaRex.Variaveis.ConfigSoma.NaoCalculaDifal = False And PermiteDifalNaNota() = True And Strings.Left(Consumidor.Text, 1) = "1" And DestinoOperacao.Text = "2 - Operação Interestadual" And Strings.Left(List_Cliente(0).TipoContribuinte, 1) = "9" Then
                            ' The DIFAL note is added only when all of these hold: the
                            ' NaoCalculaDifal flag is off, PermiteDifalNaNota allows it, the
                            ' consumer field starts with "1", the operation is interstate, and the
                            ' client's taxpayer type starts with "9". The message lists the
                            ' destination-UF amount, FCP when above zero, and the origin-UF
                            ' amount.
                            Dim Msg_Icms_Estadual As String = " "
                            Msg_Icms_Estadual += "Valores totais do ICMS Interestadual: DIFAL da UF destino " & Format(Nota_Fiscal.ValorTotalICMSDestino, "Currency")
                            If Nota_Fiscal.ValorTotalFCP > 0D Then
                                Msg_Icms_Estadual += " + FCP " & Format(Nota_Fiscal.ValorTotalFCP, "Currency")
                            End If
                            Msg_Icms_Estadual += "; DIFAL da UF Origem " & Format(Nota_Fiscal.ValorTotalICMSEmitente, "Currency") & "."

                            LcDadosTransp.Informacoes.Text += Msg_Icms_Estadual

                        End If

                        ' This repeats the cash rule so the full total is in the first installment
                        ' whichever branch filled the dialog.
                        If LcDadosTransp.CondPag.Text = "0 - A Vista" Then
                            LcDadosTransp.Valor1.Text = TxtTotalNota.Text
                        End If

                        ' The dialog keeps a reference back to this form. The Fornecedor field is
                        ' overwritten with the raw PesquisarFornecedor text, replacing the SIM or
                        ' NÃO set earlier.
                        LcDadosTransp.FrmNotaFiscal = Me
                        LcDadosTransp.Fornecedor.Text = PesquisarFornecedor.Text
                        ' In AUTOPECAS the dialog is modal and this handler waits until it closes.
                        ' In other systems it opens modeless and owned by this form, so the
                        ' handler returns while the dialog is still open.
                        If AcessoDados.Utilitarios.SistemaImplementado.ToUpper = "AUTOPECAS" Then
                            LcDadosTransp.ShowDialog()
                        Else
                            LcDadosTransp.Show(Me)
                        End If


                    Catch ex As Exception
                        ' Errors while preparing the dialog show the full exception text, stack
                        ' trace included, unlike the outer handlers, which show only the message.
                        MsgBox(ex.ToString)
                    End Try

                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


End Class
