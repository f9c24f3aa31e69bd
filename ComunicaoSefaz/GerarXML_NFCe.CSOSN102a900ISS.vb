Imports System.Data.SqlClient
Imports System.Net.Http
Imports AcessoDados.MontaSQL
Imports DecisaoControleErros
Imports BeltaRex
Imports BeltaRex.Percistencia


Partial Friend Class GerarXML_NFCe


#Region "Declaração"


#End Region

#Region "Grupos"


#End Region

#Region "Cst"

    ''' <summary>
    ''' CSOSN 102, 103, 300 and 400 share one layout. CSOSN is copied from the item's CST rather
    ''' than fixed, so each item keeps its own code inside the ICMSSN102 element.
    ''' </summary>
    Private Sub Cst_102_103_300_400_ISS(i As Int16)
        ' The start and end messages are raised on every call. The end message fires even after a
        ' caught error, so listeners cannot treat it as success.
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        ' Every tag for the item is appended straight onto the shared Texto string, so a failure
        ' partway leaves the fragments already written in place.
        Try
            ' Texto is not reset here. The caller must call the item routines in document order,
            ' because each one only appends after whatever is already there.
            With Dados_Nfe
                ' Tag order follows the NF-e schema sequence for this group. Moving a tag makes
                ' the XML fail validation.
                Texto += "<ICMSSN102>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                ' The CST value is inserted without formatting, so it must already hold the CSOSN
                ' code in the form the group expects, such as 102 or 400.
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                Texto += "</ICMSSN102>"
            End With
        Catch ex As Exception
            ' The error is logged and reported but not rethrown, so the caller goes on to the next
            ' item.
            Dim ct As New ControleErro
            ' The last argument names the failing routine in the error log. It is the routine name
            ' without the _ISS suffix.
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_102_103_300_400")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            ' The previous message carries only the error text. This one adds the item number and
            ' the full exception detail.
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        ' Spelled "fIM" here and in Cst_201_ISS, but "Fim" in the other routines of this file, so
        ' any text matching on the end message must ignore case.
        RaiseEvent onAcao_GerarXML_NFCe("fIM CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Appends ICMSSN201 for item i: the ST block followed by the Simples Nacional credit pair,
    ''' with every tag written even when its value is zero. Like the 102 routine, it logs and
    ''' reports errors without rethrowing, unlike the Gera_CST routines that rethrow after
    ''' reporting.
    ''' </summary>
    Private Sub Cst_201_ISS(i As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN201>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                ' modBCST is inserted as the raw value, without AcertarNumero, as is orig.
                Texto += "<modBCST>" & .Produtos(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' Percentage tags pass 4 to AcertarNumero and money tags pass 2. Keep that pairing
                ' when adding tags.
                Texto += "<pMVAST>" & AcertarNumero(.Produtos(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & AcertarNumero(.Produtos(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & AcertarNumero(.Produtos(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & AcertarNumero(.Produtos(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & AcertarNumero(.Produtos(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                ' The credit pair comes after the ST tags. These two tags are what set this group
                ' apart from ICMSSN202.
                Texto += "<pCredSN>" & AcertarNumero(.Produtos(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto += "<vCredICMSSN>" & AcertarNumero(.Produtos(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"
                Texto += "</ICMSSN201>"
            End With
        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_201")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("fIM CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Serves CSOSN 202 and 203 with one ICMSSN202 layout. The CSOSN tag copies the item's CST, so
    ''' each code keeps its own value. It writes the same ST tags as Cst_201_ISS, in the same order,
    ''' but without the credit pair.
    ''' </summary>
    Private Sub Cst_202_203_ISS(i As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN202>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                Texto += "<modBCST>" & .Produtos(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto += "<pMVAST>" & AcertarNumero(.Produtos(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & AcertarNumero(.Produtos(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & AcertarNumero(.Produtos(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & AcertarNumero(.Produtos(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & AcertarNumero(.Produtos(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto += "</ICMSSN202>"
            End With
        Catch ex As Exception
            Dim ct As New ControleErro
            ' Logged under "Cst_202_203", so both codes share one log label.
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_202_203")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Appends ICMSSN500 for item i, carrying the values of ST already retained earlier in the
    ''' chain rather than ST computed on this sale.
    ''' </summary>
    Private Sub Cst_500_ISS(i As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN500>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                ' This group carries only code 500, so CSOSN is written as a literal whatever the
                ' item's CST holds.
                Texto += "<CSOSN>500</CSOSN>"
                ' These four retained-ST tags are always written, so a zero value still produces a
                ' tag.
                Texto += "<vBCSTRet>" & AcertarNumero(.Produtos(i).ICMS.vBCSTRet, 2) & "</vBCSTRet>"
                ' pST is passed 2 to AcertarNumero, not the 4 used for the other percentage tags
                ' in this file. pFCPSTRet below does the same.
                Texto += "<pST>" & AcertarNumero(.Produtos(i).ICMS.pST, 2) & "</pST>"
                Texto += "<vICMSSubstituto>" & AcertarNumero(.Produtos(i).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"
                Texto += "<vICMSSTRet>" & AcertarNumero(.Produtos(i).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"
                ' The three FCP retention tags are written together or not at all. A base of zero
                ' or less leaves all three out.
                If .Produtos(i).ICMS.BaseCalculoFCP > 0 Then
                    ' For example, BaseCalculoFCP = 150.00 writes all three FCP tags from
                    ' BaseCalculoFCP, AliquotaFCP and ValorFCP. BaseCalculoFCP = 0 writes none,
                    ' even if AliquotaFCP is filled.
                    Texto += "<vBCFCPSTRet>" & AcertarNumero(.Produtos(i).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    Texto += "<pFCPSTRet>" & AcertarNumero(.Produtos(i).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto += "<vFCPSTRet>" & AcertarNumero(.Produtos(i).ICMS.ValorFCP, 2) & "</vFCPSTRet>"
                End If
                Texto += "</ICMSSN500>"

            End With
        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_500")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        ' The message shows the item's CST, which can differ from the literal 500 written into the
        ' XML.
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Appends ICMSSN900 for item i with the fullest layout in this file: the normal ICMS block,
    ''' then the ST block, then the credit pair. Every tag is written on every call, so zero values
    ''' still appear in the output.
    ''' </summary>
    Private Sub Cst_900_ISS(i As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN900>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                ' This group carries only code 900, so CSOSN is written as a literal whatever the
                ' item's CST holds.
                Texto += "<CSOSN>900</CSOSN>"
                ' modBC and modBCST are inserted raw, while every other numeric tag goes through
                ' AcertarNumero.
                Texto += "<modBC>" & .Produtos(i).ICMS.ModalidadeBaseCalculo & "</modBC>"
                ' vBC is written before pRedBC here, the reverse of the order used in this group's
                ' ST block.
                Texto += "<vBC>" & AcertarNumero(.Produtos(i).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pRedBC>" & AcertarNumero(.Produtos(i).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<pICMS>" & AcertarNumero(.Produtos(i).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMS>" & AcertarNumero(.Produtos(i).ICMS.ValorICMS, 2) & "</vICMS>"
                ' The ST block repeats the layout and the 4 and 2 pairing used in Cst_201_ISS.
                Texto += "<modBCST>" & .Produtos(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto += "<pMVAST>" & AcertarNumero(.Produtos(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto += "<pRedBCST>" & AcertarNumero(.Produtos(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto += "<vBCST>" & AcertarNumero(.Produtos(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & AcertarNumero(.Produtos(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & AcertarNumero(.Produtos(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto += "<pCredSN>" & AcertarNumero(.Produtos(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto += "<vCredICMSSN>" & AcertarNumero(.Produtos(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"
                Texto += "</ICMSSN900>"
            End With
        Catch ex As Exception
            Dim ct As New ControleErro
            ' As in the other routines here, the exception is not rethrown, so the caller moves on
            ' to the next item.
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_900")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        ' The message shows the item's CST, which can differ from the literal 900 written into the
        ' XML.
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

#End Region

End Class
