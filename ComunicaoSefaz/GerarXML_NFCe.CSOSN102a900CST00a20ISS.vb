' Appends to the shared Texto string the tax group for one NFC-e item, picked by index from
' Dados_Nfe.Produtos: the Simples Nacional ICMSSN groups (102, 201, 202, 500, 900) and the ICMS00,
' ICMS10 and ICMS20 groups. Each writer raises onAcao_GerarXML_NFCe before and after its work, so
' listeners can follow progress item by item. Most values come from the item's ICMS data, but some
' origins and codes are fixed literals. Every writer concatenates onto the same Texto, so tags
' land in call order, and calling two writers for one item leaves two groups in the text. The Cst_
' writers rethrow after logging; the Gera_CST_ writers log and carry on.
Imports System.Xml.Serialization

Imports System.Security.Cryptography
Imports AcessoDados.AcessoDados

Partial Friend Class GerarXML_NFCe

    ''' <summary>
    ''' Writes only origin and code, with no amounts. The tag is always ICMSSN102 and CSOSN repeats
    ''' whatever code the item holds, so an item with code 300 gives
    ''' &lt;ICMSSN102&gt;&lt;orig&gt;…&lt;/orig&gt;&lt;CSOSN&gt;300&lt;/CSOSN&gt;&lt;/ICMSSN102&gt;.
    ''' </summary>
    Private Sub Cst_102_103_300_400(i As Short)
        ' The start event, together with the end event after the Try, brackets the work. A
        ' listener that sees "Inicio" with no matching end line for an item knows its group
        ' failed.
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN102>"

                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                Texto += "</ICMSSN102>"
            End With
        Catch ex As Exception
            ' A failure midway is logged, reported and rethrown, so no half-written group is sent.
            Dim Controle As New DecisaoControleErros.ControleErro
            ' The last argument names this method in the log. Because Throw follows, the end event
            ' below never fires for a failed item, and listeners get only the two error messages.
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_102_103_300_400")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & Chr(13) & ex.ToString)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("fIM CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Writes the substitution-tax fields followed by the Simples credit fields pCredSN and
    ''' vCredICMSSN. Every field is written even when its value is zero, and tag order follows the
    ''' order of the appends.
    ''' </summary>
    Private Sub Cst_201(i As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN201>"

                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                Texto += "<modBCST>" & .Produtos(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' Percentage fields pass 4 to AcertarNumero and value fields pass 2. This pairing
                ' holds throughout the CSOSN writers, so keep it when adding a field.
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
            Dim Controle As New DecisaoControleErros.ControleErro
            ' Logged under the name Cst_201. The rethrow stops the caller from continuing with
            ' this item.
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_201")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & Chr(13) & ex.ToString)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("fIM CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Writes the same substitution-tax fields as Cst_201 but without the two credit fields. The
    ''' tag stays ICMSSN202 whatever the code, so an item with code 203 yields &lt;ICMSSN202&gt;
    ''' with &lt;CSOSN&gt;203&lt;/CSOSN&gt;.
    ''' </summary>
    Private Sub Cst_202_203(i As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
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
            Dim Controle As New DecisaoControleErros.ControleErro
            ' Logged under the name Cst_202_203; the error path is the same as in the other CSOSN
            ' writers.
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_202_203")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & Chr(13) & ex.ToString)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Writes the retained substitution-tax values. CSOSN is the literal 500, not the item's code,
    ''' while the start and end events still show the item's own code.
    ''' </summary>
    Private Sub Cst_500(i As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN500>"

                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>500</CSOSN>"
                Texto += "<vBCSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.vBCSTRet, 2) & "</vBCSTRet>"
                ' pST passes 2 to AcertarNumero, unlike the percentage fields of the other CSOSN
                ' writers, which pass 4.
                Texto += "<pST>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.pST, 2) & "</pST>"
                Texto += "<vICMSSubstituto>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"
                Texto += "<vICMSSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"
                ' The three FCP retention tags are written together or not at all, and only
                ' BaseCalculoFCP decides. With BaseCalculoFCP = 0 none of them appears, even if
                ' AliquotaFCP or ValorFCP is nonzero. With BaseCalculoFCP = 50 all three appear.
                If .Produtos(i).ICMS.BaseCalculoFCP > 0 Then
                    Texto += "<vBCFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    Texto += "<pFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto += "<vFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorFCP, 2) & "</vFCPSTRet>"
                End If
                Texto += "</ICMSSN500>"
            End With
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_500")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & Chr(13) & ex.ToString)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' CSOSN is the literal 900. The group writes the item's own ICMS fields (modBC through vICMS),
    ''' then the substitution-tax fields, then the credit fields, all unconditionally, so zero
    ''' values are still emitted.
    ''' </summary>
    Private Sub Cst_900(i As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try

            With Dados_Nfe
                Texto += "<ICMSSN900>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>900</CSOSN>"
                Texto += "<modBC>" & .Produtos(i).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.BaseCalculo, 2) & "</vBC>"
                ' pRedBC precedes pICMS here, and both pass 4 as percentages.
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorICMS, 2) & "</vICMS>"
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
            Dim Controle As New DecisaoControleErros.ControleErro
            ' Logged under the name Cst_900 and rethrown, like the other CSOSN writers.
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_900")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & Chr(13) & ex.ToString)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Origin is the literal 0 whatever the item's Origem holds. pICMS passes 2 to AcertarNumero
    ''' here, not the 4 used by the CSOSN writers.
    ''' </summary>
    Private Sub Gera_CST_00_ISS(I As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 00 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS00>"
                Texto += "<orig>0</orig>"
                ' The code and every other field come from the item's ICMS data.
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "</ICMS00>"
            End With
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            ' The log name is Gera_CST_00, not this method's name. There is no rethrow, so the end
            ' event still fires, the caller goes on, and Texto keeps any tags appended before the
            ' failure. Only the short message is raised; no item number or trace is reported.
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_00")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 00 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

    ''' <summary>
    ''' Origin is the literal 0. The item's own ICMS fields are always written, while each
    ''' substitution-tax field after modBCST is written only when its value is positive.
    ''' </summary>
    Private Sub Gera_CST_10_ISS(I As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 10 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS10>"
                Texto += "<orig>0</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"

                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"

                ' modBCST is always written, even when every following ST field is skipped.
                Texto += "<modBCST>" & .Produtos(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' Each condition is checked on its own. With AliquotaMargemValorAgregado = 0 and
                ' BaseCalculoIcmsST = 100, pMVAST is omitted but vBCST is written. A zero or
                ' negative value drops only its own tag.
                If .Produtos(I).ICMS.AliquotaMargemValorAgregado > 0 Then Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaMargemValorAgregado, 2) & "</pMVAST>"
                If .Produtos(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculoST, 2) & "</pRedBCST>"
                If .Produtos(I).ICMS.BaseCalculoIcmsST > 0 Then Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                If .Produtos(I).ICMS.AliquotaIcmsST > 0 Then Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaIcmsST, 2) & "</pICMSST>"
                If .Produtos(I).ICMS.ValorIcmsST > 0 Then Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                Texto += "</ICMS10>"
            End With
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            ' Logged as Gera_CST_10. This writer also reports the item number and trace, but like
            ' the other Gera_CST_ writers it does not rethrow, so the end event still fires.
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_10")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(I).Item & Chr(13) & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 10 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

    ''' <summary>
    ''' Unlike Gera_CST_00 and Gera_CST_10, origin comes from the item's Origem. pRedBC is written
    ''' before vBC, and rates pass 2 to AcertarNumero.
    ''' </summary>
    Private Sub Gera_CST_20_ISS(I As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 20 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS20>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculo, 2) & "</pRedBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "</ICMS20>"
            End With
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            ' Logged as Gera_CST_20 with only the short message raised. Failures are not rethrown,
            ' so Texto may hold an unclosed <ICMS20> when the end event fires.
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_20")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 20 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

End Class
