' Builds the billing, payment, additional-information, export and ICMS (CST 00, 10, 20, 30) groups
' of an NF-e by appending XML text to the shared Texto string, reading the shared Dados_Nfe
' object. Each method appends in place, so the caller must invoke them in the order their elements
' must appear in the document. Every method catches its own exceptions, records them through
' DecisaoControleErros.ControleErro and raises ErroOcorrido, so generation continues; Texto keeps
' whatever tags were appended before the failure. The CST methods take an index into
' Dados_Nfe.Produtos and raise Acao at start and end so callers can trace progress per item.
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Web.Services.Protocols
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports ComunicaoSefaz.Utilitarios

Partial Friend Class GerarXML

#Region "Grupos NFe - Totais/Transporte/Cobranca/Compras"

    ''' <summary>
    ''' Writes the cobr group only when Cobranca exists, has at least one duplicata and a positive
    ''' Valor_Liquido; in every other case Texto is left unchanged.
    ''' </summary>
    Private Sub Grupo_Cobranca()
        Try
            If Dados_Nfe.Cobranca Is Nothing Then Exit Sub
            If Dados_Nfe.Cobranca.Duplicatas Is Nothing Then Exit Sub
            If Dados_Nfe.Cobranca.Duplicatas.Count = 0 Then Exit Sub
            If Not Dados_Nfe.Cobranca Is Nothing Then
                ' A net value of zero or less suppresses the whole group, including the
                ' duplicatas, even when the list is not empty.
                If Dados_Nfe.Cobranca.Valor_Liquido > 0 Then
                    Texto += "<cobr>"
                    Texto += "<fat>"
                    Texto += "<nFat>" & Dados_Nfe.Cobranca.Numero_Fatura & "</nFat>"
                    Texto += "<vOrig>" & AcertarNumero(Dados_Nfe.Cobranca.Valor_Original_Fatura, 2) & "</vOrig>"
                    Texto += "<vDesc>" & AcertarNumero(Dados_Nfe.Cobranca.Valor_Desconto, 2) & "</vDesc>"
                    Texto += "<vLiq>" & AcertarNumero(Dados_Nfe.Cobranca.Valor_Liquido, 2) & "</vLiq>"
                    Texto += "</fat>"

                    For I = 0 To Dados_Nfe.Cobranca.Duplicatas.Count - 1
                        Texto += "<dup>"
                        ' nDup comes from the list position, not from the data, padded to three
                        ' digits: index 0 gives 001 and index 11 gives 012; from 1000 on, Right
                        ' keeps only the last three digits, so 1000 gives 000.
                        Texto += "<nDup>" & Right("000" & CStr(I + 1), 3) & "</nDup>"
                        ' Vencimento goes through CDate, so it must be convertible to a date;
                        ' otherwise the Catch runs with cobr already opened in Texto.
                        Texto += "<dVenc>" & Format(CDate(Dados_Nfe.Cobranca.Duplicatas(I).Vencimento), "yyyy-MM-dd") & "</dVenc>"
                        Texto += "<vDup>" & AcertarNumero(Dados_Nfe.Cobranca.Duplicatas(I).Valor_Parcela, 2) & "</vDup>"
                        Texto += "</dup>"
                    Next
                    Texto += "</cobr>"
                End If
            End If

        Catch ex As Exception
            Dim oControle As New DecisaoControleErros.ControleErro
            oControle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_Cobranca")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the pag group: when FormaPagamento is 2 it writes a single detPag with tPag 90 and
    ''' value 0; otherwise it writes one detPag per InformacaoPagamento entry, pads any shortfall
    ''' against the invoice total with a tPag 01 entry and reports any excess as vTroco. If
    ''' FormaPagamento is not 2 and Cobranca is Nothing, no pag group is written.
    ''' </summary>
    Private Sub Grupo_Cobranca_400()
        Try

            If Not Dados_Nfe.FormaPagamento = 2 Then
                If Not Dados_Nfe.Cobranca Is Nothing Then
                    Dim vPagTroco As Decimal
                    Texto += "<pag>"
                    vPagTroco = 0
                    For I = 0 To Dados_Nfe.Cobranca.InformacaoPagamento.Count - 1
                        ' Code 17 is rewritten to 99 on the input object itself, so the change
                        ' persists in Dados_Nfe after this call.
                        If Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento = "17" Then
                            Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento = "99"
                        End If


                        Texto += "<detPag>"
                        ' indPag is left out for model 65 and written for every other model.
                        If Dados_Nfe.Modelo <> "65" Then
                            Texto += "<indPag>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).indicador_Pagamento & "</indPag>"
                        End If
                        ' An empty payment code defaults to 01 and is stored back into the entry.
                        If Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento.Length = 0 Then Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento = "01"
                        ' Only the first two characters of the code are emitted.
                        Texto += "<tPag>" & Left(Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento, 2) & "</tPag>"

                        ' CInt throws for a non-numeric code, which sends control to the Catch
                        ' with the pag group left open.
                        Dim tPagNum As Integer = CInt(Left(Left(Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento, 2), 2))

                        Texto += "<vPag>" & AcertarNumero(Dados_Nfe.Cobranca.InformacaoPagamento(I).Valor_Pagamento, 2) & "</vPag>"

                        ' The card group is written only for codes 03 and 04, and only when card
                        ' data is present.
                        If Left(Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento, 2) = "03" Or Left(Dados_Nfe.Cobranca.InformacaoPagamento(I).Meio_Pagamento, 2) = "04" Then
                            If Not Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito Is Nothing Then
                                Texto += "<card>"
                                Texto += "<tpIntegra>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito.Tipo_Integracao & "</tpIntegra>"
                                ' Dots, slashes and hyphens are removed so that only the digits of
                                ' the CNPJ reach the tag.
                                Texto += "<CNPJ>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito.CNPJ.Replace(".", "").Replace("/", "").Replace("-", "") & "</CNPJ>"
                                Texto += "<tBand>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito.Bandeira & "</tBand>"
                                Texto += "<cAut>" & Dados_Nfe.Cobranca.InformacaoPagamento(I).Cartao_Credito.Numero_Autorizacao & "</cAut>"
                                Texto += "</card>"
                            End If

                        End If
                        ' Running total of declared payments, compared against the invoice total
                        ' after the loop.
                        vPagTroco = vPagTroco + Dados_Nfe.Cobranca.InformacaoPagamento(I).Valor_Pagamento
                        Texto += "</detPag>"
                    Next
                    ' Example: invoice total 100.00 with payments of 70.00 adds a detPag with tPag
                    ' 01 and vPag 30.00; the sum is then raised to exactly 100.00, so the change
                    ' check below cannot also fire.
                    If vPagTroco < Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal Then
                        Texto += "<detPag>"
                        Texto += "<tPag>01</tPag>"
                        Texto += "<vPag>" & AcertarNumero(Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal - vPagTroco, 2) & "</vPag>"
                        Texto += "</detPag>"
                        vPagTroco += Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal - vPagTroco
                    End If
                    ' Example: payments of 120.00 against a total of 100.00 write vTroco 20.00.
                    If vPagTroco > Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal Then
                        Texto += "<vTroco>" & AcertarNumero(vPagTroco - Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal, 2) & "</vTroco>"
                    End If

                    Texto += "</pag>"
                End If

            Else
                ' FormaPagamento 2 path: a fixed entry with tPag 90 and zero value, ignoring any
                ' Cobranca data.
                Texto += "<pag>"
                Texto += "<detPag>"
                Texto += "<tPag>90</tPag>"
                Texto += "<vPag>0</vPag>"
                Texto += "</detPag>"
                Texto += "</pag>"
            End If
        Catch ex As Exception
            Dim oControle As New DecisaoControleErros.ControleErro
            oControle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_Cobranca_400")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes infAdic only for non-empty complementary information, escaping the text through
    ''' AcertaLetraScape; a Nothing value makes Length throw and is handled by the Catch.
    ''' </summary>
    Private Sub Grupo_Z()
        Try
            If Dados_Nfe.InformacoesComplementares.Length > 0 Then
                Texto += "<infAdic>"
                Texto += "<infCpl>" & AcertaLetraScape(Dados_Nfe.InformacoesComplementares) & "</infCpl>"
                Texto += "</infAdic>"
            End If
        Catch ex As Exception
            Dim oControle As New DecisaoControleErros.ControleErro
            oControle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_Z")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the exporta group when the recipient's country name is non-empty and not BRASIL in
    ''' any letter case; no Destinatario means no group.
    ''' </summary>
    Private Sub GrupoExportacao()
        Try
            Dim Exportacao As Boolean = False
            If Not Dados_Nfe.Destinatario Is Nothing Then


                If Not Dados_Nfe.Destinatario.NomePais.ToUpper = "BRASIL" Then
                    If Dados_Nfe.Destinatario.NomePais.Length > 0 Then Exportacao = True
                End If


                If Exportacao Then
                    Texto += "<exporta>"
                    ' Values are uppercased before escaping; Dados_Nfe.Exportacao must be set for
                    ' foreign recipients, or the Catch runs with exporta already opened.
                    Texto += "<UFSaidaPais>" & AcertaLetraScape(Dados_Nfe.Exportacao.UFSaidaPais.ToUpper) & "</UFSaidaPais>"
                    Texto += "<xLocExporta>" & AcertaLetraScape(Dados_Nfe.Exportacao.LocExporta.ToUpper) & "</xLocExporta>"
                    Texto += "<xLocDespacho>" & AcertaLetraScape(Dados_Nfe.Exportacao.LocDespacho.ToUpper) & "</xLocDespacho>"
                    Texto += "</exporta>"
                End If
            End If
        Catch ex As Exception
            Dim oControle As New DecisaoControleErros.ControleErro
            oControle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GrupoExportacao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub


