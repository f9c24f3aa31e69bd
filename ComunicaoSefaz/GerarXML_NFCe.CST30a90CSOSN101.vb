' Builds the ICMS part of the NFC-e XML one product at a time by appending element text to the
' shared Texto string, with one method per tax situation: CST 30, 40/41/50, 51, 60, 70, 90 and the
' Simples Nacional CSOSN 101. Each method takes an index into Dados_Nfe.Produtos, reads that
' item's ICMS data, formats numbers through Utilitarios.AcertarNumero with two or four decimals,
' and appends tags in a fixed order that becomes the element order in the output. Every method
' raises onAcao_GerarXML_NFCe before and after its work. On an exception it logs through
' ControleErro, raises the message and then the item number with the full trace, and rethrows, so
' the end event is skipped. Texto is only ever appended to, so a method that throws leaves its
' partly written element in Texto.
Partial Friend Class GerarXML_NFCe

    Private Sub Gera_CST_30(ByVal I As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 30 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto += "<ICMS30>"
                ' Origem and CST are concatenated as they are, without AcertarNumero, so their
                ' text is simply the properties' string form.
                Texto += "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto += "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' Rates and percentages are formatted with 4 decimal places and monetary values
                ' with 2. In this element every ST field is written, even when its value is zero.
                Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                ' vICMSDeson and motDesICMS are written as a pair and only for motive 6, 7 or 9.
                ' Any other value, including 0, omits both tags. For example, motive 7 writes both
                ' tags and motive 3 writes neither.
                If .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 6 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 7 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9 Then
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If
                Texto += "</ICMS30>"
            End With

        Catch ex As Exception
            ' The error is logged first and then reported through the event twice, first the
            ' message and then the item number with the full trace. A bare Throw rethrows the
            ' original exception with its stack trace intact.
            Call New CytanexControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_30")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
            Throw

        End Try

        ' The end event is raised only when the Try succeeded.
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 30 item " & Dados_Nfe.Produtos.Item(I).Item)

    End Sub

    ''' <summary>
    ''' Serves CST 40, 41 and 50 alike. The wrapper is always ICMS40, and the item's own CST value
    ''' is what tells the three apart inside it.
    ''' </summary>
    Private Sub Gera_CST_40_41_50(ByVal i As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 40 item " & Dados_Nfe.Produtos.Item(i).Item)

        Try
            With Dados_Nfe
                Texto += "<ICMS40>"
                Texto += "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos.Item(i).ICMS.CST & "</CST>"

                ' Motive values 1 and 3 through 11 add the exoneration pair. Values 0 and 2, and
                ' anything above 11, leave it out. Or evaluates every comparison, which here only
                ' means repeated property reads.
                If .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 1 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 3 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 4 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 5 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 6 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 7 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 8 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 9 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 10 Or .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 11 Then
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS40>"
            End With
        Catch ex As Exception
            Call New CytanexControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_40_41_50")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
            Throw

        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 40 item " & Dados_Nfe.Produtos.Item(i).Item)

    End Sub

    Private Sub Gera_CST_51(ByVal I As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 51 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto += "<ICMS51>"
                Texto += "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                ' Uses the own-operation base tags (modBC, pRedBC, vBC, pICMS) together with the
                ' deferral fields vICMSOp, pDif and vICMSDif. All of them are written
                ' unconditionally.
                Texto += "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMSOp>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsOperacao, 2) & "</vICMSOp>"
                Texto += "<pDif>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualDiferimento, 4) & "</pDif>"
                Texto += "<vICMSDif>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDiferimento, 2) & "</vICMSDif>"
                ' Replace turns any comma in the formatted ICMS value into a dot before it is
                ' written.
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2).Replace(",", ".") & "</vICMS>"
                Texto += "</ICMS51>"
            End With
        Catch ex As Exception
            Call New CytanexControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_51")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
            Throw

        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 51 item " & Dados_Nfe.Produtos.Item(I).Item)

    End Sub

    ''' <summary>
    ''' Writes the ICMS60 element. The four retained-ST values are always written, while the FCP
    ''' retention trio is conditional.
    ''' </summary>
    Private Sub Gera_CST_60(ByVal I As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 60 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto += "<ICMS60>"
                Texto += "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                Texto += "<vBCSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.vBCSTRet, 2) & "</vBCSTRet>"
                ' pST is formatted with two decimals, like the monetary values around it.
                Texto += "<pST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.pST, 2) & "</pST>"

                Texto += "<vICMSSubstituto>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"
                Texto += "<vICMSSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"
                ' The three FCP retention tags are written together, and only when BaseCalculoFCP
                ' is positive.
                If .Produtos.Item(I).ICMS.BaseCalculoFCP > 0 Then
                    Texto += "<vBCFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    Texto += "<pFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto += "<vFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorFCP, 2) & "</vFCPSTRet>"

                End If

                Texto += "</ICMS60>"
            End With

        Catch ex As Exception
            Call New CytanexControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_60")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
            Throw

        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 60 item " & Dados_Nfe.Produtos.Item(I).Item)

    End Sub

    ''' <summary>
    ''' Appends the ICMS70 element for item I. The normal ICMS tags are always written, while
    ''' pMVAST and pRedBCST are optional.
    ''' </summary>
    Private Sub Gera_CST_70(ByVal I As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 70 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto += "<ICMS70>"
                Texto += "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                ' The own-ICMS group is written in full before the ST group, which starts at
                ' modBCST.
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"

                Texto += "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                ' pMVAST and pRedBCST are written only when their value is greater than zero.
                ' A zero or negative value leaves the tag out entirely, and does not write it as
                ' 0. vBCST, pICMSST and vICMSST are always written.
                If .Produtos.Item(I).ICMS.AliquotaMargemValorAgregado > 0 Then
                    Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                End If

                If .Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If

                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                ' Motive 3, 9 or 12 adds the exoneration pair. Gera_CST_90 uses the same set,
                ' while CST 30 uses 6, 7 and 9, and CST 40 uses 1 and 3 through 11.
                If .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 3 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 12 Then
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS70>"
            End With

        Catch ex As Exception
            Call New CytanexControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_70")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
            Throw

        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 70 item " & Dados_Nfe.Produtos.Item(I).Item)

    End Sub

    ''' <summary>
    ''' Unlike Gera_CST_70, this writes pMVAST every time. Only pRedBCST depends on its value being
    ''' above zero.
    ''' </summary>
    Private Sub Gera_CST_90(ByVal I As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 90 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto += "<ICMS90>"
                Texto += "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                ' vBC is appended before pRedBC here, the reverse of Gera_CST_51 and Gera_CST_70.
                ' The output follows the append order exactly.
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"

                ' A pRedBCST of 0 omits the tag entirely. A value of 33.33, for example, writes it
                ' through AcertarNumero with four decimals.
                If .Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If

                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                If .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 3 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 12 Then
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS90>"
            End With

        Catch ex As Exception
            Call New CytanexControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_90")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
            Throw

        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 90 item " & Dados_Nfe.Produtos.Item(I).Item)

    End Sub

    ''' <summary>
    ''' Simples Nacional variant. The element is ICMSSN101, and the item's CST property is written
    ''' under the CSOSN tag.
    ''' </summary>
    Private Sub Cst_101(ByVal i As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 101 item " & Dados_Nfe.Produtos.Item(i).Item)

        Try
            With Dados_Nfe
                Texto += "<ICMSSN101>"
                Texto += "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos.Item(i).ICMS.CST & "</CSOSN>"
                ' The credit rate uses four decimals and the credit amount uses two. Both tags are
                ' always written, with no conditional branch in this element.
                Texto += "<pCredSN>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto += "<vCredICMSSN>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"
                Texto += "</ICMSSN101>"
            End With
        Catch ex As Exception
            Call New CytanexControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_101")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            ' The item number is read again from Dados_Nfe inside the handler, so the report ties
            ' the trace to the product that failed.
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
            Throw

        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 101 item " & Dados_Nfe.Produtos.Item(i).Item)

    End Sub

End Class
