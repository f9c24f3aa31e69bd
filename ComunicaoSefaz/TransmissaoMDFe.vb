' Sends MDF-e documents to the SEFAZ web services and turns the replies into events, covering
' synchronous authorization, cancellation and closing events, plus a taxpayer registry query.
' Every operation follows the same path: it checks the connection, picks the endpoint and
' environment, loads the emitter's certificate, builds the XML with GerarXML_MDFe, signs and
' validates it, wraps it in a SOAP 1.2 envelope, posts it over HTTPS with the certificate, and
' parses the reply. The results reach callers through the declared events rather than return
' values. Copies of each stage are written to disk when the MDF-e configuration enables it, and
' failures are written to the history table. The constructor must run first because it loads the
' MDF-e configuration and emitter data that the operations read.
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class TransmissaoMDFe

    ''' <summary>
    ''' Holds the XML generator for the operation in progress, and each operation replaces it with a
    ''' new instance; authorization builds it from the MDF-e being sent, while the registry query
    ''' uses an empty NotaFiscal_MDFe.
    ''' </summary>
    Dim WithEvents ClGeraArquivoXml As GerarXML_MDFe

    ''' <summary>
    ''' Callers receive results through these events: the access key and protocol on success, the
    ''' error text on failure, the full status reply, and the parsed registry data.
    ''' </summary>
    Event onChaveAcesso(Chave As String)
    Event onProtocolo(Protocolo As String)
    Event onErro_Transmissao(Descricao As String)
    ''' <summary>
    ''' The last argument, QRCode, receives List.TextoCRCod after authorization; event replies
    ''' always pass an empty string, and a local validation failure passes the code "000".
    ''' </summary>
    Event onRespostaSefaz(CodigoSefaz As String, ProtocoloNFE As String, ChaveAcesso As String, Motivo As String, DataAutorizacao As String, QRCode As String)
    Event onRetornoConsultaContribuinte(Dados As DadosContribuinte)

    ''' <summary>
    ''' One cookie container is shared by every request this instance makes, so cookies set by one
    ''' SEFAZ reply are sent back on the next request, whether it is authorization, an event or a
    ''' query.
    ''' </summary>
    Private ReadOnly cookies As New CookieContainer()
    ''' <summary>
    ''' Copied from the shared UtilNFe values at construction, after any overrides, so they match
    ''' what the other methods read from UtilNFe.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ' Construtor, pode parametrizar Nome do projeto e nome do sistema implementado, por sistema eu digo assim, sistema x possui uma loja central e 3 filiais.
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)

        ' Blank or whitespace arguments leave the shared UtilNFe values as they are. A non-blank
        ' argument overwrites the shared value, and every method here reads UtilNFe directly, so
        ' that change also reaches other instances.
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado

        ' These calls load the MDF-e configuration and the emitter data that later calls take from
        ' Declaracoes (Ambiente and ListaEmitente), so they must run before any transmission.
        Utilitarios.Recupera_Configuracao_MDFe()
        Utilitarios.Recupera_Dados_Emitente()

    End Sub


    ' funcao que começa transmissao de nota fical.

    Public Function Transmite_MDFe(Lista As NotaFiscal_MDFe) As Boolean

        ' Returns True only when the whole round trip finishes without an exception. Any failure,
        ' including a rejection by SEFAZ, is logged and raised as onErro_Transmissao, and False is
        ' returned instead of an exception.
        Dim Retorno As Boolean = False
        Try

            Dim AdoWebService As New BeltaRex.ADO.AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim Producao As Boolean = False
            Dim endereco As String = ""
            Dim ClAssinatura As New ControlaArquivoXML()

            ' TipoAmbiente 1 selects production. Any other value selects the test environment and
            ' is rewritten to 2 below, so the generated XML always carries 1 or 2.
            Producao = (Lista.TipoAmbiente = 1)

            ' The check happens before any certificate or XML work, and the failure is logged with
            ' the MDF-e number and key so it shows up in the history.
            If Utilitarios.InternetConectada() = False Then
                Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", Lista.NumeroNF, Lista.ChaveAcesso)
                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If

            AdoWebService.Lista(Lista.Emitente.Estado, Producao, IIf(Producao, False, True), False, TipoServico.TransmitirMDFe)
            ' The reception URL is fixed per environment here, and TipoAmbiente is set before the
            ' XML is generated so that tpAmb matches the endpoint.
            If Producao Then
                endereco = "https://mdfe.svrs.rs.gov.br/ws/MDFeRecepcaoSinc/MDFeRecepcaoSinc.asmx" ' webservice Producao
                Lista.TipoAmbiente = 1
            Else
                endereco = "https://mdfe-homologacao.svrs.rs.gov.br/ws/MDFeRecepcaoSinc/MDFeRecepcaoSinc.asmx" ' webservice homologacao
                Lista.TipoAmbiente = 2
            End If


            Utilitarios.SetaSegurancaNet()

            Dim CetificadoDigital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)


            ' The certificate is chosen by the CNPJ of the first loaded emitter, not by
            ' Lista.Emitente. If ListaEmitente is empty, the index throws and the error reaches
            ' the outer handler as onErro_Transmissao.
            Dim CertificadoSelecionado As X509Certificate2 = CetificadoDigital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")
            Utilitarios.AtivaCertificado(CetificadoDigital)
            Dim xmlDocumento As New XmlDocument
            ' The generator is built from the same Lista it then serializes, so the ambiente and
            ' key set above appear in the XML.
            ClGeraArquivoXml = New GerarXML_MDFe(Lista)

            Dim StringXml As String = ClGeraArquivoXml.Gera_Arquivo_XML_MDFe(Lista)

            ' Carrega um arquivo XML.
            xmlDocumento.LoadXml(StringXml)
            ' Each stage (unsigned, signed, validated, envelope, reply) is saved under the MDF-e
            ' number plus a suffix; the save only happens when the configuration enables it and
            ' never interrupts the flow.
            GravaArquivoXmlLocal(xmlDocumento, Lista.NumeroNF + "-Nao_Assinado", True)

            ' The signature reference is "#MDFe" followed by the access key, so it must equal the
            ' Id attribute the generator gives the signed element; otherwise the signature covers
            ' nothing that matches.
            Dim StrXmlAssinado As String = CetificadoDigital.AssinarXmlMDFe(StringXml, "#MDFe" & Lista.ChaveAcesso, CertificadoSelecionado)

            Dim xmlAssinado As New XmlDocument
            xmlAssinado.LoadXml(StrXmlAssinado)
            GravaArquivoXmlLocal(xmlAssinado, Lista.NumeroNF + "-Assinado", True)

            ' An empty or whitespace-only result means schema validation passed. Any text is
            ' treated as the error list.
            Dim Rerorno As String = ClAssinatura.ValidaArquivoXML_MDFe(xmlAssinado)

            ' On validation failure the error is logged, onRespostaSefaz fires with code "000",
            ' and the exception then goes to the outer catch, which logs again and also raises
            ' onErro_Transmissao; callers therefore see both events.
            If Rerorno.Trim.Length = 0 Then
                Rerorno = "Xml gerado com sucesso, nenhum erro encontrado"
            Else
                Grava_Log_Resposta(Rerorno, Lista.NumeroNF, Lista.ChaveAcesso)
                RaiseEvent onRespostaSefaz("000", "", Lista.ChaveAcesso, Rerorno, "", "")
                Throw New Exception(Rerorno)
            End If
            GravaArquivoXmlLocal(xmlAssinado, Lista.NumeroNF + "-Validado", True)
            ' The synchronous service takes the signed XML gzip-compressed and Base64-encoded as
            ' the text content of mdfeDadosMsg, not as raw XML.
            Dim XmaAssinadoCompactado As String = CompactarBase64(StrXmlAssinado, False)

            Try

                ' The envelope is parsed only so the envelope stage can be saved as a file; the
                ' request body is the string itself.
                Dim txtSoap As String = GeraSoap(XmaAssinadoCompactado)
                Dim docSoap As New XmlDocument
                docSoap.LoadXml(txtSoap)
                GravaArquivoXmlLocal(docSoap, Lista.NumeroNF + "-Envelopado", True)

                Dim encoding As Encoding = encoding.GetEncoding("UTF-8")
                Dim byteArray As Byte() = Encoding.UTF8.GetBytes(txtSoap)
                ' ServicePointManager settings are process-wide, so these lines also change
                ' certificate checking, protocol choice and Expect: 100-continue for every other
                ' HTTP request in the application.
                ServicePointManager.Expect100Continue = False
                ServicePointManager.ServerCertificateValidationCallback = AddressOf RetornoValidacao
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

                ' A SOAP 1.2 POST: the action goes in a SOAPAction header and also as the content
                ' type, the client certificate authenticates the TLS connection, and the timeout
                ' is 60 seconds.
                Dim request As HttpWebRequest = WebRequest.Create(endereco)
                request.Headers.Add("SOAPAction: http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoSinc")
                request.CookieContainer = cookies
                request.Timeout = 60000
                request.ContentType = "application/soap+xml; charset=utf-8;"
                request.Method = "POST"
                request.ClientCertificates.Add(CertificadoSelecionado)
                ' ContentLength is the UTF-8 byte count, not the string length, so accented
                ' characters in the XML do not cut off the body.
                request.ContentLength = byteArray.Length

                Using meuStream As IO.Stream = request.GetRequestStream()
                    meuStream.Write(byteArray, 0, byteArray.Length)
                End Using

                Dim Response As WebResponse = Nothing


                ' An HTTP error status (for example 500 carrying a SOAP fault) raises a
                ' WebException that still has a response; that body is read like a normal reply.
                ' Only failures with no response at all (timeout, DNS, TLS) are rethrown.
                Try
                    Response = CType(request.GetResponse(), HttpWebResponse)
                Catch ex As System.Net.WebException
                    Dim status As System.Net.WebExceptionStatus = ex.Status
                    ' Em vez de jogar fora, aproveitamos a resposta de erro (ex.: 401/500) para extrair o SOAP.
                    Response = ex.Response
                    If ex.Response Is Nothing Then Throw
                End Try
                Dim stream As IO.Stream = Response.GetResponseStream()

                Dim xmlRt As String
                ' The reply body is decoded as UTF-8 and must be well-formed XML, or LoadXml
                ' throws into the outer handler.
                Using reader As New IO.StreamReader(stream, encoding)
                    xmlRt = reader.ReadToEnd()
                End Using

                Dim doc As New XmlDocument
                doc.LoadXml(xmlRt)
                ' The signed XML is reloaded from the string so the processor receives a fresh
                ' document; it is passed ByRef and comes back with the protocol attached when
                ' authorization succeeds.
                xmlAssinado = New XmlDocument
                xmlAssinado.LoadXml(StrXmlAssinado)
                GravaArquivoXmlLocal(doc, Lista.NumeroNF + "-Resposta_Sefaz", True)
                ' The processor returns True only for status 100 and throws for any other status,
                ' so the database save runs only for an authorized MDF-e and stores the version
                ' with the protocol.
                If Processa_Retorno_Transmissao_MDFe(Lista, doc, xmlAssinado) Then
                    Utilitarios.Grava_XML_Base_Dados(xmlAssinado, Lista.NumeroNF, Lista.ChaveAcesso, TipoServico.TransmitirMDFe, 0, TipoServico.TransmitirMDFe)
                End If

                request = Nothing
                ' This line is reached only after an authorization; a rejection throws inside the
                ' processor and leaves Retorno False.
                Retorno = True
            Catch ex As WebException
                Throw
            End Try
        Catch ex As Exception
            Retorno = False
            Grava_Log_Resposta(ex.Message, Lista.NumeroNF, Lista.ChaveAcesso)
            RaiseEvent onErro_Transmissao(ex.Message)
        End Try
        Return Retorno

    End Function
    ''' <summary>
    ''' Accepts the SEFAZ server certificate only when TLS reports no policy errors, meaning the
    ''' chain, name and availability checks all passed.
    ''' </summary>
    Private Function RetornoValidacao(sender As Object,
                            certificate As X509Certificate,
                            chain As X509Chain,
                            sslPolicyErrors As Net.Security.SslPolicyErrors) As Boolean

        Return sslPolicyErrors = Net.Security.SslPolicyErrors.None

    End Function

    ''' <summary>
    ''' Wraps the compressed payload in a SOAP 1.2 envelope with no header; the payload is Base64
    ''' text, so inserting it without escaping cannot break the XML.
    ''' </summary>
    Public Function GeraSoap(Xml As String) As String

        GeraSoap = "<?xml version=""1.0"" encoding=""UTF-8""?><soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope""><soap:Body><mdfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoSinc"">" & Xml & "</mdfeDadosMsg></soap:Body></soap:Envelope>"

    End Function

    ''' <summary>
    ''' Reads the first retMDFe under mdfeRecepcaoResult. It returns True for status 100 and
    ''' otherwise raises onRespostaSefaz and throws. A missing node or a non-numeric status also
    ''' ends in an exception.
    ''' </summary>
    Private Function Processa_Retorno_Transmissao_MDFe(List As NotaFiscal_MDFe, ByVal Retorno As XmlDocument, ByRef xmlAssinado As XmlDocument) As Boolean

        Dim Retonro As Boolean = False
        ' A Nothing reply is rejected before any XPath work, with an empty message.
        If IsNothing(Retorno) Then Throw New Exception("")

        Dim doc As New XmlDocument(), ns As XmlNamespaceManager
        doc = Retorno
        ns = New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("soap", "http://www.w3.org/2003/05/soap-envelope")
        ns.AddNamespace("ws", "http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoSinc")
        ns.AddNamespace("mdfe", "http://www.portalfiscal.inf.br/mdfe")
        ' The prefixes are bound here to the envelope, WSDL and MDF-e namespaces. A reply that
        ' places retMDFe in a different namespace or outside mdfeRecepcaoResult is treated as
        ' missing.
        Dim node As XmlNode = doc.SelectSingleNode("//ws:mdfeRecepcaoResult/mdfe:retMDFe", ns)
        Dim ChaveAcesso As String = ""
        Dim strCodigo As String = ""
        Dim strMotivo As String = ""
        Dim strprotocolo As String = ""
        Dim DataAutorizacao As String = ""


        If node IsNot Nothing Then

            Dim cStat As String = ""
            Dim xMotivo As String = ""
            Dim chNFe As String = ""
            Dim nProt As String = ""
            Dim dhRecbto As String = ""

            ' Lookup errors are swallowed so a partial reply leaves the affected fields empty
            ' instead of stopping the processing; an empty cStat then fails at CInt further down.
            Try
                Dim cStatNode As XmlNode = node.SelectSingleNode(".//mdfe:cStat", ns)
                Dim xMotivoNode As XmlNode = node.SelectSingleNode(".//mdfe:xMotivo", ns)
                cStat = If(cStatNode IsNot Nothing, cStatNode.InnerText.Trim(), "")
                xMotivo = If(xMotivoNode IsNot Nothing, xMotivoNode.InnerText.Trim(), "")
            Catch ex As Exception
            End Try

            Try
                Dim chNFeNode As XmlNode = node.SelectSingleNode(".//mdfe:chMDFe", ns)
                Dim nProtNode As XmlNode = node.SelectSingleNode(".//mdfe:nProt", ns)
                Dim dhRecbtoNode As XmlNode = node.SelectSingleNode(".//mdfe:dhRecbto", ns)
                chNFe = If(chNFeNode IsNot Nothing, chNFeNode.InnerText.Trim(), "")
                nProt = If(nProtNode IsNot Nothing, nProtNode.InnerText.Trim(), "")
                dhRecbto = If(dhRecbtoNode IsNot Nothing, dhRecbtoNode.InnerText.Trim(), "")
            Catch ex As Exception
            End Try

            ChaveAcesso = chNFe
            strCodigo = cStat
            strMotivo = xMotivo
            strprotocolo = nProt

            ' The timestamp loses its last six characters (the offset such as -03:00) and its T
            ' becomes a space; for example yyyy-MM-ddThh:mm:ss-03:00 becomes yyyy-MM-dd hh:mm:ss.
            If dhRecbto.Length > 0 Then
                DataAutorizacao = Microsoft.VisualBasic.Left(dhRecbto, dhRecbto.Length - 6).Replace("T", " ")
            End If
        Else
            Console.WriteLine("Nó retMDFe não encontrado.")
            Grava_Log_Resposta("Nó retMDFe não encontrado. " & doc.InnerXml, List.NumeroNF, List.ChaveAcesso)
            Throw New Exception("Nó retMDFe não encontrado.")
        End If
        Dim ArquivoXMl As New XmlDocument

        ' The children of retMDFe are wrapped in a root element so they load as a document with a
        ' single root; this document is both saved and merged into the signed XML as the protocol.
        Dim xm As String = "<root>" + node.InnerXml + "</root>"

        ArquivoXMl.LoadXml(xm)
        If List.NumeroNF.Length > 0 Then
            ' Status 100 saves the reply with the suffix -REsposta_Sefaz and any other status with
            ' -Erro-REsposta_Sefaz; nothing is saved when the MDF-e number is empty.
            GravaArquivoXmlLocal(ArquivoXMl, List.NumeroNF & IIf(strCodigo = "100", "-REsposta_Sefaz", "-Erro-REsposta_Sefaz"), True)
        End If

        ' A Nothing TextoCRCod is replaced by an empty string so the event never passes Nothing as
        ' QRCode.
        List.TextoCRCod = If(List.TextoCRCod, "")
        ' CInt needs a numeric cStat; an empty or missing status throws InvalidCastException here,
        ' which the caller reports as a transmission error.
        If CInt(strCodigo) = 100 Then
            ' Replaces the caller's signed document with one that also carries the protocol data
            ' from ArquivoXMl; the ByRef parameter is how that document reaches the database save.
            xmlAssinado = ControlaArquivoXML.AdicionaPRotocolo_MDFe_XML(xmlAssinado, ArquivoXMl)

            RaiseEvent onChaveAcesso(List.ChaveAcesso)
            RaiseEvent onProtocolo(strprotocolo)
            GravaArquivoXmlLocal(xmlAssinado, List.NumeroNF + "-Autorizado")
            GravaArquivoXmlLocal(xmlAssinado, List.NumeroNF + "-Autorizado")
            Retonro = True
        Else
            ' For status 539 the access key is cut from the reason text: the search starts six
            ' characters past the opening bracket and 44 characters are taken. If the bracket is
            ' at position 20, the start is 27 and the key is characters 27 through 70.
            If CInt(strCodigo) = 539 Then
                Dim Posicode As Integer = InStr(strMotivo, "[") + 7
                ChaveAcesso = Mid(strMotivo, Posicode, 44)
                RaiseEvent onChaveAcesso(ChaveAcesso)
            End If
            ' On rejection the reason is logged and reported, and the exception makes
            ' Transmite_MDFe return False and also raise onErro_Transmissao.
            Grava_Log_Resposta(strMotivo, List.NumeroNF, List.ChaveAcesso)
            RaiseEvent onRespostaSefaz(strCodigo, strprotocolo, ChaveAcesso, strMotivo, DataAutorizacao, List.TextoCRCod)
            Throw New Exception(strMotivo)
        End If
        ' The success event uses the key from the MDF-e being sent, not the chMDFe read from the
        ' reply.
        RaiseEvent onRespostaSefaz(strCodigo, strprotocolo, List.ChaveAcesso, strMotivo, DataAutorizacao, List.TextoCRCod)
        Return Retonro
    End Function

    ''' <summary>
    ''' Unlike the MDF-e operations, this method has no catch, so connection, lookup, certificate
    ''' and network errors propagate to the caller; the result arrives only through
    ''' onRetornoConsultaContribuinte.
    ''' </summary>
    Sub Consulta_Contribuinte(CNPJ As String, UF As String, CNPJEmitente As String)
        Dim AdoWebService As New BeltaRex.ADO.AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        Dim Endereco As String = ""
        Dim xmlretorno As New XmlDocument

        If Utilitarios.InternetConectada() = False Then
            Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
        End If

        ' The endpoint is looked up for the queried UF with production set to True, whatever the
        ' configured environment; an empty list stops the query with an exception.
        Dim Lista As List(Of Percistencia.WebService) = AdoWebService.Lista(UF, True, False, False, TipoServico.CadastroContribuinte)

        If Lista.Count = 0 Then
            Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
        End If
        Endereco = Lista(0).Endereco

        Utilitarios.SetaSegurancaNet()

        Dim CetificadoDigital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)


        Dim CertificadoSelecionado As X509Certificate2 = CetificadoDigital.RecuperaCertificado(CNPJEmitente, "")
        Utilitarios.AtivaCertificado(CetificadoDigital)

        ' The generator needs a NotaFiscal_MDFe to be built, but the registry query uses only the
        ' UF and CNPJ, so an empty one is passed.
        ClGeraArquivoXml = New GerarXML_MDFe(New NotaFiscal_MDFe)

        Dim XmlSoap = ClGeraArquivoXml.GeraXML_Consulta_Contribuinte(UF, CNPJ)

        Dim XmlEnveloadp As String = EnveloparConsultaContribuite(UF, XmlSoap, CertificadoSelecionado)

        ' The SOAPAction is the service address with its last path segment replaced by
        ' CadConsultaCadastro4. If the address has no slash, LastIndexOf returns -1, the prefix is
        ' empty, and the action is just that name.
        Dim lastSlashIndex As Integer = Endereco.LastIndexOf("/")

        Dim EnderecoSoap = Endereco.Substring(0, lastSlashIndex + 1) & "CadConsultaCadastro4"

        ' The reply is parsed as-is; a SOAP fault or rejection has no infCons, and
        ' RecuperaDadosContribuinte throws for it.
        xmlretorno = Transmite_SEFAZ_Eventos(XmlEnveloadp, Endereco, EnderecoSoap, CertificadoSelecionado)
        Dim Dados As DadosContribuinte = RecuperaDadosContribuinte(xmlretorno)
        RaiseEvent onRetornoConsultaContribuinte(Dados)
    End Sub

    ''' <summary>
    ''' Reads the registry reply by local element name, so envelope prefixes and namespaces do not
    ''' matter. It fills the status fields from infCons and adds one Cadastro for each infCad.
    ''' Elements that are absent come back as Nothing, not as empty strings.
    ''' </summary>
    Public Function RecuperaDadosContribuinte(doc1 As XmlDocument) As DadosContribuinte
        Dim dados As New DadosContribuinte()

        Try
            ' The reply is reloaded into a separate document with whitespace preserved, so the
            ' caller's document is not touched and text values keep their spacing.
            Dim doc As New XmlDocument() With {.PreserveWhitespace = True}
            doc.LoadXml(doc1.InnerXml)

            Dim nav = doc.CreateNavigator()

            ' 1. Recuperar o nó infCons
            Dim infConsIt = nav.Select("//*[local-name()='infCons']")

            ' The first infCons in document order is used. Without one, the reply is not a
            ' registry result, and the InvalidOperationException is rethrown to the caller.
            If Not infConsIt.MoveNext() Then
                Throw New InvalidOperationException("Nó <infCons> não encontrado. Estrutura SOAP/SEFAZ diferente do esperado.")
            End If

            Dim infConsNav = infConsIt.Current

            ' 2. Dados do Retorno da Consulta
            dados.verAplic = infConsNav.SelectSingleNode("*[local-name()='verAplic']")?.Value
            ' Each value uses ?. so a missing child yields Nothing instead of throwing.
            dados.cStat = infConsNav.SelectSingleNode("*[local-name()='cStat']")?.Value
            dados.xMotivo = infConsNav.SelectSingleNode("*[local-name()='xMotivo']")?.Value
            dados.UF = infConsNav.SelectSingleNode("*[local-name()='UF']")?.Value
            dados.CNPJ = infConsNav.SelectSingleNode("*[local-name()='CNPJ']")?.Value
            dados.dhCons = infConsNav.SelectSingleNode("*[local-name()='dhCons']")?.Value
            dados.cUF = infConsNav.SelectSingleNode("*[local-name()='cUF']")?.Value

            ' 3. Iteração nos nós infCad
            Dim infCadIterator = infConsNav.Select("*[local-name()='infCad']")

            ' Only direct infCad children of infCons are read, one Cadastro each, in document
            ' order; a reply listing several registrations, such as one per state registration,
            ' produces several entries.
            While infCadIterator.MoveNext()
                Dim infCadNav = infCadIterator.Current
                Dim novoCadastro As New Cadastro()

                novoCadastro.IE = GetVal(infCadNav, "IE")
                novoCadastro.CNPJ = GetVal(infCadNav, "CNPJ")
                novoCadastro.UF = GetVal(infCadNav, "UF")
                novoCadastro.cSit = GetVal(infCadNav, "cSit")
                novoCadastro.indCredNFe = GetVal(infCadNav, "indCredNFe")
                novoCadastro.indCredCTe = GetVal(infCadNav, "indCredCTe")
                novoCadastro.xNome = GetVal(infCadNav, "xNome")
                novoCadastro.xRegApur = GetVal(infCadNav, "xRegApur")
                novoCadastro.CNAE = GetVal(infCadNav, "CNAE")
                novoCadastro.dIniAtiv = GetVal(infCadNav, "dIniAtiv")
                novoCadastro.dUltSit = GetVal(infCadNav, "dUltSit")
                ' IEAtual falls back to IEUnica only when the IEAtual element is missing entirely,
                ' since If with two arguments tests for Nothing, not for an empty string.
                novoCadastro.IEAtual = If(GetVal(infCadNav, "IEAtual"), GetVal(infCadNav, "IEUnica"))

                ' The address is optional, so a registration without an ender element keeps Ender
                ' as the Cadastro left it.
                Dim enderNav = infCadNav.SelectSingleNode("*[local-name()='ender']")
                If enderNav IsNot Nothing Then
                    Dim novoEndereco As New Endereco With {
                            .xLgr = GetVal(enderNav, "xLgr"),
                            .nro = GetVal(enderNav, "nro"),
                            .xCpl = GetVal(enderNav, "xCpl"),
                            .xBairro = GetVal(enderNav, "xBairro"),
                            .cMun = GetVal(enderNav, "cMun"),
                            .xMun = GetVal(enderNav, "xMun"),
                            .CEP = GetVal(enderNav, "CEP")
                            }
                    novoCadastro.Ender = novoEndereco
                End If

                ' The list is created the first time an infCad is found, so a reply without infCad
                ' leaves Cadastros as DadosContribuinte initialized it.
                If dados.Cadastros Is Nothing Then dados.Cadastros = New List(Of Cadastro)
                dados.Cadastros.Add(novoCadastro)

                dados.UF = dados.UF
                dados.CNPJ = dados.CNPJ
                dados.cStat = dados.cStat
                dados.cUF = dados.cUF
                dados.dhCons = dados.dhCons
                dados.verAplic = dados.verAplic
                dados.xMotivo = dados.xMotivo

            End While

        Catch ex As Exception
            Throw
        End Try
        Return dados
    End Function

    ' Método auxiliar para buscar o valor de um nó filho
    Private Function GetVal(parent As XPath.XPathNavigator, local As String) As String
        ' The name is inserted into an XPath string literal, so it must not contain a single
        ' quote. It returns the first direct child with that local name, or Nothing.
        Return parent.SelectSingleNode("*[local-name()='" & local & "']")?.Value
    End Function


    ''' <summary>
    ''' Sends a cancellation event for an authorized MDF-e. Lista must carry the access key,
    ''' protocol, number and emitter. Failures throw to the caller instead of raising
    ''' onErro_Transmissao, and the result arrives through onProtocolo and onRespostaSefaz.
    ''' </summary>
    Sub Cancelar_MDFe(Lista As NotaFiscal_MDFe, NumeroEvento As Integer, Justificativa As String)
        Dim AdoWebService As New BeltaRex.ADO.AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        Dim CodigoUF As Integer = 0

        Dim Producao As Boolean = False
        Dim endereco As String = ""
        Dim ClAssinaturas As New ControlaArquivoXML()
        Dim xmlDoc As New XmlDocument


        Dim FuncaoEvento As String = "Cancelamento"
        ' The event type and the function description are passed together to the generator, which
        ' places them in the event XML.
        Dim TipoEvento = "110111"

        ' The environment of the MDF-e settings (Homologacao_MDFe), read by the constructor.
        Producao = (Declaracoes.Ambiente = 1)
        If Utilitarios.InternetConectada() = False Then
            Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", Lista.NumeroNF, Lista.ChaveAcesso)
            Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
        End If

        AdoWebService.Lista(Lista.Emitente.Estado, Producao, IIf(Producao, False, True), False, TipoServico.CancelarMDFe)
        ' Events go to the event reception service, chosen by the environment from Declaracoes
        ' rather than by Lista.TipoAmbiente.
        If Producao Then
            endereco = "https://mdfe.svrs.rs.gov.br/ws/MDFeRecepcaoEvento/MDFeRecepcaoEvento.asmx" ' webservice Producao
        Else
            endereco = "https://mdfe-homologacao.svrs.rs.gov.br/ws/MDFeRecepcaoEvento/MDFeRecepcaoEvento.asmx" ' webservice homologacao
        End If

        Utilitarios.SetaSegurancaNet()
        Dim CetificadoDigital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        ' The certificate here comes from the CNPJ of the MDF-e's own emitter, which differs from
        ' authorization, where it comes from the first loaded emitter.
        Dim CertificadoSelecionado As X509Certificate2 = CetificadoDigital.RecuperaCertificado(Lista.Emitente.CNPJ, "")
        Utilitarios.AtivaCertificado(CetificadoDigital)


        ClGeraArquivoXml = New GerarXML_MDFe(Lista)
        ' cUF is the state code from CodigoIBGE and tpAmb is 1 or 2 according to Producao;
        ' NumeroEvento is the sequence number the caller gives for this event.
        Dim StringXmlCancelamento As String = ClGeraArquivoXml.GeraXML_Cancelamento(CodigoIBGE(Lista.Emitente.Estado), CInt(IIf(Producao, 1, 2)), Lista.Emitente.CNPJ, Lista.ChaveAcesso, TipoEvento, NumeroEvento, Lista.Protocolo, FuncaoEvento, Justificativa)

        xmlDoc.LoadXml(StringXmlCancelamento)
        GravaArquivoXmlLocal(xmlDoc, Lista.NumeroNF + "-Canc", True)
        ' Event signatures point to "#eventoMDFe" plus the access key, which must match the Id the
        ' generator writes on the event element.
        Dim StrXmlAssinado As String = CetificadoDigital.AssinarXmlMDFeEvento(StringXmlCancelamento, "#eventoMDFe" & Lista.ChaveAcesso, CertificadoSelecionado)

        ' Carrega um arquivo XML.
        Dim xmlAssinado As New XmlDocument
        xmlAssinado.LoadXml(StrXmlAssinado)
        GravaArquivoXmlLocal(xmlAssinado, Lista.NumeroNF + "-CancAssinado", True)
        ' The cancellation schema is used for validation; any returned text aborts before sending,
        ' after it is logged.
        Dim Rerorno As String = ClAssinaturas.ValidaArquivoXML_MDFeCancelamento(xmlAssinado)

        If Rerorno.Trim.Length = 0 Then
            Rerorno = "Xml gerado com sucesso, nenhum erro encontrado"
        Else
            Grava_Log_Resposta(Rerorno, Lista.NumeroNF, Lista.ChaveAcesso)
            Throw New Exception(Rerorno)
        End If
        GravaArquivoXmlLocal(xmlAssinado, Lista.NumeroNF + "-ValidadoCanc", True)
        ' The event header needs the numeric state code, so the UF is converted again; the signed
        ' event is inserted as raw XML without its declaration.
        Dim XmlEnveloadp As String = EnveloparEventos(CodigoIBGE(Lista.Emitente.Estado), StrXmlAssinado, CertificadoSelecionado)

        Dim decRetorno = Transmite_SEFAZ_Eventos(XmlEnveloadp, endereco, "http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento", CertificadoSelecionado)
        GravaArquivoXmlLocal(decRetorno, Lista.NumeroNF + "-Resposta_SefazCanc", True)
        ' The processor swallows its own errors and reports through events, so a reply it cannot
        ' read raises no event and no exception.
        Processa_Retorno_Transmissao_MDFe_Cancelamento(Lista, decRetorno)
    End Sub


    ''' <summary>
    ''' Sends a closing event for an MDF-e, given by its key and protocol, for the state and
    ''' municipality where the trip ends. It works like Cancelar_MDFe: errors before sending are
    ''' thrown, and the reply is reported through events.
    ''' </summary>
    Sub Encerra_MDFe(NumeroMDFe As String, ChaveAcesso As String, Protocolo As String, NumeroEvento As Integer, CNPJEmitente As String, EstadoEmitente As String, EstadoEncerramento As String, CodigoMunicipioEncerramento As String, DataEncerramento As String)
        Dim AdoWebService As New BeltaRex.ADO.AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")

        Dim Producao As Boolean = False
        Dim endereco As String = ""
        Dim ClAssinaturas As New ControlaArquivoXML()
        Dim xmlDoc As New XmlDocument


        Dim FuncaoEvento As String = "Encerramento"
        Dim TipoEvento = "110112"

        ' The environment of the MDF-e settings (Homologacao_MDFe); tpAmb follows it below.
        Producao = (Declaracoes.Ambiente = 1)
        If Utilitarios.InternetConectada() = False Then
            Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", NumeroMDFe, ChaveAcesso)
            Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
        End If

        AdoWebService.Lista(EstadoEmitente, Producao, IIf(Producao, False, True), False, TipoServico.CancelarMDFe)
        If Producao Then
            endereco = "https://mdfe.svrs.rs.gov.br/ws/MDFeRecepcaoEvento/MDFeRecepcaoEvento.asmx" ' webservice Producao
        Else
            endereco = "https://mdfe-homologacao.svrs.rs.gov.br/ws/MDFeRecepcaoEvento/MDFeRecepcaoEvento.asmx" ' webservice homologacao
        End If

        Utilitarios.SetaSegurancaNet()
        Dim CetificadoDigital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim CertificadoSelecionado As X509Certificate2 = CetificadoDigital.RecuperaCertificado(CNPJEmitente, "")
        Utilitarios.AtivaCertificado(CetificadoDigital)

        ClGeraArquivoXml = New GerarXML_MDFe()
        ' Besides the emitter's state code, the closing event carries the closing state's code
        ' from CodigoIBGE and the municipality code and date exactly as the caller passed them.
        Dim StringXmlCancelamento As String = ClGeraArquivoXml.GeraXML_Evento(CodigoIBGE(EstadoEmitente), CInt(IIf(Producao, 1, 2)), CNPJEmitente, ChaveAcesso, TipoEvento, NumeroEvento, Protocolo, CodigoIBGE(EstadoEncerramento), CodigoMunicipioEncerramento, FuncaoEvento, DataEncerramento)

        xmlDoc.LoadXml(StringXmlCancelamento)
        GravaArquivoXmlLocal(xmlDoc, NumeroMDFe + "-Enc", True)
        ' The reference uses the same "#eventoMDFe" pattern as cancellation, so the generator must
        ' give the event element the same Id format.
        Dim StrXmlAssinado As String = CetificadoDigital.AssinarXmlMDFeEvento(StringXmlCancelamento, "#eventoMDFe" & ChaveAcesso, CertificadoSelecionado)

        ' Carrega um arquivo XML.
        Dim xmlAssinado As New XmlDocument
        xmlAssinado.LoadXml(StrXmlAssinado)
        GravaArquivoXmlLocal(xmlAssinado, NumeroMDFe + "-Assinado", True)
        ' The closing schema is checked before sending; a non-empty result is logged and thrown.
        Dim Rerorno As String = ClAssinaturas.ValidaArquivoXML_MDFeEncerramento(xmlAssinado)

        If Rerorno.Trim.Length = 0 Then
            Rerorno = "Xml gerado com sucesso, nenhum erro encontrado"
        Else
            Grava_Log_Resposta(Rerorno, NumeroMDFe, ChaveAcesso)
            Throw New Exception(Rerorno)
        End If
        GravaArquivoXmlLocal(xmlAssinado, NumeroMDFe + "-ValidadoEnc", True)
        ' The state code in the header is the emitter's, not the closing state's.
        Dim XmlEnveloadp As String = EnveloparEventos(CodigoIBGE(EstadoEmitente), StrXmlAssinado, CertificadoSelecionado)

        Dim decRetorno = Transmite_SEFAZ_Eventos(XmlEnveloadp, endereco, "http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento", CertificadoSelecionado)

        GravaArquivoXmlLocal(decRetorno, NumeroMDFe + "-Resposta_SefazEnc", True)
        ' Both saved copies of the reply use the MDF-e number passed in, so the caller must keep
        ' it unique per document for the files to stay apart.
        Processa_Retorno_Transmissao_MDFe_Encerramento(NumeroMDFe, decRetorno)
    End Sub

    ''' <summary>
    ''' Builds a SOAP 1.2 envelope with the mdfeCabecMsg header (cUF and data version 3.00) and the
    ''' signed event as raw XML in the body. The certificate parameter does not affect the result.
    ''' </summary>
    Private Function EnveloparEventos(Estado As String, xmlBody As String, certificado As X509Certificate2) As String

        Dim xmlModelo As String = "<soap:Envelope xmlns:soap=" & Chr(34) & "http://www.w3.org/2003/05/soap-envelope" & Chr(34) & " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xmlns:xsd=" & Chr(34) & "http://www.w3.org/2001/XMLSchema" & Chr(34) & ">" &
                "<soap:Header>" &
                                "<mdfeCabecMsg xmlns=" & Chr(34) & "http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento" & Chr(34) & ">" &
                                    "<cUF>{Estado}</cUF>" &
                                    "<versaoDados>3.00</versaoDados>" &
                                "</mdfeCabecMsg>" &
                            "</soap:Header>" &
                          "<soap:Body>" &
                                  "<mdfeDadosMsg xmlns=" & Chr(34) & "http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento" & Chr(34) & ">" &
                                      "{xmlBody}" &
                                  "</mdfeDadosMsg>" &
                          "</soap:Body>" &
                    "</soap:Envelope>"

        ' Everything up to and including the first "?>" is dropped, because an XML declaration
        ' inside the body would make the envelope invalid; a body without a declaration is left as
        ' it is.
        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If

        ' PADRÃO: Usamos Concatenação (+) que o VB garante; 
        Return ("<?xml version" & Chr(61) & Chr(34) & "1.0" & Chr(34) & " encoding" & Chr(61) & Chr(34) & "utf-8" & Chr(34) & "?>" + xmlModelo.Replace("{Estado}", Estado)).Replace("{xmlBody}", xmlBody)

    End Function


    ''' <summary>
    ''' Same approach as EnveloparEventos but in the registry query's cad namespace with version
    ''' 2.00 in the header. The placeholders are replaced after the declaration is prepended, and a
    ''' "{Estado}" inside the body is left alone because the body is inserted last.
    ''' </summary>
    Private Function EnveloparConsultaContribuite(Estado As String, xmlBody As String, certificado As X509Certificate2) As String

        Dim xmlModelo As String = "<soap:Envelope xmlns:soap=" & Chr(34) & "http://www.w3.org/2003/05/soap-envelope" & Chr(34) & " xmlns:cad=" & Chr(34) & "http://www.portalfiscal.inf.br/nfe/wsdl/CadConsultaCadastro4" & Chr(34) & ">" &
                     "<soap:Header>" &
                        "<cad:nfeCabecMsg>" &
                           "<cad:cUF>{Estado}</cad:cUF>" &
                           "<cad:versaoDados>2.00</cad:versaoDados>" &
                        "</cad:nfeCabecMsg>" &
                     "</soap:Header>" &
                     "<soap:Body>" &
                        "<cad:nfeDadosMsg>{xmlBody}</cad:nfeDadosMsg>" &
                     "</soap:Body>" &
                  "</soap:Envelope>" & vbCrLf

        ' The generated query may start with a declaration, which is removed here the same way as
        ' for events.
        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If

        ' PADRÃO: Usamos Concatenação (+) que o VB garante; 
        Return ("<?xml version" & Chr(61) & Chr(34) & "1.0" & Chr(34) & " encoding" & Chr(61) & Chr(34) & "utf-8" & Chr(34) & "?>" + xmlModelo.Replace("{Estado}", Estado)).Replace("{xmlBody}", xmlBody)

    End Function



    ''' <summary>
    ''' Posts an already built SOAP string to the given URL with the given SOAPAction and the client
    ''' certificate, and returns the parsed reply. Unlike authorization, it sends no SOAP content
    ''' type beyond the header value and does no processing of the reply.
    ''' </summary>
    Function Transmite_SEFAZ_Eventos(XmlEnviar As String, Url_WebService As String, EnderecoSoap As String, Certificado As X509Certificate2) As XmlDocument

        Dim xmlretorno As New XmlDocument

        Try
            Dim encoding As Encoding = encoding.GetEncoding("UTF-8")
            Dim byteArray As Byte() = Encoding.UTF8.GetBytes(XmlEnviar)
            ServicePointManager.Expect100Continue = False
            ServicePointManager.ServerCertificateValidationCallback = AddressOf RetornoValidacao
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

            Dim request As HttpWebRequest = WebRequest.Create(Url_WebService)
            ' The action goes only in the SOAPAction header; callers pass the full WSDL action for
            ' events or the derived one for the registry query.
            request.Headers.Add("SOAPAction: " & EnderecoSoap)
            request.CookieContainer = cookies
            request.Timeout = 60000
            request.ContentType = "application/soap+xml; charset=utf-8;"
            request.Method = "POST"
            request.ClientCertificates.Add(Certificado)
            request.ContentLength = byteArray.Length

            Using meuStream As IO.Stream = request.GetRequestStream()
                meuStream.Write(byteArray, 0, byteArray.Length)
            End Using

            Dim Response As WebResponse = Nothing
            ' As in authorization, an HTTP error status with a body is read as a reply, and only
            ' failures without any response are rethrown.
            Try


                Response = CType(request.GetResponse(), HttpWebResponse)
            Catch ex As System.Net.WebException
                Dim status As System.Net.WebExceptionStatus = ex.Status
                ' Em vez de jogar fora, aproveitamos a resposta de erro (ex.: 401/500) para extrair o SOAP.
                Response = ex.Response
                If ex.Response Is Nothing Then Throw
            End Try
            Dim stream As IO.Stream = Response.GetResponseStream()

            Dim xmlRt As String
            Using reader As New IO.StreamReader(stream, encoding)
                xmlRt = reader.ReadToEnd()
            End Using
            request = Nothing
            ' A reply that is not well-formed XML throws XmlException here; it is not a
            ' WebException, so it passes through this method's catch unchanged.
            xmlretorno.LoadXml(xmlRt)
        Catch ex As WebException
            Throw
        End Try
        Return xmlretorno

    End Function

    ''' <summary>
    ''' Reads the event reply from the first matching elements anywhere in the document and reports
    ''' them through events. It returns True once the events have fired; any exception is swallowed
    ''' and False is returned.
    ''' </summary>
    Private Function Processa_Retorno_Transmissao_MDFe_Encerramento(NumeroMDFe As String, doc As XmlDocument) As Boolean

        Dim Retorno As Boolean = False
        Try

            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("soap", "http://www.w3.org/2003/05/soap-envelope")
            ns.AddNamespace("mdfe", "http://www.portalfiscal.inf.br/mdfe")
            ns.AddNamespace("wsdl", "http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento")

            ' The // search takes the first match in document order, so when a reply holds several
            ' cStat elements, the outermost or earliest one is used.
            Dim nodeCStat As XmlNode = doc.SelectSingleNode("//mdfe:cStat", ns)
            Dim nodeXMotivo As XmlNode = doc.SelectSingleNode("//mdfe:xMotivo", ns)
            Dim nodeNProt As XmlNode = doc.SelectSingleNode("//mdfe:nProt", ns)
            Dim nodedhRegEvento As XmlNode = doc.SelectSingleNode("//mdfe:dhRegEvento", ns)
            Dim nodechMDFe As XmlNode = doc.SelectSingleNode("//mdfe:chMDFe", ns)

            Dim cStat As String = If(nodeCStat?.InnerText, "")
            Dim xMotivo As String = If(nodeXMotivo?.InnerText, "")
            Dim nProt As String = If(nodeNProt?.InnerText, "")
            Dim dhRegEvento As String = If(nodedhRegEvento?.InnerText, "")
            Dim DataAutorizacao As String = ""
            ' dhRegEvento is shortened the same way as the authorization time: the last six
            ' characters (the offset) are dropped and T becomes a space.
            If dhRegEvento.Length > 0 Then
                DataAutorizacao = Microsoft.VisualBasic.Left(dhRegEvento, dhRegEvento.Length - 6).Replace("T", " ")
            End If
            Dim chMDFe As String = If(nodechMDFe?.InnerText, "")
            RaiseEvent onProtocolo(nProt)
            ' The reply is saved with the log flag off when cStat is "135" and on for any other
            ' status.
            GravaArquivoXmlLocal(doc, NumeroMDFe + "-Encerramento", IIf(cStat = "135", False, True))
            Retorno = True
            RaiseEvent onRespostaSefaz(cStat, nProt, chMDFe, xMotivo, DataAutorizacao, "")
        Catch ex As Exception

        End Try
        ' Callers ignore this value and rely on the events, which fire in the same order for every
        ' status: onProtocolo, then onRespostaSefaz.
        Return Retorno
    End Function

    ''' <summary>
    ''' Mirrors the closing reply processor, differing only in the file name, which comes from the
    ''' MDF-e number of List; any status is reported through onRespostaSefaz without an exception.
    ''' </summary>
    Private Function Processa_Retorno_Transmissao_MDFe_Cancelamento(List As NotaFiscal_MDFe, doc As XmlDocument) As Boolean

        Dim Retorno As Boolean = False
        Try

            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("soap", "http://www.w3.org/2003/05/soap-envelope")
            ns.AddNamespace("mdfe", "http://www.portalfiscal.inf.br/mdfe")
            ns.AddNamespace("wsdl", "http://www.portalfiscal.inf.br/mdfe/wsdl/MDFeRecepcaoEvento")

            Dim nodeCStat As XmlNode = doc.SelectSingleNode("//mdfe:cStat", ns)
            Dim nodeXMotivo As XmlNode = doc.SelectSingleNode("//mdfe:xMotivo", ns)
            Dim nodeNProt As XmlNode = doc.SelectSingleNode("//mdfe:nProt", ns)
            Dim nodedhRegEvento As XmlNode = doc.SelectSingleNode("//mdfe:dhRegEvento", ns)
            Dim nodechMDFe As XmlNode = doc.SelectSingleNode("//mdfe:chMDFe", ns)

            Dim cStat As String = If(nodeCStat?.InnerText, "")
            Dim xMotivo As String = If(nodeXMotivo?.InnerText, "")
            Dim nProt As String = If(nodeNProt?.InnerText, "")
            Dim dhRegEvento As String = If(nodedhRegEvento?.InnerText, "")
            Dim DataAutorizacao As String = ""
            If dhRegEvento.Length > 0 Then
                DataAutorizacao = Microsoft.VisualBasic.Left(dhRegEvento, dhRegEvento.Length - 6).Replace("T", " ")
            End If
            Dim chMDFe As String = If(nodechMDFe?.InnerText, "")
            RaiseEvent onProtocolo(nProt)
            ' The same "135" test picks the log flag for the saved cancellation reply.
            GravaArquivoXmlLocal(doc, List.NumeroNF + "-Cancelamento", IIf(cStat = "135", False, True))
            Retorno = True
            RaiseEvent onRespostaSefaz(cStat, nProt, chMDFe, xMotivo, DataAutorizacao, "")
        Catch ex As Exception
        End Try
        Return Retorno

    End Function

    ''' <summary>
    ''' Maps a two-letter state code, case-insensitively, to its two-digit numeric code as a string.
    ''' ToUpper throws on Nothing.
    ''' </summary>
    Private Function CodigoIBGE(uf As String) As String
        Select Case uf.ToUpper
            Case "AC" : Return "12"        ' Acre
            Case "AL" : Return "27"        ' Alagoas
            Case "AM" : Return "13"        ' Amazonas
            Case "AP" : Return "16"        ' Amapá
            Case "BA" : Return "29"        ' Bahia
            Case "CE" : Return "23"        ' Ceará
            Case "DF" : Return "53"        ' Distrito Federal
            Case "ES" : Return "32"        ' Espírito Santo
            Case "GO" : Return "52"        ' Goiás
            Case "MA" : Return "21"        ' Maranhão
            Case "MG" : Return "31"        ' Minas Gerais
            Case "MS" : Return "50"        ' Mato Grosso do Sul
            Case "MT" : Return "51"        ' Mato Grosso
            Case "PA" : Return "15"        ' Pará
            Case "PB" : Return "25"        ' Paraíba
            Case "PE" : Return "26"        ' Pernambuco
            Case "PI" : Return "22"        ' Piauí
            Case "PR" : Return "41"        ' Paraná
            Case "RJ" : Return "33"        ' Rio de Janeiro
            Case "RN" : Return "24"        ' Rio Grande do Norte
            Case "RO" : Return "11"        ' Rondônia
            Case "RR" : Return "14"        ' Roraima
            Case "RS" : Return "43"        ' Rio Grande do Sul
            Case "SC" : Return "42"        ' Santa Catarina
            Case "SE" : Return "28"        ' Sergipe
            Case "SP" : Return "35"        ' São Paulo
            Case "TO" : Return "17"        ' Tocantins
            ' Any other text, including an empty string, returns "91" instead of failing.
            Case Else
                Return "91"
        End Select
    End Function

    ''' <summary>
    ''' Encodes the string as UTF-8, gzip-compresses it and returns the Base64 text. The Gerado
    ''' parameter does not affect the result.
    ''' </summary>
    Private Function CompactarBase64(xml As String, Optional Gerado As Boolean = False) As String
        Dim bytes = System.Text.Encoding.UTF8.GetBytes(xml)
        Using ms = New System.IO.MemoryStream()
            ' leaveOpen keeps the memory stream usable after the gzip stream is disposed, and
            ' disposing it before ToArray is what writes the gzip footer; reading the stream any
            ' earlier would produce a truncated archive.
            Using gzip = New System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Compress, True)
                gzip.Write(bytes, 0, bytes.Length)
            End Using
            Return Convert.ToBase64String(ms.ToArray())
        End Using

    End Function

    ''' <summary>
    ''' Writes a free-text message as a history row tagged MDF-e with the current date as
    ''' dd/MM/yyyy. Any storage error is swallowed so logging can never replace the original
    ''' failure.
    ''' </summary>
    Private Sub Grava_Log_Resposta(Resposta As String, NumeroNFCe As String, ChaveAcesso As String)
        Try
            Dim AdoArquivoXML As New BeltaRex.ADO.AdoArquivoXML(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim ArquivoXML As New Percistencia.ArquivoXML
            ArquivoXML.Arquivo = Resposta
            ArquivoXML.Data = Format(Date.Now, "dd/MM/yyyy")
            ArquivoXML.ID = 0
            ArquivoXML.NumeroNF = NumeroNFCe

            ' Every row written here is recorded with the StatusNFe operation and event number 0,
            ' whichever operation failed.
            ArquivoXML.Operacao = TipoServico.StatusNFe
            ArquivoXML.NumeroEvento = 0
            ArquivoXML.ChaveAcesso = ChaveAcesso

            ArquivoXML.TipoNota = "MDF-e"
            AdoArquivoXML.Salva_Historico(ArquivoXML)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves a document to the configured MDF-e folder under the given name, only when a
    ''' configuration row exists, its save flag is set and its folder is not empty. The
    ''' configuration is read again on every call, and errors are swallowed.
    ''' </summary>
    Private Sub GravaArquivoXmlLocal(ArquivoXML As XmlDocument, NumeroNF As String, Optional Log As Boolean = False)
        Try
            Dim Ado As New BeltaRex.ADO.AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim ListaConfiguracao As List(Of Configuracao) = Ado.RecuperaConfiguracao_MDFe()
            ' Only the first configuration row is used.
            If ListaConfiguracao.Count > 0 Then
                If ListaConfiguracao(0).GravaArquivoXmlLocal Then
                    If ListaConfiguracao(0).LocalArquivoXML_MDFe.Length > 0 Then
                        ControlaArquivoXML.GravaArquivo_MFDe(ArquivoXML, NumeroNF, ListaConfiguracao(0).LocalArquivoXML_MDFe, Log)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Inserts or updates a stored XML for a number, operation and key, and returns the storage
    ''' layer's result, or False on any exception.
    ''' </summary>
    Private Function GravaXMLBase(ArquivoXML As XmlDocument, NumeroNFCe As String, operacao As TipoServico, Optional NumeroEvento As Integer = 0, Optional Chave_Acesso As String = "") As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim AdoArquivoXML As New BeltaRex.ADO.AdoArquivoXML(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim ID As Integer = 0

            ' An existing row matching the number, operation and key supplies its ID, which turns
            ' the save into an update instead of a new row.
            Dim ListaExistente = AdoArquivoXML.Recuperar("", "", NumeroNFCe, operacao, Chave_Acesso, "")

            If ListaExistente.Count > 0 Then
                ID = ListaExistente(0).ID
            End If

            Dim ArquivoXML_Assinado As New ArquivoXML
            ArquivoXML_Assinado.Arquivo = ArquivoXML.InnerXml
            ArquivoXML_Assinado.Data = Format(Date.Now, "dd/MM/yyyy")
            ArquivoXML_Assinado.ID = ID
            ArquivoXML_Assinado.NumeroNF = NumeroNFCe
            ArquivoXML_Assinado.Operacao = operacao
            ArquivoXML_Assinado.NumeroEvento = NumeroEvento
            ArquivoXML_Assinado.ChaveAcesso = Chave_Acesso
            ' ID 0 means no match was found, so a new row is inserted; otherwise the existing row
            ' is overwritten with the new XML and the current date.
            If ID = 0 Then
                Retorno = AdoArquivoXML.Incluir(ArquivoXML_Assinado)
            Else
                Retorno = AdoArquivoXML.Alterar(ArquivoXML_Assinado)
            End If


        Catch ex As Exception

        End Try
        Return Retorno
    End Function


End Class
