Imports System.Security.Cryptography.X509Certificates
Imports ComunicaoSefaz.ConsultaStatusServico
Imports ComunicaoSefaz.DownloadNotasManifestadas
Imports ComunicaoSefaz.GerarXML_NFe.configuracaoSchemaPl009_V4
Imports ComunicaoSefaz.GerarXML_NFe.configuracaoSchemaPl009_V4.UnidadesFederativas
Imports ComunicaoSefaz.GerarXML_NFe.ConfiguracaoSchemaPL_008i2.NotaFiscal.NfeReferenciada
Imports DecisaoControleErros
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports ComunicaoSefaz.GerarXML_NFe

Partial Friend Class GerarXML_NFCe

    ''' <summary>
    ''' Writes the ICMS30 group: origin and CST, then the ST base mode, margin, reduction, ST base,
    ''' rate and value, all unconditionally. AcertarNumero is called with 2 for every numeric tag
    ''' here, rates included. The desoneration pair follows only for motive 6, 7 or 9.
    ''' </summary>
    Private Sub Gera_CST_30_ISS(I As Int16)
        ' This event is raised before the Try, so it fires even if the item lookup or generation
        ' later fails; the product's Item property is the number shown in the message.
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 30 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                ' Tags are appended in the exact order of these statements, so moving a line
                ' changes the element order in the produced XML.
                Texto &= "<ICMS30>"

                'Origem
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"

                'CST
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                'modBCST
                Texto &= "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                'pMVAST
                Texto &= "<pMVAST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 2) & "</pMVAST>"

                'pRedBCST
                Texto &= "<pRedBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 2) & "</pRedBCST>"

                'BC ST
                Texto &= "<vBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"

                'pICMSST
                Texto &= "<pICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 2) & "</pICMSST>"

                'Valor ICMS ST
                Texto &= "<vICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                ' The value and the motive are written together or not at all. For example, motive
                ' 7 writes both tags, while motive 0 or 2 writes neither, and ValorIcmsDesoneracao
                ' is then ignored even if nonzero.
                If .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 6 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 7 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9 Then
                    'Motivo Desoneraçao ICMS
                    Texto &= "<vICMSDeson>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto &= "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto &= "</ICMS30>"
            End With


        Catch ex As Exception
            Dim A As New ControleErro
            ' The error is logged under "Gera_CST_30" with an empty fourth argument; the method
            ' name passed here is what tells the log which group failed.
            A.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_30")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            ' The second event carries the item number and ex.ToString, which includes the stack
            ' trace, separated from the item by a carriage return.
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
        End Try
        ' This event is raised after End Try, so the end event fires both on success and after a
        ' handled error.
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 30 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub
    ''' <summary>
    ''' One method serves CST 40, 41 and 50. The wrapper is always ICMS40, and the actual code
    ''' travels only in the CST tag, copied from the item as it is.
    ''' </summary>
    Private Sub Gera_CST_40_41_50_ISS(i As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 40 item " & Dados_Nfe.Produtos.Item(i).Item)

        Try
            With Dados_Nfe
                Texto &= "<ICMS40>"

                'Origem
                Texto &= "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"

                'CST
                Texto &= "<CST>" & .Produtos.Item(i).ICMS.CST & "</CST>"

                'Valor Desoneraçao ICMS
                If .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 1 Or
                    .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 3 Or
                    .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 4 Or
                    .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 5 Or
                   .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 6 Or
                    .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 7 Or
                    .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 8 Or
                    .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 9 Or
                    .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 10 Or
                    .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms = 11 Then

                    ' The desoneration pair is written for motives 1 and 3 through 11. Motive 2,
                    ' 12 or 0 leaves the group with only origin and CST.
                    Texto &= "<vICMSDeson>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto &= "<motDesICMS>" & .Produtos.Item(i).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto &= "</ICMS40>"

            End With

        Catch ex As Exception
            Dim A As New ControleErro
            A.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_40_41_50")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 40 item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub
    ''' <summary>
    ''' Writes the ICMS51 group with every tag unconditional. Percentages (pRedBC, pICMS, pDif) are
    ''' passed to AcertarNumero with 4, and amounts with 2. For vICMS alone, any comma in the
    ''' formatted result is replaced by a dot before it is appended.
    ''' </summary>
    Private Sub Gera_CST_51_ISS(I As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 51 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto &= "<ICMS51>"

                'Origem
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"

                'CST
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                'modBC
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"

                'pRedBC
                Texto &= "<pRedBC>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"

                'Base de Calculo de Icms
                Texto &= "<vBC>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"

                'aliquota ICMS
                Texto &= "<pICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 4) & "</pICMS>"

                'Valor ICMS Op
                Texto &= "<vICMSOp>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsOperacao, 2) & "</vICMSOp>"

                'Percentual diferimento
                Texto &= "<pDif>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualDiferimento, 4) & "</pDif>"

                'Valor ICMS Diferimento
                Texto &= "<vICMSDif>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDiferimento, 2) & "</vICMSDif>"

                'Valor ICMS
                Texto &= "<vICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2).Replace(",", ".") & "</vICMS>"

                Texto &= "</ICMS51>"

            End With

        Catch ex As Exception
            Dim A As New ControleErro
            ' Logged under "Gera_CST_51", the same way the other methods log their failures.
            A.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_51")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 51 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub
    ''' <summary>
    ''' Writes the ICMS60 group. The retained ST base, pST, the substitute's own ICMS and the
    ''' retained ST value are always written, each with 2 passed to AcertarNumero.
    ''' </summary>
    Private Sub Gera_CST_60_ISS(I As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 60 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto &= "<ICMS60>"

                'Origem
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"

                'CST
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                'Valor da Base de Calculo da Ope. Pro. da Sub. Tri. 
                Texto &= "<vBCSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.vBCSTRet, 2) & "</vBCSTRet>"

                'Base de Calculo da Retenção do ICMS
                Texto &= "<pST>" & AcertarNumero(.Produtos.Item(I).ICMS.pST, 2) & "</pST>"

                'Destaque do ICMS proprio da Substituição Tributária
                Texto &= "<vICMSSubstituto>" & AcertarNumero(.Produtos.Item(I).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"

                'ICMS retido anteriormente em ST
                Texto &= "<vICMSSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"

                ' Only a strictly positive FCP base opens this block. A base of 0 or below omits
                ' all three FCP tags, even if the rate or value fields hold numbers.
                If .Produtos.Item(I).ICMS.BaseCalculoFCP > 0 Then

                    Texto &= "<vBCFCPSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    ' When an FCP base is present, the three retained-FCP tags are written
                    ' together, with the item's rate and value.
                    Texto &= "<pFCPSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto &= "<vFCPSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorFCP, 2) & "</vFCPSTRet>"
                End If



                Texto &= "</ICMS60>"

            End With

        Catch ex As Exception
            Dim A As New ControleErro
            A.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_60")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 60 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub
    ''' <summary>
    ''' Writes the ICMS70 group. The own-ICMS part (modBC, pRedBC, vBC, pICMS, vICMS) and modBCST
    ''' are always written, while each remaining ST tag appears only when its value is greater than
    ''' zero.
    ''' </summary>
    Private Sub Gera_CST_70_ISS(I As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 70 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto &= "<ICMS70>"

                'Origem
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"

                'CST
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                'modBC
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"

                'pRedBC
                Texto &= "<pRedBC>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"

                'Base de Calculo de Icms
                Texto &= "<vBC>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"

                'aliquota ICMS
                Texto &= "<pICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 4) & "</pICMS>"

                'Valor ICMS
                Texto &= "<vICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"

                'modBCST
                Texto &= "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                'pMVAST
                If .Produtos.Item(I).ICMS.AliquotaMargemValorAgregado > 0 Then
                    ' For example, a margin of 0 omits pMVAST entirely rather than writing a zero,
                    ' and a margin of 40 writes it with 4 passed to AcertarNumero.
                    Texto &= "<pMVAST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                End If

                'pRedBCST
                If .Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto &= "<pRedBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If

                'Base ST
                If .Produtos.Item(I).ICMS.BaseCalculoIcmsST > 0 Then
                    ' Each ST tag is tested on its own, so a zero base with a positive value would
                    ' write vICMSST without vBCST.
                    Texto &= "<vBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                End If

                'Aliquota ST
                If .Produtos.Item(I).ICMS.AliquotaIcmsST > 0 Then
                    Texto &= "<pICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                End If

                'Valor Icms ST
                If .Produtos.Item(I).ICMS.ValorIcmsST > 0 Then
                    Texto &= "<vICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                End If

                'desoneracao
                If .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 3 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 12 Then
                    'Motivo Desoneraçao ICMS
                    Texto &= "<vICMSDeson>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    ' Desoneration for this group is written only for motive 3, 9 or 12; any other
                    ' motive writes neither tag.
                    Texto &= "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto &= "</ICMS70>"

            End With

        Catch ex As Exception
            Dim A As New ControleErro
            A.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_70")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 70 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub
    ''' <summary>
    ''' Writes the ICMS90 group. Unlike the CST 70 method, vBC comes before pRedBC here, and the ST
    ''' margin, base, rate and value are written even when zero; only pRedBCST depends on a positive
    ''' value. Desoneration uses the same motives 3, 9 and 12.
    ''' </summary>
    Private Sub Gera_CST_90_ISS(I As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 90 item " & Dados_Nfe.Produtos.Item(I).Item)

        Try
            With Dados_Nfe
                Texto &= "<ICMS90>"

                'Origem
                Texto &= "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"

                'CST
                Texto &= "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                'modBC
                Texto &= "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"

                'Base de Calculo de Icms
                Texto &= "<vBC>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"

                'pRedBC
                Texto &= "<pRedBC>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"

                'aliquota ICMS
                Texto &= "<pICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 4) & "</pICMS>"

                'Valor ICMS
                Texto &= "<vICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"

                'modBCST
                Texto &= "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                'pMVAST
                Texto &= "<pMVAST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"

                'pRedBCST
                If .Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    ' A reduction of 0 omits the tag; any positive value writes it with 4 passed
                    ' to AcertarNumero.
                    Texto &= "<pRedBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If

                'Base ST
                Texto &= "<vBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"

                'Aliquota ST
                Texto &= "<pICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"

                'Valor Icms ST
                Texto &= "<vICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                'desoneracao
                If .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 3 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 12 Then
                    'Motivo Desoneraçao ICMS
                    Texto &= "<vICMSDeson>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto &= "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto &= "</ICMS90>"

            End With

        Catch ex As Exception
            Dim A As New ControleErro
            A.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_CST_90")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 90 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub

    ''' <summary>
    ''' Writes the Simples Nacional ICMSSN101 group: origin, code, credit rate (4 passed to
    ''' AcertarNumero) and credit value (2), with no conditional tags.
    ''' </summary>
    Private Sub Cst_101_ISS(i As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio CST 101 item " & Dados_Nfe.Produtos.Item(i).Item)

        Try
            With Dados_Nfe
                ' The CSOSN tag takes its value from the same ICMS.CST property that the other
                ' methods write as CST, so for this group the item must hold the CSOSN code there.
                Texto &= "<ICMSSN101>"

                'Origem
                Texto &= "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"

                'CSOSN
                Texto &= "<CSOSN>" & .Produtos.Item(i).ICMS.CST & "</CSOSN>"

                'Credito do icms
                Texto &= "<pCredSN>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"

                'Valor do credito
                Texto &= "<vCredICMSSN>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"

                Texto &= "</ICMSSN101>"
            End With

        Catch ex As Exception
            Dim A As New ControleErro
            A.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cst_101")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
        End Try
        ' As in the other methods, this end event fires whether or not the Try block failed.
        RaiseEvent onAcao_GerarXML_NFCe("Fim CST 101 item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub



End Class
