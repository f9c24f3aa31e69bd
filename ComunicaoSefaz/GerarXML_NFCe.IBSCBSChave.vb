' Builds the per-item IBS/CBS tax XML fragment of an NFC-e, computes the access key and its check
' digit, and assembles the QR-code query link, including a variant for contingency issuance. Every
' group method appends its XML to the shared Texto string and adds its amounts to the class-level
' Lc_ totals. The order of appends therefore fixes the order of elements in the output. Most
' methods catch their own exceptions, log them through ControleErro and raise
' onAcao_GerarXML_NFCe, so a failing group leaves whatever it already appended and generation
' carries on. The QR-link methods do not catch exceptions, so certificate or CSC problems reach
' the caller.
Imports System.Text
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports BeltaRex
Partial Friend Class GerarXML_NFCe
#Region "Variaveis"



    ''' <summary>
    ''' Signatures of the events raised to hand out the generated access key, the QR-code link and
    ''' progress or error messages.
    ''' </summary>
    Public Delegate Sub OnChave_Acesso_GerarXML_NFCeEventHandler(ByVal Chave As String)
    Public Delegate Sub OnQrCode_GerarXML_NFCeEventHandler(ByVal Qrcode As String)
    Public Delegate Sub onAcao_GerarXML_NFCeEventHandler(ByVal Descricao As String)
    Public Delegate Sub onErroOcorrido_GerarXML_NFCeEventHandler(ByVal Descricao As String)

#End Region


