' Appends ICMS tax groups for one invoice item to the shared string Texto as raw XML. Each method
' handles one item, identified by its index into Dados_Nfe.Produtos. It raises Acao before
' starting, writes the opening tag, the children in a fixed order and the closing tag, then raises
' Acao again. On any exception it records the error through DecisaoControleErros.ControleErro and
' raises ErroOcorrido instead of rethrowing. Every call appends after whatever Texto already
' holds, so the order of calls sets the order of the groups in the output.
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports Newtonsoft.Json

Partial Friend Class GerarXML

    ''' <summary>
    ''' Builds the ICMSSN201 group, which carries both the substitution-tax (ST) fields and the
    ''' Simples Nacional credit fields pCredSN and vCredICMSSN; i is read again on every line,
    ''' including the end message after the Try block.
    ''' </summary>
    Private Sub Cst_201(ByVal i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try

            ' The With block only shortens the .Produtos references; all output goes to Texto, the
            ' state these methods share and append to.
            With Dados_Nfe

                Texto &= "<ICMSSN201>"
                Texto &= "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                ' The CSOSN element takes ICMS.CST as is, so that property must already hold the
                ' Simples Nacional code for this group.
                Texto &= "<CSOSN>" & .Produtos.Item(i).ICMS.CST & "</CSOSN>"
                Texto &= "<modBCST>" & .Produtos.Item(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' Percentages (pMVAST, pRedBCST, pICMSST, pCredSN) are passed 4 to AcertarNumero
                ' and monetary values (vBCST, vICMSST, vCredICMSSN) are passed 2; keep that
                ' pairing when adding fields.
                Texto &= "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto &= "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto &= "<vBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto &= "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto &= "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto &= "<pCredSN>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto &= "<vCredICMSSN>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"

                Texto &= "</ICMSSN201>"
            End With


        Catch ex As Exception
            ' Errors are not rethrown: they are logged through ControleErro, reported by
            ' ErroOcorrido and detailed with the full exception text in Acao. Texto keeps whatever
            ' was appended before the exception, since nothing is removed on failure.
            Dim ctErro As New DecisaoControleErros.ControleErro
            ctErro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_201")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)

        End Try
        ' Runs after the Try block whether or not it failed, so the end message is raised in both
        ' cases.
        RaiseEvent Acao("fIM CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

    ''' <summary>
    ''' Handles two codes with one group: the element is always named ICMSSN202 while the CSOSN
    ''' child carries the item's own value, 202 or 203. Unlike Cst_201 it writes no credit fields;
    ''' the ST children match Cst_201's up to vICMSST.
    ''' </summary>
    Private Sub Cst_202_203(ByVal i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try

            With Dados_Nfe

                Texto &= "<ICMSSN202>"
                Texto &= "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto &= "<CSOSN>" & .Produtos.Item(i).ICMS.CST & "</CSOSN>"
                Texto &= "<modBCST>" & .Produtos.Item(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto &= "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto &= "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto &= "<vBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto &= "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto &= "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto &= "</ICMSSN202>"

            End With


        Catch ex As Exception
            Dim ctErro As New DecisaoControleErros.ControleErro
            ctErro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_202_203")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

    ''' <summary>
    ''' Builds the ICMSSN500 group from fields for ST already retained: the retained base, the rate,
    ''' the substitute's own ICMS and the retained ICMS, plus an optional FCP block.
    ''' </summary>
    Private Sub Cst_500(ByVal i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)

        Try
            With Dados_Nfe
                Texto &= "<ICMSSN500>"
                Texto &= "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                ' The code is the literal 500 rather than ICMS.CST, so this group always says 500
                ' whatever the item's CST holds; the Acao messages still show ICMS.CST.
                Texto &= "<CSOSN>500</CSOSN>"
                ' All four retention fields are written on every call, including pST, which here
                ' gets 2 decimals instead of the 4 used for rates in the SN201 and SN900 groups.
                Texto &= "<vBCSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.vBCSTRet, 2) & "</vBCSTRet>"
                Texto &= "<pST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.pST, 2) & "</pST>"
                Texto &= "<vICMSSubstituto>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"
                Texto &= "<vICMSSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"
                'grupo de informações do fundo de combate à pobreza (FCP)
                If .Produtos.Item(i).ICMS.BaseCalculoFCP > 0 Then
                    ' Only BaseCalculoFCP is tested: with a base of 0 or below, all three FCP tags
                    ' are left out; with a base of 12.50, all three are written, even if
                    ' AliquotaFCP or ValorFCP is zero.
                    Texto &= "<vBCFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    Texto &= "<pFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto &= "<vFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorFCP, 2) & "</vFCPSTRet>"
                End If

                Texto &= "</ICMSSN500>"
            End With

        Catch ex As Exception
            Dim ctErro As New DecisaoControleErros.ControleErro
            ctErro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_500")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

    ''' <summary>
    ''' Builds ICMSSN900, the widest Simples Nacional group: own-operation ICMS (modBC to vICMS),
    ''' then ST (modBCST to vICMSST), then credit (pCredSN, vCredICMSSN), with every field written
    ''' whatever its value.
    ''' </summary>
    Private Sub Cst_900(ByVal i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                Texto &= "<ICMSSN900>"
                Texto &= "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto &= "<CSOSN>900</CSOSN>"
                ' modBC and modBCST are appended as the raw property values without AcertarNumero,
                ' unlike the numeric fields around them.
                Texto &= "<modBC>" & .Produtos.Item(i).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto &= "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculo, 2) & "</vBC>"
                ' Here vBC comes before pRedBC, the reverse of Gera_CST_20_ISS; each method writes
                ' its own fixed sequence.
                Texto &= "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto &= "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto &= "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto &= "<modBCST>" & .Produtos.Item(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto &= "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                Texto &= "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                Texto &= "<vBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto &= "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto &= "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto &= "<pCredSN>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto &= "<vCredICMSSN>" & Utilitarios.AcertarNumero(.Produtos.Item(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"
                Texto &= "</ICMSSN900>"
            End With

        Catch ex As Exception
            Dim ctErro As New DecisaoControleErros.ControleErro
            ctErro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_900")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

    ''' <summary>
    ''' Here orig is always 0, and CST comes from the item's ICMS data.
    ''' Rates use 2 decimal places here, not 4.
    ''' </summary>
    Private Sub Gera_CST_00_ISS(ByVal I As Short)
        RaiseEvent Acao("Inicio CST 00 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe


                ' ICMS00 holds only the own-operation fields modBC, vBC, pICMS and vICMS, with no
                ' base reduction and no ST.
                Texto &= "<ICMS00>"
                Texto &= "<orig>0</orig>"
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto &= "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto &= "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto &= "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto &= "</ICMS00>"

            End With

        Catch ex As Exception
            ' The name logged is Gera_CST_00, without the _ISS suffix, and this catch raises no
            ' Acao line with the exception detail, unlike the Simples Nacional methods.
            Dim ctErro As New DecisaoControleErros.ControleErro
            ctErro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_00")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim CST 00 item " & Dados_Nfe.Produtos.Item(I).Item)

    End Sub

    ''' <summary>
    ''' Builds ICMS10, own-operation ICMS followed by ST; orig is fixed at 0 as in Gera_CST_00_ISS,
    ''' and every rate here gets 2 decimals.
    ''' </summary>
    Private Sub Gera_CST_10_ISS(ByVal I As Short)
        RaiseEvent Acao("Inicio CST 10 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe

                Texto &= "<ICMS10>"
                Texto &= "<orig>0</orig>"
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto &= "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto &= "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto &= "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto &= "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' pMVAST and pRedBCST are written only when their value is above zero, so a
                ' zero or negative value leaves that tag out. modBCST, vBCST, pICMSST and vICMSST are always written.
                If .Produtos.Item(I).ICMS.AliquotaMargemValorAgregado > 0 Then Texto &= "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 2) & "</pMVAST>"

                ' Example: with PercentualReducaoBaseCalculoST at 0, the output runs from modBCST,
                ' or from pMVAST, straight to vBCST; with 10, a pRedBCST tag with 2 decimals is
                ' written between them.
                If .Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then Texto &= "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 2) & "</pRedBCST>"
                Texto &= "<vBCST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto &= "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 2) & "</pICMSST>"
                Texto &= "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto &= "</ICMS10>"

            End With

        Catch ex As Exception
            Dim ctErro As New DecisaoControleErros.ControleErro
            ' The logged name is Gera_CST_10 without the _ISS suffix, but unlike the 00 and 20
            ' methods this catch also raises the Acao error detail.
            ctErro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_10")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST 10 item " & Dados_Nfe.Produtos.Item(I).Item)

    End Sub

    ''' <summary>
    ''' Builds ICMS20, own-operation ICMS with a reduced base; unlike the 00 and 10 methods, it
    ''' reads orig from ICMS.Origem instead of fixing it at 0.
    ''' </summary>
    Private Sub Gera_CST_20_ISS(ByVal I As Short)
        RaiseEvent Acao("Inicio CST 20 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe

                Texto &= "<ICMS20>"
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                ' pRedBC is written before vBC here, the opposite order from Cst_900.
                Texto &= "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 2) & "</pRedBC>"
                Texto &= "<vBC>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto &= "<pICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto &= "<vICMS>" & Utilitarios.AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto &= "</ICMS20>"
            End With

        Catch ex As Exception
            Dim ctErro As New DecisaoControleErros.ControleErro
            ' As in Gera_CST_00_ISS, the logged name drops the _ISS suffix and only ErroOcorrido
            ' reports the failure.
            ctErro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_20")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        ' Raised after the Try block, so it follows both a complete group and a partial one left
        ' by an exception.
        RaiseEvent Acao("Fim CST 20 item " & Dados_Nfe.Produtos.Item(I).Item)

    End Sub
End Class
