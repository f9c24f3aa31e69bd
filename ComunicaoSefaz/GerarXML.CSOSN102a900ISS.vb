' Appends to the shared Texto string the ICMSSN XML group for one product of Dados_Nfe, with one
' method per CSOSN family, each taking the product's index i. Every method takes the same path: it
' raises Acao at the start, concatenates the tags in a fixed order inside a With on Dados_Nfe, and
' raises Acao again at the end. Numbers go through Utilitarios.AcertarNumero, mostly with 4 for
' rates and 2 for values and bases. Each fragment lands wherever Texto currently ends, so the
' order of calls decides where it appears in the document.
Partial Friend Class GerarXML

#Region "---------------------Forma da tag icmssn 102 103 300 400-----------------"


#End Region


    ''' <summary>
    ''' Writes ICMSSN102 with only origin and code; whatever ICMS.CST holds goes into CSOSN, so the
    ''' group name stays ICMSSN102 for every code routed here.
    ''' </summary>
    Private Sub Cst_102_103_300_400_ISS(i As Short)
        ' This event and its product lookup sit outside the Try, so an index outside Produtos
        ' throws to the caller instead of being logged; the closing Acao after End Try behaves the
        ' same.
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN102>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                Texto += "</ICMSSN102>"
            End With
        Catch ex As Exception
            ' A new ControleErro is created for each failure, and the method name logged drops the
            ' _ISS suffix. Tags appended before the failure stay in Texto.
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_102_103_300_400")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("fIM CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub


    ''' <summary>
    ''' Writes ICMSSN201: origin and code, then the six ST fields, then the credit pair, in the
    ''' order they are appended.
    ''' </summary>
    Private Sub Cst_201_ISS(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN201>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"


                ' modBCST is written as the raw field value, with no AcertarNumero formatting,
                ' unlike the fields below.
                Texto += "<modBCST>" & .Produtos(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto += "<pCredSN>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto += "<vCredICMSSN>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"

                Texto += "</ICMSSN201>"
            End With
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_201")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("fIM CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Same layout as the 201 group without the credit pair; the code from ICMS.CST goes into CSOSN
    ''' under the ICMSSN202 name, whichever code it is.
    ''' </summary>
    Private Sub Cst_202_203_ISS(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN202>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"

                Texto += "<modBCST>" & .Produtos(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                Texto += "</ICMSSN202>"
            End With
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_202_203")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' The CSOSN here is the fixed text 500, not ICMS.CST, while the start and end Acao messages
    ''' still report ICMS.CST.
    ''' </summary>
    Private Sub Cst_500_ISS(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN500>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>500</CSOSN>"
                ' The four retained-ST fields are written on every call, even when zero; pST is
                ' passed with 2, not the 4 the other methods use for rates.
                Texto += "<vBCSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.vBCSTRet, 2) & "</vBCSTRet>"
                Texto += "<pST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.pST, 2) & "</pST>"
                Texto += "<vICMSSubstituto>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"
                Texto += "<vICMSSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"


                ' Only a base above zero writes the three FCP tags; zero or negative leaves all
                ' three out.
                If .Produtos(i).ICMS.BaseCalculoFCP > 0 Then
                    ' With BaseCalculoFCP = 10, these three tags follow vICMSSTRet; with 0, the
                    ' closing ICMSSN500 tag follows vICMSSTRet directly.
                    Texto += "<vBCFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    Texto += "<pFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto += "<vFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorFCP, 2) & "</vFCPSTRet>"
                End If

                Texto += "</ICMSSN500>"
            End With
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_500")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Writes ICMSSN900 with the code fixed at 900: the item's own ICMS fields first, then the ST
    ''' fields, then the credit pair.
    ''' </summary>
    Private Sub Cst_900_ISS(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN900>"
                ' The full Dados_Nfe.Produtos(i) form used here and the .Produtos(i) shorthand
                ' used further down reach the same product through the With.
                Texto += "<orig>" & Dados_Nfe.Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>900</CSOSN>"

                ' modBC is written raw like modBCST; vBC and vICMS take 2, pRedBC and pICMS take
                ' 4.
                Texto += "<modBC>" & Dados_Nfe.Produtos(i).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).ICMS.ValorICMS, 2) & "</vICMS>"

                Texto += "<modBCST>" & .Produtos(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"


                Texto += "<pCredSN>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto += "<vCredICMSSN>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"

                Texto += "</ICMSSN900>"
            End With
        Catch ex As Exception
            ' Logged under Cst_900; the ErroOcorrido event carries only the message, while Acao
            ' adds the item and the full exception text.
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_900")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

End Class