#Region "Grupo IBS/CBS"




    ''' <summary>
    ''' Always returns 0, so the diferimento totals that add its result never change. Its only
    ''' effect is appending a gDif block with the literal contents shown.
    ''' </summary>
    Private Function Grupo_Novo_Diferimento() As Decimal
        Dim Valor As Decimal = 0
        Try

            ' A non-numeric or missing indMonoDif skips the block instead of failing in CInt.
            If IsNumeric(_ImpostoNovoCClas.indMonoDif) Then
                If CInt(_ImpostoNovoCClas.indMonoDif) = 1 Then
                    Valor = 0
                    Texto &= " <gDif>
                     <pDif>1</pDif>
                     <vDif>8</vDif>
                   </gDif>"

                End If

            End If

        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_Novo_Diferimento")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try


        Return Valor
    End Function

    ''' <summary>
    ''' Like Grupo_Novo_Diferimento, this returns 0 in every case and only appends XML. It adds
    ''' gDevTrib when the classification credits the supplier.
    ''' </summary>
    Private Function Grupo_Nova_Devolucao_Tributo() As Decimal
        Dim Valor As Decimal = 0
        Try

            ' The Nothing check must come before ToUpper, which would throw on a null string.
            ' Comparing in upper case makes the match ignore the stored casing.
            If Not _ImpostoNovoCClas.Creditopara Is Nothing Then
                If _ImpostoNovoCClas.Creditopara.ToUpper = "FORNECEDOR" Then
                    Valor = 0

                    Texto &= "<gDevTrib>
                    <vDevTrib></vDevTrib>
                 </gDevTrib>"
                End If

            End If

        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_Nova_Devolucao_Tributo")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try


        Return Valor
    End Function

    ''' <summary>
    ''' Appends gRed when the tax classification has a rate reduction. In that case it overwrites
    ''' ValorCalculado with the reduced tax amount. Without a reduction, ValorCalculado keeps the
    ''' caller's value. NovaAliquotaIBS is not read.
    ''' </summary>
    Private Function Grupo_Nova_Reducao_Aliquota_Ibs(ByVal AliquotaBase As Decimal, ByVal cClassTrib As String, ByVal NovaAliquotaIBS As Decimal, ByVal BaseIBS As Decimal, ByRef ValorCalculado As Decimal) As Decimal

        Try
            Dim Valor = UtilNFe.Gerar_Grupo_Reducao_Aliquota_IbsCBS(cClassTrib)
            ' Item1 says whether the classification has a reduction, and Item2 is the reduction
            ' percentage.
            If Valor.Item1 Then
                Dim Preducao = Calculo_Reducao_Aliquota(AliquotaBase, Valor.Item2)
                Texto &= $"<gRed>
                   <pRedAliq>{Utilitarios.AcertarNumero(Valor.Item2, 4).ToString.Replace(",", ".")}</pRedAliq>
                   <pAliqEfet>{Utilitarios.AcertarNumero(Preducao, 4).ToString.Replace(",", ".")}</pAliqEfet>
                 </gRed>"
                ' Worked example: with a base rate of 0.1, a 60% reduction gives an effective rate
                ' of 0.04. On a base of 100, the amount is 100 * 0.04 / 100 = 0.04.
                ValorCalculado = BaseIBS * (Preducao / 100)
            End If
        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_Nova_Reducao_Aliquota_Ibs")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    ''' <summary>
    ''' Rates are percentages. Example: a rate of 0.9 with a 60% reduction gives 0.9 - 0.54 = 0.36.
    ''' A reduction of 0 returns the base rate unchanged.
    ''' </summary>
    Private Function Calculo_Reducao_Aliquota(ByVal AliquotaBase As Decimal, PerReducao As Decimal) As Decimal
        Return AliquotaBase - (AliquotaBase * (PerReducao / 100))
    End Function

    ''' <summary>
    ''' CBS twin of Grupo_Nova_Reducao_Aliquota_Ibs, with the same lookup, the same gRed block and
    ''' the same overwrite of ValorCalculado.
    ''' </summary>
    Private Sub Grupo_Nova_Reducao_Aliquota_Cbs(ByVal AliquotaBase As Decimal, ByVal cClassTrib As String, ByVal NovaAliquotaIBS As Decimal, ByVal BaseCBS As Decimal, ByRef ValorCalculado As Decimal)

        Try
            Dim Valor = UtilNFe.Gerar_Grupo_Reducao_Aliquota_IbsCBS(cClassTrib)
            If Valor.Item1 Then
                Dim Preducao = Calculo_Reducao_Aliquota(AliquotaBase, Valor.Item2)
                Texto &= $"<gRed>
            <pRedAliq>{Utilitarios.AcertarNumero(Valor.Item2, 4).ToString.Replace(",", ".")}</pRedAliq>
            <pAliqEfet>{Utilitarios.AcertarNumero(Preducao, 4).ToString.Replace(",", ".")}</pAliqEfet>
          </gRed>"

                ' ValorCalculado is passed ByRef from Gera_Grupo_CBS, so this reduced amount flows
                ' back into vCBS, the CBS total and Grupo_Tributo_Regular.
                ValorCalculado = BaseCBS * (Preducao / 100)
            End If
        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_Nova_Reducao_Aliquota_CBS")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
        Return
    End Sub


    ''' <summary>
    ''' Writes the gIBSMun group with a municipal rate fixed at 0. Because
    ''' Calculo_Reducao_Aliquota(0, p) is 0, Valor is 0 whether or not a reduction applies, and the
    ''' returned municipal amount is 0.
    ''' </summary>
    Private Function Grupo_IBS_Municipio(ByVal Item As Integer) As Decimal
        Dim Valor As Decimal = 0
        Try
            Dim y = UtilNFe.Gerar_Grupo_Reducao_Aliquota_IbsCBS(Dados_Nfe.Produtos(Item).cCLASS_TRIB)
            Dim AliquotaMunicipal As Decimal = 0
            ' The XML uses a dot as the decimal separator, so the comma produced by the number
            ' formatting is replaced.
            Texto &= $"<gIBSMun><pIBSMun>{Utilitarios.AcertarNumero(AliquotaMunicipal, 4).ToString.Replace(",", ".")}</pIBSMun>"


            ' These calls add a second set of gDif and gDevTrib blocks, this time inside gIBSMun,
            ' whenever their conditions hold.
            Lc_ValorTotal_Diferimento_Mun += Grupo_Novo_Diferimento()

            Lc_ValorTotal_Devolucao_Mun += Grupo_Nova_Devolucao_Tributo()

            ' Valor is passed ByRef as ValorCalculado, which is how a reduction would reach
            ' vIBSMun.
            Dim Novo_Valor_ibs = Grupo_Nova_Reducao_Aliquota_Ibs(AliquotaMunicipal, Dados_Nfe.Produtos(Item).cCLASS_TRIB, AliquotaMunicipal, Dados_Nfe.Produtos(Item).ValorTotal, Valor)
            Texto &= $"<vIBSMun>{Utilitarios.AcertarNumero(CDec(Valor.ToString), 2).Replace(",", ".")}</vIBSMun></gIBSMun>"

            Dim ValorFormatado = Utilitarios.AcertarNumero(CDec(Valor.ToString), 2).Replace(",", ".")

            ' The total adds the same rounded text that was written to the XML, converted back to
            ' a comma decimal. This keeps the sum equal to the printed values.
            Lc_ValorTotal_IBS_Mun += CDec(ValorFormatado.Replace(".", ","))

        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_IBS_Municipio")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
        Return Valor
    End Function


    ''' <summary>
    ''' Writes the gCBS group and leaves the final CBS amount in ValorCBS for the caller. That
    ''' amount is the caller's value, or the reduced one when the classification has a reduction.
    ''' </summary>
    Private Sub Gera_Grupo_CBS(ByVal AliquotasCBS As Decimal, ByVal cClassTrib As String, ByVal NovaAliquotaCBS As Decimal, ByVal BaseCBS As Decimal, ByRef ValorCBS As Decimal)
        Try

            Texto &= $"<gCBS>
                    <pCBS>{Utilitarios.AcertarNumero(AliquotasCBS, 2).ToString.Replace(",", ".")}</pCBS>"


            ' Results are discarded here. Only the XML these calls append matters inside gCBS.
            Grupo_Novo_Diferimento()


            Grupo_Nova_Devolucao_Tributo()

            ' This must run before vCBS is written, because it may overwrite ValorCBS with the
            ' reduced amount.
            Grupo_Nova_Reducao_Aliquota_Cbs(AliquotasCBS, cClassTrib, NovaAliquotaCBS, BaseCBS, ValorCBS)
            Texto &= $"<vCBS>{Utilitarios.AcertarNumero(CDec(ValorCBS.ToString), 2).Replace(",", ".")}</vCBS></gCBS>"


            Dim ValorFormatado = Utilitarios.AcertarNumero(CDec(ValorCBS.ToString), 2).Replace(",", ".")
            ' Accumulates the rounded CBS amount across items, using the same round-trip as the
            ' municipal total.
            Lc_ValorTotal_CBS += CDec(ValorFormatado.Replace(".", ","))
        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_Grupo_CBS")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends gTribRegular only when ind_gTribRegular is numeric and equal to 1. The municipal
    ''' rate and amount are written as literal 0, consistent with the zero municipal rate above.
    ''' </summary>
    Private Sub Grupo_Tributo_Regular(ByVal ValorIBS As Decimal, ByVal ValorCBS As Decimal)
        Try
            ' IsNumeric guards CInt, so a blank or text flag skips the group instead of throwing.
            If IsNumeric(_ImpostoNovoCClas.ind_gTribRegular) Then

                If CInt(_ImpostoNovoCClas.ind_gTribRegular) = 1 Then
                    Texto &= $"<gTribRegular>
                           <CSTReg>{_ImpostoNovoCST.CSTIBSCBS.Trim}</CSTReg>
                           <cClassTribReg>{_ImpostoNovoCClas.cClassTrib}</cClassTribReg>
                           <pAliqEfetRegIBSUF>{_ImpostoNovoAliquotas.IBS.ToString.Replace(",", ".")}</pAliqEfetRegIBSUF>
                           <vTribRegIBSUF>{ValorIBS.ToString.Replace(",", ".")}</vTribRegIBSUF>
                           <pAliqEfetRegIBSMun>{0}</pAliqEfetRegIBSMun>
                           <vTribRegIBSMun>{0}</vTribRegIBSMun>
                           <pAliqEfetRegCBS>{_ImpostoNovoAliquotas.CBS.ToString.Replace(",", ".")}</pAliqEfetRegCBS>
                           <vTribRegCBS>{ValorCBS.ToString.Replace(",", ".")}</vTribRegCBS>
                      </gTribRegular>"
                End If
            End If
        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_Tributo_Regular")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the whole IBSCBS block for one product and returns the UF IBS and CBS amounts through
    ''' the ByRef parameters. It also updates the product's Valor_IBS and Valor_CBS and the running
    ''' totals.
    ''' </summary>
    Private Sub Grupo_IBS_CBS(ByVal CST As String, ByVal Item As Integer, ByRef LcTotal_IBS As Decimal, ByRef LcTotal_CBS As Decimal)
        Try

            ' CST starts as "000" and is replaced below by the product's CST_IBS_CBS whenever that
            ' is non-empty.
            CST = "000"

            CST = Right("000" & CST, 3)
            Dim cClassTrib As String = Dados_Nfe.Produtos(Item).cCLASS_TRIB & ""
            ' A product without a classification gets default values written back into Dados_Nfe:
            ' class "000001", CST "000" and rates 0.1 and 0.9. Later reads of cCLASS_TRIB then see
            ' "000001", which is why the local cClassTrib is filled again below.
            If cClassTrib.Length = 0 Then
                Dados_Nfe.Produtos(Item).cCLASS_TRIB = "000001"
                Dados_Nfe.Produtos(Item).CST_IBS_CBS = "000"
                Dados_Nfe.Produtos(Item).IBS = 0.1D
                Dados_Nfe.Produtos(Item).CBS = 0.9D
            End If

            Dim y = UtilNFe.Gerar_Grupo_Reducao_Aliquota_IbsCBS(Dados_Nfe.Produtos(Item).cCLASS_TRIB)


            ' These are computed even when the classification has no reduction. The lookup then
            ' determines Item2.
            Dim NovaAliquotaCBS = Calculo_Reducao_Aliquota(Dados_Nfe.Produtos(Item).CBS, y.Item2)
            Dim NovaAliquotaIbs = Calculo_Reducao_Aliquota(Dados_Nfe.Produtos(Item).IBS, y.Item2)

            If Not Dados_Nfe.Produtos(Item).CST_IBS_CBS Is Nothing Then
                If Dados_Nfe.Produtos(Item).CST_IBS_CBS.Length > 0 Then
                    CST = Dados_Nfe.Produtos(Item).CST_IBS_CBS
                End If

            End If
            If Not Dados_Nfe.Produtos(Item).cCLASS_TRIB Is Nothing Then
                If Dados_Nfe.Produtos(Item).cCLASS_TRIB.Length > 0 Then
                    cClassTrib = Dados_Nfe.Produtos(Item).cCLASS_TRIB
                End If
            End If

            ' Rates are percentages. Example: ValorTotal 100 with IBS 0.1 and CBS 0.9 gives 0.10
            ' and 0.90.
            Dados_Nfe.Produtos(Item).Valor_IBS = Dados_Nfe.Produtos(Item).ValorTotal * (Dados_Nfe.Produtos(Item).IBS / 100)
            Dados_Nfe.Produtos(Item).Valor_CBS = Dados_Nfe.Produtos(Item).ValorTotal * (Dados_Nfe.Produtos(Item).CBS / 100)
            Dim ValorIbs As Decimal = FormatNumber(Dados_Nfe.Produtos(Item).Valor_IBS, 2)
            Dim ValorCbs As Decimal = FormatNumber(Dados_Nfe.Produtos(Item).Valor_CBS, 2)

            ' The IS group is produced before the IBSCBS block opens, so its XML precedes it in
            ' Texto.
            If Dados_Nfe.Produtos(Item).Tem_IS Then
                Grupo_IS(Item)
            End If

            Dim LcString As String = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(Item).ValorTotal, 2).ToString.Replace(",", ".")
            ' The base total adds the rounded base that is written to vBC.
            Lc_ValorBase_IBS_CBS_Total += CDec(LcString.Replace(".", ","))

            ' The elements opened here stay open. The following calls append inside gIBSUF, and
            ' the final append closes gIBSCBS and IBSCBS, so the call order must not change.
            Texto &= $"<IBSCBS>
                     <CST>{CST}</CST>
                    <cClassTrib>{cClassTrib}</cClassTrib>
                     <gIBSCBS>
                        <vBC>{Utilitarios.AcertarNumero(Dados_Nfe.Produtos(Item).ValorTotal, 2).ToString.Replace(",", ".")}</vBC>
                        <gIBSUF>
                           <pIBSUF>{Utilitarios.AcertarNumero(Dados_Nfe.Produtos(Item).IBS, 2).ToString.Replace(",", ".")}</pIBSUF>"
            Lc_ValorTotal_Diferimento_IBS += Grupo_Novo_Diferimento()


            Lc_ValorTotal_Devolucao_IBS += Grupo_Nova_Devolucao_Tributo()

            ' ValorIbs is passed ByRef. If a reduction applies, vIBSUF and everything after it use
            ' the reduced amount. Example: 0.10 becomes 0.04 under a 60% reduction.
            Dim Novo_Valor_ibs = Grupo_Nova_Reducao_Aliquota_Ibs(Dados_Nfe.Produtos(Item).IBS, cClassTrib, NovaAliquotaIbs, Dados_Nfe.Produtos(Item).ValorTotal, ValorIbs)
            Texto &= $"<vIBSUF>{Utilitarios.AcertarNumero(CDec(ValorIbs), 2).ToString.Replace(",", ".")}</vIBSUF>
                    </gIBSUF>"


            Dim LCStringIbs As String = Utilitarios.AcertarNumero(CDec(ValorIbs), 2)
            Lc_ValorTotal_IBS += CDec(LCStringIbs.Replace(".", ","))


            ' vIBS is the UF amount plus the municipal amount. Since the municipal amount is 0,
            ' vIBS equals vIBSUF.
            Dim Op_Municipio = Grupo_IBS_Municipio(Item)
            Texto &= $"<vIBS>{Utilitarios.AcertarNumero(CDec((Op_Municipio + ValorIbs)), 2).ToString.Replace(",", ".")}</vIBS>"
            Gera_Grupo_CBS(Dados_Nfe.Produtos(Item).CBS, cClassTrib, NovaAliquotaCBS, Dados_Nfe.Produtos(Item).ValorTotal, ValorCbs)



            ' This receives ValorCbs after Gera_Grupo_CBS may have reduced it.
            Grupo_Tributo_Regular(ValorIbs, ValorCbs)

            Texto &= "</gIBSCBS>
             </IBSCBS>"

            ' Callers receive the UF IBS amount and the CBS amount, both after any reduction.
            LcTotal_IBS = ValorIbs
            LcTotal_CBS = ValorCbs
        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_IBS_CBS")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the online QR-code link from Dados_Nfe.ChaveAcesso and TipoAmbiente, so the access
    ''' key must already be stored there. It raises OnQrCode_GerarXML_NFCe with the link and returns
    ''' it.
    ''' </summary>
    Private Function GeraLinkQrCode() As String
        Dim CSC As String = ""
        Dim Token As Integer = 0
        ' Only the first stored record for the emitter's CNPJ is used. Missing data, an empty CSC
        ' or an empty token throws to the caller. CInt also throws if the token is not numeric.
        Dim _LsCertificado = New BeltaRex.ADO.AdoCertificado(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "").Lista(Dados_Nfe.Emitente.CNPJ, "", "", False)

        If _LsCertificado.Count = 0 Then
            Throw New Exception("Dados do certificado/CSC não cadastrado.")
        End If

        If _LsCertificado.Count > 0 Then
            If _LsCertificado(0).CSC.Length = 0 Then Throw New Exception("CSC não cadastrado.")
            If _LsCertificado(0).Token.Length = 0 Then Throw New Exception("Token do CSC não cadastrado.")
            CSC = _LsCertificado(0).CSC.Trim
            Token = CInt(_LsCertificado(0).Token)
        End If

        Dim strQrCode As String = ""

        Dim SHA1 = ""


        ' The hash input ends with the token followed directly by the CSC. The link carries the
        ' token and the upper-case hash, but never the CSC itself.
        SHA1 = Utilitarios.getSHA1Hash(Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & Token & CSC)
        strQrCode = "https://portalsped.fazenda.mg.gov.br/portalnfce/sistema/qrcode.xhtml?"
        strQrCode += "p=" & Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & Token & "|" &
            SHA1.ToUpper()


        RaiseEvent OnQrCode_GerarXML_NFCe(strQrCode)

        Return strQrCode
    End Function

