' Builds NF-e web-service request XML by string concatenation: number-range inutilization,
' situation query, distribution download of one note by key, and manifest events for NF-e and
' CT-e. Every method reads the environment, emitter state code and emitter CNPJ from shared
' members at call time, so those must be filled before any call. Nothing here signs or sends the
' text. Methods without a Try let exceptions reach the caller, while those with one swallow them
' and return an empty string.
Imports BeltaRex.Variaveis

Partial Class GerarXML


    ''' <summary>
    ''' Returns the inutNFe document for the range Inicio to Final of the given model and series.
    ''' Because ChaveInutilizacao is ByRef, a key regenerated here is written back into the caller's
    ''' variable.
    ''' </summary>
    Public Function GeraXmlInutilizacao(ByRef ChaveInutilizacao As String, Modelo As String, Serie As String, Inicio As String, Final As String, Justificativa As String, Optional LcData_Recriar_Inutilizada As String = "") As String
        Dim Cabec As String = ""

        ' An empty key, or one exactly 44 characters long, is replaced by one from
        ' GeraChaveInutilizacao; a key of any other length is kept and used in the Id as given.
        If ChaveInutilizacao.Length = 0 Then ChaveInutilizacao = GeraChaveInutilizacao(Inicio, Final, Modelo, Serie)
        If ChaveInutilizacao.Length = 44 Then ChaveInutilizacao = GeraChaveInutilizacao(Inicio, Final, Modelo, Serie)


        Cabec = "<?xml version=" + Aspas + "1.0" + Aspas + "?>"
        Cabec += "<inutNFe xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + " versao=" + Aspas + "4.00" + Aspas + ">"
        Cabec += "<infInut Id=" + Aspas + "ID" + ChaveInutilizacao + Aspas + ">"
        Cabec += "<tpAmb>" & Ambiente & "</tpAmb>"
        Cabec += "<xServ>INUTILIZAR</xServ>"
        Cabec += "<cUF>" & CodEstadoEmitente & "</cUF>"

        ' With a recreate date, the year comes from that string, parsed by CDate under the current
        ' culture, instead of the clock; either way only the last two digits of the year are
        ' written.
        If LcData_Recriar_Inutilizada.Length > 0 Then
            Cabec += "<ano>" + Format(CDate(LcData_Recriar_Inutilizada), "yy") + "</ano>"
        Else
            Cabec += "<ano>" + Format(Date.Now, "yy") + "</ano>"
        End If

        Cabec += "<CNPJ>" + CNPJ_Emitente + "</CNPJ>"
        Cabec += "<mod>" + Modelo + "</mod>"
        Cabec += "<serie>" + Serie + "</serie>"
        Cabec += "<nNFIni>" + Inicio + "</nNFIni>"
        Cabec += "<nNFFin>" + Final + "</nNFFin>"
        ' Only the justification is trimmed and passed through Utilitarios.AcertaLetraScape; the
        ' range, model and series go in as given.
        Cabec += "<xJust>" + Utilitarios.AcertaLetraScape(Justificativa.Trim) + "</xJust>"
        Cabec += "</infInut>"
        Cabec += "</inutNFe>"
        Return Cabec

    End Function

    ''' <summary>
    ''' The Substring(34, 1) read throws ArgumentOutOfRangeException for a key shorter than 35
    ''' characters, and with no Try that exception reaches the caller.
    ''' </summary>
    Public Function GeraXmlConsulta(Chave As String) As String
        Dim P_Homologacao_Producao As String
        P_Homologacao_Producao = Chave.Substring(34, 1)


        Return "<?xml version=" + Aspas + "1.0" + Aspas + " encoding=" + Aspas + "UTF-8" + Aspas + "?>" & _
                "<consSitNFe xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + " versao=" + Aspas + "4.00" + Aspas + ">" & _
                     "<tpAmb>" & Ambiente & "</tpAmb>" & _
                     "<xServ>CONSULTAR</xServ>" & _
                     "<chNFe>" + Chave + "</chNFe>" & _
                         "</consSitNFe>"


    End Function

    ''' <summary>
    ''' Same distDFeInt request as GeraXMLDownloadEntrada but with the XML declaration, and with no
    ''' Try, so a short key throws to the caller.
    ''' </summary>
    Public Function Gera_Download_XML_Entrada(ChaveAcesso As String) As String


        Dim Cabec As String = ""
        Dim P_Homologacao_Producao As String

        P_Homologacao_Producao = ChaveAcesso.Substring(34, 1)

        Cabec = "<?xml version=" + Aspas + "1.0" + Aspas + " encoding=" + Aspas + "UTF-8" + Aspas + "?>"
        Cabec += "<distDFeInt xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + " versao=" + Aspas + "1.01" + Aspas + ">"
        Cabec += "<tpAmb>" & Ambiente & "</tpAmb>"
        Cabec += "<cUFAutor>35</cUFAutor>"
        Cabec += "<CNPJ>" + CNPJ_Emitente + "</CNPJ>"
        Cabec += "<consChNFe>"
        Cabec += "<chNFe>" + ChaveAcesso + "</chNFe>"
        Cabec += "</consChNFe>"
        Cabec += "</distDFeInt>"
        Return Cabec
    End Function
    ''' <summary>
    ''' Cabec starts empty, so a failure inside the Try, such as a key shorter than 35 characters,
    ''' makes the method return an empty string.
    ''' </summary>
    Public Function GeraXMLDownloadEntrada(ChaveAcesso As String) As String
        Dim Cabec As String = ""
        Dim P_Homologacao_Producao As String

        Try

            P_Homologacao_Producao = ChaveAcesso.Substring(34, 1)

            Cabec = "<distDFeInt xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + " versao=" + Aspas + "1.01" + Aspas + ">"
            Cabec += "<tpAmb>" & Ambiente & "</tpAmb>"
            Cabec += "<cUFAutor>35</cUFAutor>"
            Cabec += "<CNPJ>" + CNPJ_Emitente + "</CNPJ>"
            Cabec += "<consChNFe>"
            Cabec += "<chNFe>" + ChaveAcesso + "</chNFe>"
            Cabec += "</consChNFe>"
            Cabec += "</distDFeInt>"
        Catch ex As Exception

        End Try
        Return Cabec
    End Function
    ''' <summary>
    ''' The result is preset to an empty string, so any exception in the Try hands the caller empty
    ''' text instead of a partial event.
    ''' </summary>
    Public Function GerarXMLManifesto(ChaveAcesso As String, CodigoManifesto As String, DescricaoManifesto As String, Optional Justificativa As String = "") As String
        GerarXMLManifesto = ""
        Dim Cabec As String = ""


        Try

            Cabec = "<envEvento xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + " versao=" + Aspas + "1.00" + Aspas + ">"
            Cabec += "<idLote>000000000000001</idLote>"
            Cabec += "<evento xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + " versao=" + Aspas + "1.00" + Aspas + ">"
            ' The Id joins ID, the event code, the key and 01, the two-digit form of the
            ' nSeqEvento value 1 written below, so the two must change together.
            Cabec += "<infEvento Id=" + Aspas + "ID" + CodigoManifesto + ChaveAcesso + "01" + Aspas + ">"
            Cabec += "<cOrgao>91</cOrgao>"
            Cabec = Cabec + "<tpAmb>" & Ambiente & "</tpAmb>"
            Cabec = Cabec + "<CNPJ>" + CNPJ_Emitente + "</CNPJ>"
            Cabec = Cabec + "<chNFe>" + ChaveAcesso + "</chNFe>"
            ' One instant is captured and formatted twice so the date and time parts agree; the
            ' -03:00 offset is fixed text, not taken from the machine's zone.
            Dim DataEvento As Date = Date.Now
            Cabec = Cabec + "<dhEvento>" + Format(DataEvento, "yyyy-MM-dd") + "T" + Format(DataEvento, "HH:mm:ss") + "-03:00</dhEvento>"

            Cabec = Cabec + "<tpEvento>" + CodigoManifesto + "</tpEvento>"
            Cabec += "<nSeqEvento>1</nSeqEvento>"
            Cabec += "<verEvento>1.00</verEvento>"
            Cabec = Cabec + "<detEvento versao=" + Aspas + "1.00" + Aspas + ">"
            Cabec = Cabec + "<descEvento>" + DescricaoManifesto + "</descEvento>"

            Cabec += "</detEvento>"
            Cabec += "</infEvento>"
            Cabec += "</evento>"
            Cabec += "</envEvento>"
            GerarXMLManifesto = Cabec

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' CT-e form of the manifest event: CT-e namespace at version 3.00, a fixed event code and
    ''' description, and the key written as chCTe; errors give an empty string.
    ''' </summary>
    Public Function GerarXMLManifesto_CTE(ChaveAcesso As String) As String
        GerarXMLManifesto_CTE = ""
        Dim Cabec As String = ""


        Try
            Cabec = "<envEvento xmlns=" + Aspas + "http://www.portalfiscal.inf.br/cte" + Aspas + " versao=" + Aspas + "3.00" + Aspas + ">"
            Cabec += "<idLote>000000000000001</idLote>"
            Cabec += "<evento xmlns=" + Aspas + "http://www.portalfiscal.inf.br/cte" + Aspas + " versao=" + Aspas + "3.00" + Aspas + ">"
            ' The code 210210 appears both here and in tpEvento, so a change to one must be
            ' mirrored in the other.
            Cabec = Cabec + "<infEvento Id=" + Aspas + "ID" + "210210" + ChaveAcesso + "01" + Aspas + ">"


            Cabec += "<cOrgao>91</cOrgao>"
            Cabec = Cabec + "<tpAmb>" & Ambiente & "</tpAmb>"
            Cabec = Cabec + "<CNPJ>" + CNPJ_Emitente + "</CNPJ>"
            Cabec = Cabec + "<chCTe>" + ChaveAcesso + "</chCTe>"

            Dim DataEvento As Date = Date.Now
            Cabec = Cabec + "<dhEvento>" + Format(DataEvento, "yyyy-MM-dd") + "T" + Format(DataEvento, "HH:mm:ss") + "-03:00</dhEvento>"
            Cabec = Cabec + "<tpEvento>" + "210210" + "</tpEvento>"
            Cabec += "<nSeqEvento>1</nSeqEvento>"
            Cabec += "<verEvento>3.00</verEvento>"
            Cabec = Cabec + "<detEvento versao=" + Aspas + "3.00" + Aspas + ">"
            Cabec = Cabec + "<descEvento>" + "Ciencia da Operacao" + "</descEvento>"

            Cabec += "</detEvento>"
            Cabec += "</infEvento>"
            Cabec += "</evento>"
            Cabec += "</envEvento>"
            GerarXMLManifesto_CTE = Cabec

        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Single-string delegate signatures; no method in this file invokes them.
    ''' </summary>
    Public Delegate Sub AcaoEventHandler(Descricao As String)
    Public Delegate Sub Chave_AcessoEventHandler(Chave As String)
    Public Delegate Sub ErroOcorridoEventHandler(Descricao As String)
    Public Delegate Sub QrCodeEventHandler(Qrcode As String)

End Class
