' Builds NF-e 4.00 XML as text by appending to the shared string Texto, reading every value from
' Dados_Nfe. Cabecalho_NFe_400 assigns Texto outright with the XML declaration and the opening NFe
' and infNFe tags, so it must run before the other methods, which only append. Grupo_B_V400 adds
' the identification fields and then the referenced notes. For item index a, Grupo_I writes the
' product data and adds the item total to the caller's running totals, and Gera_Imposto_Item
' writes an ISSQN or ICMS block followed by further tax groups. On an exception each method logs
' it, raises ErroOcorrido and returns without rethrowing.
Imports System.Xml
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Text

Partial Friend Class GerarXML

    ''' <summary>
    ''' Writes the identification elements for item a. Total_Produto and Total_Servicos are ByRef so
    ''' the caller can keep adding to them across items.
    ''' </summary>
    Private Sub Grupo_I(ByVal a As Short, ByRef Total_Produto As Decimal, ByRef Total_Servicos As Decimal)
        RaiseEvent Acao("Inicio dados dos Produtos Gerando Grupo I")
        Try
            Dim Total As Decimal = 0
            Dim p As BeltaRex.Percistencia.DadosProdutos = Dados_Nfe.Produtos(a)

            ' Only in environment 2 with model 65 is the first item's name replaced with the fixed
            ' homologation text, so the rest of this method writes that text in xProd.
            If Dados_Nfe.TipoAmbiente = 2 And Dados_Nfe.Modelo = "65" Then
                If a = 0 Then
                    p.Nome = "NOTA FISCAL EMITIDA EM AMBIENTE DE HOMOLOGACAO - SEM VALOR FISCAL"
                End If
            End If

            ' The line value is price times quantity, rounded to 2 places with Decimal's default
            ' to-even rounding. For example, 2.3333 × 3 = 6.9999 becomes 7.00, and a midpoint like
            ' 0.125 becomes 0.12.
            Total = p.ValorUnitario * p.Quantidade

            Total = Math.Round(Total, 2)
            Total = Total.ToString()
            ' Each item adds its total to exactly one of the two accumulators, chosen by the
            ' Servico flag.
            If p.Servico Then
                Total_Servicos += Total
            Else
                Total_Produto += Total
            End If

            'Informação de produto
            If p.Servico Then
                ' A service with no positive code gets a code built from its CFOP, e.g. CFOP 5933
                ' gives cProd "CFOP5933".
                If p.Codigo > 0 Then
                    Texto += "<cProd>" & p.Codigo & "</cProd>"
                Else
                    Texto += "<cProd>CFOP" & p.CFOP & "</cProd>"

                End If

            Else
                Texto += "<cProd>" & p.Codigo & "</cProd>"
            End If

            ' Every item is written with the fixed "SEM GTIN" value, here and again in cEANTrib.
            Texto += "<cEAN>SEM GTIN</cEAN>"
            ' The description is cut to 120 characters and then escaped; NCM is cut to 8.
            Texto += "<xProd>" + Utilitarios.AcertaLetraScape(Mid(p.Nome.Trim, 1, 120)) + "</xProd>"
            Texto += "<NCM>" + Mid(p.NCM.Trim(), 1, 8) + "</NCM>"
            ' CEST is optional and is emitted only when it is non-blank after trimming.
            If p.CEST.Trim().Length > 0 Then
                Texto += "<CEST>" + p.CEST.Trim() + "</CEST>"
            End If
            Texto += "<CFOP>" + p.CFOP + "</CFOP>"

            ' A blank unit falls back to "PC". The same test at uTrib keeps the commercial and
            ' taxable units identical.
            If p.Unidade.Trim().Length > 0 Then
                Texto += "<uCom>" + Utilitarios.AcertaLetraScape(p.Unidade) + "</uCom>"
            Else
                Texto += "<uCom>" + "PC" + "</uCom>"
            End If
            ' Quantity and unit price use 4 decimals, while vProd uses the already rounded
            ' 2-decimal total.
            Texto += "<qCom>" + Utilitarios.AcertarNumero(p.Quantidade, 4) + "</qCom>"
            Texto += "<vUnCom>" + Utilitarios.AcertarNumero(p.ValorUnitario, 4) + "</vUnCom>"
            Texto += "<vProd>" + Utilitarios.AcertarNumero(Total, 2) + "</vProd>"
            Texto += "<cEANTrib>" + "SEM GTIN" + "</cEANTrib>"

            If p.Unidade.Trim().Length > 0 Then
                Texto += "<uTrib>" + Utilitarios.AcertaLetraScape(p.Unidade) + "</uTrib>"
            Else
                Texto += "<uTrib>PC</uTrib>"
            End If

            ' The taxable quantity and unit price repeat the commercial values, so both groups
            ' always agree.
            Texto += "<qTrib>" + Utilitarios.AcertarNumero(p.Quantidade, 4) + "</qTrib>"
            Texto += "<vUnTrib>" + Utilitarios.AcertarNumero(p.ValorUnitario, 4) + "</vUnTrib>"

            ' Freight, insurance, discount and other charges are each emitted only when positive.
            ' Zero or negative values are left out.
            If p.Frete > 0 Then
                Texto += "<vFrete>" + Utilitarios.AcertarNumero(p.Frete, 2) + "</vFrete>"
            End If

            If p.Seguro > 0 Then
                Texto += "<vSeg>" + Utilitarios.AcertarNumero(p.Seguro, 2).Replace(",", ".") + "</vSeg>"
            End If


            If p.Desconto > 0 Then
                Texto += "<vDesc>" + Utilitarios.AcertarNumero(p.Desconto, 2) + "</vDesc>"
            End If


            If p.Outros > 0 Then

                Texto += "<vOutro>" + Utilitarios.AcertarNumero(p.Outros, 2) + "</vOutro>"

            End If

            ' Every item is marked with indTot 1.
            Texto += "<indTot>" + "1" + "</indTot>"
            ' CodANP is normalised to an empty string so the Length test before the comb group can
            ' run when it is Nothing.
            If IsNothing(p.CodANP) Then
                p.CodANP = ""
            End If

            If p.OrdemCompra.Length > 0 Then
                Texto += "<xPed>" + Utilitarios.AcertaLetraScape(p.OrdemCompra) + "</xPed>"
            End If

            If p.ItemOrdemCompra > 0 Then
                Texto += "<nItemPed>" & p.ItemOrdemCompra & "</nItemPed>"
            End If

            ' The fuel group is written only when an ANP code is present. It carries the code,
            ' description and UF.
            If p.CodANP.Length > 0 Then
                Texto += "<comb>"
                Texto += "<cProdANP>" & p.CodANP & "</cProdANP>"
                Texto += "<descANP>" & p.DescricaoANP & "</descANP>"
                Texto += "<UFCons>" & p.UFANP & "</UFCons>"
                Texto += "</comb>"
            End If

        Catch ex As Exception
            ' The error is logged and reported, but Texto keeps whatever was appended before the
            ' failure, and the closing Acao event still fires.
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, , "Grupo_I")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim dados dos Produtos Gerando Grupo I")
    End Sub

    ''' <summary>
    ''' Adds the returned-goods IPI group for item a, with a fixed 100.00 percentage.
    ''' </summary>
    Public Sub Gera_IPI_Devolucao_Item(a As Integer)
        RaiseEvent Acao("inicio Gera IPI Devolução")
        Try
            ' The value is formatted before anything is appended, so a failure reading the item
            ' adds nothing to Texto.
            Dim Valor_IPI As String = Utilitarios.AcertarNumero(Dados_Nfe.Produtos(a).ValorIPIDevolucao, 2)
            Texto += "<impostoDevol>"
            Texto += "<pDevol>100.00</pDevol>"
            Texto += "<IPI>"
            Texto += "<vIPIDevol>" + Valor_IPI + "</vIPIDevol>"
            Texto += "</IPI>"
            Texto += "</impostoDevol>"
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, , "Gera_IPI_Devolucao_Item")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao(ex.ToString)
        End Try
        RaiseEvent Acao("Fim Gera IPI Devolução")
    End Sub

    ''' <summary>
    ''' Writes the tax block for item a. Services get ISSQN plus the ISS variants of the Q and S
    ''' groups, and goods get ICMS plus the O, Q and S groups, in that order.
    ''' </summary>
    Private Sub Gera_Imposto_Item(a As Short)

        RaiseEvent Acao("Inicio Imposto ICMS")
        Try

            ' The ISSQN block is built in a local string and appended only once complete, so a
            ' failure while reading ISS values leaves no partial block.
            Dim Texto_ICMS As String = ""
            If Dados_Nfe.Produtos(a).Servico Then
                Texto_ICMS = "<ISSQN>"
                Texto_ICMS += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(a).ISS.BaseCalculo, 2) & "</vBC>"
                ' The ISS rate uses 4 decimals, while the base and value use 2. indISS is fixed at
                ' 1 and indIncentivo at 2.
                Texto_ICMS += "<vAliq>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(a).ISS.AliquotaISS, 4) & "</vAliq>"
                Texto_ICMS += "<vISSQN>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(a).ISS.ValorISS, 2) & "</vISSQN>"
                Texto_ICMS += "<cMunFG>" & Dados_Nfe.Emitente.CodigoMunicipio & "</cMunFG>"
                Texto_ICMS += "<cListServ>" & Dados_Nfe.Produtos(a).ItemServico & "</cListServ>"
                Texto_ICMS += "<" & "indISS" & ">1</" & "indISS" & ">"
                Texto_ICMS += "<" & "indIncentivo" & ">2</" & "indIncentivo" & ">"
                Texto_ICMS += "</ISSQN>"

                Texto += Texto_ICMS

                Gera_Q_ISS(a)
                Gera_S_ISS(a)
            Else
                Texto += "<ICMS>"

                ' The CST picks the generator. 40, 41 and 50 share one, as do 102, 103, 300 and
                ' 400, and as do 202 and 203. A CST not listed produces an empty ICMS element.
                Select Case Dados_Nfe.Produtos(a).ICMS.CST

                    Case "00" : Gera_CST_00(a)
                    Case "10" : Gera_CST_10(a)
                    Case "20" : Gera_CST_20(a)
                    Case "30" : Gera_CST_30(a)
                    Case "40" : Gera_CST_40_41_50(a)
                    Case "41" : Gera_CST_40_41_50(a)
                    Case "50" : Gera_CST_40_41_50(a)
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

                ' The interstate ST group is added only when Lc_CRT is above 1 and
                ' InformaSTDestino returns True.
                If Lc_CRT > 1 Then
                    If InformaSTDestino() Then
                        ST_InsterEstadual(a)
                    End If
                End If

            End If

        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, , "Gera_Imposto_Item")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim Imposto ICMS")
    End Sub

    ''' <summary>
    ''' Uses assignment rather than appending, which discards any earlier content of Texto. The Id
    ''' attribute is "NFe" followed by the access key.
    ''' </summary>
    Public Sub Cabecalho_NFe_400()
        Try
            RaiseEvent Acao("Inicio Gerando cabecalho 4.00")

            Texto = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & "?>"
            Texto += "<NFe xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & ">"
            Texto += "<infNFe Id=" & Aspas & "NFe" & Dados_Nfe.ChaveAcesso & Aspas & " versao=" & Aspas & "4.00" & Aspas & ">"
            RaiseEvent Acao("Fim Gerando cabecalho 4.00")
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, , "Cabecalho_NFe_400")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the identification fields in a fixed order and finishes with the referenced notes.
    ''' </summary>
    Private Sub Grupo_B_V400()
        RaiseEvent Acao("inicia Gera dados cabecalho da Nota:Grupo_B")
        Try
            Texto += "<cUF>" & Dados_Nfe.Emitente.CodigoUF & "</cUF>"
            Texto += "<cNF>" + Dados_Nfe.NumeroAleatorio + "</cNF>"
            Texto += "<natOp>" + Utilitarios.AcertaLetraScape(Dados_Nfe.NaturezaOperacao) + "</natOp>"
            Texto += "<mod>" + Dados_Nfe.Modelo + "</mod>"
            ' CInt drops leading zeros from the series, so "001" is written as 1.
            Texto += "<serie>" & CInt(Dados_Nfe.Serie) & "</serie>"
            Texto += "<nNF>" + Dados_Nfe.NumeroNota + "</nNF>"

            ' dhEmi takes only the date part of DataEmissao and the current clock time. The offset
            ' is -02:00 when HorariodeVerao returns True and -03:00 otherwise.
            If HorariodeVerao() Then
                Texto += "<dhEmi>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-02:00" & "</dhEmi>"
            Else
                Dados_Nfe.HoraEmisssao = If(Dados_Nfe.HoraEmisssao, "")
                If Dados_Nfe.HoraEmisssao.Length > 0 Then
                    Texto += "<dhEmi>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-03:00" & "</dhEmi>"
                Else
                    Texto += "<dhEmi>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-03:00" & "</dhEmi>"

                End If
            End If

            ' The exit date is written only for model 55, and only when Naoimprimedatasaida is
            ' True. It follows the same date, time and offset rule as dhEmi.
            If Dados_Nfe.Modelo = "55" Then
                If Naoimprimedatasaida Then
                    If HorariodeVerao() Then
                        Texto += "<dhSaiEnt>" & Format(CDate(Dados_Nfe.DataSaida), "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-02:00" & "</dhSaiEnt>"
                    Else
                        Texto += "<dhSaiEnt>" & Format(CDate(Dados_Nfe.DataSaida), "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-03:00" & "</dhSaiEnt>"
                    End If
                End If
            End If


            Texto += "<tpNF>" + Dados_Nfe.TipoOperacao + "</tpNF>"
            Texto += "<idDest>" + Dados_Nfe.DestinoOperacao + "</idDest>"

            Texto += "<cMunFG>" + Dados_Nfe.CodigoMunicipio + "</cMunFG>"
            Texto += "<tpImp>" & Dados_Nfe.TipoImpressaoDanfe & "</tpImp>"
            Texto += "<tpEmis>" + Dados_Nfe.TipoEmissao + "</tpEmis>"
            Texto += "<cDV>" + Dados_Nfe.DigitoVerificador + "</cDV>"
            Texto += "<tpAmb>" + Dados_Nfe.TipoAmbiente + "</tpAmb>"
            Texto += "<finNFe>" + Dados_Nfe.FinalidadeEmissao + "</finNFe>"
            Texto += "<indFinal>" + Dados_Nfe.ConsumidorFinal + "</indFinal>"
            Texto += "<indPres>" + Dados_Nfe.PresenteNoEstabelecimento + "</indPres>"
            Texto += "<procEmi>0</procEmi>"
            Texto += "<verProc>6.01.00</verProc>"

            ' Any emission type other than 1 adds the contingency time and justification. Outside
            ' HorariodeVerao, an invalid DataContigencia falls back to the emission date.
            If Dados_Nfe.TipoEmissao <> 1 Then
                If HorariodeVerao() Then
                    Texto += "<dhCont>" & Format(CDate(Dados_Nfe.DataContigencia), "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-02:00" & "</dhCont>"
                Else
                    If IsDate(Dados_Nfe.DataContigencia) Then
                        Texto += "<dhCont>" & Format(CDate(Dados_Nfe.DataContigencia), "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-03:00" & "</dhCont>"
                    Else
                        Texto += "<dhCont>" & Format(CDate(Dados_Nfe.DataEmissao), "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-03:00" & "</dhCont>"
                    End If
                End If
                Texto += "<xJust>" + Utilitarios.AcertaLetraScape(Dados_Nfe.JustificativaContigencia) + "</xJust>"
            End If

            ' The referenced notes are appended after all the identification fields.
            NotasReferenciadas()

        Catch ex As Exception
            ' Unlike the other handlers, this one first reports the full exception text through
            ' Acao.
            RaiseEvent Acao(ex.ToString)
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, , "Grupo_B_V400")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim Gera dados cabecalho da Nota:Grupo_B")
    End Sub
End Class