#End Region

#Region "Gera CST"

#Region "CST 00"
    Private Sub Gera_CST_00(I As Short)
        RaiseEvent Acao("Inicio CST 00 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS00>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<vBC>" & AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto += "<vICMS>" & AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "</ICMS00>"
            End With
        Catch ex As Exception
            Dim oControle As New DecisaoControleErros.ControleErro
            oControle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_00")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        ' This sits outside the Try, so it fires after a handled error too; an invalid index,
        ' however, throws here and is not caught.
        RaiseEvent Acao("Fim CST 00 item " & Dados_Nfe.Produtos(I).Item)
    End Sub
#End Region

#Region "CST 10"
    ''' <summary>
    ''' Writes ICMS10, which carries both the item's own ICMS and the substitution fields.
    ''' </summary>
    Private Sub Gera_CST_10(I As Short)
        RaiseEvent Acao("Inicio CST 10 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS10>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<vBC>" & AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto += "<vICMS>" & AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "<modBCST>" & .Produtos(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' pMVAST and pRedBCST are optional and written only for values above zero, in that
                ' order, before vBCST.
                If .Produtos(I).ICMS.AliquotaMargemValorAgregado > 0 Then
                    Texto += "<pMVAST>" & AcertarNumero(.Produtos(I).ICMS.AliquotaMargemValorAgregado, 2) & "</pMVAST>"
                End If
                If .Produtos(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculoST, 2) & "</pRedBCST>"
                End If
                ' vBCST, pICMSST and vICMSST are mandatory in this group and are always written.
                Texto += "<vBCST>" & AcertarNumero(.Produtos(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & AcertarNumero(.Produtos(I).ICMS.AliquotaIcmsST, 2) & "</pICMSST>"
                Texto += "<vICMSST>" & AcertarNumero(.Produtos(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto += "</ICMS10>"
            End With
        Catch ex As Exception
            Dim oControle As New DecisaoControleErros.ControleErro
            oControle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_10")
            RaiseEvent ErroOcorrido(ex.Message)

            ' Besides the usual error event, this passes the full exception text with the item
            ' number to Acao listeners.
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST 10 item " & Dados_Nfe.Produtos(I).Item)
    End Sub
#End Region

#Region "CST 20"
    ''' <summary>
    ''' Writes ICMS20; pRedBC is always written, even at zero, and comes before vBC.
    ''' </summary>
    Private Sub Gera_CST_20(I As Short)
        RaiseEvent Acao("Inicio CST 20 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS20>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<pRedBC>" & AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculo, 2) & "</pRedBC>"
                Texto += "<vBC>" & AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto += "<vICMS>" & AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "</ICMS20>"
            End With
        Catch ex As Exception
            Dim oControle As New DecisaoControleErros.ControleErro
            oControle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_20")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim CST 20 item " & Dados_Nfe.Produtos(I).Item)
    End Sub
