' Computes the totals of an outgoing invoice form and checks that each item's tax registration is
' usable. CalculaValoresNota walks List_NotaDados. Each item either keeps the values stored on it,
' or gets its tax rows from BuscaImpostoCadastro and passes them through the ICMS, PIS, COFINS,
' IPI, ST and DIFAL routines. It then sums everything into the form's total fields and
' List_Nota(0). ValidaCadastroImposto builds user-facing messages for a missing registration, CST,
' PIS or COFINS, falling back to the state's default DIFAL row. OferecerCadastroImposto opens the
' tax registration dialog; it and FormClosed clear the resolver cache so later lookups reread the
' registration.
Imports BeltaRex
Imports BeltaRex.Percistencia
Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    'Classe de resolução de nota

    ''' <summary>
    ''' Garante que a estrutura do imposto geral e as colunas de PIS/COFINS do DIFAL padrão existem.
    ''' </summary>
    Private Sub VerificaEstruturaDoImposto()
        ' Each repository step has its own Try, so a failure preparing the general tax table does
        ' not stop the DIFAL column step. Errors are shown only when debugging is on and are
        ' otherwise swallowed.
        Try
            Using repositorioImposto As New ADOImpostoGeralRepository()
                repositorioImposto.CriarTabelaSeNaoExistir()
            End Using
        Catch ex As Exception
            If Variaveis.Ativa_Depuracao Then
                MsgBox("Estrutura do imposto geral: " & ex.Message, MsgBoxStyle.Information, "Aviso")
            End If
        End Try
        Try
            Using repositorioDifal As New ADODifalPadraoRepository()
                ' The empty handler subscribes to ErroOcorrido, so errors reported through the
                ' event are ignored here; only thrown exceptions reach the Catch below.
                AddHandler repositorioDifal.ErroOcorrido, Sub(Mensagem As String)
                                                          End Sub
                repositorioDifal.AdicionarColunasPisCofinsSeNaoExistirem()
            End Using
        Catch ex As Exception
            If Variaveis.Ativa_Depuracao Then
                MsgBox("PIS/COFINS do DIFAL padrão: " & ex.Message, MsgBoxStyle.Information, "Aviso")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Limpa o cache do resolvedor de imposto (chamado após o cadastro do imposto).
    ''' </summary>
    Private Sub LimpaCacheImposto()
        ' The resolver may not exist yet, or may already have been released by FormClosed, hence
        ' the check.
        If ResolvedorNota IsNot Nothing Then
            ResolvedorNota.LimpaCache()
        End If
    End Sub

    ''' <summary>
    ''' Chamado toda vez que a janela do FrmNotaFiscalSaida é fechada.
    ''' Limpa o cache do resolvedor de nota para não deixar estado entre uma abertura e outra.
    ''' </summary>
    Private Sub FrmNotaFiscalSaida_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Once the cache is cleared the field is set to Nothing, so later calls such as
            ' LimpaCacheImposto find no resolver and do nothing. Any failure while closing is
            ' ignored.
            If ResolvedorNota IsNot Nothing Then
                ResolvedorNota.LimpaCache()
            End If
            ResolvedorNota = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Oferece ao usuário cadastrar o imposto quando o cálculo não encontra o imposto do CFOP.
    ''' Monta a mensagem via ComunicaoSefaz.SelecaoImposto.MensagemSemImposto e abre o FrmImpostoGeral
    ''' pré-preenchido quando o usuário concorda; retorna True se o cadastro foi alterado.
    ''' </summary>
    Private Function OferecerCadastroImposto(CFOP As String) As Boolean
        Try
            ' Keeps only the code before the first dash, e.g. "5102 - Venda" becomes "5102"; a
            ' Nothing CFOP becomes an empty string.
            Dim codigoCfop As String = If(CFOP, "").Split("-"c)(0).Trim()
            Dim abrangencia As String = ""
            Dim tipoContribuinte As String = ""
            ' State and contributor type come from the first client only. With no client, both
            ' stay empty and the message and dialog receive blanks.
            If List_Cliente IsNot Nothing AndAlso List_Cliente.Count > 0 Then
                abrangencia = If(List_Cliente(0).Estado, "").Trim()
                tipoContribuinte = List_Cliente(0).TipoContribuinte
            End If
            ' The derived client type prefills the dialog, while the raw contributor type goes
            ' into the message text.
            Dim tipoCliente As String = ComunicaoSefaz.SelecaoImposto.TipoClienteDe(tipoContribuinte)
            ' The message is built with an empty reason and product 0, as no specific lookup
            ' reason or product is known here. Any answer other than Yes returns False without
            ' opening the dialog.
            If MsgBox(ComunicaoSefaz.SelecaoImposto.MensagemSemImposto(codigoCfop, abrangencia, tipoContribuinte, "", 0) & vbCrLf & vbCrLf & "Cadastrar agora no imposto geral?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Imposto do item") <> MsgBoxResult.Yes Then
                Return False
            End If
            Using frmImposto As New FrmImpostoGeral()
                frmImposto.CfopInicial = codigoCfop
                frmImposto.AbrangenciaInicial = abrangencia
                frmImposto.TipoClienteInicial = tipoCliente
                frmImposto.ShowDialog(Me)
                ' The cache is cleared after the dialog closes whether or not anything was saved,
                ' so the next calculation rereads the registration.
                LimpaCacheImposto()
                ' Returning inside Using still disposes the dialog, after Alterou has been read.
                Return frmImposto.Alterou
            End Using
        Catch ex As Exception
            ' Any failure, including one inside the dialog, is reported as "nothing changed".
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Convenience overload for callers that do not need to know whether the tax is missing; the
    ''' flag is discarded.
    ''' </summary>
    Public Function ValidaCadastroImposto(CodigoImposto As Integer, ProdutoID As Integer, CFOP As String, Estado As String) As String
        Dim semImpostoCadastrado As Boolean = False
        Return ValidaCadastroImposto(CodigoImposto, ProdutoID, CFOP, Estado, semImpostoCadastrado)
    End Function

    ''' <summary>
    ''' Returns an empty string when the registration is usable, otherwise one or more messages
    ''' joined by CRLF. SemImposto becomes True only when neither a registration nor a valid default
    ''' DIFAL row was found and the CFOP has a non-empty code. Exceptions are rethrown unchanged.
    ''' </summary>
    Public Function ValidaCadastroImposto(CodigoImposto As Integer, ProdutoID As Integer, CFOP As String, Estado As String, ByRef SemImposto As Boolean) As String
        Dim mensagem As String = ""
        SemImposto = False
        Try
            ' CFOP must not be Nothing, since Split would throw. Only the code before the dash is
            ' used for the lookup, which also fills impostoResolvido with the reason later used in
            ' the message.
            Dim partesCfop As String() = CFOP.Split("-"c)
            Dim impostoResolvido As ComunicaoSefaz.ImpostoResolvido = Nothing
            Dim listaImposto As List(Of IcmsProduto) = BuscaImpostoCadastro(CodigoImposto, ProdutoID, Estado, partesCfop(0).Trim(), "", impostoResolvido)
            If listaImposto Is Nothing OrElse listaImposto.Count = 0 Then
                Dim difal As DifalPadrao
                Using repositorioDifal As New ADODifalPadraoRepository()
                    ' The fallback uses the first client's state, not the Estado parameter, so
                    ' List_Cliente must hold at least one entry here.
                    difal = repositorioDifal.ObterPorEstado(List_Cliente(0).Estado)
                End Using
                ' A default row is accepted only with a four-character CFOP. Its interstate
                ' percentage becomes both pICMSInter and the ICMS rate, its internal percentage
                ' the consumer rate, and the origin is fixed to "0".
                If difal IsNot Nothing AndAlso difal.CFOP IsNot Nothing AndAlso difal.CFOP.Length = 4 Then
                    Dim icms As New IcmsProduto()
                    icms.CFOP = difal.CFOP
                    icms.CST = difal.CST
                    icms.Origem = "0"
                    icms.pICMSInter = CStr(difal.PerInterEstadual)
                    icms.AliquotaICMS = Convert.ToSingle(difal.PerInterEstadual)
                    icms.AliquotaIcmsConsumidor = Convert.ToSingle(difal.PerInterno)
                    icms.Estado = difal.Estado
                    If listaImposto Is Nothing Then listaImposto = New List(Of IcmsProduto)()
                    listaImposto.Add(icms)
                Else
                    Dim codigoCfop As String = partesCfop(0).Trim()
                    ' With a CFOP code, the message comes from SelecaoImposto and includes the
                    ' resolver's reason. Without one, a generic text names the product, CFOP and
                    ' state.
                    If codigoCfop.Length > 0 Then
                        Dim tipoContribuinte As String = ""
                        If List_Cliente IsNot Nothing AndAlso List_Cliente.Count > 0 Then
                            tipoContribuinte = List_Cliente(0).TipoContribuinte
                        End If
                        Dim motivo As String = ""
                        If impostoResolvido IsNot Nothing Then
                            motivo = impostoResolvido.Motivo
                        End If
                        mensagem = ComunicaoSefaz.SelecaoImposto.MensagemSemImposto(codigoCfop, Estado, tipoContribuinte, motivo, ProdutoID)
                    Else
                        mensagem = String.Format("Não foi possível localizar o cadastro do imposto para o produto:{0} com o CFOP:{1} para o estado:{2}", ProdutoID, CFOP, Estado)
                    End If
                    ' For example, CFOP "5102" with nothing registered sets the flag True, while
                    ' "" or "- x" leaves it False. Callers can therefore tell an absent rule from
                    ' a CFOP with no code.
                    SemImposto = partesCfop(0).Trim().Length > 0
                End If
            End If
            If listaImposto IsNot Nothing AndAlso listaImposto.Count > 0 Then
                ' Only the first row is checked. Whenever a row exists the message is still empty
                ' at this point, so assigning here loses nothing.
                If listaImposto(0).CST Is Nothing OrElse listaImposto(0).CST.Length = 0 Then
                    mensagem = String.Format("O produto:{0} com o CFOP:{1} para o estado:{2} não possui CST definido no cadastro de imposto.", ProdutoID, CFOP, Estado)
                End If
                Dim semCofins As Boolean = listaImposto(0).SituacaoTributariaConfins Is Nothing OrElse listaImposto(0).SituacaoTributariaConfins.Length = 0
                Dim semPis As Boolean = listaImposto(0).SituacaoTributariaPIS Is Nothing OrElse listaImposto(0).SituacaoTributariaPIS.Length = 0
                ' When the resolver returned a result, a missing PIS or COFINS produces one
                ' combined hint and returns early, skipping the separate per-tax messages below.
                ' Without a resolver result, each missing tax gets its own line.
                If semCofins OrElse semPis Then
                    If impostoResolvido IsNot Nothing Then
                        If mensagem.Length > 0 Then
                            mensagem &= vbCrLf
                        End If
                        mensagem &= "Informe o PIS/COFINS padrão da empresa ou o da linha do imposto."
                        Return mensagem
                    End If
                End If
                If semCofins Then
                    If mensagem.Length > 0 Then
                        mensagem &= vbCrLf
                    End If
                    mensagem &= String.Format("O produto:{0} com o CFOP:{1} para o estado:{2} não possui CST do COFINS definido no cadastro de imposto.", ProdutoID, CFOP, Estado)
                End If
                If semPis Then
                    If mensagem.Length > 0 Then
                        mensagem &= vbCrLf
                    End If
                    mensagem &= String.Format("O produto:{0} com o CFOP:{1} para o estado:{2} não possui CST do PIS definido no cadastro de imposto.", ProdutoID, CFOP, Estado)
                End If
            End If
        Catch ex As Exception
            ' Rethrowing with a bare Throw keeps the original stack trace.
            Throw
        End Try
        Return mensagem
    End Function

    ''' <summary>
    ''' Recomputes every item's taxes and writes the invoice totals. It exits early when a missing
    ''' tax cannot be resolved, which leaves the totals, grid and DIFAL display from the previous
    ''' run.
    ''' </summary>
    Public Sub CalculaValoresNota()
        Dim totalFrete As Decimal = 0
        Dim totalDesconto As Decimal = 0
        Dim totalOutras As Decimal = 0
        Dim totalSeguro As Decimal = 0
        Dim totalIpiDevolucao As Decimal = 0
        Dim totalIcmsDesonerado As Decimal = 0
        Dim totalBaseIcms As Decimal = 0
        Dim totalValorIcms As Decimal = 0
        Dim totalBasePis As Decimal = 0
        Dim totalValorPis As Decimal = 0
        Dim totalBaseCofins As Decimal = 0
        Dim totalValorCofins As Decimal = 0
        Dim totalBaseSt As Decimal = 0
        Dim totalValorSt As Decimal = 0
        Dim totalValorIpi As Decimal = 0
        Dim totalBaseIpi As Decimal = 0
        Dim totalProdutos As Decimal = 0
        Dim valorDesconto As Decimal = 0
        Dim valorTotalNota As Decimal = 0
        Dim mensagemErro As String = ""

        ' Configuration is reread on every calculation, so CRT and PermiteCalculoICMSSimples,
        ' checked further down, reflect the current settings.
        UtilNFe.LeConfiguracaoSomaNFE()
        UtilNFe.LeXMLConfiguracao()

        If List_NotaDados IsNot Nothing Then
            ' RateiaFrete runs only when the header freight is numeric and above zero. The header
            ' freight field is later overwritten with the sum of the items' Frete values.
            If IsNumeric(Frete.Text) AndAlso CDec(Frete.Text) > 0 Then
                RateiaFrete()
            End If

            For indice As Integer = 0 To List_NotaDados.Count - 1
                ' The item total is rounded to two decimals in place, before the tax routines and
                ' the product total use it.
                List_NotaDados(indice).ValorTotal = Math.Round(List_NotaDados(indice).ValorTotal, 2)
                Dim partesCfop As String() = List_NotaDados(indice).CFOP.Split("-"c)
                partesCfop(0).Trim()
                Dim valorIcms As Decimal = 0
                Dim baseIcms As Decimal = 0
                Dim valorPis As Decimal = 0
                Dim basePis As Decimal = 0
                Dim valorCofins As Decimal = 0
                Dim baseCofins As Decimal = 0
                Dim baseIpi As Decimal = 0
                Dim valorIpi As Decimal = 0
                Dim baseSt As Decimal = 0
                Dim valorSt As Decimal = 0
                If partesCfop.Length > 1 Then
                    partesCfop(1).Trim()
                End If

                ' Items calculated per item keep the values stored on them. RecalculaItem
                ' refreshes those values except in ManualNoCalculado mode, where the user's
                ' figures are summed as entered.
                If ItemCalculadoPeloItem(List_NotaDados(indice)) Then
                    If List_NotaDados(indice).ModoCalculo <> ModoCalculoItem.ManualNoCalculado Then
                        RecalculaItem(indice)
                    End If
                    With List_NotaDados(indice)
                        baseIcms = .BaseIcms
                        valorIcms = .ValorIcms
                        basePis = .BasePis
                        valorPis = .ValorPis
                        baseCofins = .BaseCofins
                        valorCofins = .ValorCofins
                        baseIpi = .BaseCalculoIPI
                        valorIpi = .ValorIPi
                        baseSt = .BaseCalculoICMSST
                        valorSt = .ValorIcmsST
                    End With
                Else
                    ' Otherwise the registration is looked up by item code, product, the first
                    ' client's state and the full CFOP text.
                    List_Cfop = BuscaImpostoCadastro(CInt(List_NotaDados(indice).Codigo), CInt(List_NotaDados(indice).CodProduto), List_Cliente(0).Estado, List_NotaDados(indice).CFOP, "")
                    If List_Cfop Is Nothing OrElse List_Cfop.Count = 0 Then
                        ' TratandoImpostoFaltante blocks re-entry: if ConferirRegrasFiscais causes
                        ' another calculation while a missing tax is being handled, that inner
                        ' call returns at once. Finally clears the flag even if the check throws.
                        If TratandoImpostoFaltante Then
                            Exit Sub
                        End If
                        Dim regrasConferidas As Boolean
                        Try
                            TratandoImpostoFaltante = True
                            regrasConferidas = ConferirRegrasFiscais()
                        Finally
                            TratandoImpostoFaltante = False
                        End Try
                        ' If the rules are not confirmed, or the retry still finds nothing, the
                        ' whole calculation stops here, including the grid and display refresh at
                        ' the end.
                        If Not regrasConferidas Then
                            Exit Sub
                        End If
                        List_Cfop = BuscaImpostoCadastro(CInt(List_NotaDados(indice).Codigo), CInt(List_NotaDados(indice).CodProduto), List_Cliente(0).Estado, List_NotaDados(indice).CFOP, "")
                        If List_Cfop Is Nothing OrElse List_Cfop.Count = 0 Then
                            Exit Sub
                        End If
                    End If
                    ' Each routine fills its base and value pair by reference, and ICMS, IPI and
                    ' ST read the first registration row. DIFAL writes to the note and its items
                    ' and adds nothing to the local totals.
                    CalcularICMS(List_NotaDados, List_Cfop(0), indice, baseIcms, valorIcms)
                    CalculaPis(List_NotaDados, indice, basePis, valorPis)
                    CalculaCofins(List_NotaDados, indice, baseCofins, valorCofins)
                    calculaIPI(List_NotaDados, List_Cfop(0), indice, baseIpi, valorIpi)
                    CalculoSubsTrib(List_NotaDados, List_Cfop(0), indice, baseSt, valorSt)
                    CalculaDIFAL(Nota_Fiscal, List_NotaDados, List_Cliente(0).Estado, indice)
                End If

                ' Per-item sums; for example, two items with ICMS 18.00 and 7.20 give
                ' totalValorIcms 25.20.
                totalBaseIcms += baseIcms
                totalValorIcms += valorIcms
                totalBasePis += basePis
                totalValorPis += valorPis
                totalBaseCofins += baseCofins
                totalValorCofins += valorCofins
                totalBaseSt += baseSt
                totalValorSt += valorSt
                totalValorIpi += valorIpi
                totalBaseIpi += baseIpi
                totalFrete += List_NotaDados(indice).Frete
                totalDesconto += List_NotaDados(indice).Desconto
                totalOutras += List_NotaDados(indice).Outras
                totalSeguro += List_NotaDados(indice).Seguro
                totalIpiDevolucao += List_NotaDados(indice).IPI_Devolucao
                totalIcmsDesonerado += List_NotaDados(indice).ValorIcmsDesoneracao
                totalProdutos += List_NotaDados(indice).ValorTotal
            Next

            If mensagemErro.Length > 0 Then
                Throw New Exception(mensagemErro)
            End If

            If TxtDescontos.Text.Length = 0 Then
                valorDesconto = 0
            ElseIf IsNumeric(TxtDescontos.Text) Then
                valorDesconto = CDec(TxtDescontos.Text)
            Else
                valorDesconto = 0
            End If

            Dim valorOutrasDespesas As Decimal
            If OutrasDespesas.Text.Length <> 0 AndAlso IsNumeric(OutrasDespesas.Text) Then
                valorOutrasDespesas = CDec(OutrasDespesas.Text)
            End If

            ' Fields are reset first, and FCPST stays at zero because nothing below sets it.
            FCPST.Text = "0,00"
            TotalIcmsDesoneracao.Text = "0,00"
            TotalIPDevolucao.Text = "0,00"
            TxtBaseCalculoSubst.Text = "0,00"
            TxtValorIcmsSubst.Text = "0,00"
            TxtBaseCalculoIcms.Text = "0,00"
            TxtValorIcms.Text = "0,00"

            TotalIPDevolucao.Text = FormatNumber(totalIpiDevolucao, 2)
            TxtBaseCalculoSubst.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalBaseSt), 2)
            TxtValorIcmsSubst.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalValorSt), 2)
            TxtBaseCalculoIcms.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalBaseIcms), 2)
            TxtValorIcms.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalValorIcms), 2)

            If FinalidadeEmissao.Text = "2- NF-e complementar" OrElse FinalidadeEmissao.Text = "3- NF-e de ajuste" OrElse Variaveis.ConfigSoma.PermiteCalculoICMSSimples Then
                TxtBaseCalculoSubst.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalBaseSt), 2)
                TxtValorIcmsSubst.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalValorSt), 2)
            End If

            Dim valorFrete As Decimal = 0
            Dim valorSeguro As Decimal = 0
            Dim valorOutras As Decimal = 0
            valorFrete = totalFrete
            valorSeguro = totalSeguro
            valorOutras = totalOutras
            valorDesconto = totalDesconto

            TxtTotalProdutos.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalProdutos), 2)
            ' Worked example: products 1000, discount 50, IPI 100, ST 30, freight 20, insurance 0,
            ' other 0, returned IPI 10 gives 1110. ICMS, PIS and COFINS are not added.
            valorTotalNota = totalProdutos - valorDesconto + totalValorIpi + totalValorSt + valorFrete + valorSeguro + valorOutras + totalIpiDevolucao
            TxtTotalNota.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(valorTotalNota), 2)
            ' The header discount, freight, other-expense and insurance fields are rewritten with
            ' the item sums, replacing whatever was typed there.
            TxtDescontos.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(valorDesconto), 2)
            Frete.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(valorFrete), 2)
            OutrasDespesas.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(valorOutras), 2)
            Seguro.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(valorSeguro), 2)
            BaseCalculoCofins.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalBaseCofins), 2)
            BaseCalculoPis.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalBasePis), 2)
            TotalConfins.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalValorCofins), 2)
            TotalPis.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalValorPis), 2)
            TxtValorIcms.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalValorIcms), 2)
            TotalIcmsDesoneracao.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalIcmsDesonerado), 2)

            ' Negative PIS, COFINS and ICMS figures are shown as zero; the text is parsed back
            ' with CDec after formatting.
            If CDec(BaseCalculoCofins.Text) < 0 Then
                BaseCalculoCofins.Text = CStr(0)
            End If
            If CDec(BaseCalculoPis.Text) < 0 Then
                BaseCalculoPis.Text = CStr(0)
            End If
            If CDec(TotalConfins.Text) < 0 Then
                TotalConfins.Text = CStr(0)
            End If
            If CDec(TotalPis.Text) < 0 Then
                TotalPis.Text = CStr(0)
            End If
            If CDec(TxtBaseCalculoIcms.Text) < 0 Then
                TxtBaseCalculoIcms.Text = CStr(0)
            End If
            If CDec(TxtValorIcms.Text) < 0 Then
                TxtValorIcms.Text = CStr(0)
            End If

            BaseCalculoIPI.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalBaseIpi), 2)
            totalipi.Text = AcessoDados.Utilitarios.AcertaNumero(CStr(totalValorIpi), 2)

            ' A Simples Nacional issuer without permission to calculate ICMS shows zero ICMS base
            ' and value, except on return notes. Because this runs after the clamp, it overrides
            ' those fields.
            If Variaveis.ConfigSoma.CRT = "1 – Simples Nacional" AndAlso FinalidadeEmissao.Text <> "4- Devolução/Retorno" AndAlso Not Variaveis.ConfigSoma.PermiteCalculoICMSSimples Then
                TxtBaseCalculoIcms.Text = CStr(0)
                TxtValorIcms.Text = CStr(0)
            End If

            ' PIS and COFINS totals are also stored on the note header record, using the raw sums
            ' rather than the clamped display values.
            If List_Nota IsNot Nothing AndAlso List_Nota.Count > 0 Then
                List_Nota(0).ValorPIS = totalValorPis
                List_Nota(0).ValorCofins = totalValorCofins
            End If
        End If

        ' These refreshes also run when List_NotaDados is Nothing, but the early Exit Sub paths
        ' above skip them.
        Preenchegrid()
        MarcaNCMInvalido()
        CalculaTotalIBSCBS()
        MostraDifal(Nota_Fiscal, List_NotaDados)
    End Sub

End Class
