' Builds parts of an NFC-e XML document by appending tags to the shared string Texto, reading the
' values from Dados_Nfe: referenced documents, emitter, recipient and, for a single item, the
' ICMSUFDest group. Each fragment lands wherever Texto currently ends, so the order in which the
' class calls these methods fixes where it appears in the XML. Every method reports its start, its
' end and any error through the onAcao_GerarXML_NFCe event and logs errors with ControleErro. The
' first three methods swallow exceptions and keep whatever was already appended, while
' ST_InsterEstadual rethrows and also accumulates the consumer-final totals.
Imports BeltaRex
Imports DecisaoControleErros

Partial Friend Class GerarXML_NFCe

    ''' <summary>
    ''' Appends one NFref element per entry of ListaNFReferenciada, choosing the inner group by
    ''' Tipo: 0 or 1 gives refNFe with the access key, 3 gives refNFP and 4 gives refECF. Any other
    ''' Tipo adds nothing. A list that is Nothing or empty adds nothing at all. After an exception,
    ''' the tags appended before it stay in Texto.
    ''' </summary>
    Private Sub NotasReferenciadas()
        Dim I As Integer = 0
        RaiseEvent onAcao_GerarXML_NFCe("Inicia Verificação Nota Referenciada")
        Try
            If Not IsNothing(Dados_Nfe.ListaNFReferenciada) Then
                If Dados_Nfe.ListaNFReferenciada.Count > 0 Then
                    Dim arr = Dados_Nfe.ListaNFReferenciada
                    For I = 0 To arr.Count - 1
                        If arr(I).Tipo = 0 Or arr(I).Tipo = 1 Then
                            Texto += "<NFref>"
                            Texto += "<refNFe>" & arr(I).ChaveAcesso & "</refNFe>"
                            Texto += "</NFref>"
                        ElseIf arr(I).Tipo = 0 Then
                            Texto += "<NFref>"
                            Texto += "<refNF>"
                            Texto += "<cUF>" & arr(I).CodigoEstado & "</cUF>"
                            Texto += "<AAMM>" & arr(I).MesAno.Trim().Replace("/", "") & "</AAMM>"
                            ' Strips punctuation from the CNPJ, so "12.345.678/0001-90" becomes
                            ' "12345678000190".
                            Texto += "<CNPJ>" & arr(I).CNPJ.Trim().Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "") & "</CNPJ>"
                            Texto += "<mod>" & arr(I).Modelo.Trim & "</mod>"
                            Texto += "<serie>" & arr(I).Serie.Trim & "</serie>"
                            Texto += "<nNF>" & arr(I).Numero.Trim & "</nNF>"
                            Texto += "</refNF>"
                            Texto += "</NFref>"
                        ElseIf arr(I).Tipo = 3 Then
                            ' Both documents are cleaned first, and the CNPJ is used whenever
                            ' anything is left of it after stripping. A value such as " ./- "
                            ' cleans to empty, so the CPF is written instead.
                            Dim CNPJ_V = arr(I).CNPJ.Trim().Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "")
                            Dim CPF_V = arr(I).CPF.Trim().Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "")

                            Texto += "<NFref>"
                            Texto += "<refNFP>"
                            Texto += "<cUF>" & arr(I).CodigoEstado & "</cUF>"
                            Texto += "<AAMM>" & arr(I).MesAno.Trim().Replace("/", "") & "</AAMM>"
                            If CNPJ_V.Length > 0 Then
                                Texto += "<CNPJ>" & CNPJ_V & "</CNPJ>"
                            Else
                                Texto += "<CPF>" & CPF_V & "</CPF>"
                            End If

                            ' An empty IE is written as the literal ISENTO. Otherwise the IE is
                            ' trimmed and its slashes are removed. IE must not be Nothing, or
                            ' .Length throws and the catch below ends the loop.
                            If arr(I).IE.Length = 0 Then
                                Texto += "<IE>ISENTO</IE>"
                            Else
                                Texto += "<IE>" & arr(I).IE.Trim().Replace("/", "") & "</IE>"
                            End If
                            Texto += "<mod>" & arr(I).Modelo.Trim & "</mod>"
                            Texto += "<serie>" & arr(I).Serie.Trim & "</serie>"
                            Texto += "<nNF>" & arr(I).Numero.Trim & "</nNF>"
                            Texto += "</refNFP>"
                            Texto += "</NFref>"
                        ElseIf arr(I).Tipo = 4 Then
                            Texto += "<NFref>"
                            Texto += "<refECF>"
                            ' refECF reuses the generic fields: Numero goes to nECF and Serie goes
                            ' to nCOO.
                            Texto += "<mod>" & arr(I).Modelo.Trim & "</mod>"
                            Texto += "<nECF>" & arr(I).Numero.Trim & "</nECF>"
                            Texto += "<nCOO>" & arr(I).Serie.Trim & "</nCOO>"
                            Texto += "</refECF>"
                            Texto += "</NFref>"
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            RaiseEvent onAcao_GerarXML_NFCe(ex.ToString)
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "NotasReferenciadas")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe(ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim Verificação Nota Referenciada")
    End Sub

    ''' <summary>
    ''' Appends the emitter identification and its enderEmit address. CNPJ is preferred over CPF,
    ''' and the CPF tag is written even when it is empty. The country is fixed to code 1058 /
    ''' BRASIL. Fone, IM and CNAE appear only when non-empty, and these string fields must not be
    ''' Nothing because their .Length is read.
    ''' </summary>
    Private Sub Grupo_C()
        Try
            RaiseEvent onAcao_GerarXML_NFCe("inicia Dados do Emitente:Grupo_C")
            With Dados_Nfe.Emitente
                Dim CNPJ = .CNPJ
                Dim CPF = .CPF
                If CNPJ.Length > 0 Then
                    Texto += "<CNPJ>" & CNPJ & "</CNPJ>"
                Else
                    Texto += "<CPF>" & CPF & "</CPF>"
                End If
                ' Free-text fields pass through Utilitarios.AcertaLetraScape, while codes such as
                ' cMun, CEP, IE and CRT are concatenated unchanged.
                Texto += "<xNome>" & Utilitarios.AcertaLetraScape(.Nome) & "</xNome>"
                '= ENDEREÇO DO EMITENTE
                Texto += "<enderEmit>"
                Texto += "<xLgr>" & Utilitarios.AcertaLetraScape(.Rua) & "</xLgr>"
                Texto += "<nro>" & Utilitarios.AcertaLetraScape(.Numero) & "</nro>"
                Texto += "<xBairro>" & Utilitarios.AcertaLetraScape(.Bairro) & "</xBairro>"
                Texto += "<cMun>" & .CodigoMunicipio & "</cMun>"
                Texto += "<xMun>" & Utilitarios.AcertaLetraScape(.NomeCidade) & "</xMun>"
                Texto += "<UF>" & Utilitarios.AcertaLetraScape(.Estado) & "</UF>"
                Texto += "<CEP>" & .CEP & "</CEP>"
                Texto += "<cPais>1058</cPais>"
                Texto += "<xPais>BRASIL</xPais>"
                If .Fone.Length > 0 Then
                    Texto += "<fone>" & Utilitarios.AcertaLetraScape(.Fone) & "</fone>"
                End If
                Texto += "</enderEmit>"
                Texto += "<IE>" & .InscricaoEstadual & "</IE>"
                If .InscricaoMunicipal.Length > 0 Then
                    Texto += "<IM>" & .InscricaoMunicipal & "</IM>"
                End If
                If .CNAE.Length > 0 Then
                    Texto += "<CNAE>" & .CNAE & "</CNAE>"
                End If
                Texto += "<CRT>" & .RegimeTributario & "</CRT>"
            End With
        Catch ex As Exception
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_C")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe(ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim Dados do Emitente:Grupo_C")
    End Sub

    ''' <summary>
    ''' Appends the recipient identification, an optional enderDest address and the contact tags.
    ''' The recipient counts as foreign when NomePais is non-empty and differs from BRASIL, compared
    ''' upper-cased. A foreign recipient is identified by the cleaned RG in idEstrangeiro; any other
    ''' recipient by CNPJ, or by CPF when the CNPJ is empty.
    ''' </summary>
    Private Sub Grupo_E()
        Try
            RaiseEvent onAcao_GerarXML_NFCe("Inicia dados do Cliente Função:Grupo_E")
            Dim CPF = ""
            Dim CNPJ = ""
            Dim RG = ""
            Dim Estrangeiro As Boolean = False
            With Dados_Nfe.Destinatario
                CPF = .CPF
                CNPJ = .CNPJ
                ' Writes "" back into Destinatario.RG when it is Nothing, so the Replace chain
                ' cannot throw. The change stays on the shared data after this method returns.
                .RG = If(.RG, "")
                RG = .RG.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
                If .NomePais.ToUpper <> "BRASIL" AndAlso .NomePais.Length > 0 Then
                    Estrangeiro = True
                End If
                If Estrangeiro Then
                    Texto += "<idEstrangeiro>" & RG & "</idEstrangeiro>"
                Else
                    If CNPJ.Length > 0 Then
                        Texto += "<CNPJ>" & CNPJ & "</CNPJ>"
                    Else
                        Texto += "<CPF>" & CPF & "</CPF>"
                    End If
                End If
                Texto += "<xNome>" & Utilitarios.AcertaLetraScape(.Nome).Trim & "</xNome>"
                ' The whole enderDest block is emitted only when every listed field is non-empty
                ' and CEP has at least 8 characters. If any check fails, only xNome follows the
                ' identification.
                If .Rua.Length > 0 And .Numero.Length > 0 And .Bairro.Length > 0 And .Nome.Length > 0 And .CodigoMunicipio.Length > 0 And .Estado.Length > 0 And .CEP.Length >= 8 And .Fone.Length > 0 Then
                    Texto += "<enderDest>"
                    Texto += "<xLgr>" & Utilitarios.AcertaLetraScape(.Rua).Trim & "</xLgr>"
                    Texto += "<nro>" & Utilitarios.AcertaLetraScape(.Numero).Trim & "</nro>"
                    Texto += "<xBairro>" & Utilitarios.AcertaLetraScape(.Bairro).Trim & "</xBairro>"
                    If Estrangeiro Then
                        ' A foreign address uses cMun 9999999, omits CEP and takes cPais/xPais
                        ' from the recipient instead of 1058/BRASIL.
                        Texto += "<cMun>9999999</cMun>"
                    Else
                        Texto += "<cMun>" & .CodigoMunicipio.Trim & "</cMun>"
                    End If
                    Texto += "<xMun>" & Utilitarios.AcertaLetraScape(.NomeCidade).Trim & "</xMun>"
                    Texto += "<UF>" & .Estado.Trim & "</UF>"
                    If Estrangeiro = False Then
                        Texto += "<CEP>" & .CEP.Trim & "</CEP>"
                    End If
                    If Estrangeiro Then
                        Texto += "<cPais>" & .CodigoPais & "</cPais>"
                        Texto += "<xPais>" & Utilitarios.AcertaLetraScape(.NomePais) & "</xPais>"
                    Else
                        Texto += "<cPais>1058</cPais>"
                        Texto += "<xPais>BRASIL</xPais>"
                    End If
                    ' The phone must be longer than 6 characters here, although the address check
                    ' above only requires a non-empty phone. For example, "123456" lets the
                    ' address be written but produces no fone tag.
                    If .Fone.Length > 6 Then
                        Texto += "<fone>" & .Fone & "</fone>"
                    End If
                    Texto += "</enderDest>"
                End If
                Dim IndIE = "1"
                If (.TipoContribuinte <> 1 And .TipoContribuinte <> 9) Then
                    If CNPJ.Length > 0 Then
                        IndIE = "1"
                    Else
                        IndIE = "9"
                    End If
                Else
                    IndIE = .TipoContribuinte
                End If
                IndIE = "9"
                Texto += "<indIEDest>" & IndIE & "</indIEDest>"

                If CInt(IndIE) = 1 AndAlso .InscricaoEstadual.Length > 0 Then
                    Texto += "<IE>" & .InscricaoEstadual & "</IE>"
                End If
                ' ISUF and IM are tested for Nothing before trimming. Email below is not, so Email
                ' must hold a string.
                If .InscricaoSuframa IsNot Nothing Then
                    If .InscricaoSuframa.Trim.Length > 0 Then
                        Texto += "<ISUF>" & .InscricaoSuframa & "</ISUF>"
                    End If
                End If
                If .InscricaoMunicipal IsNot Nothing Then
                    If .InscricaoMunicipal.Trim.Length > 0 Then
                        Texto += "<IM>" & .InscricaoMunicipal.Trim & "</IM>"
                    End If
                End If
                If .Email.Length > 0 Then
                    Texto += "<email>" & Utilitarios.AcertaLetraScape(.Email) & "</email>"
                End If
            End With
        Catch ex As Exception
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_E")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe(ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim dados do Cliente Função:Grupo_E")
    End Sub

    ''' <summary>
    ''' Appends the ICMSUFDest group for product index i and adds that item's base and ICMS to the
    ''' running totals. After logging, the exception is rethrown, so the caller sees the failure and
    ''' the closing event at the end is not raised.
    ''' </summary>
    Private Sub ST_InsterEstadual(i As Int16)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio DIFAL item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe.Produtos(i).ICMS
                Texto += "<ICMSUFDest>"
                Dim PercentualBase = (100 - .AliquotaInternaDestino) / 100
                Dim BaseCalculo = System.Math.Round(.BaseCalculo, 2)
                ' The totals grow on every call, so calling this twice for the same item counts it
                ' twice. For example, a base of 100.00 with AliquotaInternaDestino 18 adds 100.00
                ' to the base total and 18.00 to the ICMS total.
                Me.Total_Base_Calculo_Consumidor_Final += BaseCalculo
                Me.Total_Icms_Consumidor_Final += CType(Utilitarios.AcertarNumero(BaseCalculo * (.AliquotaInternaDestino / 100), 2), Double)

                ' Replace(",", ".") makes a comma decimal separator from a culture-dependent
                ' ToString come out as a point. For example, "18,00" becomes "18.00".
                Dim BCUFDest = Utilitarios.AcertarNumero(BaseCalculo, 2).ToString.Replace(",", ".")
                Dim pFCPUFDest = Utilitarios.AcertarNumero(.AliquotaFCP, 4)
                Dim pICMSUFDest = Utilitarios.AcertarNumero(.AliquotaInternaDestino, 4)
                Dim pICMSInter = Utilitarios.AcertarNumero(.AliquotaICMS, 2).ToString.Replace(",", ".")
                Dim pICMSInterPart = Utilitarios.AcertarNumero(.PercentualProvisorioPartilha, 2).ToString.Replace(",", ".")
                Dim vFCPUFDest = Utilitarios.AcertarNumero(.ValorFCP, 2).ToString.Replace(",", ".")
                Dim vICMSUFDest = Utilitarios.AcertarNumero(.ValorIcmsUFDestino, 2).ToString.Replace(",", ".")
                Dim vICMSUFRemet = Utilitarios.AcertarNumero(.ValorIcmsUFRemetente, 2).ToString.Replace(",", ".")

                Texto += "<vBCUFDest>" & BCUFDest & "</vBCUFDest>"
                ' The same rounded base is written both as the destination base and as the FCP
                ' base.
                Texto += "<vBCFCPUFDest>" & BCUFDest & "</vBCFCPUFDest>"
                Texto += "<pFCPUFDest>" & pFCPUFDest & "</pFCPUFDest>"
                Texto += "<pICMSUFDest>" & pICMSUFDest & "</pICMSUFDest>"
                Texto += "<pICMSInter>" & pICMSInter & "</pICMSInter>"
                Texto += "<pICMSInterPart>" & pICMSInterPart & "</pICMSInterPart>"
                Texto += "<vFCPUFDest>" & vFCPUFDest & "</vFCPUFDest>"
                Texto += "<vICMSUFDest>" & vICMSUFDest & "</vICMSUFDest>"
                Texto += "<vICMSUFRemet>" & vICMSUFRemet & "</vICMSUFRemet>"
                Texto += "</ICMSUFDest>"
            End With
        Catch ex As Exception
            Dim Controle As New ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "ST_InsterEstadual")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim DIFAL item " & Dados_Nfe.Produtos(i).Item)
    End Sub

End Class
