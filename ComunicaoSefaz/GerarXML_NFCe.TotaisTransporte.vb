' Builds the totals (<total>) and transport (<transp>) sections of an NFC-e XML by appending text
' to the shared Texto string, reading amounts from Dados_Nfe and settings from the first entry of
' Declaracoes.ListaEmitente. Grupo_W writes the product and service totals, calling
' InformaSTDestino to choose how FCP is written and Gerar_Total_Reforma for the reform totals;
' Grupo_W01 writes a standalone service-total block, and Grupo_X writes carrier, vehicle and
' volume data. Output order depends entirely on call order, since each method only appends. Errors
' are logged through ControleErro and reported through the onAcao_GerarXML_NFCe event instead of
' being rethrown.
Option Explicit On
Imports BeltaRex
Imports System.Security.Claims
Imports Newtonsoft.Json

Partial Friend Class GerarXML_NFCe

    ''' <summary>
    ''' Writes the whole &lt;total&gt; element. vProd and vServ come from the two parameters, while
    ''' the PIS and COFINS totals are summed here from the items, kept separate for services and
    ''' products.
    ''' </summary>
    Private Sub Grupo_W(ByVal LCTotal_PRoduto As Decimal, ByVal LcTotal_Servico As Decimal)
        Try
            ' Formatted once, before the loop, and written unchanged into vIPIDevol.
            Dim Lc_TotalIPIDevolucao As String = Utilitarios.AcertarNumero(SomaTotalIPIDevolucao, 2)

            Dim Lc_Total_Pis As Decimal = 0
            Dim Lc_Total_Cofins As Decimal = 0
            Dim Lc_Total_Pis_Servico As Decimal = 0
            Dim Lc_Total_Cofins_Servico As Decimal = 0
            Dim Lc_Valor_Total As String = ""
            Dim Lc_Produto As Boolean = False
            Dim Lc_Servico As Boolean = False

            ' Each item goes to exactly one side by its Servico flag, and the two Boolean flags
            ' record whether each side occurred, which later decides whether ICMSTot and ISSQNtot
            ' are written at all.
            For item = 0 To Dados_Nfe.Produtos.Count - 1
                If Dados_Nfe.Produtos(item).Servico = True Then
                    Lc_Servico = True
                    Lc_Valor_Total = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(item).Cofins.ValorCofins, 2)
                    ' AcertarNumero returns text with two places; swapping points for commas lets
                    ' CDec read it under a decimal-comma culture, so each item is summed from that
                    ' two-place text rather than from its raw value.
                    Lc_Total_Cofins_Servico += CDec(Lc_Valor_Total.Replace(".", ","))
                    Lc_Valor_Total = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(item).PIS.ValorPis, 2)
                    Lc_Total_Pis_Servico += CDec(Lc_Valor_Total.Replace(".", ","))
                Else
                    Lc_Produto = True
                    Lc_Valor_Total = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(item).Cofins.ValorCofins, 2)
                    Lc_Total_Cofins += CDec(Lc_Valor_Total.Replace(".", ","))
                    Lc_Valor_Total = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(item).PIS.ValorPis, 2)
                    Lc_Total_Pis += CDec(Lc_Valor_Total.Replace(".", ","))
                End If
            Next

            ' With no items at all, both flags stay False and <total> contains nothing except the
            ' reform totals when those are enabled.
            Texto += "<total>"
            ' ICMSTot appears only when at least one item is not a service; a note made only of
            ' services gets no ICMSTot.
            If Lc_Produto = True Then
                Texto += "<ICMSTot>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalBaseCalculoIcms, 2).Replace(",", ".") & "</vBC>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalIcms, 2) & "</vICMS>"
                Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalIcmsDesoneracao, 2) & "</vICMSDeson>"

                ' CRT 1 always gets a zero vFCP. Above 1, a zero vFCP is written unless
                ' InformaSTDestino is True, in which case this method writes no vFCP itself and
                ' calls Tota_ST_InsterEstadual at this position in Texto instead.
                If Declaracoes.ListaEmitente(0).CRT > 1 Then
                    If InformaSTDestino() Then
                        Tota_ST_InsterEstadual()
                    Else
                        Texto += "<vFCP>" & Utilitarios.AcertarNumero(0, 2) & "</vFCP>"
                    End If
                Else
                    Texto += "<vFCP>" & Utilitarios.AcertarNumero(0, 2) & "</vFCP>"
                End If

                Texto += "<vBCST>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalBaseCalculoIcmsST, 2).Replace(",", ".") & "</vBCST>"
                Texto += "<vST>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalValorIcmsST, 2).Replace(",", ".") & "</vST>"
                ' vFCPST is a fixed zero whatever the items contain.
                Texto += "<vFCPST>0.00</vFCPST>"
                Texto += "<vFCPSTRet>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalFCPSTRetido, 2) & "</vFCPSTRet>"
                ' Taken from the parameter as given, not recomputed from the items.
                Texto += "<vProd>" & Utilitarios.AcertarNumero(LCTotal_PRoduto, 2).Replace(",", ".") & "</vProd>"
                Texto += "<vFrete>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalFrete, 2).Replace(",", ".") & "</vFrete>"
                Texto += "<vSeg>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalSeguro, 2).Replace(",", ".") & "</vSeg>"
                Texto += "<vDesc>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalDesconto, 2).Replace(",", ".") & "</vDesc>"
                ' Import tax is always written as zero here.
                Texto += "<vII>0.00</vII>"
                Texto += "<vIPI>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalIPI, 2).Replace(",", ".") & "</vIPI>"
                Texto += "<vIPIDevol>" & Lc_TotalIPIDevolucao & "</vIPIDevol>"
                Texto += "<vPIS>" & Utilitarios.AcertarNumero(Lc_Total_Pis, 2).Replace(",", ".") & "</vPIS>"
                Texto += "<vCOFINS>" & Utilitarios.AcertarNumero(Lc_Total_Cofins, 2).Replace(",", ".") & "</vCOFINS>"
                Texto += "<vOutro>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalOutros, 2).Replace(",", ".") & "</vOutro>"

                ' vNF comes straight from the stored note total; nothing here checks it against
                ' the sum of the fields written above.
                Texto += "<vNF>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal, 2).Replace(",", ".") & "</vNF>"
                Dim Lc_TotalTributos As Decimal
                Lc_TotalTributos = CalculaTotalTributos()
                Dim Lc_TotalTributos_String As String
                Lc_TotalTributos_String = Lc_TotalTributos.ToString()
                ' FormatNumber follows the current culture, and the two replacements assume points
                ' group thousands and a comma marks decimals: 1234.5 becomes "1.234,50", then
                ' "1234,50", then "1234.50".
                Lc_TotalTributos_String = FormatNumber(Lc_TotalTributos_String, 2)
                Lc_TotalTributos_String = Lc_TotalTributos_String.Replace(".", "").Replace(",", ".")
                Texto += "<vTotTrib>" & Lc_TotalTributos_String & "</vTotTrib>"
                Texto += "</ICMSTot>"
            End If

            ' Written only when at least one item is a service, after ICMSTot when both exist.
            If Lc_Servico = True Then
                Texto += "<ISSQNtot>"
                Texto += "<vServ>" & Utilitarios.AcertarNumero(LcTotal_Servico, 2).Replace(",", ".") & "</vServ>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalBaseCalculoISS, 2).Replace(",", ".") & "</vBC>"
                Texto += "<vISS>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalISS, 2) & "</vISS>"
                ' Unlike Grupo_W01, zero service PIS and COFINS are left out rather than written
                ' as 0.00.
                If Lc_Total_Pis_Servico > 0 Then
                    Texto += "<vPIS>" & Utilitarios.AcertarNumero(Lc_Total_Pis_Servico, 2).Replace(",", ".") & "</vPIS>"
                End If
                If Lc_Total_Cofins_Servico > 0 Then
                    Texto += "<vCOFINS>" & Utilitarios.AcertarNumero(Lc_Total_Cofins_Servico, 2).Replace(",", ".") & "</vCOFINS>"
                End If
                ' DataEmissao must convert with CDate; if it fails, the catch below runs and
                ' <total> is never closed.
                Texto += "<dCompet>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "</dCompet>"
                Texto += "</ISSQNtot>"
            End If

            ' This runs after ICMSTot and ISSQNtot, so moving the call changes the order of
            ' elements inside <total>. Gerar_Total_Reforma checks the same flag again, so calling
            ' it elsewhere has no effect when the flag is off.
            If Declaracoes.ListaEmitente(0).UsarReformaTributaria Then
                Gerar_Total_Reforma()
            End If
            Texto += "</total>"
        Catch ex As Exception
            ' Nothing is rethrown, so Texto keeps everything appended before the failure,
            ' including an unclosed <total>, and the caller is told only through the event.
            Dim erro = New DecisaoControleErros.ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_W")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Reads class-level running totals for IS, IBS (state and municipal) and CBS and writes ISTot,
    ''' IBSCBSTot and vNFTot. Grupo_W calls it before closing &lt;/total&gt;, so these elements land
    ''' inside &lt;total&gt; after ICMSTot and ISSQNtot.
    ''' </summary>
    Private Sub Gerar_Total_Reforma()
        Try
            If Declaracoes.ListaEmitente(0).UsarReformaTributaria Then
                Dim Lc_ValorTotal_NFe As Decimal
                Lc_ValorTotal_NFe = Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal

                ' ISTot is written only for a positive IS total; zero or negative leaves it out
                ' entirely.
                If Lc_ValorTotal_IS > 0 Then
                    Texto += String.Format("<ISTot>
                       <vIS>{0}</vIS>
                    </ISTot>", Utilitarios.AcertarNumero(CType(Lc_ValorTotal_IS.ToString(), Decimal), 2).Replace(",", "."))
                End If

                ' The literal's line breaks and indentation become part of Texto. Every value goes
                ' through ToString, back to Decimal, then AcertarNumero with two places and a
                ' comma-to-point swap. vIBS is the state plus municipal IBS, so 10.50 and 2.25
                ' give 12.75. Presumed credit and every gMono field are fixed zeros, and vNFTot
                ' repeats TotalNotaFiscal.
                Texto += String.Format("<IBSCBSTot>
                            <vBCIBSCBS>{0}</vBCIBSCBS>
                            <gIBS>
                                <gIBSUF>
                                    <vDif>{1}</vDif>
                                    <vDevTrib>{2}</vDevTrib>
                                    <vIBSUF>{3}</vIBSUF>
                                </gIBSUF>
                                <gIBSMun>
                                    <vDif>{4}</vDif>
                                    <vDevTrib>{5}</vDevTrib>
                                    <vIBSMun>{6}</vIBSMun>
                                </gIBSMun>
                                <vIBS>{7}</vIBS>
                                <vCredPres>0</vCredPres>
                                <vCredPresCondSus>0</vCredPresCondSus>
                            </gIBS>
                            <gCBS>
                               <vDif>{8}</vDif>
                               <vDevTrib>{9}</vDevTrib>
                               <vCBS>{10}</vCBS>
                                <vCredPres>0</vCredPres>
                                <vCredPresCondSus>0</vCredPresCondSus>
                            </gCBS>
                            <gMono>
                               <vIBSMono>0</vIBSMono>
                               <vCBSMono>0</vCBSMono>
                               <vIBSMonoReten>0</vIBSMonoReten>
                               <vCBSMonoReten>0</vCBSMonoReten>
                               <vIBSMonoRet>0</vIBSMonoRet>
                               <vCBSMonoRet>0</vCBSMonoRet>
                            </gMono>
                        </IBSCBSTot>
                <vNFTot>{11}</vNFTot>", Utilitarios.AcertarNumero(CType(Lc_ValorBase_IBS_CBS_Total.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_Diferimento_IBS.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_Devolucao_IBS.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_IBS.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_Diferimento_Mun.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_Devolucao_Mun.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_IBS_Mun.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType((Lc_ValorTotal_IBS + Lc_ValorTotal_IBS_Mun).ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_Diferimento_CBS.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_Devolucao_CBS.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_CBS.ToString(), Decimal), 2).Replace(",", "."),
                                                                             Utilitarios.AcertarNumero(CType(Lc_ValorTotal_NFe.ToString(), Decimal), 2).Replace(",", "."))
            End If
        Catch ex As Exception
            ' As in Grupo_W, failure is only logged and reported; a half-written IBSCBSTot is not
            ' possible because each Format result is appended whole.
            Dim erro = New DecisaoControleErros.ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gerar_Total_Reforma")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes only an ISSQNtot element, with no &lt;total&gt; wrapper, so the caller must place it
    ''' where it belongs in Texto. Service PIS and COFINS are always written, even at zero, and
    ''' deductions, discounts, retained ISS and cRegTrib are fixed values.
    ''' </summary>
    Private Sub Grupo_W01(ByVal LcTotal_Servico As Decimal)

        Try
            Dim Lc_TotalIPIDevolucao As String = Utilitarios.AcertarNumero(SomaTotalIPIDevolucao, 2)
            Dim Lc_Total_Pis_Servico As Decimal = 0
            Dim Lc_Total_Cofins_Servico As Decimal = 0
            Dim Lc_Valor_Total As String = ""

            ' Same per-item summing as Grupo_W, but product items are skipped entirely.
            For item = 0 To Dados_Nfe.Produtos.Count - 1
                If Dados_Nfe.Produtos(item).Servico = True Then
                    Lc_Valor_Total = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(item).Cofins.ValorCofins, 2)
                    Lc_Total_Cofins_Servico += CDec(Lc_Valor_Total.Replace(".", ","))
                    Lc_Valor_Total = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(item).PIS.ValorPis, 2)
                    Lc_Total_Pis_Servico += CDec(Lc_Valor_Total.Replace(".", ","))
                End If
            Next

            ' Appended directly to Texto at its current end.
            Texto += "<ISSQNtot>"
            ' vServ comes from the parameter here, as in Grupo_W.
            Texto += "<vServ>" & Utilitarios.AcertarNumero(LcTotal_Servico, 2).Replace(",", ".") & "</vServ>"
            Texto += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalBaseCalculoISS, 2).Replace(",", ".") & "</vBC>"
            Texto += "<vISS>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalISS, 2) & "</vISS>"
            ' Written even when zero, unlike the ISSQNtot block in Grupo_W.
            Texto += "<vPIS>" & Utilitarios.AcertarNumero(Lc_Total_Pis_Servico, 2).Replace(",", ".") & "</vPIS>"
            Texto += "<vCOFINS>" & Utilitarios.AcertarNumero(Lc_Total_Cofins_Servico, 2).Replace(",", ".") & "</vCOFINS>"
            Texto += "<dCompet>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "</dCompet>"
            ' These fields carry constants and are not taken from Dados_Nfe.
            Texto += "<vDeducao>0.00</vDeducao>"
            Texto += "<vOutro>0.00</vOutro>"
            Texto += "<vDescIncond>0.00</vDescIncond>"
            Texto += "<vDescCond>0.00</vDescCond>"
            Texto += "<vISSRet>0.00</vISSRet>"
            Texto += "<cRegTrib>6</cRegTrib>"
            Texto += "</ISSQNtot>"
        Catch ex As Exception
            Dim erro = New DecisaoControleErros.ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_W")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Decides whether the interstate branch in Grupo_W applies. The recipient counts as 1 when
    ''' TipoContribuinte is 1, or when it is some other value besides 9 and an IE is present;
    ''' otherwise it counts as 9. Any exception, such as a non-numeric code, makes the result False.
    ''' </summary>
    Private Function InformaSTDestino() As Boolean
        Dim Lc_Ok As Boolean = False
        Try
            Dim Destino As Integer
            Dim Finalidade As Integer
            Dim ConsumidorFinal As Integer
            ' Starts at 9, so a missing recipient is treated the same as TipoContribuinte 9.
            Dim contribuinteDestino As Integer = 9
            Destino = CInt(Dados_Nfe.DestinoOperacao)
            Finalidade = CInt(Dados_Nfe.FinalidadeEmissao)
            ConsumidorFinal = CInt(Dados_Nfe.ConsumidorFinal)
            If Dados_Nfe.Destinatario IsNot Nothing Then
                If Dados_Nfe.Destinatario.TipoContribuinte = 1 Then
                    contribuinteDestino = 1
                ElseIf Dados_Nfe.Destinatario.TipoContribuinte <> 1 And Dados_Nfe.Destinatario.TipoContribuinte <> 9 Then
                    If Dados_Nfe.Destinatario.InscricaoEstadual.Length > 0 Then
                        contribuinteDestino = 1
                    Else
                        contribuinteDestino = 9
                    End If
                End If
            End If
            ' True only for a final consumer in an operation with Destino 2 and Finalidade 1 when
            ' the recipient counts as 9. A recipient with TipoContribuinte 9, or no recipient
            ' at all, keeps the default of 9.
            If ConsumidorFinal = 1 And Destino = 2 And Finalidade = 1 And contribuinteDestino = 9 Then
                Lc_Ok = True
            Else
                Lc_Ok = False
            End If

        Catch ex As Exception
            Dim erro = New DecisaoControleErros.ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "InformaSTDestino")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try

        ' Lc_Ok is still False here if an exception occurred, so a failure never enables the
        ' interstate branch.
        Return Lc_Ok
    End Function

    ''' <summary>
    ''' Writes &lt;transp&gt; from Dados_Nfe.Transporte: the freight mode always, then carrier,
    ''' vehicle and volume blocks each only when their key field has content.
    ''' </summary>
    Private Sub Grupo_X()
        Try
            Dim Lc_EmitenteCPF_CNPJ As String = ""
            Dim Lc_ModFrete As String
            ' Written exactly as stored, with no escaping or validation.
            Lc_ModFrete = Dados_Nfe.Transporte.Modalidade

            Texto += "<transp>"
            Texto += "<modFrete>" & Lc_ModFrete & "</modFrete>"
            ' The carrier block needs a non-empty name; without one, no CNPJ or CPF is written
            ' even if present.
            If Dados_Nfe.Transporte.Nome IsNot Nothing Then
                If Dados_Nfe.Transporte.Nome.Length > 0 Then
                    Lc_EmitenteCPF_CNPJ = Dados_Nfe.Transporte.CNPJ
                    Texto += "<transporta>"
                    ' The document's length picks the branch: more than 11 characters (14 for a
                    ' CNPJ) gives CNPJ plus IE; 11 or fewer gives CPF with no IE; an empty
                    ' document goes to the CPF branch but writes no CPF tag.
                    If Lc_EmitenteCPF_CNPJ.Length > 11 Then
                        If Lc_EmitenteCPF_CNPJ.Length > 0 Then
                            Texto += "<CNPJ>" & Lc_EmitenteCPF_CNPJ & "</CNPJ>"
                        End If
                        If Dados_Nfe.Transporte.Nome.Length > 0 Then
                            Texto += "<xNome>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Nome) & "</xNome>"
                        End If
                        If Dados_Nfe.Transporte.IE.Length > 0 Then
                            Texto += "<IE>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.IE) & "</IE>"
                        End If
                        If Dados_Nfe.Transporte.Endereco.Length > 0 Then
                            Texto += "<xEnder>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Endereco) & "</xEnder>"
                        End If
                        If Dados_Nfe.Transporte.Cidade.Length > 0 Then
                            Texto += "<xMun>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Cidade) & "</xMun>"
                        End If
                        If Dados_Nfe.Transporte.Estado.Length > 0 Then
                            Texto += "<UF>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Estado) & "</UF>"
                        End If
                    Else
                        If Lc_EmitenteCPF_CNPJ.Length > 0 Then
                            Texto += "<CPF>" & Lc_EmitenteCPF_CNPJ & "</CPF>"
                        End If
                        If Dados_Nfe.Transporte.Nome.Length > 0 Then
                            Texto += "<xNome>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Nome) & "</xNome>"
                        End If
                        If Dados_Nfe.Transporte.Endereco.Length > 0 Then
                            Texto += "<xEnder>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Endereco) & "</xEnder>"
                        End If
                        If Dados_Nfe.Transporte.Cidade.Length > 0 Then
                            Texto += "<xMun>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Cidade) & "</xMun>"
                        End If
                        If Dados_Nfe.Transporte.Estado.Length > 0 Then
                            Texto += "<UF>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Estado) & "</UF>"
                        End If
                    End If
                    Texto += "</transporta>"
                End If
            End If
            ' The vehicle block needs a plate that still has characters after hyphens and spaces
            ' are removed, so "- " alone does not produce it.
            If Dados_Nfe.Transporte.Veiculo.Placa.Replace("-", "").Replace(" ", "").Length > 0 Then

                Texto += "<veicTransp>"

                If Dados_Nfe.Transporte.Veiculo.Placa.Length > 0 Then
                    ' Only hyphens are stripped from the written plate; inner spaces stay.
                    Texto += "<placa>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Veiculo.Placa.Replace("-", "")) & "</placa>"
                End If
                If Dados_Nfe.Transporte.Veiculo.Estado.Length > 0 Then
                    Texto += "<UF>" & Dados_Nfe.Transporte.Veiculo.Estado & "</UF>"
                End If
                If Dados_Nfe.Transporte.Veiculo.RNTC.Length > 0 Then
                    Texto += "<RNTC>" & Dados_Nfe.Transporte.Veiculo.RNTC & "</RNTC>"
                End If
                Texto += "</veicTransp>"
            End If
            ' The volume block depends only on a positive quantity; weights, brand or number alone
            ' do not produce it.
            If Dados_Nfe.Transporte.Volume.Quantidade_Volume > 0 Then

                ' When only one weight is known it is copied into the other, and this changes
                ' Dados_Nfe itself, so later readers see the filled value: net 12.5 with gross 0
                ' leaves both at 12.5.
                If Dados_Nfe.Transporte.Volume.Peso_Bruto = 0 And Dados_Nfe.Transporte.Volume.Peso_Liquido > 0 Then
                    Dados_Nfe.Transporte.Volume.Peso_Bruto = Dados_Nfe.Transporte.Volume.Peso_Liquido
                End If

                If Dados_Nfe.Transporte.Volume.Peso_Liquido = 0 And Dados_Nfe.Transporte.Volume.Peso_Bruto > 0 Then
                    Dados_Nfe.Transporte.Volume.Peso_Liquido = Dados_Nfe.Transporte.Volume.Peso_Bruto
                End If

                Texto += "<vol>"
                ' Always true inside this block; esp is written even when Especie is empty.
                If Dados_Nfe.Transporte.Volume.Quantidade_Volume > 0 Then
                    Texto += "<qVol>" & Utilitarios.AcertarNumero(Dados_Nfe.Transporte.Volume.Quantidade_Volume, 0) & "</qVol>"
                    Texto += "<esp>" & Dados_Nfe.Transporte.Volume.Especie & "</esp>"
                End If
                If Dados_Nfe.Transporte.Volume.Marca.Length > 0 Then
                    Texto += "<marca>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Transporte.Volume.Marca) & "</marca>"
                End If
                If Dados_Nfe.Transporte.Volume.Numero_do_Volume.Length > 0 Then
                    Texto += "<nVol>" & Dados_Nfe.Transporte.Volume.Numero_do_Volume & "</nVol>"
                End If
                If Dados_Nfe.Transporte.Volume.Peso_Liquido > 0 Then
                    ' Weights use three places and quantity none; a weight of zero is left out.
                    Texto += "<pesoL>" & Utilitarios.AcertarNumero(Dados_Nfe.Transporte.Volume.Peso_Liquido, 3) & "</pesoL>"
                End If
                If Dados_Nfe.Transporte.Volume.Peso_Bruto > 0 Then
                    Texto += "<pesoB>" & Utilitarios.AcertarNumero(Dados_Nfe.Transporte.Volume.Peso_Bruto, 3) & "</pesoB>"
                End If
                Texto += "</vol>"
            End If
            Texto += "</transp>"
        Catch ex As Exception
            ' The same catch as the other methods: whatever part of <transp> was appended stays in
            ' Texto without its closing tag.
            Dim erro = New DecisaoControleErros.ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_X")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub


End Class
