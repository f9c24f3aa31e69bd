' Issues and cancels NFS-e documents through the national NFS-e REST services, and queries the
' municipal agreement and tax-rate parameters. Transmitir builds the DPS XML, saves it unsigned,
' signs it with the emitter's certificate, validates it, gzips and Base64-encodes it, and posts it
' through Enviar_DPS_Nacional; the authorized XML that comes back is unpacked, stored and reported
' through onResposta_TransmissaoNFSe. Cancelar takes the same build, sign, validate and compress
' path for a cancellation event. State is shared through the global Declaracoes settings and
' emitter list, which the constructor fills, and through the Certificado field, which must be
' loaded before Enviar_DPS_Nacional uses it.
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports System
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.IO.Compression
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class TransmissaoNFSe

    ''' <summary>
    ''' Transmitir raises this with the status code ("100" on authorization, the service error code
    ''' otherwise), then nNFSe, nDFSe, the DPS key, the national key, the reason, the consultation
    ''' URL and dhProc. Validation failures raise it with only the key and the reason filled.
    ''' </summary>
    Public Event onResposta_TransmissaoNFSe(ByVal CStat As String, ByVal _NumeroFSe As String, ByVal _NumeroDFSe As String, ByVal Chave_Acesso_DPS As String, ByVal ChaveAcesso_Nacional As String, ByVal Motivo As String, ByVal QrCode As String, ByVal DataAutorizacao As String)
    Public Event onChaveAcesso_TransmissaoNFSe(ByVal Chave As String)
    Public Event onProtocolo_TransmissaoNFSe(ByVal Protocolo As String)
    Public Event onQrCode_TransmissaoNFSe(ByVal Qrcode As String)
    ''' <summary>
    ''' Raised from the outer Catch of Transmitir, Busca_Aliquota_Municipio and Cancelar. Each of
    ''' these also copies the message into Declaracoes.Erro.
    ''' </summary>
    Public Event onErro_TransmissaoNFSe(ByVal Descricao As String)

    ''' <summary>
    ''' Loaded by Transmitir, or by Verifica_Municipio_Conveniado when still Nothing.
    ''' Enviar_DPS_Nacional reads only this field, so one of those must run first.
    ''' Busca_Aliquota_Municipio and Cancelar use their own local certificate and leave it
    ''' untouched.
    ''' </summary>
    Private Certificado As System.Security.Cryptography.X509Certificates.X509Certificate2

    Private _AmbienteNFe As Integer = 0
    Public Property AmbienteNFe As Integer
        Get
            Return _AmbienteNFe
        End Get
        Set(value As Integer)
            _AmbienteNFe = value
            ' Keeps the global ambient setting in step with this instance whenever the property is
            ' assigned.
            Declaracoes.Ambiente = value
        End Set
    End Property
    Public Property Local_Armazenamento As String = ""
    Public Property Local_Armazenamento_Chave As String = ""

    Dim WithEvents ClGeraArquivoXml As GerarXML_NFSe

    ''' <summary>
    ''' Shared key used in log entries, saved file names and events. Cancelar overwrites it with the
    ''' key being cancelled.
    ''' </summary>
    Dim ChaveAcesso As String = ""
    Private ReadOnly cookies As New CookieContainer()
    Private _QrCode As String = ""

    Dim GlNomeProjeto As String = ""
    Dim SistemaImplementado As String = ""

    ''' <summary>
    ''' Empty names keep whatever values are already in UtilNFe, so a later instance can reuse the
    ''' project settings of an earlier one.
    ''' </summary>
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String, Optional _Sigla As String = "")
        If Not String.IsNullOrEmpty(NomeProjeto) Then
            BeltaRex.UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrEmpty(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        Declaracoes.GlSigla = _Sigla

        ' Recupera os dados do Emitente cadastrado para atribuir na Estrutura das NFe
        Utilitarios.Recupera_Configuracao_NFSe()
        ' Everything below indexes ListaEmitente(0). If this leaves the list empty, the
        ' constructor throws, because nothing here catches the error.
        Utilitarios.Recupera_Dados_Emitente()

        ' Pega o código do Municipio que foi cadastrado.
        Dim ListaCidades As New List(Of BeltaRex.Percistencia.Cidade)
        Dim DAO_Cidades As New BeltaRex.ADO.DAOCidades(GlNomeProjeto, GlNomeProjeto)
        ' The city is looked up by state and name because code 0 is passed. The IBGE codes and CRT
        ' are set only when a match is found; otherwise they keep their loaded values.
        ListaCidades = DAO_Cidades.Pesquisa_Cidades(0, Declaracoes.ListaEmitente(0).Estado, Declaracoes.ListaEmitente(0).Cidade)
        If ListaCidades.Count > 0 Then
            Declaracoes.ListaEmitente(0).CodEstado = ListaCidades(0).IBGEEstado
            Declaracoes.ListaEmitente(0).IBGE_Municipio = ListaCidades(0).IBGECidade
            Declaracoes.ListaEmitente(0).CRT = 3
        End If

        ' Ambiente da NFe
        Declaracoes.Ambiente = AmbienteNFe

    End Sub

    ''' <summary>
    ''' Returns True only when the service answered with an authorized NFS-e and storing it did not
    ''' throw. Every other outcome is reported through the events and Declaracoes.Erro.
    ''' </summary>
    Public Function Transmitir(ByVal Lista_NFSe As BeltaRex.Percistencia.NFSe) As Boolean

        Transmitir = False

        Try
            ' Pega o Código IBGE do Município do emitente
            Lista_NFSe.CodIBGEMunicipio = Declaracoes.ListaEmitente(0).IBGE_Municipio
            ' Every service item is taxed in the emitter's municipality, overwriting any value the
            ' caller set.
            For Each ServicoNota In Lista_NFSe.Lista_Servico
                ServicoNota.MunicipioIncidencia = Lista_NFSe.CodIBGEMunicipio
            Next

            Dim ListaCidades As New List(Of BeltaRex.Percistencia.Cidade)
            Dim DAO_Cidades As New BeltaRex.ADO.DAOCidades(GlNomeProjeto, SistemaImplementado)
            ' Turns a Nothing code into an empty string so the Length test below cannot fail on
            ' null.
            Lista_NFSe.Lista_Cliente.CodCidade = If(Lista_NFSe.Lista_Cliente.CodCidade, "")
            If Lista_NFSe.Lista_Cliente.CodCidade.Length = 0 Then
                ListaCidades = DAO_Cidades.Pesquisa_Cidades(0, Lista_NFSe.Lista_Cliente.Estado, Lista_NFSe.Lista_Cliente.Cidade)
            Else
                ' A non-numeric CodCidade makes CInt throw, and the outer Catch reports it. When
                ' no city matches, the client's original code is kept.
                ListaCidades = DAO_Cidades.Pesquisa_Cidades(CInt(Lista_NFSe.Lista_Cliente.CodCidade), "", "")
            End If
            If ListaCidades.Count > 0 Then
                Lista_NFSe.Lista_Cliente.CodCidade = ListaCidades(0).IBGECidade
            End If

            ' Configura o TLS do windows para versões superiores a versão 12
            Utilitarios.SetaSegurancaNet()

            Dim clCertificado As New CertificadoDigital(GlNomeProjeto, SistemaImplementado)
            ' Stored in the field rather than a local, because Enviar_DPS_Nacional reads the
            ' certificate from there.
            Certificado = clCertificado.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")
            Utilitarios.AtivaCertificado(clCertificado)

            ' Only the stored emitter flag is read here; this call does not query the service.
            If Not Declaracoes.ListaEmitente(0).MunicipioConveniado Then
                Utilitarios.Grava_Log_Resposta("Transmissao-Município não possui convênio NFS-e Nacional", Lista_NFSe.Numero, ChaveAcesso, "NFCe")
                Throw New Exception("Município não possui convênio NFS-e Nacional.")
            End If

            ClGeraArquivoXml = New GerarXML_NFSe()
            Dim docXml As New XmlDocument
            docXml.PreserveWhitespace = True

            Dim ArquivoXML As String = ClGeraArquivoXml.Gera_XML_Transmissao(Lista_NFSe, ChaveAcesso)
            docXml.LoadXml(ArquivoXML)

            'Grava Arquivo XML sem Assinatura 
            GravaArquivoXmlLocal(docXml, Lista_NFSe.Numero & "-Nao_Assinado", False, True)

            ' Faz a assinatura diretamente no Arquivo XML
            Dim docXMLAssinado As New XmlDocument
            docXMLAssinado.PreserveWhitespace = True

            docXMLAssinado = clCertificado.AssinarXMLNFSe(Certificado, docXml)

            'Grava Arquivo Assinado 
            GravaArquivoXmlLocal(docXMLAssinado, Lista_NFSe.Numero & "-Assinado", False, True)

            ' Verifica se o arquivo XML gerado corresponde ao layout baixado
            Dim clASSINA As New ControlaArquivoXML()

            ' Error messages are joined with " - ", so errors "A" and "B" give "A - B", and
            ' Declaracoes.Erro ends up holding the last one. The Throw then sends the same text to
            ' the outer Catch, so both onResposta and onErro fire.
            Dim Lista_Erros As List(Of String) = clASSINA.Valida_XML_NSFe(docXMLAssinado)
            Dim Motivo As String = ""
            If Lista_Erros.Count = 0 Then
                Motivo = "Xml gerado com sucesso, nenhum erro encontrado"
            Else
                Motivo = ""
                For Each Erro In Lista_Erros
                    Declaracoes.Erro = Erro
                    If Motivo.Length > 0 Then
                        Motivo += " - "
                    End If
                    Motivo += Declaracoes.Erro.ToString
                Next
                RaiseEvent onResposta_TransmissaoNFSe("", "", "", ChaveAcesso, "", Motivo, "", "")
                Utilitarios.Grava_Log_Resposta("Transmissao-" & Motivo, Lista_NFSe.Numero, ChaveAcesso, "NFCe")

                Throw New Exception(Motivo)
            End If

            'Grava Arquivo Validado  
            GravaArquivoXmlLocal(docXMLAssinado, Lista_NFSe.Numero & "-Validado", False, True)

            ' O GZip veio da nova API rest proposta pelo governo, ela não recebe mais o xml em string e sim tem que passar em GZip.
            Dim XmlCompactadoBase64 As String = CompactarBase64(docXMLAssinado.OuterXml)
            ' The ambient code on the note, not AmbienteNFe, picks the endpoint: 2 is restricted
            ' production and anything else is production.
            Dim ReturnResp = Enviar_DPS_Nacional(XmlCompactadoBase64, Lista_NFSe.TipoAmbiente)
            Dim QrCode As String = ""
            Dim Numero As String = ""
            Dim dhEvento As String = ""
            Dim DadosNFSe As (String, String, String, String, String)

            ' Item1 is True only when EhAutorizada accepted the reply, and Item2 is then the
            ' decompressed NFS-e XML rather than JSON.
            If ReturnResp.Item1 Then
                Dim docRecuperaDados As New XmlDocument
                Dim Nome_Arquivo_XML As String

                docRecuperaDados.LoadXml(ReturnResp.Item2)
                ' Set before the storage steps, so an exception while saving below sends control
                ' to the Catch, which resets the result to False.
                Transmitir = True
                DadosNFSe = Recupera_Dados_XML_Autorizado(docRecuperaDados)

                Nome_Arquivo_XML = "NFSe-" & Lista_NFSe.Numero

                ' Saves one copy named by the national key (Item3) and a second under "NFSe-" plus
                ' the note number with PorNumero set.
                GravaArquivoXmlLocal(docRecuperaDados, DadosNFSe.Item3)
                GravaArquivoXmlLocal(docRecuperaDados, Nome_Arquivo_XML, True)
                Utilitarios.Grava_XML_Base_Dados(docRecuperaDados, Lista_NFSe.Numero, DadosNFSe.Item3, TipoServico.TransmitirNFSe, 0, TipoServico.TransmitirNFSe)

                Motivo = "Autorizado o uso da NFS-e"
                Numero = "100"
                ' The public consultation URL is built from the national access key.
                QrCode = "https://www.nfse.gov.br/ConsultaPublica/?tpc=1&chave=" & DadosNFSe.Item3
                dhEvento = DadosNFSe.Item5

            Else
                ' On failure Item2 holds the raw reply body. If it is not JSON, for example empty
                ' when the request failed without a response, Parse throws and the outer Catch
                ' reports it.
                Dim result As JObject = JObject.Parse(ReturnResp.Item2)
                Dim codigo As String = ""
                Dim descricao As String = ""

                Try
                    ' When the reply has no erros array, both values stay empty and Motivo becomes
                    ' ": ".
                    codigo = result("erros")(0)("Codigo").ToString()
                    descricao = result("erros")(0)("Descricao").ToString()
                Catch ex As Exception
                End Try
                Motivo = codigo & ": " & descricao
                Numero = codigo
                ' DadosNFSe is a value tuple, so its fields are set one by one. Only the DPS slot
                ' carries the locally known key.
                DadosNFSe.Item2 = ""
                DadosNFSe.Item1 = ""
                DadosNFSe.Item4 = ChaveAcesso
                DadosNFSe.Item3 = ""
            End If
            RaiseEvent onResposta_TransmissaoNFSe(Numero, DadosNFSe.Item1, DadosNFSe.Item2, DadosNFSe.Item4, DadosNFSe.Item3, Motivo, QrCode, dhEvento)

        Catch ex As Exception
            Transmitir = False
            GravaArquivErroLocal(ex.Message, Lista_NFSe.Numero, False, True)
            Dim clErro As New DecisaoControleErros.ControleErro()
            clErro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNFSe", ex.Message, "", "Transmitir")
            RaiseEvent onErro_TransmissaoNFSe(ex.Message)
            Declaracoes.Erro = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Returns (nNFSe, nDFSe, national key, DPS key, dhProc) read from the NFS-e namespace. Any
    ''' missing node or attribute that throws leaves the rest of the tuple as it stood, with empty
    ''' strings by default.
    ''' </summary>
    Private Function Recupera_Dados_XML_Autorizado(ByVal Xml As XmlDocument) As (String, String, String, String, String)
        Dim Numero_NFSe As String = ""
        Dim Numero_DFSe As String = ""
        Dim ChaveAcessoNacional As String = ""
        Dim ChaveAcessoDPS As String = ""
        Dim dhEvento As String = ""
        Try
            Dim nsManager As New XmlNamespaceManager(Xml.NameTable)
            nsManager.AddNamespace("ns", "http://www.sped.fazenda.gov.br/nfse")
            ' The Id attribute is the key with a "NFS" prefix, which Replace strips. If infNFSe is
            ' absent, this throws first and every value stays empty.
            ChaveAcessoNacional = Xml.SelectSingleNode("//ns:infNFSe", nsManager).Attributes("Id").Value.Replace("NFS", "")
            Dim nodeDataHoraEvento As XmlNode = Xml.SelectSingleNode("//ns:dhProc", nsManager)
            Dim nodeNumeroDFSe As XmlNode = Xml.SelectSingleNode("//ns:nDFSe", nsManager)
            Dim nodeNumeroNFSe As XmlNode = Xml.SelectSingleNode("//ns:nNFSe", nsManager)
            If nodeDataHoraEvento IsNot Nothing Then
                dhEvento = nodeDataHoraEvento.InnerText
            End If
            If nodeNumeroDFSe IsNot Nothing Then
                Numero_DFSe = nodeNumeroDFSe.InnerText
            End If

            If nodeNumeroNFSe IsNot Nothing Then
                Numero_NFSe = nodeNumeroNFSe.InnerText
            End If
            ' Read last, so when infDPS is missing the values gathered above are still returned.
            ChaveAcessoDPS = Xml.SelectSingleNode("//ns:infDPS", nsManager).Attributes("Id").Value.Replace("DPS", "")
        Catch ex As Exception
        End Try
        Return (Numero_NFSe, Numero_DFSe, ChaveAcessoNacional, ChaveAcessoDPS, dhEvento)
    End Function

    ''' <summary>
    ''' Returns True only when the municipality's convention parameters say it adheres to the
    ''' national environment and situacaoEmissaoPadraoContribuintesRFB equals 1. HTTP errors are
    ''' written to the console, other exceptions are swallowed, and both give False.
    ''' </summary>
    Public Function Verifica_Municipio_Conveniado(ByVal ProducaoRestrita As Integer) As Boolean

        Verifica_Municipio_Conveniado = False

        Try

            Dim EndPoint As String = ""
            Dim strdata As String = Format(Date.Today, "yyyy-MM-dd")

            If ProducaoRestrita = 2 Then
                EndPoint = "https://adn.producaorestrita.nfse.gov.br/parametrizacao/"
            Else
                EndPoint = "https://adn.nfse.gov.br/parametrizacao/"
            End If

            ' The base URL ends in "/", so Path.Combine joins the segments without inserting a
            ' separator, giving .../parametrizacao/<IBGE code>/convenio.
            EndPoint = Path.Combine(EndPoint, Declaracoes.ListaEmitente(0).IBGE_Municipio & "/convenio")

            ' Loads the certificate only once and keeps it in the field, where Enviar_DPS_Nacional
            ' can reuse it.
            If IsNothing(Certificado) Then
                ' Configura o TLS do windows para versões superiores a versão 12
                Utilitarios.SetaSegurancaNet()

                Dim clCertificado As New CertificadoDigital(GlNomeProjeto, SistemaImplementado)
                Certificado = clCertificado.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")
                Utilitarios.AtivaCertificado(clCertificado)

            End If

            Dim request As HttpWebRequest = HttpWebRequest.Create(EndPoint)
            request.Method = "GET"
            request.ContentType = "application/json"
            request.ClientCertificates.Add(Certificado)

            Dim response As HttpWebResponse = request.GetResponse()
            Dim result As String = ""
            Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                result = reader.ReadToEnd()
            End Using

            If result.Length > 0 Then

                ' The JSON is read as NFSe_ConvenioResponse and only its parametrosConvenio part
                ' is kept. A missing part leaves the result False.
                Dim Convenio As NFSe_ConvenioMunicipal = JsonConvert.DeserializeObject(Of NFSe_ConvenioResponse)(result).parametrosConvenio
                If Not IsNothing(Convenio) Then
                    If Convenio.aderenteAmbienteNacional And Convenio.situacaoEmissaoPadraoContribuintesRFB = 1 Then
                        Verifica_Municipio_Conveniado = True
                    End If
                End If

            End If

        Catch WebEx As WebException

            Verifica_Municipio_Conveniado = False

            If WebEx.Response IsNot Nothing Then
                Using errorResponse As StreamReader = New StreamReader(WebEx.Response.GetResponseStream())
                    Console.WriteLine("Erro HTTP: " & errorResponse.ReadToEnd())
                End Using
            Else
                Console.WriteLine("Erro: " & WebEx.Message)
            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Returns the municipal rate for a six-digit service code on today's date, or 0 when the
    ''' request fails or the reply has no rate.
    ''' </summary>
    Public Function Busca_Aliquota_Municipio(ByVal Lc_Codigo_Servico As String, ByVal ProducaoRestrita As Integer) As Decimal

        Busca_Aliquota_Municipio = 0

        Try

            Dim EndPoint As String = ""
            Dim strdata As String = Format(Date.Today, "yyyy-MM-dd")

            If ProducaoRestrita = 2 Then
                EndPoint = "https://adn.producaorestrita.nfse.gov.br/parametrizacao/"
            Else
                EndPoint = "https://adn.nfse.gov.br/parametrizacao/"
            End If
            Dim Codigo_Servico As String = Lc_Codigo_Servico.Substring(0, 2)
            Codigo_Servico = Codigo_Servico & "." & Lc_Codigo_Servico.Substring(2, 2)
            Codigo_Servico = Codigo_Servico & "." & Lc_Codigo_Servico.Substring(4, 2)
            Codigo_Servico = Codigo_Servico & ".000"
            ' The path is municipality/code/date/aliquota, with the date as yyyy-MM-dd.
            EndPoint = Path.Combine(EndPoint, Declaracoes.ListaEmitente(0).IBGE_Municipio & "/" & Codigo_Servico & "/" & strdata & "/aliquota")

            ' Configura o TLS do windows para versões superiores a versão 12
            Utilitarios.SetaSegurancaNet()

            Dim clCertificado As New CertificadoDigital(GlNomeProjeto, SistemaImplementado)
            Dim Certificado As X509Certificate2 = clCertificado.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")
            Utilitarios.AtivaCertificado(clCertificado)

            Dim request As HttpWebRequest = HttpWebRequest.Create(EndPoint)
            request.Method = "GET"
            request.ContentType = "application/json"
            request.ClientCertificates.Add(Certificado)

            Dim response As HttpWebResponse = request.GetResponse()

            Dim corpoResposta As String = ""
            Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                corpoResposta = reader.ReadToEnd()
            End Using

            If corpoResposta.Length > 0 Then

                Dim result As JObject = JObject.Parse(corpoResposta)
                Busca_Aliquota_Municipio = result("aliquotas")(Codigo_Servico)(0)("Aliq").ToObject(Of Decimal)()
            End If

        Catch WebEx As WebException
            ' HTTP errors only go to the console, so the caller sees 0 and no error event.
            If WebEx.Response IsNot Nothing Then
                Using errorResponse As StreamReader = New StreamReader(WebEx.Response.GetResponseStream())
                    Dim errorResponseText As String = errorResponse.ReadToEnd()
                    Console.WriteLine("ERRO RETORNADO PELO SERVIDOR:")
                    Console.WriteLine(errorResponseText)
                End Using
            Else
                Console.WriteLine("Erro: " & WebEx.Message)
            End If

        Catch ex As Exception
            RaiseEvent onErro_TransmissaoNFSe(ex.Message)
            Declaracoes.Erro = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Returns (True, decompressed NFS-e XML) when authorized, (False, raw reply body) when the
    ''' service answers otherwise, and (False, "") when the request fails with no response.
    ''' </summary>
    Private Function Enviar_DPS_Nacional(ByVal xmlDPS As String, ByVal ProducaoRestrita As Integer) As (Boolean, String)
        Dim retornoString = ""
        Dim Protocolado As Boolean = False
        Dim EndPoint As String = ""
        If ProducaoRestrita = 2 Then
            EndPoint = "https://sefin.producaorestrita.nfse.gov.br/SefinNacional/nfse"
        Else
            EndPoint = "https://sefin.nfse.gov.br/SefinNacional/nfse"
        End If


        ' Cria o JSON
        Dim jsonData = "{""dpsXmlGZipB64"":""" & xmlDPS & """}"

        ' Inicializa o HttpWebRequest
        Dim request As HttpWebRequest = CType(HttpWebRequest.Create(EndPoint), HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "application/json"
        ' Uses the field certificate, so Transmitir must have loaded it before calling.
        request.ClientCertificates.Add(Certificado)
        request.ProtocolVersion = HttpVersion.Version11
        request.KeepAlive = True
        request.AllowAutoRedirect = False

        ' Converte o JSON para bytes
        Dim byteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(jsonData)

        ' Escreve o JSON no fluxo de solicitação
        Using stream As Stream = request.GetRequestStream()
            ' The body is written outside the Try below, so a connection or TLS failure here
            ' reaches the caller's Catch instead of being turned into a return value.
            stream.Write(byteArray, 0, byteArray.Length)
        End Using

        ' Realiza a solicitação
        Try
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            Dim result As String = ""
            Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                result = reader.ReadToEnd()
                Console.WriteLine(result)
            End Using
            ' A non-JSON body makes EhAutorizada throw an exception that is not a WebException. It
            ' passes this Catch and reaches Transmitir.
            If (result.Length > 0 AndAlso EhAutorizada(result)) Then
                Protocolado = True
                Dim parsedJson As JObject = JObject.Parse(result)
                Dim _nfseXml As String = parsedJson("nfseXmlGZipB64").ToString()
                retornoString = DescompactarNfseXml(_nfseXml)
            Else
                retornoString = result
            End If

        Catch ex As WebException
            If ex.Response IsNot Nothing Then
                Using errorResponse As StreamReader = New StreamReader(ex.Response.GetResponseStream())
                    retornoString = errorResponse.ReadToEnd()
                    Console.WriteLine("ERRO RETORNADO PELO SERVIDOR:")
                    Console.WriteLine(retornoString)
                End Using
            Else
                Console.WriteLine(ex.Message)
            End If
        End Try

        Return (Protocolado, retornoString)

    End Function

    ''' <summary>
    ''' Valida o retorno da requisição, indicando ou não um erro.
    ''' O Json traz um array com itens encontrados no processamento, erros e/ou alertas.
    ''' Se o 'Erros' não estiver preenchido e tiver valor em 'nfseXmlGZipB64', automaticamente
    ''' o documento fiscal terá sido autorizado com sucesso.
    ''' </summary>
    ''' <param name="jsonRetorno"></param>
    ''' <returns>
    ''' True: Documento Autorizado
    ''' False: Contém erros ou falhou
    ''' </returns>
    Private Function EhAutorizada(jsonRetorno As String) As Boolean
        Dim ret = False
        Dim json = JObject.Parse(jsonRetorno)
        ' An empty erros array has no values, so it falls through to the nfseXmlGZipB64 test. For
        ' example, {"erros":[],"nfseXmlGZipB64":"..."} counts as authorized.
        If (Not json("erros") Is Nothing AndAlso json("erros").HasValues) Then
            ret = False
        ElseIf json("nfseXmlGZipB64") IsNot Nothing Then
            ret = True
        Else
            ret = False
        End If
        Return ret
    End Function


    ''' <summary>
    ''' Returns True once the service registers the cancellation event and its Id has been raised
    ''' through onProtocolo_TransmissaoNFSe.
    ''' </summary>
    Public Function Cancelar(ByVal Numero_NPS As String, ByVal Numero_NFSe As String, ByVal ProducaoRestrita As Integer,
                             ByVal Chave_Acesso As String,
                             Justificativa As String) As Boolean
        Cancelar = False

        Try
            ChaveAcesso = Chave_Acesso
            ' Configura o TLS do windows para versões superiores a versão 12
            Utilitarios.SetaSegurancaNet()

            Dim clCertificado As New CertificadoDigital(GlNomeProjeto, SistemaImplementado)
            ' Local variable that shadows the field, so cancelling leaves the certificate used by
            ' Transmitir unchanged.
            Dim Certificado As X509Certificate2 = clCertificado.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")
            Utilitarios.AtivaCertificado(clCertificado)

            ClGeraArquivoXml = New GerarXML_NFSe()
            Dim docXml As New XmlDocument
            docXml.PreserveWhitespace = True

            ' The ambient code is passed as text, for example "2" for restricted production.
            Dim ArquivoXML As String = ClGeraArquivoXml.Gera_XML_Cancelamento(Numero_NFSe, Chave_Acesso, Justificativa, CStr(ProducaoRestrita))
            docXml.LoadXml(ArquivoXML)

            'Grava Arquivo XML sem Assinatura 
            GravaArquivoXmlLocal(docXml, "Canc-" & Numero_NPS & "-Nao_Assinado", False, True)

            ' Faz a assinatura diretamente no Arquivo XML
            Dim docXMLAssinado As New XmlDocument
            docXMLAssinado.PreserveWhitespace = True

            docXMLAssinado = clCertificado.AssinarXML_Cancelamento_NFSe(Certificado, docXml)

            'Grava Arquivo Assinado 
            GravaArquivoXmlLocal(docXMLAssinado, "Canc-" & Numero_NPS & "-Assinado", False, True)

            ' Verifica se o arquivo XML gerado corresponde ao layout baixado
            Dim clASSINA As New ControlaArquivoXML()

            ' Same joining and throwing as in Transmitir: the errors are merged with " - ",
            ' raised, logged and then thrown to the outer Catch.
            Dim Lista_Erros As List(Of String) = clASSINA.Valida_XML_Cancelamento_NFSe(docXMLAssinado)
            Dim Motivo As String = ""
            If Lista_Erros.Count = 0 Then
                Motivo = "Xml gerado com sucesso, nenhum erro encontrado"
            Else
                Motivo = ""
                For Each Erro In Lista_Erros
                    Declaracoes.Erro = Erro
                    If Motivo.Length > 0 Then
                        Motivo += " - "
                    End If
                    Motivo += Declaracoes.Erro.ToString
                Next
                RaiseEvent onResposta_TransmissaoNFSe("", "", "", ChaveAcesso, "", Motivo, "", "")
                Utilitarios.Grava_Log_Resposta("Transmissao-" & Motivo, Numero_NPS, ChaveAcesso, "NFCe")

                Throw New Exception(Motivo)
            End If

            'Grava Arquivo Validado  
            GravaArquivoXmlLocal(docXMLAssinado, "Canc-" & Numero_NPS & "-Validado", False, True)

            Dim XmlCompactadoBase64 As String = CompactarBase64(docXMLAssinado.OuterXml)
            Dim EndPoint As String = ""
            If ProducaoRestrita = 2 Then
                EndPoint = "https://sefin.producaorestrita.nfse.gov.br/SefinNacional/nfse/"
            Else
                EndPoint = "https://sefin.nfse.gov.br/SefinNacional/nfse/"
            End If
            ' The event is posted to the access key's eventos resource.
            EndPoint = EndPoint & Chave_Acesso & "/eventos/"

            Dim jsonData = "{""pedidoRegistroEventoXmlGZipB64"":""" & XmlCompactadoBase64 & """}"

            ' Inicializa o HttpWebRequest
            Dim request As HttpWebRequest = CType(HttpWebRequest.Create(EndPoint), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"
            request.ClientCertificates.Add(Certificado)
            request.ProtocolVersion = HttpVersion.Version11
            request.KeepAlive = True
            request.AllowAutoRedirect = False

            ' Converte o JSON para bytes
            Dim byteArray As Byte() = System.Text.Encoding.UTF8.GetBytes(jsonData)

            ' Escreve o JSON no fluxo de solicitação
            Using stream As Stream = request.GetRequestStream()
                stream.Write(byteArray, 0, byteArray.Length)
            End Using

            ' Realiza a solicitação
            Try
                Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                ' Motivo is reused here to hold the raw reply body.
                Motivo = ""
                Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                    Motivo = reader.ReadToEnd()
                    Console.WriteLine(Motivo)
                End Using
                ' The event registered comes back as eventoXmlGZipB64; its Id is the cancellation's protocol.
                Dim docEvento As New XmlDocument
                ' A reply without eventoXmlGZipB64, or an event with no infEvento child under its
                ' root, throws a non-Web exception that the outer Catch reports.
                docEvento.LoadXml(DescompactarNfseXml(JObject.Parse(Motivo)("eventoXmlGZipB64").ToString()))
                ' Set before reading the Id, so a missing attribute still ends in the outer Catch
                ' with the result reset to False.
                Cancelar = True
                RaiseEvent onProtocolo_TransmissaoNFSe(docEvento.DocumentElement("infEvento").Attributes("Id").Value)

            Catch ex As WebException
                ' HTTP errors are written only to the console, so Cancelar returns False here
                ' without raising onErro.
                If ex.Response IsNot Nothing Then
                    Using errorResponse As StreamReader = New StreamReader(ex.Response.GetResponseStream())
                        Dim RetornoErro As String = errorResponse.ReadToEnd()
                        Console.WriteLine("ERRO RETORNADO PELO SERVIDOR:")
                        Console.WriteLine(RetornoErro)
                    End Using
                Else
                    Console.WriteLine(ex.Message)
                End If
            End Try

        Catch ex As Exception
            Cancelar = False
            RaiseEvent onErro_TransmissaoNFSe(ex.Message)
            Declaracoes.Erro = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' GZips the UTF-8 bytes of the text and returns them as Base64.
    ''' </summary>
    Private Function CompactarBase64(ByVal xml As String, Optional Gerado As Boolean = False) As String
        ' Converte o XML para array de bytes
        Dim xmlBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(xml)

        ' Cria o XML GZip
        Dim gzipStream As New MemoryStream
        ' The GZipStream is disposed before ToArray so that its trailer is flushed into the
        ' MemoryStream; reading earlier would give incomplete data.
        Using gzip As GZipStream = New GZipStream(gzipStream, CompressionMode.Compress)
            gzip.Write(xmlBytes, 0, xmlBytes.Length)
        End Using

        ' Converte o XML GZip para array de bytes
        Dim gzipBytes As Byte() = gzipStream.ToArray()

        ' Converte o array de bytes GZip para string Base64
        Return Convert.ToBase64String(gzipBytes)
    End Function

    ''' <summary>
    ''' Reverses CompactarBase64. Invalid Base64 or non-GZip data throws to the caller.
    ''' </summary>
    Private Function DescompactarNfseXml(ByVal nfseXmlGZipB64 As String) As String
        Dim GzipBytes As Byte() = Convert.FromBase64String(nfseXmlGZipB64)

        Using compressedStream As New MemoryStream(GzipBytes)
            Using gz As New GZipStream(compressedStream, CompressionMode.Decompress)
                Using sr As New StreamReader(gz, System.Text.Encoding.UTF8)
                    Return sr.ReadToEnd()
                End Using
            End Using
        End Using

    End Function

    ''' <summary>
    ''' An explicit CaminhoSalvar takes priority. Otherwise the file is saved only when the
    ''' configuration enables local saving and names an NFS-e folder, and nothing is written when
    ''' neither applies. Errors are swallowed so saving never stops a transmission.
    ''' </summary>
    Private Sub GravaArquivoXmlLocal(ByVal ArquivoXML As XmlDocument, ByVal LcChave As String, Optional PorNumero As Boolean = False,
                                 Optional Log As Boolean = False, Optional Entrada As Boolean = False,
                                 Optional CaminhoSalvar As String = "", Optional TipoNota As String = "NFSe",
                                 Optional ByRef NomeCompletoArquivo As String = "")
        Try
            If (CaminhoSalvar.Length > 0) Then
                ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, CaminhoSalvar, PorNumero, Log, Entrada, ChaveAcesso, "", "")
            ElseIf (Declaracoes.ListaConfiguracao.Count > 0) AndAlso (Declaracoes.ListaConfiguracao(0).GravaArquivoXmlLocal AndAlso Declaracoes.ListaConfiguracao(0).LocalArquivoXML_NFSe.Length > 0) Then
                ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, Declaracoes.ListaConfiguracao(0).LocalArquivoXML_NFSe, PorNumero, Log, Entrada, ChaveAcesso, NomeCompletoArquivo, "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same configuration test as GravaArquivoXmlLocal but has no Try, so an exception
    ''' from GravaArquivoErro reaches the caller.
    ''' </summary>
    Private Sub GravaArquivErroLocal(ByVal Descricao As String, ByVal LcChave As String,
                                 Optional PorNumero As Boolean = False, Optional Log As Boolean = False,
                                 Optional TipoNota As String = "NFSe")
        If (Declaracoes.ListaConfiguracao.Count > 0) AndAlso (Declaracoes.ListaConfiguracao(0).GravaArquivoXmlLocal AndAlso Declaracoes.ListaConfiguracao(0).LocalArquivoXML_NFSe.Length > 0) Then
            ControlaArquivoXML.GravaArquivoErro(Descricao, LcChave, Declaracoes.ListaConfiguracao(0).LocalArquivoXML_NFSe, PorNumero, Log)
        End If
    End Sub


End Class
