' Builds pieces of an NF-e/NFC-e XML document by appending tag strings to the shared Texto field,
' with values read from Dados_Nfe. Nothing is closed or reordered afterwards, so the caller must
' call these methods in the element order the schema expects, and each method's output lands where
' Texto currently ends. On an exception every method logs through ControleErro and raises
' onAcao_GerarXML_NFCe with the message. The CST methods then rethrow, while the others return
' normally with whatever they had already appended or summed.
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.Xml
Imports DecisaoControleErros.ControleErro
Imports BeltaRex

Partial Friend Class GerarXML_NFCe

#Region "Metodos Auxiliares"
    ''' <summary>
    ''' Each product's FCP, destination ICMS and origin ICMS values are rounded to two places, half
    ''' away from zero, before being added, so each total is the sum of the rounded item values. For
    ''' example, two items of 0.125 give 0.13 + 0.13 = 0.26, where the unrounded sum is 0.25.
    ''' </summary>
    Private Sub Tota_ST_InsterEstadual()
        Try
            Dim VlrXProdIcmsFcpDestino As Decimal = 0.0
            Dim vIcmsUFDest As Decimal = 0.0
            Dim vIcmsUFRemet As Decimal = 0.0
            For I As Integer = 0 To Dados_Nfe.Produtos.Count - 1
                VlrXProdIcmsFcpDestino += Math.Round(Dados_Nfe.Produtos(I).ICMS.ValorFCP, 2, MidpointRounding.AwayFromZero)
                vIcmsUFDest += Math.Round(Dados_Nfe.Produtos(I).ICMS.ValorIcmsUFDestino, 2, MidpointRounding.AwayFromZero)
                vIcmsUFRemet += Math.Round(Dados_Nfe.Produtos(I).ICMS.ValorIcmsUFRemetente, 2, MidpointRounding.AwayFromZero)
            Next
            ' Any comma in the formatted number is replaced by a dot, so the written value uses a
            ' dot as decimal separator even when the formatted text has a comma.
            Texto &= "<vFCPUFDest>" & Utilitarios.AcertarNumero(VlrXProdIcmsFcpDestino, 2).ToString.Replace(",", ".") & "</vFCPUFDest>"
            Texto &= "<vICMSUFDest>" & Utilitarios.AcertarNumero(vIcmsUFDest, 2).ToString.Replace(",", ".") & "</vICMSUFDest>"
            Texto &= "<vICMSUFRemet>" & Utilitarios.AcertarNumero(vIcmsUFRemet, 2).ToString.Replace(",", ".") & "</vICMSUFRemet>"
            ' vFCP is always written as the literal 0; no product value feeds it here.
            Texto &= "<vFCP>0</vFCP>"
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "Tota_ST_InsterEstadual")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Each product's TotalTributo goes through FormatNumber with two decimals, which yields a
    ''' string rounded to two places, and that string is converted back to Decimal when added. If an
    ''' item fails, the function returns the total of the items already summed.
    ''' </summary>
    Private Function CalculaTotalTributos() As Decimal
        CalculaTotalTributos = 0.0D
        Try

            For i As Integer = 0 To Dados_Nfe.Produtos.Count - 1
                CalculaTotalTributos += FormatNumber(Dados_Nfe.Produtos(i).TotalTributo, 2)
            Next
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "CalculaTotalTributos")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Only values that IsNumeric accepts are added and other items are skipped silently; with no
    ''' products the result is 0.
    ''' </summary>
    Private Function SomaTotalIPIDevolucao() As Decimal
        SomaTotalIPIDevolucao = 0.0D
        Try

            For i As Integer = 0 To Dados_Nfe.Produtos.Count - 1
                If IsNumeric(Dados_Nfe.Produtos(i).ValorIPIDevolucao) Then
                    SomaTotalIPIDevolucao += Dados_Nfe.Produtos(i).ValorIPIDevolucao
                End If
            Next
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "SomaTotalIPIDevolucao")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Function
#End Region

