' Builds the totals and transport sections of an NF-e XML document by appending tags to the shared
' Texto string, using values read from Dados_Nfe. Grupo_W sorts each item's PIS and COFINS into
' goods or services and writes ICMSTot and/or ISSQNtot inside <total>. Grupo_W01 writes only the
' ISSQNtot block. Grupo_W calls InformaSTDestino to choose between the interstate destination
' totals from Tota_ST_InsterEstadual and a plain zero vFCP, and takes aggregated item values from
' SomaTotalIPIDevolucao and CalculaTotalTributos. Grupo_X writes <transp> and can change the
' volume weights stored in Dados_Nfe, and every method logs exceptions through ControleErro and
' raises ErroOcorrido instead of rethrowing.
Imports DecisaoControleErros
Imports BeltaRex
Partial Friend Class GerarXML

    ''' <summary>
    ''' The goods and services totals come from the caller and go straight into vProd and vServ.
    ''' Each item's PIS and COFINS is rounded to 2 places by AcertarNumero, then added to the goods
    ''' or the services sum according to its Servico flag. With an empty item list neither flag is
    ''' set, so only an empty &lt;total&gt;&lt;/total&gt; is appended.
    ''' </summary>
    Private Sub Grupo_W(ByVal LCTotal_PRoduto As Decimal, ByVal LcTotal_Servico As Decimal)
        Try
            ' The IPI return total is formatted once, before any output, and is later written into
            ' vIPIDevol as formatted, with no comma-to-dot replacement.
            Dim Lc_ValorIpiDevalo As String = AcertarNumero(SomaTotalIPIDevolucao(), 2)
            Dim Lc_PisTotal As Decimal = 0
            Dim Lc_PisServicoTotal As Decimal = 0
            Dim Lc_CofinsTotal As Decimal = 0
            Dim Lc_CofinsServicoTotal As Decimal = 0
            Dim Lc_ValorString As String = ""
            Dim Lc_TotalProduto As Boolean = False
            Dim Lc_TotalSevico As Boolean = False
            For i = 0 To Dados_Nfe.Produtos.Count - 1
                If Dados_Nfe.Produtos(i).Servico = True Then
                    Lc_TotalSevico = True
                    Lc_ValorString = AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2)
                    ' The rounded string is turned back into a Decimal after swapping dot for
                    ' comma, so the parse relies on a culture whose decimal separator is a comma.
                    ' For example, "1.50" becomes "1,50" and adds 1.5.
                    Lc_CofinsServicoTotal = Lc_CofinsServicoTotal + CDec(Lc_ValorString.Replace(".", ","))
                    Lc_ValorString = AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2)
                    Lc_PisServicoTotal = Lc_PisServicoTotal + CDec(Lc_ValorString.Replace(".", ","))
                Else
                    Lc_TotalProduto = True
                    Lc_ValorString = AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2)
                    Lc_CofinsTotal = Lc_CofinsTotal + CDec(Lc_ValorString.Replace(".", ","))
                    Lc_ValorString = AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2)
                    Lc_PisTotal = Lc_PisTotal + CDec(Lc_ValorString.Replace(".", ","))
                End If
            Next
            Texto += "<total>"
            ' ICMSTot is written only when at least one item is not a service.
            If Lc_TotalProduto = True Then

                Texto += "<ICMSTot>"
                Texto += "<vBC>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalBaseCalculoIcms, 2).Replace(",", ".") & "</vBC>"
                Texto += "<vICMS>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalIcms, 2) & "</vICMS>"
                Texto += "<vICMSDeson>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalIcmsDesoneracao, 2) & "</vICMSDeson>"
                Dim LcTotalTributo As Decimal
                Dim LcTotalTributoString As String
                ' Only with CRT above 1 and a qualifying interstate sale are the vFCPUFDest,
                ' vICMSUFDest and vICMSUFRemet tags inserted here, followed by their own vFCP.
                ' Every other case, including CRT 1, gets a single vFCP of 0.00. Either way the
                ' tags land between vICMSDeson and vBCST, and that order is kept.
                If Lc_CRT > 1 Then
                    If InformaSTDestino() = True Then
                        Tota_ST_InsterEstadual()
                    Else
                        Texto += "<vFCP>" & AcertarNumero(0, 2) & "</vFCP>"
                    End If
                Else
                    Texto += "<vFCP>" & AcertarNumero(0, 2) & "</vFCP>"
                End If
                Texto += "<vBCST>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalBaseCalculoIcmsST, 2).Replace(",", ".") & "</vBCST>"
                Texto += "<vST>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalValorIcmsST, 2).Replace(",", ".") & "</vST>"
                ' vFCPST and vII are always written as fixed zeros, whatever the items carry.
                Texto += "<vFCPST>0.00</vFCPST>"
                Texto += "<vFCPSTRet>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalFCPSTRetido, 2) & "</vFCPSTRet>"
                Texto += "<vProd>" & AcertarNumero(LCTotal_PRoduto, 2).Replace(",", ".") & "</vProd>"
                Texto += "<vFrete>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalFrete, 2).Replace(",", ".") & "</vFrete>"
                Texto += "<vSeg>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalSeguro, 2).Replace(",", ".") & "</vSeg>"
                Texto += "<vDesc>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalDesconto, 2).Replace(",", ".") & "</vDesc>"
                Texto += "<vII>0.00</vII>"
                Texto += "<vIPI>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalIPI, 2).Replace(",", ".") & "</vIPI>"
                Texto += "<vIPIDevol>" & Lc_ValorIpiDevalo & "</vIPIDevol>"
                Texto += "<vPIS>" & AcertarNumero(Lc_PisTotal, 2).Replace(",", ".") & "</vPIS>"
                Texto += "<vCOFINS>" & AcertarNumero(Lc_CofinsTotal, 2).Replace(",", ".") & "</vCOFINS>"
                Texto += "<vOutro>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalOutros, 2).Replace(",", ".") & "</vOutro>"
                Texto += "<vNF>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal, 2).Replace(",", ".") & "</vNF>"
                ' FormatNumber yields a culture-formatted string with grouping, so dots are
                ' removed and the comma becomes the decimal point. With dot grouping and comma
                ' decimals, 1234.5 becomes "1.234,50" and then "1234.50".
                LcTotalTributo = CalculaTotalTributos()
                LcTotalTributoString = LcTotalTributo.ToString
                LcTotalTributoString = FormatNumber(LcTotalTributoString, 2)
                LcTotalTributoString = LcTotalTributoString.Replace(".", "").Replace(",", ".")
                Texto += "<vTotTrib>" & LcTotalTributoString & "</vTotTrib>"
                Texto += "</ICMSTot>"
            End If
            ' ISSQNtot appears only when some item is a service. Inside it, vPIS and vCOFINS are
            ' left out when their service sums are zero.
            If Lc_TotalSevico = True Then
                Texto += "<ISSQNtot>"
                Texto += "<vServ>" & AcertarNumero(LcTotal_Servico, 2).Replace(",", ".") & "</vServ>"
                Texto += "<vBC>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalBaseCalculoISS, 2).Replace(",", ".") & "</vBC>"
                Texto += "<vISS>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalISS, 2) & "</vISS>"
                If Lc_PisServicoTotal > 0 Then
                    Texto += "<vPIS>" & AcertarNumero(Lc_PisServicoTotal, 2).Replace(",", ".") & "</vPIS>"
                End If
                If Lc_CofinsServicoTotal > 0 Then
                    Texto += "<vCOFINS>" & AcertarNumero(Lc_CofinsServicoTotal, 2).Replace(",", ".") & "</vCOFINS>"
                End If
                ' The competence date is the emission date parsed by CDate and written as
                ' yyyy-MM-dd. A value CDate cannot parse throws and ends in the Catch below.
                Texto += "<dCompet>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "</dCompet>"
                Texto += "</ISSQNtot>"
            End If
            Texto += "</total>"
        Catch ex As Exception
            Dim objErr As New ControleErro
            objErr.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_W")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes an ISSQNtot block for service items only. Unlike Grupo_W, it always emits vPIS and
    ''' vCOFINS, even at zero, and adds fixed zero deduction, discount and retention tags with
    ''' cRegTrib 6. Service PIS and COFINS are summed from the same 2-place rounded strings, so the
    ''' same comma-decimal parsing rule holds.
    ''' </summary>
    Private Sub Grupo_W01(ByVal LcTotal_Servico As Decimal)
        Try
            Dim Lc_ValorIpiDevalo As String = AcertarNumero(SomaTotalIPIDevolucao(), 2)
            Dim Lc_PisServicoTotal As Decimal = 0
            Dim Lc_CofinsServicoTotal As Decimal = 0
            Dim Lc_ValorString As String = ""
            For i = 0 To Dados_Nfe.Produtos.Count - 1
                If Dados_Nfe.Produtos(i).Servico = True Then
                    Lc_ValorString = AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2)
                    Lc_CofinsServicoTotal = Lc_CofinsServicoTotal + CDec(Lc_ValorString.Replace(".", ","))
                    Lc_ValorString = AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2)
                    Lc_PisServicoTotal = Lc_PisServicoTotal + CDec(Lc_ValorString.Replace(".", ","))
                End If
            Next
            Texto += "<ISSQNtot>"
            Texto += "<vServ>" & AcertarNumero(LcTotal_Servico, 2).Replace(",", ".") & "</vServ>"
            Texto += "<vBC>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalBaseCalculoISS, 2).Replace(",", ".") & "</vBC>"
            Texto += "<vISS>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalISS, 2) & "</vISS>"
            Texto += "<vPIS>" & AcertarNumero(Lc_PisServicoTotal, 2).Replace(",", ".") & "</vPIS>"
            Texto += "<vCOFINS>" & AcertarNumero(Lc_CofinsServicoTotal, 2).Replace(",", ".") & "</vCOFINS>"
            Texto += "<dCompet>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "</dCompet>"
            Texto += "<vDeducao>0.00</vDeducao>"
            Texto += "<vOutro>0.00</vOutro>"
            Texto += "<vDescIncond>0.00</vDescIncond>"
            Texto += "<vDescCond>0.00</vDescCond>"
            Texto += "<vISSRet>0.00</vISSRet>"
            Texto += "<cRegTrib>6</cRegTrib>"
            Texto += "</ISSQNtot>"
        Catch ex As Exception
            Dim objErr As New ControleErro
            objErr.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_W")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when ConsumidorFinal is 1, DestinoOperacao is 2, FinalidadeEmissao is 1
    ''' and the contributor code is 9. If an exception is logged, the function still returns False.
    ''' </summary>
    Private Function InformaSTDestino() As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim LcDestino As Integer = CInt(Dados_Nfe.DestinoOperacao)
            Dim Lc_Finalidade As Integer = CInt(Dados_Nfe.FinalidadeEmissao)
            Dim LcConsumidor As Integer = CInt(Dados_Nfe.ConsumidorFinal)
            ' The contributor code starts at 9 and stays 9 when there is no recipient or the
            ' recipient's TipoContribuinte is 1 or 9.
            Dim Lc_Contribuinte As Integer = 9 ' não contribuinte com ie isento
            If Dados_Nfe.Destinatario IsNot Nothing Then
                ' VB's And evaluates both comparisons. For a recipient whose TipoContribuinte is
                ' 2, a non-empty InscricaoEstadual gives code 1, so the function returns False,
                ' while an empty one keeps 9. A Nothing InscricaoEstadual throws and ends with
                ' False.
                If Dados_Nfe.Destinatario.TipoContribuinte <> 1 And Dados_Nfe.Destinatario.TipoContribuinte <> 9 Then
                    If Dados_Nfe.Destinatario.InscricaoEstadual.Length > 0 Then
                        Lc_Contribuinte = 1
                    Else
                        Lc_Contribuinte = 9
                    End If
                End If
            End If
            If LcConsumidor = 1 And LcDestino = 2 And Lc_Finalidade = 1 And Lc_Contribuinte = 9 Then
                Retorno = True
            Else
                Retorno = False
            End If
        Catch ex As Exception
            Dim objErr As New ControleErro
            objErr.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "InformaSTDestino")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Writes the &lt;transp&gt; group. modFrete is copied as stored. The carrier block appears
    ''' only when the carrier name is neither Nothing nor empty, the vehicle block only when the
    ''' plate has content, and the volume block only when the quantity is positive.
    ''' </summary>
    Private Sub Grupo_X()
        Try
            Dim Documento As String = ""
            Dim Lc_Modalidade As String = Dados_Nfe.Transporte.Modalidade
            Texto += "<transp>"
            Texto += "<modFrete>" & Lc_Modalidade & "</modFrete>"
            If Dados_Nfe.Transporte.Nome IsNot Nothing Then
                If Dados_Nfe.Transporte.Nome.Length > 0 Then
                    Documento = Dados_Nfe.Transporte.CNPJ
                    Texto += "<transporta>"
                    ' The document's length decides its kind. More than 11 characters is written
                    ' as CNPJ and adds the IE tag, while 11 or fewer is written as CPF and never
                    ' writes IE. For example, a 14-character value takes the CNPJ branch.
                    If Documento.Length > 11 Then
                        If Documento.Length > 0 Then
                            Texto += "<CNPJ>" & Documento & "</CNPJ>"
                        End If
                        If Dados_Nfe.Transporte.Nome.Length > 0 Then
                            Texto += "<xNome>" & AcertaLetraScape(Dados_Nfe.Transporte.Nome) & "</xNome>"
                        End If
                        If Dados_Nfe.Transporte.IE.Length > 0 Then
                            Texto += "<IE>" & AcertaLetraScape(Dados_Nfe.Transporte.IE) & "</IE>"
                        End If
                        If Dados_Nfe.Transporte.Endereco.Length > 0 Then
                            Texto += "<xEnder>" & AcertaLetraScape(Dados_Nfe.Transporte.Endereco) & "</xEnder>"
                        End If
                        If Dados_Nfe.Transporte.Cidade.Length > 0 Then
                            Texto += "<xMun>" & AcertaLetraScape(Dados_Nfe.Transporte.Cidade) & "</xMun>"
                        End If
                        If Dados_Nfe.Transporte.Estado.Length > 0 Then
                            Texto += "<UF>" & AcertaLetraScape(Dados_Nfe.Transporte.Estado) & "</UF>"
                        End If
                    Else
                        ' In the CPF branch an empty document writes no identification tag, and
                        ' the name, address, city and state are still written when present.
                        If Documento.Length > 0 Then
                            Texto += "<CPF>" & Documento & "</CPF>"
                        End If
                        If Dados_Nfe.Transporte.Nome.Length > 0 Then
                            Texto += "<xNome>" & AcertaLetraScape(Dados_Nfe.Transporte.Nome) & "</xNome>"
                        End If
                        If Dados_Nfe.Transporte.Endereco.Length > 0 Then
                            Texto += "<xEnder>" & AcertaLetraScape(Dados_Nfe.Transporte.Endereco) & "</xEnder>"
                        End If
                        If Dados_Nfe.Transporte.Cidade.Length > 0 Then
                            Texto += "<xMun>" & AcertaLetraScape(Dados_Nfe.Transporte.Cidade) & "</xMun>"
                        End If
                        If Dados_Nfe.Transporte.Estado.Length > 0 Then
                            Texto += "<UF>" & AcertaLetraScape(Dados_Nfe.Transporte.Estado) & "</UF>"
                        End If
                    End If
                    Texto += "</transporta>"
                End If
            End If
            ' Hyphens and spaces are stripped only for this emptiness test. The written plate
            ' removes hyphens but keeps spaces, so a plate of "-" alone produces no vehicle block.
            If Dados_Nfe.Transporte.Veiculo.Placa.Replace("-", "").Replace(" ", "").Length > 0 Then
                Texto += "<veicTransp>"
                If Dados_Nfe.Transporte.Veiculo.Placa.Length > 0 Then
                    Texto += "<placa>" & AcertaLetraScape(Dados_Nfe.Transporte.Veiculo.Placa.Replace("-", "")) & "</placa>"
                End If
                If Dados_Nfe.Transporte.Veiculo.Estado.Length > 0 Then
                    ' The vehicle UF and RNTC are written without AcertaLetraScape, unlike the
                    ' plate.
                    Texto += "<UF>" & Dados_Nfe.Transporte.Veiculo.Estado & "</UF>"
                End If
                If Dados_Nfe.Transporte.Veiculo.RNTC.Length > 0 Then
                    Texto += "<RNTC>" & Dados_Nfe.Transporte.Veiculo.RNTC & "</RNTC>"
                End If
                Texto += "</veicTransp>"
            End If

            ' Before writing, a missing weight is filled from the other one, and the change is
            ' stored back into Dados_Nfe, so later readers see the filled values. For example,
            ' Peso_Bruto 0 with Peso_Liquido 12.5 leaves both at 12.5.
            If Dados_Nfe.Transporte.Volume.Quantidade_Volume > 0 Then
                If Dados_Nfe.Transporte.Volume.Peso_Bruto = 0 And Dados_Nfe.Transporte.Volume.Peso_Liquido > 0 Then
                    Dados_Nfe.Transporte.Volume.Peso_Bruto = Dados_Nfe.Transporte.Volume.Peso_Liquido
                End If
                If Dados_Nfe.Transporte.Volume.Peso_Liquido = 0 And Dados_Nfe.Transporte.Volume.Peso_Bruto > 0 Then
                    Dados_Nfe.Transporte.Volume.Peso_Liquido = Dados_Nfe.Transporte.Volume.Peso_Bruto
                End If
                Texto += "<vol>"
                If Dados_Nfe.Transporte.Volume.Quantidade_Volume > 0 Then
                    ' The quantity is formatted with 0 decimals. esp is written even when Especie
                    ' is empty, and esp and nVol are not passed through AcertaLetraScape.
                    Texto += "<qVol>" & AcertarNumero(Dados_Nfe.Transporte.Volume.Quantidade_Volume, 0) & "</qVol>"
                    Texto += "<esp>" & Dados_Nfe.Transporte.Volume.Especie & "</esp>"
                End If
                If Dados_Nfe.Transporte.Volume.Marca.Length > 0 Then
                    Texto += "<marca>" & AcertaLetraScape(Dados_Nfe.Transporte.Volume.Marca) & "</marca>"
                End If
                If Dados_Nfe.Transporte.Volume.Numero_do_Volume.Length > 0 Then
                    Texto += "<nVol>" & Dados_Nfe.Transporte.Volume.Numero_do_Volume & "</nVol>"
                End If
                ' Weights are written with 3 decimals, and a weight that is still zero after the
                ' fill-in above is omitted.
                If Dados_Nfe.Transporte.Volume.Peso_Liquido > 0 Then
                    Texto += "<pesoL>" & AcertarNumero(Dados_Nfe.Transporte.Volume.Peso_Liquido, 3) & "</pesoL>"
                End If
                If Dados_Nfe.Transporte.Volume.Peso_Bruto > 0 Then
                    Texto += "<pesoB>" & AcertarNumero(Dados_Nfe.Transporte.Volume.Peso_Bruto, 3) & "</pesoB>"
                End If
                Texto += "</vol>"
            End If
            Texto += "</transp>"
        Catch ex As Exception
            Dim objErr As New ControleErro
            objErr.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_X")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sums per item the FCP, the destination-state ICMS and the origin-state ICMS. Each value is
    ''' rounded to 2 places away from zero before it is added, so the total matches the item-level
    ''' figures. For example, two items of 0.125 give 0.13 + 0.13 = 0.26 rather than 0.25.
    ''' </summary>
    Private Sub Tota_ST_InsterEstadual()
        Try
            Dim Lc_TotalFCPUFDest As Decimal = 0
            Dim Lc_ValorICMSUFDestino As Decimal = 0
            Dim Lc_Icms As Decimal = 0
            For i = 0 To Dados_Nfe.Produtos.Count - 1
                Lc_TotalFCPUFDest += Math.Round(Dados_Nfe.Produtos(i).ICMS.ValorFCP, 2, MidpointRounding.AwayFromZero)
                Lc_ValorICMSUFDestino += Math.Round(Dados_Nfe.Produtos(i).ICMS.ValorIcmsUFDestino, 2, MidpointRounding.AwayFromZero)
                Lc_Icms += Math.Round(Dados_Nfe.Produtos(i).ICMS.ValorIcmsUFRemetente, 2, MidpointRounding.AwayFromZero)
            Next
            Texto += "<vFCPUFDest>" & AcertarNumero(Lc_TotalFCPUFDest, 2).ToString.Replace(",", ".") & "</vFCPUFDest>"
            Texto += "<vICMSUFDest>" & AcertarNumero(Lc_ValorICMSUFDestino, 2).ToString.Replace(",", ".") & "</vICMSUFDest>"
            Texto += "<vICMSUFRemet>" & AcertarNumero(Lc_Icms, 2).ToString.Replace(",", ".") & "</vICMSUFRemet>"
            ' Because this method is called in place of the plain vFCP tag, it must write vFCP
            ' itself so that ICMSTot still contains one.
            Texto += "<vFCP>0</vFCP>" ''crt 3 não informa Totalização FCP com difal
        Catch ex As Exception
            Dim objErr As New ControleErro
            objErr.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Tota_ST_InsterEstadual")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Adds each item's TotalTributo after FormatNumber rounds it to 2 places. The string returned
    ''' is implicitly converted back to Decimal under the current culture. If an exception is
    ''' logged, the sum reached so far is returned.
    ''' </summary>
    Function CalculaTotalTributos() As Decimal
        Dim ValorRetorno As Decimal = 0
        Try
            For i = 0 To Dados_Nfe.Produtos.Count - 1
                ValorRetorno = ValorRetorno + FormatNumber(Dados_Nfe.Produtos(i).TotalTributo, 2)
            Next
        Catch ex As Exception
            Dim objErr As New ControleErro
            objErr.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "CalculaTotalTributos")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return ValorRetorno
    End Function
    ''' <summary>
    ''' Adds only the items whose ValorIPIDevolucao passes IsNumeric, so non-numeric entries count
    ''' as zero. If an exception is logged, the partial sum is returned.
    ''' </summary>
    Function SomaTotalIPIDevolucao() As Decimal
        Dim ValorRetorno As Decimal = 0
        Try
            For i = 0 To Dados_Nfe.Produtos.Count - 1
                If IsNumeric(Dados_Nfe.Produtos(i).ValorIPIDevolucao) Then
                    ValorRetorno = ValorRetorno + Dados_Nfe.Produtos(i).ValorIPIDevolucao
                End If
            Next
        Catch ex As Exception
            Dim objErr As New ControleErro
            objErr.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "SomaTotalIPIDevolucao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return ValorRetorno
    End Function

End Class
