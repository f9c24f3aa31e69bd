' Builds the ICMS tax group for one product line of an NF-e as XML text. It covers CST 40/41/50,
' 51, 60, 70 and 90, and the Simples Nacional CSOSN 101, 102, 103, 300 and 400 cases. Each method
' takes an index into Dados_Nfe.Produtos, reads that product's ICMS data and appends one complete
' group element to the shared Texto string. The caller therefore picks the method that matches the
' product's code and calls it at the point in Texto where the group belongs. Progress is announced
' through the Acao event before and after each group. Exceptions are logged through ControleErro
' and reported through ErroOcorrido and Acao instead of propagating.
#Region "Imports"

Imports DecisaoControleErros
Imports BeltaRex
Imports Newtonsoft.Json

#End Region

Partial Friend Class GerarXML

#Region "Variaveis Globais"

#End Region

#Region "Declaracao Eventos"

#End Region

#Region "Gerar Lote de NFe"

#End Region

#Region "Gerar NFe"

#End Region

#Region "Qrcode"

#End Region

#Region "Padrão"

#Region "Funções Padrão SEFAZ"

#Region "ICMS"

    ''' <summary>
    ''' Writes ICMS40 for CST 40, 41 and 50 with only origin and CST, plus the relief pair when the
    ''' relief reason is 1 or 3 through 11. The CST value is copied as stored, so this one element
    ''' serves all three codes.
    ''' </summary>
    Private Sub Gera_CST_40_41_50(i As Short)
        ' This runs before the Try, so an index outside Produtos throws to the caller here rather
        ' than reaching the error handler.
        RaiseEvent Acao("Inicio CST 40 item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS40>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(i).ICMS.CST & "</CST>"
                ' Reasons 0, 2 and 12 fall outside this list, so neither vICMSDeson nor motDesICMS
                ' is written for them. With reason 7, both tags are added, the value first and
                ' then the reason.
                If .Produtos(i).ICMS.MotivoDesoneracaoIcms = 1 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 3 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 4 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 5 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 6 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 7 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 8 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 9 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 10 Or
          .Produtos(i).ICMS.MotivoDesoneracaoIcms = 11 Then

                    ' The relief amount goes through AcertarNumero with 2. The reason itself is
                    ' written as its plain numeric value.
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos(i).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS40>"

            End With
        Catch ex As Exception
            '*********Controle de erro*************
            Dim ce As New ControleErro
            ' On failure the exception is logged and reported, and the method then returns
            ' normally. Whatever part of the element was already appended stays in Texto, without
            ' its closing tag.
            ce.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_40_41_50")
            RaiseEvent ErroOcorrido(ex.Message)
            '*********Controle de erro*************
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString())
        End Try
        ' This runs after both the normal path and the error path, so every call that got past the
        ' first message ends with a Fim message.
        RaiseEvent Acao("Fim CST 40 item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Writes ICMS51 with base, rate, operation, deferral and ICMS values, all written
    ''' unconditionally. Rates (pRedBC, pICMS, pDif) are passed to AcertarNumero with 4, and amounts
    ''' with 2.
    ''' </summary>
    Private Sub Gera_CST_51(I As Short)
        RaiseEvent Acao("Inicio CST 51 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS51>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMSOp>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsOperacao, 2) & "</vICMSOp>"
                Texto += "<pDif>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualDiferimento, 4) & "</pDif>"
                Texto += "<vICMSDif>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsDiferimento, 2) & "</vICMSDif>"
                ' Only vICMS has commas turned into periods after formatting. The other amounts in
                ' this group go into the text exactly as AcertarNumero returns them.
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2).Replace(",", ".") & "</vICMS>"
                Texto += "</ICMS51>"
            End With
        Catch ex As Exception
            '*********Controle de erro*************
            Dim ce As New ControleErro
            ce.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_51")
            RaiseEvent ErroOcorrido(ex.Message)
            '*********Controle de erro*************
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & vbCr & ex.ToString())
        End Try
        RaiseEvent Acao("Fim CST 51 item " & Dados_Nfe.Produtos(I).Item)
    End Sub

    ''' <summary>
    ''' Writes ICMS60. The retained ST base, pST, the substitute's ICMS and the retained ST value
    ''' are always present, and the FCP block is optional.
    ''' </summary>
    Private Sub Gera_CST_60(I As Short)
        RaiseEvent Acao("Inicio CST 60 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS60>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<vBCSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.vBCSTRet, 2) & "</vBCSTRet>"
                Texto += "<pST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.pST, 2) & "</pST>"
                Texto += "<vICMSSubstituto>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"
                Texto += "<vICMSSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"

                ' The three retained FCP tags are written together or not at all, and only the FCP
                ' base decides this. A base of 0 omits all three even when AliquotaFCP or ValorFCP
                ' is nonzero. The FCP rate is passed with 2 here, while most rates in this file
                ' use 4.
                If .Produtos(I).ICMS.BaseCalculoFCP > 0 Then
                    Texto += "<vBCFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    Texto += "<pFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto += "<vFCPSTRet>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorFCP, 2) & "</vFCPSTRet>"
                End If

                Texto += "</ICMS60>"
            End With
        Catch ex As Exception
            '*********Controle de erro*************
            Dim ce As New ControleErro
            ce.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_60")
            RaiseEvent ErroOcorrido(ex.Message)
            '*********Controle de erro*************
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & vbCr & ex.ToString())
        End Try
        RaiseEvent Acao("Fim CST 60 item " & Dados_Nfe.Produtos(I).Item)

    End Sub

    ''' <summary>
    ''' Writes ICMS70: own ICMS on a reduced base, followed by the ST block and the optional relief
    ''' pair. Optional tags are decided field by field, so the number of tags written varies per
    ''' product.
    ''' </summary>
    Private Sub Gera_CST_70(I As Short)
        RaiseEvent Acao("Inicio CST 70 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS70>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "<modBCST>" & .Produtos(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' In CST 70 pMVAST and pRedBCST are optional and are left out when their value is
                ' zero or negative. vBCST, pICMSST and vICMSST are always written.
                If .Produtos(I).ICMS.AliquotaMargemValorAgregado > 0 Then
                    Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                End If
                If .Produtos(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If
                ' vBCST depends on the ST modality, not on the base value. Modality 0 is a valid
                ' code, so the tag is written for it too.
                If .Produtos(I).ICMS.ModalidadeBaseCalculoST >= 0 Then
                    ' With modality -1, for example, vBCST is skipped while pICMSST and vICMSST
                    ' below are still written.
                    Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                End If

                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                ' Only reasons 3, 9 and 12 add the relief pair here, which is a different set from
                ' the one ICMS40 accepts. For example, reason 7 writes the pair for CST 40 but not
                ' for CST 70.
                If .Produtos(I).ICMS.MotivoDesoneracaoIcms = 3 Or
           .Produtos(I).ICMS.MotivoDesoneracaoIcms = 9 Or
           .Produtos(I).ICMS.MotivoDesoneracaoIcms = 12 Then
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If
                Texto += "</ICMS70>"
            End With
        Catch ex As Exception
            '*********Controle de erro*************
            Dim ce As New ControleErro
            ce.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_60")
            RaiseEvent ErroOcorrido(ex.Message)
            '*********Controle de erro*************
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & vbCr & ex.ToString())
        End Try
        RaiseEvent Acao("Fim CST 70 item " & Dados_Nfe.Produtos(I).Item)

    End Sub

    ''' <summary>
    ''' Writes ICMS90, which has the same fields as ICMS70 but puts vBC before pRedBC and always
    ''' includes pMVAST and vBCST. The text is emitted exactly in this sequence, so keep the tag
    ''' order when editing.
    ''' </summary>
    Private Sub Gera_CST_90(I As Short)
        RaiseEvent Acao("Inicio CST 90 item " & Dados_Nfe.Produtos(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS90>"
                Texto += "<orig>" & .Produtos(I).ICMS.Origem & "</orig>"
                Texto += "<CST>" & .Produtos(I).ICMS.CST & "</CST>"
                Texto += "<modBC>" & .Produtos(I).ICMS.ModalidadeBaseCalculo & "</modBC>"
                Texto += "<vBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculo, 2) & "</vBC>"
                Texto += "<pRedBC>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"
                Texto += "<pICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaICMS, 4) & "</pICMS>"
                Texto += "<vICMS>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "<modBCST>" & .Produtos(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                ' Unlike CST 70, pMVAST is written even when the margin is 0, which produces a
                ' zero-valued tag.
                Texto += "<pMVAST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                If .Produtos(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If
                ' vBCST has no modality check here, so it appears for every CST 90 product.
                Texto += "<vBCST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                ' The relief rule matches CST 70: only reasons 3, 9 and 12 add vICMSDeson and
                ' motDesICMS.
                If .Produtos(I).ICMS.MotivoDesoneracaoIcms = 3 Or
           .Produtos(I).ICMS.MotivoDesoneracaoIcms = 9 Or
           .Produtos(I).ICMS.MotivoDesoneracaoIcms = 12 Then
                    Texto += "<vICMSDeson>" & Utilitarios.AcertarNumero(.Produtos(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    Texto += "<motDesICMS>" & .Produtos(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If

                Texto += "</ICMS90>"
            End With
        Catch ex As Exception
            '*********Controle de erro*************
            Dim ce As New ControleErro
            ce.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_90")
            RaiseEvent ErroOcorrido(ex.Message)
            '*********Controle de erro*************
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(I).Item & vbCr & ex.ToString())
        End Try
        RaiseEvent Acao("Fim CST 90 item " & Dados_Nfe.Produtos(I).Item)

    End Sub

    ''' <summary>
    ''' Writes ICMSSN101 with the credit rate (4) and credit amount (2). The CSOSN tag is filled
    ''' from the ICMS.CST property, so for these products that property carries the CSOSN code.
    ''' </summary>
    Private Sub Cst_101(i As Short)
        RaiseEvent Acao("Inicio CST 101 item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN101>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                Texto += "<pCredSN>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"
                Texto += "<vCredICMSSN>" & Utilitarios.AcertarNumero(.Produtos(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"
                Texto += "</ICMSSN101>"
            End With
        Catch ex As Exception
            '*********Controle de erro*************
            Dim ce As New ControleErro
            ce.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_101")
            RaiseEvent ErroOcorrido(ex.Message)
            '*********Controle de erro*************
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString())
        End Try
        RaiseEvent Acao("Fim CST 101 item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' Writes ICMSSN102 for CSOSN 102, 103, 300 and 400 alike. The element name never changes; only
    ''' the origin and the code in ICMS.CST distinguish them. For example, a product with code 300
    ''' yields ICMSSN102 containing CSOSN 300.
    ''' </summary>
    Private Sub Cst_102_103_300_400(i As Short)
        ' The start and end messages include the code, since this one method serves several codes.
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe

                Texto += "<ICMSSN102>"
                Texto += "<orig>" & .Produtos(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos(i).ICMS.CST & "</CSOSN>"
                Texto += "</ICMSSN102>"
            End With
        Catch ex As Exception
            '*********Controle de erro*************
            Dim ce As New ControleErro
            ce.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_102_103_300_400")
            RaiseEvent ErroOcorrido(ex.Message)
            '*********Controle de erro*************
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString())
        End Try
        RaiseEvent Acao("fIM CST " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

#End Region

#Region "IPI"

#End Region

#Region "II"

#End Region

#Region "PIS"

#End Region

#Region "COFINS"

#End Region

#End Region

#End Region

#Region "Chamar Classes de geração de arquivo"


#End Region

End Class
