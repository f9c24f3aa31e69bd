Imports DecisaoControleErros
Imports BeltaRex
Imports Newtonsoft.Json
Imports AcessoDados.GerenciadorTransacao

Partial Friend Class GerarXML

#Region "ICMS"

    Private Sub Gera_CST_30_ISS(I As Short)

        ' This call sits outside the Try, so an index that is not in Produtos throws here, before
        ' anything is appended, and the exception reaches the caller. The text always says CST 30,
        ' whatever the item holds.
        RaiseEvent Acao("Inicio CST 30 item " & Dados_Nfe.Produtos(I).Item)

        ' From here on, any exception, including one raised inside AcertarNumero, is caught below,
        ' and Texto keeps whatever was appended up to that point.
        Try

            With Dados_Nfe


                ' Elements come out in the order of these lines, so moving a line moves its tag in
                ' the output.
                Texto += "<ICMS30>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                ' The CST tag is copied from ICMS.CST as stored. A routine named for 30 will write
                ' any code the item carries.
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBCST>" & .Produtos(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"


                ' pMVAST and pRedBCST are written unconditionally here, even at zero. In ICMS70
                ' the same two fields are dropped when they are not above zero.
                Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                ' The exemption value and motive are written as a pair, and only for motives 6, 7
                ' or 9. Any other motive, including zero, leaves both tags out.
                If .Produtos(I).ICMS.MotivoDesoneracaoIcms = 6 Or .Produtos(I).ICMS.MotivoDesoneracaoIcms = 7 Or
                    .Produtos(I).ICMS.MotivoDesoneracaoIcms = 9 Then

                    ' vICMSDeson always comes before motDesICMS. For example, motive 7 writes both
                    ' tags, while motive 8 writes neither.
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS30>"
            End With

        Catch ex As Exception

            ' The exception is not rethrown. Tags appended before the failure stay in Texto, and
            ' the closing Fim event below still fires.
            Call New ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_30")
            ' ErroOcorrido carries only the message. The full stack trace goes out through Acao on
            ' the next line, after the item number and a carriage return.
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & Chr(13) & ex.ToString)

        End Try

        RaiseEvent Acao("Fim CST 30 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

    ''' <summary>
    ''' Shared by CST 40, 41 and 50. The wrapper is always ICMS40 and the progress messages say CST
    ''' 40, while the CST tag carries the item's own code.
    ''' </summary>
    Private Sub Gera_CST_40_41_50_ISS(ByVal i As Short)

        ' The start message is raised outside the Try, so a bad index throws to the caller from
        ' this line.
        RaiseEvent Acao("Inicio CST 40 item " & Dados_Nfe.Produtos(i).Item)

        Try
            With Dados_Nfe

                ' ICMS40 carries no base or rate fields. For an item with CST 41 and motive 0, the
                ' whole group is just ICMS40 holding orig and CST 41.
                Texto += "<ICMS40>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(i).ICMS.CST & "</CST>"

                ' Motives 1 and 3 through 11 write the exemption pair. Motive 2 and any value
                ' outside that range omit it.
                If .Produtos(i).ICMS.MotivoDesoneracaoIcms = 1 Or .Produtos(i).ICMS.MotivoDesoneracaoIcms = 3 Or
                    .Produtos(i).ICMS.MotivoDesoneracaoIcms = 4 Or .Produtos(i).ICMS.MotivoDesoneracaoIcms = 5 Or
                    .Produtos(i).ICMS.MotivoDesoneracaoIcms = 6 Or .Produtos(i).ICMS.MotivoDesoneracaoIcms = 7 Or
                    .Produtos(i).ICMS.MotivoDesoneracaoIcms = 8 Or .Produtos(i).ICMS.MotivoDesoneracaoIcms = 9 Or
                    .Produtos(i).ICMS.MotivoDesoneracaoIcms = 10 Or .Produtos(i).ICMS.MotivoDesoneracaoIcms = 11 Then

                    ' Motive 12 falls outside the set tested above, so it omits the pair here,
                    ' although ICMS70 and ICMS90 write it for 12.
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos(i).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS40>"
            End With
        Catch ex As Exception

            ' The log names the routine without the _ISS suffix, like every other routine in this
            ' file.
            Call New ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_40_41_50")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & Chr(13) & ex.ToString)

        End Try

        RaiseEvent Acao("Fim CST 40 item " & Dados_Nfe.Produtos(i).Item)

    End Sub

    ''' <summary>
    ''' Appends the ICMS51 group. Percentages are written with 4 decimals and amounts with 2.
    ''' </summary>
    Private Sub Gera_CST_51_ISS(I As Short)

        ' The progress text always says CST 51, whatever ICMS.CST holds. As in the other routines,
        ' a bad index throws here, outside the Try.
        RaiseEvent Acao("Inicio CST 51 item " & Dados_Nfe.Produtos(I).Item)

        Try
            With Dados_Nfe

                Texto += "<ICMS51>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                ' pRedBC comes before vBC here, as in ICMS20 and ICMS70. ICMS90 writes vBC first,
                ' so lines cannot be copied between these groups without checking the order.
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                ' vICMSOp, pDif and vICMSDif are always written, even at zero. None of them, nor
                ' vICMS, is computed here; each is copied from the item, so their consistency
                ' depends on whatever filled ICMS.
                Texto += "<vICMSOp>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsOperacao, 2) & "</vICMSOp>"
                Texto += "<pDif>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualDiferimento, 4) & "</pDif>"
                Texto += "<vICMSDif>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsDiferimento, 2) & "</vICMSDif>"
                ' Only this amount passes through Replace, so a formatted 12,50 is written as
                ' 12.50.
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2).Replace(",", ".") & "</vICMS>"


                Texto += "</ICMS51>"
            End With

        Catch ex As Exception
            ' The log uses Gera_CST_51, matching the name pattern of the other routines here.
            Call New ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_51")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & Chr(13) & ex.ToString)
        End Try

        RaiseEvent Acao("Fim CST 51 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

    ''' <summary>
    ''' Appends the ICMS60 group. The four retained-substitution tags are always written, even when
    ''' their values are zero.
    ''' </summary>
    Private Sub Gera_CST_60_ISS(I As Short)

        ' The progress text is fixed at CST 60, and this call is outside the Try, so a bad index
        ' reaches the caller.
        RaiseEvent Acao("Inicio CST 60 item " & Dados_Nfe.Produtos(I).Item)

        Try

            With Dados_Nfe

                ' ICMS60 has no modBC or own-tax fields. It carries only the retained-substitution
                ' values and the optional FCP set.
                Texto += "<ICMS60>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<vBCSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.vBCSTRet, 2) & "</vBCSTRet>"
                ' pST goes out with 2 decimals, as in ICMSSN500, not the 4 used for the other
                ' rates in this file.
                Texto += "<pST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.pST, 2) & "</pST>"
                Texto += "<vICMSSubstituto>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"
                Texto += "<vICMSSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"

                ' The three FCP retained tags appear only for a positive FCP base. A zero or
                ' negative base leaves the whole set out.
                If .Produtos(I).ICMS.BaseCalculoFCP > 0 Then
                    Texto += "<vBCFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    ' The FCP rate is also written at 2 decimals, the same as the FCP amounts
                    ' around it.
                    Texto += "<pFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto += "<vFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorFCP, 2) & "</vFCPSTRet>"
                End If

                Texto += "</ICMS60>"

            End With

        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_60")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & Chr(13) & ex.ToString)
        End Try

        RaiseEvent Acao("Fim CST 60 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

    ''' <summary>
    ''' Appends the ICMS70 group. The own-tax fields are always written, while each ST field from
    ''' pMVAST to vICMSST appears only when its value is above zero.
    ''' </summary>
    Private Sub Gera_CST_70_ISS(I As Short)

        ' The text is fixed at CST 70. A bad index throws from this line, before the Try.
        RaiseEvent Acao("Inicio CST 70 item " & Dados_Nfe.Produtos(I).Item)

        Try
            With Dados_Nfe

                Texto += "<ICMS70>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                ' pRedBC and pICMS are written even at zero, unlike the substitution fields
                ' further down.
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                ' modBCST is always written, although every substitution value after it is
                ' conditional. An item whose substitution values are all zero therefore yields
                ' modBCST followed by no other ST tags.
                Texto += "<modBCST>" & .Produtos(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                ' Each test below stands alone. For example, a margin of 0, a reduction of 0, a
                ' base of 100, a rate of 18 and a value of 18 write vBCST, pICMSST and vICMSST,
                ' but not pMVAST or pRedBCST.
                If .Produtos(I).ICMS.AliquotaMargemValorAgregado > 0 Then
                    Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                End If


                If .Produtos(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If

                ' A zero ST base drops vBCST even when pICMSST or vICMSST are still written.
                If .Produtos(I).ICMS.BaseCalculoIcmsST > 0 Then
                    Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                End If

                If .Produtos(I).ICMS.AliquotaIcmsST > 0 Then
                    Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                End If

                If .Produtos(I).ICMS.ValorIcmsST > 0 Then
                    Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                End If

                ' The exemption pair is written for motives 3, 9 and 12 only.
                If .Produtos(I).ICMS.MotivoDesoneracaoIcms = 3 Or .Produtos(I).ICMS.MotivoDesoneracaoIcms = 9 Or
                   .Produtos(I).ICMS.MotivoDesoneracaoIcms = 12 Then

                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS70>"
            End With
        Catch ex As Exception

            ' The catch path matches the other routines: it logs, raises both events, and lets the
            ' Fim message follow.
            Call New ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_70")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & Chr(13) & ex.ToString)

        End Try

        RaiseEvent Acao("Fim CST 70 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

    ''' <summary>
    ''' Appends the ICMS90 group. Unlike ICMS70, pMVAST, vBCST, pICMSST and vICMSST are always
    ''' written, even at zero. Only pRedBCST depends on a positive value.
    ''' </summary>
    Private Sub Gera_CST_90_ISS(I As Short)

        ' The text is fixed at CST 90. A bad index throws here, outside the Try.
        RaiseEvent Acao("Inicio CST 90 item " & Dados_Nfe.Produtos(I).Item)

        Try
            With Dados_Nfe

                Texto += "<ICMS90>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                ' vBC is written before pRedBC in ICMS90, the reverse of ICMS51 and ICMS70.
                ' Swapping these two lines changes the output order.
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "<modBCST>" & .Produtos(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' pMVAST is written here even at zero, so an item with no margin still gets a
                ' pMVAST tag.
                Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"

                ' A zero or negative reduction leaves pRedBCST out, and vBCST then follows pMVAST
                ' directly.
                If .Produtos(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If

                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                ' This uses the same motive set as ICMS70: 3, 9 and 12.
                If .Produtos(I).ICMS.MotivoDesoneracaoIcms = 3 Or .Produtos(I).ICMS.MotivoDesoneracaoIcms = 9 Or
                   .Produtos(I).ICMS.MotivoDesoneracaoIcms = 12 Then

                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS90>"
            End With
        Catch ex As Exception

            ' The log uses Gera_CST_90 without the _ISS suffix.
            Call New ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_90")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & Chr(13) & ex.ToString)

        End Try

        RaiseEvent Acao("Fim CST 90 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

    ''' <summary>
    ''' Appends the simple-regime ICMSSN101 group, with the credit rate at 4 decimals and the credit
    ''' amount at 2.
    ''' </summary>
    Private Sub Cst_101_ISS(ByVal i As Short)

        ' The text is fixed at CST 101, and a bad index throws here to the caller, before the Try.
        RaiseEvent Acao("Inicio CST 101 item " & Dados_Nfe.Produtos(i).Item)

        Try
            With Dados_Nfe

                Texto += "<ICMSSN101>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                ' The CSOSN tag reads the same CST property that the other groups write as CST.
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                ' The credit rate and credit amount are copied as stored. Nothing here checks that
                ' the amount matches the rate.
                Texto += "<pCredSN>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto += "<vCredICMSSN>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"
                Texto += "</ICMSSN101>"
            End With

        Catch ex As Exception
            ' The log names the routine Cst_101, without the _ISS suffix, following the naming
            ' used for the other simple-regime routines.
            Call New ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_101")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & Chr(13) & ex.ToString)
        End Try

        RaiseEvent Acao("Fim CST 101 item " & Dados_Nfe.Produtos(i).Item)

    End Sub

#End Region

End Class