#Region "Grapos de informação"
    ''' <summary>
    ''' Writes cobr only when Cobranca exists, its Duplicatas list is non-empty and Valor_Liquido is
    ''' greater than zero; in any other case Texto is left untouched.
    ''' </summary>
    Private Sub Grupo_Cobranca()
        Try
            If Dados_Nfe.Cobranca Is Nothing Then Exit Sub
            If Dados_Nfe.Cobranca.Duplicatas Is Nothing Then Exit Sub
            If Dados_Nfe.Cobranca.Duplicatas.Count = 0 Then Exit Sub

            If Dados_Nfe.Cobranca IsNot Nothing AndAlso Dados_Nfe.Cobranca.Valor_Liquido > 0 Then
                Texto &= "<cobr>"
                Texto &= "<fat>"
                Texto &= "<nFat>" & Dados_Nfe.Cobranca.Numero_Fatura & "</nFat>"
                Texto &= "<vOrig>" & Utilitarios.AcertarNumero(Dados_Nfe.Cobranca.Valor_Original_Fatura, 2) & "</vOrig>"
                Texto &= "<vDesc>" & Utilitarios.AcertarNumero(Dados_Nfe.Cobranca.Valor_Desconto, 2) & "</vDesc>"
                Texto &= "<vLiq>" & Utilitarios.AcertarNumero(Dados_Nfe.Cobranca.Valor_Liquido, 2) & "</vLiq>"
                Texto &= "</fat>"

                For I As Integer = 0 To Dados_Nfe.Cobranca.Duplicatas.Count - 1
                    Texto &= "<dup>"
                    ' nDup is the one-based position padded to three digits: index 0 gives "0001"
                    ' and then "001", and index 11 gives "00012" and then "012".
                    Texto &= "<nDup>" & Microsoft.VisualBasic.Right("000" & I + 1, 3) & "</nDup>"
                    ' Vencimento is converted with CDate, so it must hold a value CDate can read;
                    ' the date is then written as yyyy-MM-dd.
                    Texto &= "<dVenc>" & Format(CDate(Dados_Nfe.Cobranca.Duplicatas(I).Vencimento), "yyyy-MM-dd") & "</dVenc>"
                    Texto &= "<vDup>" & Utilitarios.AcertarNumero(Dados_Nfe.Cobranca.Duplicatas(I).Valor_Parcela, 2) & "</vDup>"
                    Texto &= "</dup>"
                Next
                Texto &= "</cobr>"
            End If


        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "Grupo_Cobranca")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' When FormaPagamento is 2, a single detPag with tPag 90 and vPag 0 is written. Otherwise one
    ''' detPag is written per InformacaoPagamento entry, and only when Cobranca is set.
    ''' </summary>
    Private Sub Grupo_Cobranca_400()
        Try
            If Dados_Nfe.FormaPagamento <> 2 Then
                If Not Dados_Nfe.Cobranca Is Nothing Then
                    Texto &= "<pag>"
                    Dim VlrTotalItensCobranca As Decimal = 0.0
                    For I As Integer = 0 To Dados_Nfe.Cobranca.InformacaoPagamento.Count - 1
                        ' Code "17" is rewritten as "99" inside Dados_Nfe itself, before tPag is
                        ' written, so the change stays for any later reader of this entry.
                        If Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento = "17" Then
                            Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento = "99"
                        End If
                        Texto &= "<detPag>"
                        ' indPag is written for every model except "65".
                        If Dados_Nfe.Modelo <> "65" Then
                            Texto &= "<indPag>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).indicador_Pagamento & "</indPag>"
                        End If
                        ' An empty payment code is stored back as "01" before tPag is written;
                        ' tPag takes at most the first two characters of the code.
                        If Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento.Length = 0 Then
                            Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento = "01"
                        End If
                        Texto &= "<tPag>" & Microsoft.VisualBasic.Left(Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento, 2) & "</tPag>"
                        Dim Meio_PAgamento = CInt(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left(Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento, 2), 2))

                        Texto &= "<vPag>" & Utilitarios.AcertarNumero(Dados_Nfe.Cobranca.InformacaoPagamento(I).Valor_Pagamento, 2) & "</vPag>"
                        ' The card group is added only for codes "03" and "04", and only when
                        ' Cartao_Credito is set; its CNPJ is written with dots, slashes and
                        ' hyphens removed.
                        If Microsoft.VisualBasic.Left(Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento, 2) = "03" Or Microsoft.VisualBasic.Left(Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento, 2) = "04" Then
                            If Not Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito Is Nothing Then

                                Texto &= "<card>"
                                Texto &= "<tpIntegra>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito.Tipo_Integracao & "</tpIntegra>"
                                Texto &= "<CNPJ>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito.CNPJ.Replace(".", "").Replace("/", "").Replace("-", "") & "</CNPJ>"
                                Texto &= "<tBand>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito.Bandeira & "</tBand>"
                                Texto &= "<cAut>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito.Numero_Autorizacao & "</cAut>"
                                Texto &= "</card>"

                            End If
                        End If
                        ' The running total adds the raw Valor_Pagamento, not the formatted value,
                        ' and it drives both the balancing entry and the change below.
                        VlrTotalItensCobranca += Dados_Nfe.Cobranca.InformacaoPagamento(I).Valor_Pagamento
                        Texto &= "</detPag>"
                    Next
                    ' A shortfall against TotalNotaFiscal is covered by an extra detPag with tPag
                    ' 01 for the difference, after which the running total equals the invoice
                    ' total. For example, a total of 100 with payments of 60 adds a 40.00 entry
                    ' and no vTroco.
                    If VlrTotalItensCobranca < Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal Then
                        Texto &= "<detPag>"
                        Texto &= "<tPag>01</tPag>"
                        Texto &= "<vPag>" & Utilitarios.AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal - VlrTotalItensCobranca, 2) & "</vPag>"
                        Texto &= "</detPag>"
                        VlrTotalItensCobranca += Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal - VlrTotalItensCobranca
                    End If
                    ' An overpayment is written as vTroco: a total of 100 with payments of 120
                    ' gives vTroco 20.00. The balancing step above raises any shortfall exactly to
                    ' the total, so at most one of the two branches produces output.
                    If VlrTotalItensCobranca > Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal Then
                        Texto &= "<vTroco>" & Utilitarios.AcertarNumero(VlrTotalItensCobranca - Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal, 2) & "</vTroco>"
                    End If
                    Texto &= "</pag>"
                End If
            Else
                Texto &= "<pag>"
                Texto &= "<detPag>"
                Texto &= "<tPag>90</tPag>"
                Texto &= "<vPag>0</vPag>"
                Texto &= "</detPag>"
                Texto &= "</pag>"
            End If
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "Grupo_Cobranca_400")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' infAdic is written only when InformacoesComplementares is non-empty; the text passes through
    ''' Utilitarios.AcertaLetraScape before it is placed inside infCpl.
    ''' </summary>
    Private Sub Grupo_Z()
        Try

            If Dados_Nfe.InformacoesComplementares.Length > 0 Then
                Texto &= "<infAdic>"
                Texto &= "<infCpl>" & Utilitarios.AcertaLetraScape(Dados_Nfe.InformacoesComplementares) & "</infCpl>"
                Texto &= "</infAdic>"
            End If

        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "Grupo_Z")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Export data is written only when a destinatario exists and its country name is non-empty and
    ''' differs from "BRASIL" ignoring case. The UF and location fields then come from
    ''' Dados_Nfe.Exportacao, uppercased and passed through AcertaLetraScape.
    ''' </summary>
    Private Sub GrupoExportacao()
        Try
            Dim ExisteExportacao As Boolean = False
            If Not Dados_Nfe.Destinatario Is Nothing Then
                If Dados_Nfe.Destinatario.NomePais.ToUpper <> "BRASIL" AndAlso Dados_Nfe.Destinatario.NomePais.Length > 0 Then
                    ExisteExportacao = True
                End If
                If ExisteExportacao = True Then
                    Texto &= "<exporta>"
                    Texto &= "<UFSaidaPais>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Exportacao.UFSaidaPais.ToUpper) & "</UFSaidaPais>"
                    Texto &= "<xLocExporta>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Exportacao.LocExporta.ToUpper) & "</xLocExporta>"
                    Texto &= "<xLocDespacho>" & Utilitarios.AcertaLetraScape(Dados_Nfe.Exportacao.LocDespacho.ToUpper) & "</xLocDespacho>"
                    Texto &= "</exporta>"
                End If
            End If

        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "GrupoExportacao")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try

    End Sub
    Private Sub Gera_CST_00(ByVal I As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 00 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            ' Every ICMS00 value comes from the item's ICMS data; the three amounts are formatted
            ' with two decimals by AcertarNumero.
            With Dados_Nfe
                Texto &= "<ICMS00>"
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto &= "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto &= "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto &= "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto &= "</ICMS00>"
            End With
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "Gera_CST_00")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 00 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub
    ''' <summary>
    ''' Writes the ICMS10 group: the own-operation fields as in CST 00, followed by the substitution
    ''' fields. On failure it also raises an event with the item number and the full exception text
    ''' before rethrowing.
    ''' </summary>
    Private Sub Gera_CST_10(ByVal I As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 10 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            With Dados_Nfe
                Texto &= "<ICMS10>"
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto &= "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto &= "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto &= "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto &= "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' pMVAST and pRedBCST are omitted when their value is zero or negative.
                If .Produtos.Item(I).ICMS.AliquotaMargemValorAgregado > 0 Then
                    Texto &= "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 2) & "</pMVAST>"
                End If
                If .Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto &= "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 2) & "</pRedBCST>"
                End If
                ' vBCST, pICMSST and vICMSST are mandatory in this group and are always written.
                Texto &= "<vBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto &= "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 2) & "</pICMSST>"
                Texto &= "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto &= "</ICMS10>"
            End With
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "Gera_CST_10")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 10 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub
    ''' <summary>
    ''' Writes the ICMS20 group, which adds pRedBC before vBC. Unlike pRedBCST in CST 10, pRedBC is
    ''' written even when it is zero.
    ''' </summary>
    Private Sub Gera_CST_20(ByVal I As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 20 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            With Dados_Nfe
                Texto &= "<ICMS20>"
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto &= "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 2) & "</pRedBC>"
                Texto &= "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto &= "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto &= "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto &= "</ICMS20>"
            End With
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, , "Gera_CST_20")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 20 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub

#End Region
End Class
