' Assembles parts of an NF-e/NFC-e 4.00 XML document as plain strings appended to the shared Texto
' field, reading all values from Dados_Nfe. Cabecalho_NFe_400 assigns Texto from scratch and every
' other method only appends, so it must run first, and the call order of the rest decides element
' order in the output. Grupo_B_V400 writes the identification group; per item, Grupo_I writes
' product data and running totals, Gera_Imposto_Item writes the tax group, and
' Gera_IPI_Devolucao_Item adds the IPI return block. Progress and errors are reported through the
' onAcao_GerarXML_NFCe event, and failures are logged through ControleErro.
Imports System.Data.OleDb
Imports System.Text
Imports System.Web.Services
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports System.Security
Imports BeltaRex.Percistencia
Partial Friend Class GerarXML_NFCe

    ''' <summary>
    ''' Writes the product elements for Dados_Nfe.Produtos(a) and adds the item's rounded value to
    ''' Total_Produto or Total_Servicos, which are ByRef so the caller accumulates them across
    ''' items. Exceptions are logged and reported but not rethrown, so the caller carries on with
    ''' whatever was already appended.
    ''' </summary>
    Private Sub Grupo_I(ByVal a As Short, ByRef Total_Produto As Decimal, ByRef Total_Servicos As Decimal)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio dados dos Produtos Gerando Grupo I")
        Try
            Dim Valor_Total_Produto As Decimal = 0
            With Dados_Nfe.Produtos(a)
                ' In homologation (TipoAmbiente 2) for model 65, only the first item's name is
                ' overwritten, and the change is made on the shared item itself, so later readers
                ' of Produtos(0).Nome see it too.
                If Dados_Nfe.TipoAmbiente = 2 And Dados_Nfe.Modelo = "65" Then
                    If a = 0 Then
                        .Nome = "NOTA FISCAL EMITIDA EM AMBIENTE DE HOMOLOGACAO - SEM VALOR FISCAL"
                    End If
                End If

                ' Decimal Math.Round with no mode rounds half to even, e.g. 3 × 1.335 = 4.005
                ' becomes 4.00, while 3 × 1.345 = 4.035 becomes 4.04; this same rounded value
                ' feeds both the totals and vProd.
                Valor_Total_Produto = .ValorUnitario * .Quantidade
                Valor_Total_Produto = Math.Round(Valor_Total_Produto, 2)
                Valor_Total_Produto = Valor_Total_Produto.ToString()
                If .Servico Then
                    Total_Servicos += Valor_Total_Produto
                Else
                    Total_Produto += Valor_Total_Produto
                End If

                ' A service with no positive Codigo gets a code built from its CFOP, e.g. CFOP
                ' 5933 yields cProd "CFOP5933"; goods always use Codigo as is.
                If .Servico Then
                    If .Codigo > 0 Then
                        Texto += "<cProd>" & .Codigo & "</cProd>"
                    Else
                        Texto += "<cProd>CFOP" & .CFOP & "</cProd>"
                    End If
                Else
                    Texto += "<cProd>" & .Codigo & "</cProd>"
                End If
                Texto += "<cEAN>SEM GTIN</cEAN>"
                ' The name is escaped first and then cut to its first 120 characters (Mid is
                ' 1-based); NCM is likewise limited to 8 characters.
                Texto += "<xProd>" & Mid(Utilitarios.AcertaLetraScape(.Nome.Trim()), 1, 120) & "</xProd>"
                Texto += "<NCM>" & Mid(.NCM.Trim(), 1, 8) & "</NCM>"
                If .CEST.Trim().Length > 0 Then
                    Texto += "<CEST>" & .CEST.Trim() & "</CEST>"
                End If
                Texto += "<CFOP>" & .CFOP & "</CFOP>"
                ' A blank unit falls back to "PC"; the same rule is applied to uTrib below so the
                ' commercial and taxable units always match.
                If .Unidade.Trim().Length > 0 Then
                    Texto += "<uCom>" & Utilitarios.AcertaLetraScape(.Unidade) & "</uCom>"
                Else
                    Texto += "<uCom>PC</uCom>"
                End If
                ' Quantities and unit prices are formatted with 4 decimals, item totals with 2.
                Texto += "<qCom>" & Utilitarios.AcertarNumero(.Quantidade, 4) & "</qCom>"
                Texto += "<vUnCom>" & Utilitarios.AcertarNumero(.ValorUnitario, 4) & "</vUnCom>"
                Texto += "<vProd>" & Utilitarios.AcertarNumero(Valor_Total_Produto, 2) & "</vProd>"

                Texto += "<cEANTrib>SEM GTIN</cEANTrib>"
                If .Unidade.Trim().Length > 0 Then
                    Texto += "<uTrib>" & Utilitarios.AcertaLetraScape(.Unidade) & "</uTrib>"
                Else
                    Texto += "<uTrib>PC</uTrib>"
                End If

                Texto += "<qTrib>" & Utilitarios.AcertarNumero(.Quantidade, 4) & "</qTrib>"
                Texto += "<vUnTrib>" & Utilitarios.AcertarNumero(.ValorUnitario, 4) & "</vUnTrib>"
                ' Freight, insurance, discount and other charges are written only when positive;
                ' zero or negative values leave the element out.
                If .Frete > 0 Then
                    Texto += "<vFrete>" & Utilitarios.AcertarNumero(.Frete, 2) & "</vFrete>"
                End If
                If .Seguro > 0 Then
                    Texto += "<vSeg>" & Utilitarios.AcertarNumero(.Seguro, 2).Replace(",", ".") & "</vSeg>"
                End If
                If .Desconto > 0 Then
                    Texto += "<vDesc>" & Utilitarios.AcertarNumero(.Desconto, 2) & "</vDesc>"
                End If
                If .Outros > 0 Then
                    Texto += "<vOutro>" & Utilitarios.AcertarNumero(.Outros, 2) & "</vOutro>"
                End If
                ' indTot 1 marks the item value as part of the note's product total.
                Texto += "<indTot>1</indTot>"

                ' A Nothing CodANP is turned into an empty string so the Length test on the fuel
                ' group cannot throw.
                If IsNothing(.CodANP) = True Then
                    .CodANP = ""
                End If
                If .OrdemCompra.Length > 0 Then
                    Texto += "<xPed>" & Utilitarios.AcertaLetraScape(.OrdemCompra) & "</xPed>"
                End If
                If .ItemOrdemCompra > 0 Then
                    Texto += "<nItemPed>" & .ItemOrdemCompra & "</nItemPed>"
                End If
                ' The fuel (comb) group is written only when an ANP product code is present.
                If .CodANP.Length > 0 Then
                    Texto += "<comb>"
                    Texto += "<cProdANP>" & .CodANP & "</cProdANP>"
                    Texto += "<descANP>" & .DescricaoANP & "</descANP>"
                    Texto += "<UFCons>" & .UFANP & "</UFCons>"
                    Texto += "</comb>"
                End If
            End With
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_I")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim dados dos Produtos Gerando Grupo I")
    End Sub

    ''' <summary>
    ''' Appends the returned-goods tax block for item a with a fixed 100.00 percentage and the
    ''' item's ValorIPIDevolucao at 2 decimals. Errors are reported both as the message and as the
    ''' full exception text, and are not rethrown.
    ''' </summary>
    Public Sub Gera_IPI_Devolucao_Item(ByVal a As Integer)
        RaiseEvent onAcao_GerarXML_NFCe("inicio Gera IPI Devolução")
        Try
            Dim Valor_IPIDevolução = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(a).ValorIPIDevolucao, 2)
            Texto += "<impostoDevol>"
            Texto += "<pDevol>100.00</pDevol>"
            Texto += "<IPI>"
            Texto += "<vIPIDevol>" & Valor_IPIDevolução & "</vIPIDevol>"
            Texto += "</IPI>"
            Texto += "</impostoDevol>"
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_IPI_Devolucao_Item")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe(ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim Gera IPI Devolução")
    End Sub

    ''' <summary>
    ''' Writes the item's tax group: service items get an ISSQN block followed by Gera_Q_ISS and
    ''' Gera_S_ISS, goods get an ICMS block chosen by CST followed by Gera_O, Gera_Q and Gera_S.
    ''' Unlike the other methods here, it rethrows after logging, so a tax failure stops the caller.
    ''' </summary>
    Private Sub Gera_Imposto_Item(ByVal a As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio Imposto ICMS")
        Try

            Dim Texto_ICMS = ""
            If Dados_Nfe.Produtos(a).Servico Then
                Texto_ICMS = "<ISSQN>"
                Texto_ICMS += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(a).ISS.BaseCalculo, 2) & "</vBC>"
                Texto_ICMS += "<vAliq>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(a).ISS.AliquotaISS, 4) & "</vAliq>"
                Texto_ICMS += "<vISSQN>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(a).ISS.ValorISS, 2) & "</vISSQN>"
                ' The ISS municipality is taken from the emitter's own CodigoMunicipio; indISS and
                ' indIncentivo are fixed at 1 and 2.
                Texto_ICMS += "<cMunFG>" & Dados_Nfe.Emitente.CodigoMunicipio & "</cMunFG>"
                Texto_ICMS += "<cListServ>" & Dados_Nfe.Produtos(a).ItemServico & "</cListServ>"
                Texto_ICMS += "<indISS>1</indISS>"
                Texto_ICMS += "<indIncentivo>2</indIncentivo>"
                Texto_ICMS += "</ISSQN>"
                Texto += Texto_ICMS
                Gera_Q_ISS(a)
                Gera_S_ISS(a)
            Else
                Texto += "<ICMS>"
                ' Two-digit codes go to the Gera_CST_ writers and three-digit codes to the Cst_
                ' writers; a code matching no Case writes nothing, leaving an empty ICMS element.
                Select Case Dados_Nfe.Produtos(a).ICMS.CST
                    Case "00" : Gera_CST_00(a)
                    Case "10" : Gera_CST_10(a)
                    Case "20" : Gera_CST_20(a)
                    Case "30" : Gera_CST_30(a)
                    Case "40"
                        Gera_CST_40_41_50(a)
                    Case "41"
                        Gera_CST_40_41_50(a)
                    Case "50"
                        Gera_CST_40_41_50(a)
                    Case "51" : Gera_CST_51(a)
                    Case "60" : Gera_CST_60(a)
                    Case "70" : Gera_CST_70(a)
                    Case "90" : Gera_CST_90(a)
                    Case "101" : Cst_101(a)
                    Case "102", "103", "300", "400" : Cst_102_103_300_400(a)
                    Case "201" : Cst_201(a)
                    Case "202", "203" : Cst_202_203(a)
                    Case "500" : Cst_500(a)
                    Case "900" : Cst_900(a)
                End Select
                Texto += "</ICMS>"
                Gera_O(a)
                Gera_Q(a)
                Gera_S(a)
                ' The interstate ST group is added only when the first entry of
                ' Declaracoes.ListaEmitente has CRT above 1 and InformaSTDestino returns True.
                If Declaracoes.ListaEmitente(0).CRT > 1 Then
                    If InformaSTDestino() = True Then
                        ST_InsterEstadual(a)
                    End If
                End If
            End If
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_Imposto_Item")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            Throw
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim Imposto ICMS")
    End Sub

    ''' <summary>
    ''' Starts a new document by assigning Texto, which discards anything built before; the NFe and
    ''' infNFe elements stay open for later appends, with Id formed as "NFe" plus the access key.
    ''' </summary>
    Private Sub Cabecalho_NFe_400()
        Try
            RaiseEvent onAcao_GerarXML_NFCe("Inicio Gerando cabecalho 4.00")
            Texto = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & "?>"
            Texto += "<NFe xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & ">"
            Texto += "<infNFe Id=" & Aspas & "NFe" & Dados_Nfe.ChaveAcesso & Aspas & " versao=" & Aspas & "4.00" & Aspas & ">"
            RaiseEvent onAcao_GerarXML_NFCe("Fim Gerando cabecalho 4.00")
        Catch ex As Exception
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Cabecalho_NFe_400")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the identification group in fixed order and finishes with the referenced notes, so
    ''' those come after tpEmis and any contingency fields.
    ''' </summary>
    Private Sub Grupo_B_V400()
        RaiseEvent onAcao_GerarXML_NFCe("inicia Gera dados cabecalho da Nota:Grupo_B")
        Try
            Texto += "<cUF>" & Dados_Nfe.Emitente.CodigoUF & "</cUF>"
            Texto += "<cNF>" & Dados_Nfe.NumeroAleatorio & "</cNF>"
            Texto += "<natOp>" & Utilitarios.AcertaLetraScape(Dados_Nfe.NaturezaOperacao) & "</natOp>"
            Texto += "<mod>" & Dados_Nfe.Modelo & "</mod>"
            ' CInt drops leading zeros, e.g. Serie "001" is written as 1.
            Texto += "<serie>" & CInt(Dados_Nfe.Serie) & "</serie>"
            Texto += "<nNF>" & Dados_Nfe.NumeroNota & "</nNF>"
            ' dhEmi takes only the date from DataEmissao and the time from the current clock, with
            ' offset -02:00 when HorariodeVerao is True and -03:00 otherwise, e.g. clock 14:05:09
            ' gives "T14:05:09-03:00".
            If Utilitarios.HorariodeVerao = True Then
                Texto += "<dhEmi>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "T" & Format(Date.Now(), "HH:mm:ss") & "-02:00</dhEmi>"
            Else
                ' A Nothing HoraEmisssao becomes an empty string so Length cannot throw; its value
                ' is not written into dhEmi.
                Dados_Nfe.HoraEmisssao = If(Dados_Nfe.HoraEmisssao, "")
                If Dados_Nfe.HoraEmisssao.Length > 0 Then
                    Texto += "<dhEmi>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "T" & Format(Date.Now(), "HH:mm:ss") & "-03:00</dhEmi>"
                Else
                    Texto += "<dhEmi>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "T" & Format(Date.Now(), "HH:mm:ss") & "-03:00</dhEmi>"
                End If
            End If

            ' The exit date is written only for model 55 and only when Naoimprimedatasaida is
            ' True, using the same date and clock rule as dhEmi.
            If Dados_Nfe.Modelo = "55" Then
                If Naoimprimedatasaida = True Then
                    If Utilitarios.HorariodeVerao = True Then
                        Texto += "<dhSaiEnt>" & Format(CDate(Dados_Nfe.DataSaida), "yyyy-MM-dd") & "T" & Format(Date.Now(), "HH:mm:ss") & "-02:00</dhSaiEnt>"
                    Else
                        Texto += "<dhSaiEnt>" & Format(CDate(Dados_Nfe.DataSaida), "yyyy-MM-dd") & "T" & Format(Date.Now(), "HH:mm:ss") & "-03:00</dhSaiEnt>"
                    End If
                End If
            End If

            Texto += "<tpNF>" & Dados_Nfe.TipoOperacao & "</tpNF>"
            Texto += "<idDest>" & Dados_Nfe.DestinoOperacao & "</idDest>"
            Texto += "<cMunFG>" & Dados_Nfe.CodigoMunicipio & "</cMunFG>"
            Texto += "<tpImp>" & Dados_Nfe.TipoImpressaoDanfe & "</tpImp>"
            Texto += "<tpEmis>" & Dados_Nfe.TipoEmissao & "</tpEmis>"
            Texto += "<cDV>" & Dados_Nfe.DigitoVerificador & "</cDV>"
            Texto += "<tpAmb>" & Dados_Nfe.TipoAmbiente & "</tpAmb>"
            Texto += "<finNFe>" & Dados_Nfe.FinalidadeEmissao & "</finNFe>"
            Texto += "<indFinal>" & Dados_Nfe.ConsumidorFinal & "</indFinal>"
            Texto += "<indPres>" & Dados_Nfe.PresenteNoEstabelecimento & "</indPres>"
            Texto += "<procEmi>0</procEmi>"
            Texto += "<verProc>6.01.00</verProc>"
            ' Any TipoEmissao other than 1 adds dhCont and xJust; dhCont uses DataContigencia when
            ' it parses as a date and otherwise falls back to DataEmissao.
            If Dados_Nfe.TipoEmissao <> 1 Then
                If Utilitarios.HorariodeVerao = True Then
                    Texto += "<dhCont>" & Format(If(IsDate(Dados_Nfe.DataContigencia), CDate(Dados_Nfe.DataContigencia), CDate(Dados_Nfe.DataEmissao)), "yyyy-MM-dd") & "T" & Format(Date.Now(), "HH:mm:ss") & "-02:00</dhCont>"
                ElseIf IsDate(Dados_Nfe.DataContigencia) Then
                    Texto += "<dhCont>" & Format(CDate(Dados_Nfe.DataContigencia), "yyyy-MM-dd") & "T" & Format(Date.Now(), "HH:mm:ss") & "-03:00</dhCont>"
                Else
                    Texto += "<dhCont>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "T" & Format(Date.Now(), "HH:mm:ss") & "-03:00</dhCont>"
                End If
                Texto += "<xJust>" & Utilitarios.AcertaLetraScape(Dados_Nfe.JustificativaContigencia) & "</xJust>"
            End If
            'Inclusão das notas referenciadas
            NotasReferenciadas()
        Catch ex As Exception
            ' On failure the full exception text is reported before logging, and the error is not
            ' rethrown.
            RaiseEvent onAcao_GerarXML_NFCe(ex.ToString)
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_B_V400")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim Gera dados cabecalho da Nota:Grupo_B")
    End Sub

End Class