#End Region

#Region "CST 30"
    ''' <summary>
    ''' Writes ICMS30, which has no own-operation ICMS fields, only substitution ones and optional
    ''' relief data.
    ''' </summary>
    Private Sub Gera_CST_30(I As Short)
        RaiseEvent Acao("Inicio CST 30 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS30>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBCST>" & .Produtos(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' Unlike CST 10, these percentages use four decimal places and are written even
                ' when zero.
                Texto += "<pMVAST>" & AcertarNumero(.Produtos(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & AcertarNumero(.Produtos(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & AcertarNumero(.Produtos(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"

                Texto += "<vICMSST>" & AcertarNumero(.Produtos(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                ' The relief pair is written only for reason codes 6, 7 and 9; any other value, 0
                ' included, leaves out both tags.
                If .Produtos(I).ICMS.MotivoDesoneracaoIcms = 6 Or .Produtos(I).ICMS.MotivoDesoneracaoIcms = 7 Or .Produtos(I).ICMS.MotivoDesoneracaoIcms = 9 Then
                    Texto += "<vICMSDeson>" & AcertarNumero(.Produtos(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS30>"
            End With
        Catch ex As Exception
            Dim oControle As New DecisaoControleErros.ControleErro
            oControle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_30")
            RaiseEvent ErroOcorrido(ex.Message)

            ' Besides the usual error event, this passes the full exception text with the item
            ' number to Acao listeners.
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST 30 item " & Dados_Nfe.Produtos(I).Item)
    End Sub
#End Region

#End Region
End Class