#End Region

    ''' <summary>
    ''' Contingency variant of the QR link. It adds the issue day, the formatted invoice total and
    ''' the hex form of the signature's DigestValue to both the hashed text and the link parameters.
    ''' </summary>
    Public Function GerarLinkQRcode_Contigencia(ByVal DigestValue As String) As String
        Dim CSC As String = ""
        Dim Token As Integer = 0
        Dim _LsCertificado = New BeltaRex.ADO.AdoCertificado(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "").Lista(Dados_Nfe.Emitente.CNPJ, "", "", False)

        If _LsCertificado.Count = 0 Then
            Throw New Exception("Dados do certificado/CSC não cadastrado.")
        End If

        If _LsCertificado.Count > 0 Then
            If _LsCertificado(0).CSC.Length = 0 Then Throw New Exception("CSC não cadastrado.")
            If _LsCertificado(0).Token.Length = 0 Then Throw New Exception("Token do CSC não cadastrado.")
            CSC = _LsCertificado(0).CSC.Trim
            Token = CInt(_LsCertificado(0).Token)
        End If

        Dim strQrCode As String = ""

        Dim SHA1 = ""


        Dim DiaEmissao As String = Format(CDate(Dados_Nfe.DataEmissao), "dd")
        ' The total is rounded to two places and written back into Dados_Nfe. Removing dots and
        ' turning the comma into a dot turns a value shown as 1.234,50 into 1234.50.
        Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal = FormatNumber(Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal, 2)
        Dim totalNota As String = Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal.ToString.Replace(".", "").Replace(",", ".")
        Dim HexDigestValue As String = Utilitarios.StringToHex(DigestValue)

        Dim PrimeiroHash As String = Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & Token & CSC
        ' This uses the same field order as the link below, with the token and CSC joined without
        ' a separator at the end.
        SHA1 = Utilitarios.getSHA1Hash(Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & DiaEmissao & "|" & totalNota & "|" & HexDigestValue & "|" & Token & CSC)
        strQrCode = "https://portalsped.fazenda.mg.gov.br/portalnfce/sistema/qrcode.xhtml?"
        strQrCode += "p=" & Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & DiaEmissao & "|" & totalNota & "|" &
            HexDigestValue & "|" & Token & "|" & SHA1.ToUpper()



        RaiseEvent OnQrCode_GerarXML_NFCe(strQrCode)

        Return strQrCode
    End Function


    ''' <summary>
    ''' Draws four random bytes from the cryptographic generator and reduces them modulo 100000000.
    ''' The result is left-padded to eight digits, so a draw of 123 gives "00000123". On failure it
    ''' returns an empty string.
    ''' </summary>
    Private Function GeraNumeroAleatorio() As String
        Dim Valor As String = ""
        Try
            Dim Bytes(3) As Byte
            Using Gerador As New RNGCryptoServiceProvider()
                Gerador.GetBytes(Bytes)
            End Using
            ' The unsigned conversion keeps the value non-negative before the modulo.
            Valor = Right("00000000" & (BitConverter.ToUInt32(Bytes, 0) Mod 100000000UI).ToString(), 8)
        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "GeraNumeroAleatorio")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
        Return Valor
    End Function
    ''' <summary>
    ''' Stores the note in the shared Dados_Nfe and gives it a new random number. It builds the key
    ''' from UF, year-month, CNPJ digits, model, series, number, emission type and random number,
    ''' then appends a modulo-11 check digit.
    ''' </summary>
    Private Function GeraChave_NFCe(ByVal nota As Percistencia.NotaFiscal) As String
        Dim Value As String = ""
        Try
            Dados_Nfe = nota
            Dados_Nfe.NumeroAleatorio = GeraNumeroAleatorio()

            Dim ChaveAcesso As String = Dados_Nfe.Emitente.CodigoUF
            ' The year and month come from DataEmissao.
            ChaveAcesso &= Format(CDate(Dados_Nfe.DataEmissao), "yyMM")
            ChaveAcesso &= Utilitarios.Remove_Mascaras(Dados_Nfe.Emitente.CNPJ)
            ' An empty Modelo falls back to "65". A longer value is cut to its first two
            ' characters.
            If Dados_Nfe.Modelo.Length > 0 Then
                ChaveAcesso &= Left(Dados_Nfe.Modelo, 2)
            Else
                ChaveAcesso &= "65"
            End If

            ChaveAcesso &= Right("000" & Dados_Nfe.Serie, 3)
            ChaveAcesso &= Right("000000000" & Dados_Nfe.NumeroNota, 9)
            ChaveAcesso &= Dados_Nfe.TipoEmissao
            ChaveAcesso &= Dados_Nfe.NumeroAleatorio
            Dim Num As Integer
            Dim ind As Integer
            Dim peso As Integer
            Dim total As Integer
            Dim resto As Integer
            Dim digito As Integer

            ' Weights run 2 to 9 from the rightmost digit and wrap back to 2. CInt throws if any
            ' character is not a digit, which sends control to the Catch.
            peso = 2
            total = 0
            For ind = Len(ChaveAcesso) To 1 Step -1
                Num = peso * CInt(Mid(ChaveAcesso, ind, 1))
                total = total + Num
                If peso = 9 Then
                    peso = 2
                Else
                    peso = peso + 1
                End If
            Next
            ' A remainder of 0 or 1 gives digit 0. Otherwise the digit is 11 minus the remainder,
            ' so a remainder of 7 gives 4.
            resto = total Mod 11
            If (resto = 0) Or (resto = 1) Then
                digito = 0
            Else
                digito = 11 - resto
            End If
            Dados_Nfe.DigitoVerificador = digito
            ChaveAcesso &= digito

            Value = ChaveAcesso
            RaiseEvent onAcao_GerarXML_NFCe("Chave de acesso Gerada:" & Value)
        Catch ex As Exception
            Dim c As New DecisaoControleErros.ControleErro
            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, Dados_Nfe.NumeroNota, "GeraChave")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try

        ' This is raised even when an exception was caught, in which case Value is the empty
        ' string and that is also what is returned.
        RaiseEvent OnChave_Acesso_GerarXML_NFCe(Value)

        Return Value
    End Function
    ''' <summary>
    ''' Builds the identifier text for number-range inutilização from the first entry of
    ''' Declaracoes.ListaEmitente. It joins the state code, the year, the CNPJ digits, the model,
    ''' the series padded to 3 digits and both range ends padded to 9 digits. No check digit is
    ''' added.
    ''' </summary>
    Private Function GeraChave_Inutilizacao(NumeroInicio As String, NumeroFinal As String, Modelo As String, ByVal Serie As String) As String

        Dim Value As String = ""
        Try

            Value = Declaracoes.ListaEmitente(0).CodEstado
            ' The year comes from the current clock, not from any note date, so the result depends
            ' on when the method runs.
            Value &= Format(Date.Now, "yy")
            Value &= Utilitarios.Remove_Mascaras(Declaracoes.ListaEmitente(0).CNPJ)

            Value &= Modelo
            Value &= Right("000" & Serie, 3)
            Value &= Right("000000000" & NumeroInicio, 9)
            Value &= Right("000000000" & NumeroFinal, 9)

        Catch ex As Exception

            Dim c As New DecisaoControleErros.ControleErro

            c.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "GeraChaveInutilizacao")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)

        End Try

        Return Value
    End Function
End Class
