' Downloads the fiscal documents that the SEFAZ NF-e distribution web service holds for the first
' configured emitter, and stores them locally. RecuperaXML_NFe_Sefaz repeats one request per page,
' each time starting from the last NSU saved in the database. ProcessaRetornoDownloadEntrada reads
' cStat, xMotivo, ultNSU and maxNSU into shared fields, logs the raw response and saves the NSU.
' On cStat 138, DescompactaNFE unpacks each docZip, and GeraListaNota routes it to the event,
' summary or full-invoice handler, each of which writes a header record. Failures surface through
' onErro_Recepcao_Manifesto_NF_Entrada, and each completed page raises
' onResposta_Recepcao_Manifesto_NF_Entrada.
Imports System.IO

Public Class Recepcao_Manifesto_NF_Entrada


    Public Event onErro_Recepcao_Manifesto_NF_Entrada(ByVal Descricao As String) 'Retorno de erro de processo
    Public Event onResposta_Recepcao_Manifesto_NF_Entrada(ByVal CodigoSefaz As String, ByVal ProtocoloNFE As String, ByVal ChaveAcesso As String, ByVal Motivo As String)
    ''' <summary>
    ''' Current NSU record. It is reloaded from the database on every pass, updated by
    ''' ProcessaRetornoDownloadEntrada and written back by SalvaNSU.
    ''' </summary>
    Dim Lista_NSU As New BeltaRex.Percistencia.NSU
    ''' <summary>
    ''' Last cStat and xMotivo parsed from a response. They are shared between
    ''' ProcessaRetornoDownloadEntrada and the download loop, and they keep their old values when a
    ''' response lacks those tags.
    ''' </summary>
    Dim Cstart As String = ""
    Dim Xmotivo As String = ""
    Dim Lista_Eventos As New List(Of BeltaRex.Percistencia.CabecalhoEvento)
    Dim Lista_NFe As New List(Of BeltaRex.Percistencia.CabecalhoNFe)

    ''' <summary>
    ''' Copied from ultNSU and maxNSU after each response. The download loop runs again while the
    ''' first is below the second.
    ''' </summary>
    Dim _UltimoNSU As Integer = 0
    Dim _MaximoNSU As Integer = 0

    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' A blank argument leaves the matching global in BeltaRex.UtilNFe unchanged, so an earlier
    ''' instance's project and system names stay in effect. Configuration and emitter data are
    ''' loaded here, before any download runs.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)



        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            BeltaRex.UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If

        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            BeltaRex.UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado

        Utilitarios.Recupera_Configuracao()
        Utilitarios.Recupera_Dados_Emitente()

    End Sub

    Public Function RecuperaXML_NFe_Sefaz() As Boolean
        Dim Result As Boolean = False

        Try

            Dim oCertificado As New CertificadoDigital(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            ' The certificate is looked up by the CNPJ of the first emitter in
            ' Declaracoes.ListaEmitente.
            Dim cert As System.Security.Cryptography.X509Certificates.X509Certificate2 = oCertificado.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")
            Dim Serial As String = ""
            ' Reading SerialNumber from a missing certificate throws; the empty Catch turns that
            ' into an empty serial, so both cases end in the same "not found" error below.
            Try
                Serial = If(cert.SerialNumber, "")
            Catch ex As Exception

            End Try

            If Serial.Length = 0 Then
                Throw New Exception("Certificado não localizado")
            End If


            Dim _Nsu As New BeltaRex.ADO.AdoNSU(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)


            Dim UrlWebService As String = ""
            Dim _ConWeb As New BeltaRex.ADO.AdoWebService(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            ' Only the first web service entry registered for TipoServico.RecuperarXMLEntrada is
            ' used.
            Dim ListaWeb As List(Of BeltaRex.Percistencia.WebService) = _ConWeb.Lista("", True, False, False, BeltaRex.Percistencia.TipoServico.RecuperarXMLEntrada)

            If ListaWeb.Count = 0 Then
                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If
            UrlWebService = ListaWeb(0).Endereco

            Utilitarios.SetaSegurancaNet()
            Dim servico As New ComunicaoSefaz.WsDistribuicao.NFeDistribuicaoDFe
            Dim Result_Web As New Object
            servico.Timeout = Utilitarios.SetaTempoWebService
            Utilitarios.AtivaCertificado(oCertificado)
            servico.Url = UrlWebService
            Utilitarios.SetaSegurancaNet()
            servico.ClientCertificates.Add(cert)

            ' Each pass asks for documents after the NSU persisted by the previous pass. For
            ' example, a response with ultNSU 50 and maxNSU 120 leads to another request starting
            ' from 50, and the loop stops once ultNSU reaches 120.
            Do

                Lista_NSU = New BeltaRex.Percistencia.NSU
                Lista_NSU = _Nsu.Lista()

                If IsNothing(Lista_NSU) Then
                    Lista_NSU = New BeltaRex.Percistencia.NSU
                End If

                ' Only a Nothing value falls back to "1"; a stored value is used as it is.
                If IsNothing(Lista_NSU.UltimoNSU) Then
                    Lista_NSU.UltimoNSU = "1"
                End If

                Dim _GerarXmlConsulta As New GerarXML_Recepcao_Manifesto_NF_Entrada
                ' The request XML is built from the last NSU and parsed, because
                ' nfeDistDFeInteresse takes an XmlDocument.
                Dim DadosBusca As String = _GerarXmlConsulta.BuscaXmlSefaz(Lista_NSU.UltimoNSU)


                Dim XmlBusca As New Xml.XmlDocument
                XmlBusca.LoadXml(DadosBusca)

                Result_Web = servico.nfeDistDFeInteresse(XmlBusca)
                servico.Dispose()

                ' Only a True return reaches this branch, which happens for cStat 137 or 138; any
                ' other status throws with the service's xMotivo.
                If ProcessaRetornoDownloadEntrada(Result_Web) = True Then
                    If CInt(Cstart) = 138 Then
                        ' The response node is reparsed into its own document so that
                        ' DescompactaNFE can find every docZip by tag name.
                        Dim XmlRetorno As New Xml.XmlDocument
                        XmlRetorno.LoadXml(Result_Web.OuterXml)

                        DescompactaNFE(XmlRetorno)


                    ElseIf CInt(Cstart) = 137 Then
                        ' Throwing here lands in the outer Catch, which ends the loop and
                        ' raises onErro.
                        Throw New Exception(Xmotivo)
                    End If

                Else
                    Throw New Exception(Xmotivo)

                End If

                ' Raised once per page with the cStat and message; the protocol and access-key
                ' arguments are always empty here.
                RaiseEvent onResposta_Recepcao_Manifesto_NF_Entrada(Cstart, "", "", Xmotivo)

            Loop While _UltimoNSU < _MaximoNSU
            Result = True
        Catch ex As Exception
            RaiseEvent onErro_Recepcao_Manifesto_NF_Entrada(ex.Message)

        End Try


        Return Result
    End Function

    ''' <summary>
    ''' Builds a status line from the stored NSU record. For example, a last access at 14:05:00
    ''' gives a "Prox.Busca" of 15:05:00, one hour later. Any error is swallowed, and the text built
    ''' so far is returned, which is an empty string if the failure happens before the first line.
    ''' </summary>
    Public Function Busca_Dados_Ultimo_Manifeto() As String
        Dim Resultado As String = ""
        Dim MaxNSU As Integer
        Dim _Nsu As BeltaRex.ADO.AdoNSU
        Dim Dia As Date


        Try
            MaxNSU = 0
            _Nsu = New BeltaRex.ADO.AdoNSU(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            Lista_NSU = _Nsu.Lista()

            If IsNothing(Lista_NSU) = False Then

                ' A Nothing NSU is treated as empty, which leaves MaxNSU at 0 so that no date part
                ' is appended.
                Lista_NSU.UltimoNSU = If(Lista_NSU.UltimoNSU, "")
                If Lista_NSU.UltimoNSU.Length > 0 Then
                    MaxNSU = CInt(Lista_NSU.UltimoNSU)
                    Dia = Lista_NSU.DataUltimoAcesso
                End If

            End If


            Resultado = "Ultimo NSR: " & MaxNSU

            If MaxNSU > 0 Then
                Resultado += " - " & Format(Dia, "dd/MM/yyyy HH:mm:ss") & " - Prox.Busca: " & Format(Dia.AddHours(1), "dd/MM/yyyy HH:mm:ss")
            End If
        Catch ex As Exception

        End Try

        Return Resultado

    End Function

    Private Function ProcessaRetornoDownloadEntrada(ByVal Retorno As Object) As Boolean

        Dim Node As Xml.XmlDocument = Retorno(0)
        Dim Result As Boolean = False

        Dim xmlDoc As New Xml.XmlDocument
        Dim Res As Integer = InStr(Retorno.innerxml.ToString, "<retEvento")
        Dim _XmlString As String = Retorno.innerxml


        ' The raw response is logged through its own connection from IniciaBase, separately from
        ' the ADO classes used elsewhere.
        Dim NSU_Arquivo As New BeltaRex.ArquivosRecebidosSefazDapper(BeltaRex.Variaveis.IniciaBase().AbreConexao(), Nothing)


        ' The default namespace is stripped from the inner XML and then declared once on a rebuilt
        ' retDistDFeInt root, so the children inherit it and parse as one document.
        _XmlString = _XmlString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", "")

        _XmlString = "<retDistDFeInt xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" versao=""1.01"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" +
         _XmlString + "</retDistDFeInt>"

        xmlDoc.LoadXml(_XmlString)

        ' Status fields are read from infEvento elements when present; otherwise they are read
        ' from the root's own children. The XmlNode indexer returns the first child element with
        ' the given name.
        Dim xnList As Xml.XmlNodeList = xmlDoc.GetElementsByTagName("infEvento")

        If xnList.Count = 0 Then
            xnList = xmlDoc.GetElementsByTagName("retDistDFeInt")
        End If

        For Each xn As Xml.XmlNode In xnList

            If Not xn("cStat") Is Nothing Then
                Cstart = xn("cStat").InnerText

            End If

            If Not xn("xMotivo") Is Nothing Then

                Xmotivo = xn("xMotivo").InnerText

            End If

            If Not xn("ultNSU") Is Nothing Then

                Lista_NSU.UltimoNSU = xn("ultNSU").InnerText

            End If

            If Not xn("maxNSU") Is Nothing Then

                Lista_NSU.MaxNSU = xn("maxNSU").InnerText

            End If


        Next

        ' Every response is logged, including ones whose status will be rejected below, along with
        ' its cStat, message and NSU range.
        Dim Arquivo As New BeltaRex.Percistencia.Arquivos_Recebidos_Sefaz

        Arquivo.Arquivo = Retorno.innerxml
        Arquivo.cStat = CInt(Cstart)
        Arquivo.Emissao = Format(Date.Now, "dd/MM/yyyy")
        Arquivo.ID = 0
        Arquivo.maxNSU = Lista_NSU.MaxNSU
        Arquivo.Motivo = Xmotivo
        Arquivo.UltNSU = Lista_NSU.UltimoNSU

        NSU_Arquivo.Incluir(Arquivo)

        ' These counters drive the Loop While condition in RecuperaXML_NFe_Sefaz.
        _UltimoNSU = CInt(Lista_NSU.UltimoNSU)
        _MaximoNSU = CInt(Lista_NSU.MaxNSU)

        ' The access time is stamped and the NSU is persisted, so the next pass and
        ' Busca_Dados_Ultimo_Manifeto see the new position.
        If Lista_NSU.UltimoNSU.Length > 0 Then
            Lista_NSU.DataUltimoAcesso = CDate(Format(Date.Now, "dd/MM/yyyy HH:mm:ss"))
            Lista_NSU.HoraUltimoAcesso = Format(Date.Now, "dd/MM/yyyy HH:mm:ss")
            SalvaNSU()
        End If

        ' Cstart is a string compared with numbers, so VB converts the values before comparing;
        ' "137" and "138" both yield True.
        If Cstart = 137 Or Cstart = 138 Then
            Result = True
        Else
            Result = False
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Each docZip holds Base64 text of a GZip-compressed XML document. The text is decoded,
    ''' decompressed, read as UTF-8, parsed and then handed to GeraListaNota. Result only becomes
    ''' False if the outer setup fails; per-entry failures are reported through the event instead.
    ''' </summary>
    Private Function DescompactaNFE(ByVal Dados As Xml.XmlDocument) As Boolean
        Dim Result As Boolean = True


        Try


            Dim xnList As Xml.XmlNodeList = Dados.GetElementsByTagName("docZip")
            Dim xmlRes As Object
            Dim dadosStr As String
            Dim _NSU As String
            xmlRes = New ArrayList

            For i = 0 To xnList.Count - 1
                Try

                dadosStr = xnList(i).InnerXml
                dadosStr = dadosStr.Replace("</docZip></loteDistDFeInt>", "")

                ' The NSU comes from the docZip opening tag, because only the compressed content
                ' is passed on.
                _NSU = RecuperaNSU_Cabecalho(xnList(i).OuterXml)

                Dim xml_Descompact As String
                Using Res As New MemoryStream(Convert.FromBase64String(dadosStr)), saida As New MemoryStream(), decompressor As New System.IO.Compression.GZipStream(Res, System.IO.Compression.CompressionMode.Decompress)
                    decompressor.CopyTo(saida)
                    xml_Descompact = System.Text.Encoding.UTF8.GetString(saida.ToArray)
                End Using

                ' Reassigning the parameter does not affect xnList, which stays bound to the
                ' original response document.
                Dados = New Xml.XmlDocument
                Dados.LoadXml(xml_Descompact)

                ' GeraListaNota reports its own errors, so one bad document is skipped. A decode
                ' or decompress error is reported through onErro and the remaining entries still run.
                GeraListaNota(Dados, _NSU)
                Catch ex As Exception
                    RaiseEvent onErro_Recepcao_Manifesto_NF_Entrada(ex.Message)
                End Try
            Next

        Catch ex As Exception
            Result = False
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Extracts the NSU attribute value by text slicing, so it depends on NSU appearing before
    ''' schema in the tag. For example, &lt;docZip NSU="000000000000123" schema="..."&gt; is cut
    ''' before "schema", its quotes are removed, and "NSU=" and "&lt;docZip" are stripped, giving
    ''' "000000000000123". If "schema" is absent, Substring(0, -1) throws and "" is returned.
    ''' </summary>
    Private Function RecuperaNSU_Cabecalho(ByVal Str As String) As String
        Dim Result As String = ""

        Dim _NSU As String
        _NSU = ""
        Try
            Dim _Str As String = Str
            Dim Res As Integer = InStr(_Str, "schema")
            _NSU = _Str.Substring(0, Res - 1)
            _NSU = _NSU.Replace("""", "")
            _NSU = _NSU.Replace("NSU=", "").Replace("<docZip", "").Trim
            Result = _NSU

        Catch ex As Exception

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' One decompressed document can match more than one branch; every matching handler runs, in
    ''' the order event, summary, full invoice.
    ''' </summary>
    Private Sub GeraListaNota(ByVal NFe As Xml.XmlDocument, ByVal _NSU As String)
        Dim xnList As Xml.XmlNodeList
        Dim xnList_Nfe As Xml.XmlNodeList
        Dim xnList_NfeCompleta As Xml.XmlNodeList

        Try
            xnList = NFe.GetElementsByTagName("infEvento")
            xnList_Nfe = NFe.GetElementsByTagName("resNFe")

            xnList_NfeCompleta = NFe.GetElementsByTagName("infNFe")

            If xnList.Count > 0 Then
                ProcessaEvento(xnList, _NSU)
            End If

            If xnList_Nfe.Count > 0 Then
                ProcessaNFe(xnList_Nfe, _NSU)
            End If

            If xnList_NfeCompleta.Count > 0 Then
                ProcessaNFe_Completa(NFe, _NSU)
            End If

        Catch ex As Exception
            RaiseEvent onErro_Recepcao_Manifesto_NF_Entrada(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' An error stops the remaining events in this list and is raised through onErro.
    ''' </summary>
    Private Sub ProcessaEvento(ByVal xnList As Xml.XmlNodeList, ByVal _NSU As String)
        Dim Adoevento As BeltaRex.ADO.AdoCabecalhoEvento


        Try
            Adoevento = New BeltaRex.ADO.AdoCabecalhoEvento(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)

            For Each xn As Xml.XmlNode In xnList

                Dim CabecalhoEvento As New BeltaRex.Percistencia.CabecalhoEvento

                If Not xn("cStat") Is Nothing Then
                    CabecalhoEvento.cStat = CInt(xn("cStat").InnerText)

                End If

                If Not xn("chNFe") Is Nothing Then
                    CabecalhoEvento.ChaveAcesso = xn("chNFe").InnerText
                End If

                If Not xn("dhRegEvento") Is Nothing Then
                    CabecalhoEvento.Emissao = xn("dhRegEvento").InnerText
                End If

                If Not xn("nProt") Is Nothing Then
                    CabecalhoEvento.Protocolo = xn("nProt").InnerText
                End If

                If Not xn("xMotivo") Is Nothing Then
                    CabecalhoEvento.RespostaSefaz = xn("xMotivo").InnerText
                End If

                If Not xn("tpEvento") Is Nothing Then
                    CabecalhoEvento.CodEvento = xn("tpEvento").InnerText
                End If

                ' Events without a positive cStat are not stored.
                If CabecalhoEvento.cStat > 0 Then
                    CabecalhoEvento.Arquivo = xn.OuterXml
                    ' CInt followed by CStr drops leading zeros, so "000000000000123" is stored as
                    ' "123". A non-numeric NSU throws here.
                    CabecalhoEvento.NSU = CStr(CInt(_NSU))
                    CabecalhoEvento.ID = 0
                    CabecalhoEvento.DescricaoEvento = Utilitarios.Get_Nome_Evento(CabecalhoEvento.CodEvento)
                    ' This overwrites the dhRegEvento value read above with today's date.
                    CabecalhoEvento.Emissao = Format(Date.Now, "dd/MM/yyyy")
                    Adoevento.Incluir(CabecalhoEvento)
                End If

            Next
        Catch ex As Exception
            RaiseEvent onErro_Recepcao_Manifesto_NF_Entrada(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' There is no Try here, so a conversion error stops the remaining summaries and is caught and
    ''' reported by GeraListaNota.
    ''' </summary>
    Private Sub ProcessaNFe(ByVal xnList As Xml.XmlNodeList, ByVal _NSU As String)
        Dim AdoCabecalhoNFe As New BeltaRex.ADO.ADOCabecalhoNFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)


        For Each xn As Xml.XmlNode In xnList

            Dim CabecalhoNFe As New BeltaRex.Percistencia.CabecalhoNFe

            ' Summaries are stored with cStat fixed at 100.
            CabecalhoNFe.cStat = 100

            If Not xn("chNFe") Is Nothing Then
                CabecalhoNFe.ChaveAcesso = xn("chNFe").InnerText
            End If

            If Not xn("CNPJ") Is Nothing Then
                CabecalhoNFe.CNPJ = xn("CNPJ").InnerText
            End If

            If Not xn("xNome") Is Nothing Then
                CabecalhoNFe.RazaoSocial = xn("xNome").InnerText
            End If

            If Not xn("IE") Is Nothing Then
                CabecalhoNFe.IE = xn("IE").InnerText
            End If

            If Not xn("dhEmi") Is Nothing Then
                CabecalhoNFe.Emissao = Format(CDate(xn("dhEmi").InnerText), "dd/MM/yyyy")
            End If

            If Not xn("vNF") Is Nothing Then
                ' The dot is swapped for a comma before CDec, which assumes the current culture
                ' uses a comma as its decimal separator. For example, "1234.56" becomes "1234,56"
                ' and reads as 1234.56 under such a culture.
                CabecalhoNFe.ValorTotal = CDec(xn("vNF").InnerText.Replace(".", ","))
            End If

            If Not xn("dhRecbto") Is Nothing Then
                CabecalhoNFe.DataAutorizacao = xn("dhRecbto").InnerText
            End If

            If Not xn("nProt") Is Nothing Then
                CabecalhoNFe.Protocolo = xn("nProt").InnerText
            End If

            If Not xn("cSitNFe") Is Nothing Then
                CabecalhoNFe.Situacao = CInt(xn("cSitNFe").InnerText)
            End If

            CabecalhoNFe.NSU = CType(CInt(_NSU), String)
            CabecalhoNFe.Arquivo = xn.OuterXml
            CabecalhoNFe.ID = 0
            CabecalhoNFe.Tipo_Manifesto = ""
            ' Dias is the day difference between now and the emission date just stored.
            CabecalhoNFe.Dias = Utilitarios.DiferencaDias(Date.Now, CDate(CabecalhoNFe.Emissao))

            CabecalhoNFe.DescricaoSituacao = Utilitarios.Get_Nome_Situacao_NFe(CabecalhoNFe.Situacao)
            CabecalhoNFe.Baixado = False
            AdoCabecalhoNFe.Incluir(CabecalhoNFe)

        Next


    End Sub


    ''' <summary>
    ''' Builds a single header for the whole document from infProt, ide, emit and ICMSTot. When a
    ''' tag repeats, the last occurrence wins because the same object is overwritten.
    ''' </summary>
    Private Sub ProcessaNFe_Completa(ByVal _Xml As Xml.XmlDocument, ByVal _NSU As String)
        Dim xnList_Chave As Xml.XmlNodeList = _Xml.GetElementsByTagName("infProt")
        Dim xnList_Ide As Xml.XmlNodeList
        Dim xnList_Emit As Xml.XmlNodeList
        Dim xnList_Total As Xml.XmlNodeList


        Dim _CabecalhoNFe As New BeltaRex.Percistencia.CabecalhoNFe


        For Each xn As Xml.XmlNode In xnList_Chave

            _CabecalhoNFe.cStat = 100

            If Not xn("chNFe") Is Nothing Then
                _CabecalhoNFe.ChaveAcesso = xn("chNFe").InnerText
            End If

            If Not xn("dhRecbto") Is Nothing Then
                ' Here Emissao is taken from dhRecbto in infProt, so the emission date shown is
                ' the authorization date.
                _CabecalhoNFe.Emissao = Format(CDate(xn("dhRecbto").InnerText), "dd/MM/yyyy")
            End If

            If Not xn("dhRecbto") Is Nothing Then
                _CabecalhoNFe.DataAutorizacao = xn("dhRecbto").InnerText
            End If

            If Not xn("nProt") Is Nothing Then
                _CabecalhoNFe.Protocolo = xn("nProt").InnerText
            End If

            ' Situacao is fixed at 1, and Arquivo keeps the full decompressed document.
            _CabecalhoNFe.Situacao = 1
            _CabecalhoNFe.NSU = CType(CInt(_NSU), String)
            _CabecalhoNFe.ID = 0
            _CabecalhoNFe.Tipo_Manifesto = ""
            _CabecalhoNFe.Dias = Utilitarios.DiferencaDias(Date.Now, CDate(_CabecalhoNFe.Emissao))
            _CabecalhoNFe.DescricaoSituacao = Utilitarios.Get_Nome_Situacao_NFe(_CabecalhoNFe.Situacao)
            _CabecalhoNFe.Baixado = False
            _CabecalhoNFe.Arquivo = _Xml.OuterXml
        Next

        xnList_Ide = _Xml.GetElementsByTagName("ide")

        For Each xn As Xml.XmlNode In xnList_Ide

            If Not xn("nNF") Is Nothing Then
                _CabecalhoNFe.NumeroNF = CInt(xn("nNF").InnerText)
            End If

        Next

        xnList_Emit = _Xml.GetElementsByTagName("emit")

        For Each xn As Xml.XmlNode In xnList_Emit

            If Not xn("CNPJ") Is Nothing Then
                _CabecalhoNFe.CNPJ = xn("CNPJ").InnerText
            End If

            If Not xn("xNome") Is Nothing Then
                _CabecalhoNFe.RazaoSocial = xn("xNome").InnerText
            End If

            If Not xn("IE") Is Nothing Then
                _CabecalhoNFe.IE = xn("IE").InnerText
            End If

        Next

        xnList_Total = _Xml.GetElementsByTagName("ICMSTot")

        For Each xn As Xml.XmlNode In xnList_Total


            If Not xn("vNF") Is Nothing Then
                _CabecalhoNFe.ValorTotal = CDec(xn("vNF").InnerText.Replace(".", ","))
            End If

        Next

        Dim AdoCabecalhoNFe As New BeltaRex.ADO.ADOCabecalhoNFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
        AdoCabecalhoNFe.Incluir(_CabecalhoNFe)

        ' Lista_NFe is filled only by this handler.
        Lista_NFe.Add(_CabecalhoNFe)

    End Sub

    ''' <summary>
    ''' Inserts the in-memory NSU record when the database has none, or none with an UltimoNSU
    ''' value; otherwise it updates the existing record.
    ''' </summary>
    Private Sub SalvaNSU()

        Dim _CRUD As New BeltaRex.ADO.AdoNSU(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
        Dim _NSU_Ult As BeltaRex.Percistencia.NSU
        Dim Inclui As Boolean = True


        _NSU_Ult = _CRUD.Lista()

        If Not _NSU_Ult Is Nothing Then
            If Not _NSU_Ult.UltimoNSU Is Nothing Then
                Inclui = False
            End If

        End If
        If Inclui Then

            _CRUD.Incluir(Lista_NSU)

        Else
            _CRUD.Alterar(Lista_NSU)

        End If



    End Sub

    Public Function Recupera_Arquivo_XML_Manifesto(LcId As Integer, Local As String) As Boolean
        Dim Result As Boolean = False

        Try

            ' This uses the ConexaoBase connection from IniciaBase, while
            ' ProcessaRetornoDownloadEntrada uses AbreConexao.
            Dim ACabecalhoNFe As New BeltaRex.ArquivosRecebidosSefazDapper(BeltaRex.Variaveis.IniciaBase().ConexaoBase, Nothing)

            ACabecalhoNFe.Lista(LcId, "", "")


        Catch ex As Exception

        End Try


        Return Result
    End Function

End Class
