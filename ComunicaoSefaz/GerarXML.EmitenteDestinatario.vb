' Builds the issuer, recipient and referenced-document sections of an NF-e XML, plus each item's
' interstate ICMS sharing group, by appending tags to the shared Texto string. Each method raises
' Acao progress messages when it starts and ends. Each method reads from Dados_Nfe, so the caller
' must fill it first, and must call the methods in the order the elements should appear, since
' each one only appends. On an exception, each method logs it through ControleErro and raises
' ErroOcorrido. Tags already appended stay in Texto. ST_InsterEstadual also adds to the running
' totals Total_Base_Calculo_Consumidor_Final and Total_Icms_Consumidor_Final.
Imports BeltaRex.Percistencia
Imports DecisaoControleErros
Imports BeltaRex
Partial Friend Class GerarXML
    ''' <summary>
    ''' Emits one NFref element per entry of ListaNFReferenciada, and the entry's Tipo chooses which
    ''' child group is written.
    ''' </summary>
    Private Sub NotasReferenciadas()
        Dim i As Integer = 0
        RaiseEvent Acao("Inicia Verificação Nota Referenciada")

        Try
            ' A list that is Nothing or empty appends nothing, and only the start and end Acao
            ' messages are raised.
            If Not IsNothing(Dados_Nfe.ListaNFReferenciada) Then

                With Dados_Nfe.ListaNFReferenciada

                    If .Count > 0 Then

                        For i = 0 To .Count - 1

                            ' Tipo 0 and 1 both produce refNFe with only the access key; 2 gives
                            ' refNF, 3 gives refNFP, 4 gives refECF, and any other value is
                            ' skipped without output.
                            If .Item(i).Tipo = 0 Or .Item(i).Tipo = 1 Then

                                Texto &= "<NFref>"
                                Texto &= "<refNFe>" & .Item(i).ChaveAcesso & "</refNFe>"
                                Texto &= "</NFref>"

                            ElseIf .Item(i).Tipo = 2 Then

                                Texto &= "<NFref>"
                                Texto &= "<refNF>"
                                Texto &= "<cUF>" & .Item(i).CodigoEstado & "</cUF>"
                                ' Slashes are removed from the month/year, so "05/23" becomes
                                ' "0523".
                                Texto &= "<AAMM>" & .Item(i).MesAno.Trim.Replace("/", "") & "</AAMM>"
                                ' The CNPJ is trimmed and stripped of slash, dot, hyphen,
                                ' backslash and comma, so "12.345.678/0001-90" is written as
                                ' "12345678000190".
                                Texto &= "<CNPJ>" & .Item(i).CNPJ.Trim().Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "") & "</CNPJ>"
                                Texto &= "<mod>" & .Item(i).Modelo.Trim() & "</mod>"
                                Texto &= "<serie>" & .Item(i).Serie.Trim() & "</serie>"
                                Texto &= "<nNF>" & .Item(i).Numero.Trim() & "</nNF>"
                                Texto &= "</refNF>"
                                Texto &= "</NFref>"

                            ElseIf .Item(i).Tipo = 3 Then

                                Dim CNPJ As String =
                                .Item(i).CNPJ.Trim().Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "")

                                Dim CPF As String =
                                .Item(i).CPF.Trim().Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "")

                                Texto &= "<NFref>"
                                Texto &= "<refNFP>"
                                Texto &= "<cUF>" & .Item(i).CodigoEstado & "</cUF>"
                                Texto &= "<AAMM>" & .Item(i).MesAno.Trim.Replace("/", "") & "</AAMM>"

                                ' A non-empty cleaned CNPJ wins; otherwise the CPF is written,
                                ' even if it is also empty.
                                If CNPJ.Length > 0 Then
                                    Texto &= "<CNPJ>" & CNPJ & "</CNPJ>"
                                Else
                                    Texto &= "<CPF>" & CPF & "</CPF>"
                                End If

                                ' An empty IE is written as the literal ISENTO; a non-empty one is
                                ' trimmed and has slashes removed.
                                If .Item(i).IE.Length = 0 Then
                                    Texto &= "<IE>ISENTO</IE>"
                                Else
                                    Texto &= "<IE>" & .Item(i).IE.Trim().Replace("/", "") & "</IE>"
                                End If

                                Texto &= "<mod>" & .Item(i).Modelo.Trim() & "</mod>"
                                Texto &= "<serie>" & .Item(i).Serie.Trim() & "</serie>"
                                Texto &= "<nNF>" & .Item(i).Numero.Trim() & "</nNF>"
                                Texto &= "</refNFP>"
                                Texto &= "</NFref>"
                            ElseIf .Item(i).Tipo = 4 Then
                                Texto &= "<NFref>"
                                Texto &= "<refECF>"
                                ' In the ECF group the item's Numero fills nECF and its Serie
                                ' fills nCOO.
                                Texto &= "<mod>" & .Item(i).Modelo.Trim() & "</mod>"
                                Texto &= "<nECF>" & .Item(i).Numero.Trim() & "</nECF>"
                                Texto &= "<nCOO>" & .Item(i).Serie.Trim() & "</nCOO>"
                                Texto &= "</refECF>"
                                Texto &= "</NFref>"
                            End If
                        Next

                    End If

                End With
            End If

        Catch ex As Exception
            ' Tags for entries processed before the failure are left in Texto, so the output can
            ' hold some of the NFref elements but not all.
            RaiseEvent Acao(ex.ToString)
            Dim ctrlerro As New ControleErro
            ctrlerro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "NotasReferenciadas")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao(ex.ToString)
        End Try
        RaiseEvent Acao("Fim Verificação Nota Referenciada")
    End Sub
    ''' <summary>
    ''' Writes the issuer identification, the enderEmit address and the tax registration tags from
    ''' Dados_Nfe.Emitente. The CNPJ and CPF are used as stored, with none of the punctuation
    ''' stripping done for referenced notes.
    ''' </summary>
    Private Sub Grupo_C()
        Try
            RaiseEvent Acao("inicia Dados do Emitente:Grupo_C")

            With Dados_Nfe.Emitente

                Dim CNPJ As String = .CNPJ
                Dim CPF As String = .CPF

                ' CNPJ takes precedence; CPF is written only when the CNPJ is empty.
                If CNPJ.Length > 0 Then
                    Texto &= "<CNPJ>" & CNPJ & "</CNPJ>"
                Else
                    Texto &= "<CPF>" & CPF & "</CPF>"
                End If


                Texto &= "<xNome>" & Utilitarios.AcertaLetraScape(.Nome) & "</xNome>"
                Texto &= "<enderEmit>"
                Texto &= "<xLgr>" & Utilitarios.AcertaLetraScape(.Rua) & "</xLgr>"
                Texto &= "<nro>" & Utilitarios.AcertaLetraScape(.Numero) & "</nro>"
                Texto &= "<xBairro>" & Utilitarios.AcertaLetraScape(.Bairro) & "</xBairro>"
                Texto &= "<cMun>" & .CodigoMunicipio & "</cMun>"
                Texto &= "<xMun>" & Utilitarios.AcertaLetraScape(.NomeCidade) & "</xMun>"
                Texto &= "<UF>" & Utilitarios.AcertaLetraScape(.Estado) & "</UF>"
                Texto &= "<CEP>" & .CEP & "</CEP>"
                ' The issuer country is fixed to code 1058 / BRASIL and is not taken from the
                ' emitter data.
                Texto &= "<cPais>1058</cPais>"
                Texto &= "<xPais>BRASIL</xPais>"

                If .Fone.Length > 0 Then
                    Texto &= "<fone>" & Utilitarios.AcertaLetraScape(.Fone) & "</fone>"
                End If

                Texto &= "</enderEmit>"
                Texto &= "<IE>" & .InscricaoEstadual & "</IE>"
                ' IM and CNAE are optional and appear only when non-empty, while IE and CRT are
                ' always written.
                If .InscricaoMunicipal.Length > 0 Then
                    Texto &= "<IM>" & .InscricaoMunicipal & "</IM>"
                End If

                If .CNAE.Length > 0 Then
                    Texto &= "<CNAE>" & .CNAE & "</CNAE>"
                End If

                Texto &= "<CRT>" & .RegimeTributario & "</CRT>"
            End With
        Catch ex As Exception
            Dim ctrlerro As New ControleErro
            ctrlerro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_C")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao(ex.ToString)
        End Try
        RaiseEvent Acao("Fim Dados do Emitente:Grupo_C")
    End Sub
    ''' <summary>
    ''' Writes the recipient identification, an optional enderDest address, indIEDest and optional
    ''' IE, ISUF, IM and email tags from Dados_Nfe.Destinatario.
    ''' </summary>
    Private Sub Grupo_E()
        'Dados do cliente
        Try
            RaiseEvent Acao("Inicia dados do Cliente Função:Grupo_E")
            Dim CPF As String = ""
            Dim CNPJ As String = ""
            Dim RG As String = ""
            Dim Estrangeiro As Boolean = False
            With Dados_Nfe.Destinatario
                CPF = .CPF
                CNPJ = .CNPJ
                ' A Nothing RG is replaced by an empty string on the recipient object itself, so
                ' later readers of Destinatario.RG also see "".
                .RG = If(.RG, "")
                RG = .RG.Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "")
                ' The recipient counts as foreign when NomePais is non-empty and differs from
                ' "BRASIL" in any letter case. A foreign recipient is identified by the cleaned RG
                ' in idEstrangeiro instead of CNPJ or CPF.
                If Not .NomePais.ToUpper = "BRASIL" AndAlso .NomePais.Length > 0 Then Estrangeiro = True
                If Estrangeiro Then
                    Texto &= "<idEstrangeiro>" & RG & "</idEstrangeiro>"
                Else
                    If CNPJ.Length > 0 Then
                        Texto &= "<CNPJ>" & CNPJ & "</CNPJ>"
                    Else
                        Texto &= "<CPF>" & CPF & "</CPF>"
                    End If
                End If

                Texto &= "<xNome>" & Utilitarios.AcertaLetraScape(.Nome).Trim & "</xNome>"

                ' The whole enderDest block is omitted unless street, number, district, name,
                ' municipality code and state are all non-empty and the CEP has at least 8
                ' characters.
                If .Rua.Length > 0 And
                    .Numero.Length > 0 And
                    .Bairro.Length > 0 And
                    .Nome.Length > 0 And
                    .CodigoMunicipio.Length > 0 And
                    .Estado.Length > 0 And
                    .CEP.Length >= 8 Then


                    Texto &= "<enderDest>"
                    Texto &= "<xLgr>" & Utilitarios.AcertaLetraScape(.Rua).Trim & "</xLgr>"
                    Texto &= "<nro>" & Utilitarios.AcertaLetraScape(.Numero).Trim & "</nro>"
                    Texto &= "<xBairro>" & Utilitarios.AcertaLetraScape(.Bairro).Trim & "</xBairro>"
                    If Estrangeiro Then
                        ' For a foreign recipient the municipality code is the fixed 9999999, the
                        ' CEP is left out and the country comes from CodigoPais and NomePais.
                        Texto &= "<cMun>9999999</cMun>"
                    Else
                        Texto &= "<cMun>" & .CodigoMunicipio.Trim & "</cMun>"
                    End If

                    Texto &= "<xMun>" & Utilitarios.AcertaLetraScape(.NomeCidade).Trim & "</xMun>"


                    Texto &= "<UF>" & .Estado.Trim & "</UF>"
                    If Not Estrangeiro Then Texto &= "<CEP>" & .CEP.Trim & "</CEP>"
                    If Estrangeiro Then
                        Texto &= "<cPais>" & .CodigoPais & "</cPais>"
                        Texto &= "<xPais>" & Utilitarios.AcertaLetraScape(.NomePais) & "</xPais>"
                    Else
                        Texto &= "<cPais>1058</cPais>"
                        Texto &= "<xPais>BRASIL</xPais>"
                    End If


                    ' Inside the address, a phone of 6 characters or fewer is dropped.
                    If .Fone.Length > 6 Then Texto &= "<fone>" & .Fone & "</fone>"
                    Texto &= "</enderDest>"

                End If
                ' TipoContribuinte 1 or 9 is used directly as the indicator. Any other value gives
                ' "1" when a CNPJ exists and "9" otherwise, so type 2 with only a CPF yields "9".
                Dim IndicadorIE As String = "1"
                If Not .TipoContribuinte = 1 And Not .TipoContribuinte = 9 Then
                    If CNPJ.Length > 0 Then
                        IndicadorIE = "1"
                    Else
                        IndicadorIE = "9"
                    End If
                Else
                    IndicadorIE = .TipoContribuinte
                End If
                Texto &= "<indIEDest>" & IndicadorIE & "</indIEDest>"
                ' The IE tag is written only when the indicator is 1 and an inscription is
                ' present; indicator 9 never carries an IE.
                If CInt(IndicadorIE) = 1 AndAlso .InscricaoEstadual.Length > 0 Then Texto &= "<IE>" & .InscricaoEstadual & "</IE>"
                If Not (.InscricaoSuframa Is Nothing) AndAlso .InscricaoSuframa.Trim.Length > 0 Then Texto &= "<ISUF>" & .InscricaoSuframa & "</ISUF>"
                If Not (.InscricaoMunicipal Is Nothing) AndAlso .InscricaoMunicipal.Trim.Length > 0 Then Texto &= "<IM>" & .InscricaoMunicipal.Trim & "</IM>"
                If .Email.Length > 0 Then Texto &= "<email>" & Utilitarios.AcertaLetraScape(.Email) & "</email>"
            End With

        Catch ex As Exception
            Dim ctrlerro As New ControleErro
            ctrlerro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_E")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao(ex.ToString)
        End Try
        RaiseEvent Acao("Fim dados do Cliente Função:Grupo_E")
        'fim Dados do Cliente

    End Sub
    ''' <summary>
    ''' Writes the ICMSUFDest group for product index i. It also adds the item's rounded base and
    ''' its destination ICMS to the consumer-final totals that other code reads.
    ''' </summary>
    Private Sub ST_InsterEstadual(ByVal i As Short)
        'Inicio Grupo Responsavel pela difal de alíquota na  venda Consumidor Final

        RaiseEvent Acao("Inicio DIFAL item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe.Produtos.Item(i).ICMS
                Texto &= "<ICMSUFDest>"
                Dim BaseCalculo As Decimal

                Dim PercentualBase As Decimal = System.Decimal.Divide(System.Decimal.Subtract(100, .AliquotaInternaDestino), 100)
                ' The base is rounded to two places before being added to the totals. A base of
                ' 1000.456 becomes 1000.46, and with an internal rate of 18 the ICMS total grows
                ' by AcertarNumero(180.0828, 2).
                BaseCalculo = System.Math.Round(.BaseCalculo, 2)
                Total_Base_Calculo_Consumidor_Final += BaseCalculo
                Total_Icms_Consumidor_Final +=
                Utilitarios.AcertarNumero((BaseCalculo * (.AliquotaInternaDestino / 100)), 2)

                ' Replacing the comma with a dot turns a comma-decimal result like "1000,46" into
                ' "1000.46" in the XML.
                Dim BCUFDest As String = Utilitarios.AcertarNumero(BaseCalculo, 2).ToString.Replace(",", ".")

                'pFCPUFDest	Percentual do ICMS relativo ao Fundo de Combate à Pobreza (FCP) 
                'da UF de destino
                Dim pFCPUFDest As String = Utilitarios.AcertarNumero((.AliquotaFCP), 4)

                Dim pICMSUFDest As String = Utilitarios.AcertarNumero((.AliquotaInternaDestino), 4)
                Dim pICMSInter As String = Utilitarios.AcertarNumero(.AliquotaICMS, 2).ToString.Replace(",", ".")
                Dim pICMSInterPart As String = Utilitarios.AcertarNumero(.PercentualProvisorioPartilha, 2).ToString.Replace(",", ".")
                Dim vFCPUFDest As String = Utilitarios.AcertarNumero(.ValorFCP, 2).ToString.Replace(",", ".")
                Dim vICMSUFDest As String = Utilitarios.AcertarNumero(.ValorIcmsUFDestino, 2).ToString.Replace(",", ".")
                Dim vICMSUFRemet As String = Utilitarios.AcertarNumero(.ValorIcmsUFRemetente, 2).ToString.Replace(",", ".")
                Texto &= "<vBCUFDest>" & BCUFDest & "</vBCUFDest>"
                ' The same rounded base is written for both the destination ICMS base and the FCP
                ' base.
                Texto &= "<vBCFCPUFDest>" & BCUFDest & "</vBCFCPUFDest>"
                Texto &= "<pFCPUFDest>" & pFCPUFDest & "</pFCPUFDest>"
                Texto &= "<pICMSUFDest>" & pICMSUFDest & "</pICMSUFDest>"
                Texto &= "<pICMSInter>" & pICMSInter & "</pICMSInter>"
                Texto &= "<pICMSInterPart>" & pICMSInterPart & "</pICMSInterPart>"
                Texto &= "<vFCPUFDest>" & vFCPUFDest & "</vFCPUFDest>"
                Texto &= "<vICMSUFDest>" & vICMSUFDest & "</vICMSUFDest>"
                Texto &= "<vICMSUFRemet>" & vICMSUFRemet & "</vICMSUFRemet>"

                Texto &= "</ICMSUFDest>"
            End With

        Catch ex As Exception
            ' Errors here are logged and raised as ErroOcorrido, but no Acao message with the
            ' exception text is raised.
            Dim ctrlerro As New ControleErro
            ctrlerro.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "ST_InsterEstadual")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim DIFAL item " & Dados_Nfe.Produtos.Item(i).Item)

    End Sub


End Class
