' Downloads the fiscal documents addressed to the emitter from the SEFAZ distribution web service
' and stores them through the ADO classes. RecuperaXML_NFe_Sefaz loads the configuration and the
' emitter, picks the certificate and the endpoint, and then requests batches starting from the
' last saved NSU. ProcessaRetornoDownloadEntrada copies cStat, xMotivo and the NSU bounds from
' each reply into shared fields, logs the raw reply and saves the NSU position. On status 138,
' DescompactaNFE unpacks each docZip and GeraListaNota sends it to the event, summary or
' full-invoice handler. Errors in the download loop and the handlers are raised through
' onErro_Transmissao, while the configuration and emitter lookups log through ControleErro.
Imports System.IO
Imports BeltaRex
Imports DecisaoControleErros

Public Class Transmissao_BaixarNFe

    ''' <summary>
    ''' Filled by RecuperaDadosEmitente. CNPJ_Emitente selects the certificate, so it must be loaded
    ''' before the certificate lookup.
    ''' </summary>
    Dim CodEstadoEmitente As String = ""
    Dim CNPJ_Emitente As String = ""
    Dim EstadoEmitente As String = ""
    ''' <summary>
    ''' RecuperaConfiguracao sets this to 2 when Homologacao is set and to 1 otherwise. If that
    ''' lookup fails, its error is swallowed and the default 1 stays in place.
    ''' </summary>
    Dim Ambiente As Integer = 1

    ''' <summary>
    ''' Holds the NSU position shared by the download loop, ProcessaRetornoDownloadEntrada (which
    ''' advances it) and SalvaNSU (which persists it).
    ''' </summary>
    Dim Lista_NSU As New BeltaRex.Percistencia.NSU
    ''' <summary>
    ''' Cstart and Xmotivo hold the status of the latest reply. ProcessaRetornoDownloadEntrada
    ''' overwrites them, and the loop reads them to decide between unpacking, stopping or throwing.
    ''' </summary>
    Dim Cstart As String = ""
    Dim Xmotivo As String = ""

    Public Event onErro_Transmissao(ByVal Descricao As String)
    ''' <summary>
    ''' Raised once per processed batch with the status and reason. The protocol and access key
    ''' arguments are passed as empty strings here.
    ''' </summary>
    Public Event onRespostaSefaz(ByVal CodigoSefaz As String,
                                 ByVal ProtocoloNFE As String,
                                 ByVal ChaveAcesso As String,
                                 ByVal Motivo As String)

    Public Property Lista_Eventos As New List(Of Percistencia.CabecalhoEvento)
    ''' <summary>
    ''' Only ProcessaNFe_Completa adds to this list, one entry per full invoice document, after that
    ''' entry has been saved.
    ''' </summary>
    Public Property Lista_NFe As New List(Of Percistencia.CabecalhoNFe)

    ''' <summary>
    ''' Integer copies of ultNSU and maxNSU from the latest reply. The download loop repeats while
    ''' the first is below the second.
    ''' </summary>
    Private _UltimoNSU As Integer = 0
    Private _MaximoNSU As Integer = 0

    Dim SistemaImplementado As String = ""
    Dim GlNomeProjeto As String = ""

    ''' <summary>
    ''' Non-empty arguments overwrite the shared UtilNFe globals, and the instance copies are then
    ''' read back from those globals. An empty argument therefore inherits whatever value UtilNFe
    ''' already holds.
    ''' </summary>
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)

        If Not String.IsNullOrEmpty(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrEmpty(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado

    End Sub

    ''' <summary>
    ''' Returns True only when the loop finishes without an exception. Any exception, including a
    ''' status-137 reply, is raised through onErro_Transmissao and the method returns False.
    ''' </summary>
    Public Function RecuperaXML_NFe_Sefaz() As Boolean

        Dim retorno As Boolean = False
        Try

            ' Order matters: the configuration sets Ambiente, which chooses the endpoint, and the
            ' emitter supplies the CNPJ used to find the certificate.
            RecuperaConfiguracao()

            RecuperaDadosEmitente()

            Dim W_CertDigital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto,
                                                             UtilNFe.Gl_SistemaImplementado)

            Dim Cert As Security.Cryptography.X509Certificates.X509Certificate2
            Cert = W_CertDigital.RecuperaCertificado(CNPJ_Emitente, "")


            Dim Serie_Certificado As String = ""
            ' Reading SerialNumber from a missing certificate throws. The catch leaves the serial
            ' empty so that the check below reports the certificate as not found.
            Try
                Serie_Certificado = Cert.SerialNumber & ""
            Catch ex As Exception

            End Try


            If Serie_Certificado.Length = 0 Then
                Throw New Exception("Certificado não localizado")
            End If


            Dim wAdoNSU As New ADO.AdoNSU(GlNomeProjeto, SistemaImplementado)

            Lista_NSU = wAdoNSU.Lista


            ' The stored NSU may be absent. A new record starting at "1" is used so the first
            ' request has a position to ask from.
            If IsNothing(Lista_NSU) Then
                Lista_NSU = New BeltaRex.Percistencia.NSU
            End If

            If IsNothing(Lista_NSU.UltimoNSU) Then
                Lista_NSU.UltimoNSU = "1"
            End If

            Dim W_GerarXML_Sefaz As New GerarXML_RecuperaNFe_Sefaz(GlNomeProjeto, SistemaImplementado)

            Dim Endereco_WebService As String = ""

            Dim wAdoWebService As New ADO.AdoWebService(GlNomeProjeto, SistemaImplementado, "")

            ' Ambiente 1 gives the filter pair (True, False) and Ambiente 2 gives (False, True),
            ' so exactly one environment flag is passed to the lookup.
            Dim W_Ambiente As Boolean = IIf(Ambiente = 1, True, False)
            Dim W_ListaEnd As List(Of Percistencia.WebService)

            W_ListaEnd = wAdoWebService.Lista("",
                                              W_Ambiente,
                                              IIf(W_Ambiente = True, False, True),
                                                           False,
                                                           Percistencia.TipoServico.RecuperarXMLEntrada)

            If W_ListaEnd.Count = 0 Then
                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If

            ' When several endpoints match, the first one returned is used.
            Endereco_WebService = W_ListaEnd.Item(0).Endereco


            ' TLS 1.2 is set on ServicePointManager, which is process-wide, before the proxy is
            ' created. SetaProtocoloTransmissao sets the same value again before the first call.
            SetaSegurancaNet()
            Dim Serviço_SEFAZ_Distribuição As New WsDistribuicao.NFeDistribuicaoDFe

            Dim RetornoSefaz As New Object

            ' SetaTempoWebService returns 100000, which the proxy timeout reads as milliseconds,
            ' that is 100 seconds per request.
            Serviço_SEFAZ_Distribuição.Timeout = SetaTempoWebService()
            AtivaCertificado()
            Serviço_SEFAZ_Distribuição.Url = Endereco_WebService
            SetaProtocoloTransmissao()


            ' The emitter certificate is attached to the proxy as the client certificate for the
            ' TLS connection.
            Serviço_SEFAZ_Distribuição.ClientCertificates.Add(Cert)


            Do



                ' Each pass builds its request from Lista_NSU.UltimoNSU. Because
                ' ProcessaRetornoDownloadEntrada advances that value, the next pass continues from
                ' where the previous batch ended.
                Dim Dados_xml As String = W_GerarXML_Sefaz.BuscaXmlSefaz(Lista_NSU.UltimoNSU)


                Dim Dados_x As New Xml.XmlDocument

                Dados_x.LoadXml(Dados_xml)

                RetornoSefaz = Serviço_SEFAZ_Distribuição.nfeDistDFeInteresse(Dados_x)

                Serviço_SEFAZ_Distribuição.Dispose()


                ' ProcessaRetornoDownloadEntrada returns True for 137 and 138. Only 138 carries
                ' documents to unpack, and 137 is turned into an exception carrying xMotivo. Any
                ' other status is thrown as well.
                If ProcessaRetornoDownloadEntrada(RetornoSefaz) Then

                    If CInt(Cstart) = 138 Then
                        Dim DadosNFE As New Xml.XmlDocument
                        DadosNFE.LoadXml(RetornoSefaz.OuterXml)
                        DescompactaNFE(DadosNFE)
                    ElseIf CInt(Cstart) = 137 Then
                        Throw New Exception(Xmotivo)
                    End If

                Else
                    Throw New Exception(Xmotivo)
                End If

                ' Example: a reply with ultNSU 50 and maxNSU 120 keeps the loop running with a
                ' request from 50. Once both values are equal, the loop ends and the method
                ' returns True.
                RaiseEvent onRespostaSefaz(Cstart, "",
                         "", Xmotivo)

            Loop While _UltimoNSU < _MaximoNSU

            retorno = True

        Catch ex As Exception
            RaiseEvent onErro_Transmissao(ex.Message)
        End Try

        Return retorno

    End Function

    ''' <summary>
    ''' Parses one late-bound reply node and updates the shared status and NSU fields. It also logs
    ''' the reply and persists the NSU position. The result is True only for status 137 or 138.
    ''' </summary>
    Private Function ProcessaRetornoDownloadEntrada(ByVal Retorno As Object) As Boolean

        Dim retornoxmlDType As Xml.XmlDocument

        retornoxmlDType = Retorno(0)

        Dim resultado As Boolean = False

        Dim RetornoDocumento As New Xml.XmlDocument
        Dim PosicaoRetEvento As Integer = InStr(Retorno.innerxml.ToString, "<retEvento")
        Dim W_Resposta As String = Retorno.innerxml

        Dim WAdoNotas_Sefaz As New BeltaRex.ArquivosRecebidosSefazDapper(BeltaRex.Variaveis.IniciaBase().ConexaoBase, Nothing)

        ' The default namespace is stripped from the inner XML, and the fragment is wrapped in a
        ' single retDistDFeInt root that declares it again, so the text loads as one well-formed
        ' document.
        W_Resposta = W_Resposta.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", "")
        W_Resposta = "<retDistDFeInt xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" versao=""1.01"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" & W_Resposta & "</retDistDFeInt>"
        RetornoDocumento.LoadXml(W_Resposta)
        ' infEvento nodes are read when present, otherwise the root element is read. Each node
        ' overwrites the shared values it contains, so when there are several nodes the last one
        ' wins.
        Dim Elementolist As Xml.XmlNodeList = RetornoDocumento.GetElementsByTagName("infEvento")

        If Elementolist.Count = 0 Then
            Elementolist = RetornoDocumento.GetElementsByTagName("retDistDFeInt")
        End If

        For Each oNode As Xml.XmlNode In Elementolist

            If oNode("cStat") IsNot Nothing Then
                Cstart = oNode("cStat").InnerText
            End If
            If oNode("xMotivo") IsNot Nothing Then
                Xmotivo = oNode("xMotivo").InnerText
            End If
            If oNode("ultNSU") IsNot Nothing Then
                Lista_NSU.UltimoNSU = oNode("ultNSU").InnerText
            End If
            If oNode("maxNSU") IsNot Nothing Then
                Lista_NSU.MaxNSU = oNode("maxNSU").InnerText
            End If
        Next
        ' The raw reply is saved together with its status, the NSU bounds and today's date,
        ' whatever the status is.
        Dim AF As New Percistencia.Arquivos_Recebidos_Sefaz

        AF.Arquivo = Retorno.innerxml
        AF.cStat = Cstart
        AF.Emissao = Format(Date.Now, "dd/MM/yyyy")
        AF.ID = 0
        AF.maxNSU = Lista_NSU.MaxNSU
        AF.Motivo = Xmotivo
        AF.UltNSU = Lista_NSU.UltimoNSU

        WAdoNotas_Sefaz.Incluir(AF)

        ' CInt throws on an empty or non-numeric NSU. The exception reaches the caller's Try,
        ' which ends the download.
        _UltimoNSU = CInt(Lista_NSU.UltimoNSU)
        _MaximoNSU = CInt(Lista_NSU.MaxNSU)

        ' The position is persisted only when an ultNSU value exists. Both access fields receive
        ' the full date and time.
        If Lista_NSU.UltimoNSU.Length > 0 Then
            Lista_NSU.DataUltimoAcesso = Format(Date.Now, "dd/MM/yyyy HH:mm:ss")
            Lista_NSU.HoraUltimoAcesso = Format(Date.Now, "dd/MM/yyyy HH:mm:ss")

            SalvaNSU()
        End If

        If Cstart = 137 Or Cstart = 138 Then
            resultado = True
        Else
            resultado = False
        End If

        Return resultado

    End Function

    ''' <summary>
    ''' Loads the first emitter record. Failures, including an empty emitter list, are only logged
    ''' through ControleErro, so the caller continues with an empty CNPJ and the certificate check
    ''' then stops the download.
    ''' </summary>
    Private Sub RecuperaDadosEmitente()

        Try
            Dim DadosEmitente As New ADO.DAOEmitente(GlNomeProjeto, SistemaImplementado)


            Dim wCaminho As String = ""

            ' For "SELVINIX" the emitter data is looked up under the application's startup folder.
            ' Other systems pass an empty path.
            If SistemaImplementado.ToUpper = "SELVINIX" Then
                wCaminho = System.Windows.Forms.Application.StartupPath
            End If


            Dim Lista As List(Of Percistencia.Emitente) = DadosEmitente.RecuperaDadosEmitente(wCaminho, "")

            If Lista.Count > 0 Then

                ' The numeric state code is derived from the emitter's state abbreviation by
                ' Utilitarios.RecuperaCodigoEstado.
                Me.CodEstadoEmitente = Utilitarios.RecuperaCodigoEstado(Lista.Item(0).Estado)
                Me.EstadoEmitente = Lista.Item(0).Estado
                Me.CNPJ_Emitente = Lista.Item(0).CNPJ
            Else
                Throw New Exception("Cadastro do Emitente não Realizado, cadastro o Emitente antes de Consultar o Status do SEFAZ")
            End If

        Catch ex As Exception
            Dim W_ControleErros As New ControleErro()
            W_ControleErros.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "RecuperaDadosEmitente")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the first configuration record to choose the environment. An empty list or any error
    ''' is logged and swallowed, which leaves Ambiente unchanged.
    ''' </summary>
    Private Sub RecuperaConfiguracao()

        Try
            Dim AdoConfig As New ADO.AdoConfiguracao(GlNomeProjeto,
                                                     SistemaImplementado, "")


            Dim Lista As List(Of Percistencia.Configuracao) = AdoConfig.RecuperaConfiguracao

            If Lista.Count > 0 Then

                If Lista.Item(0).Homologacao Then
                    Ambiente = 2
                Else
                    Ambiente = 1
                End If

            Else

                Throw New Exception("Configuração do Sistema Não Realizada, configure o Sistema antes de Consultar o Status do SEFAZ")
            End If


        Catch ex As Exception
            Dim W_ControleErros As New ControleErro()
            W_ControleErros.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "RecuperaConfiguracao")
        End Try

    End Sub

    ''' <summary>
    ''' Sets TLS 1.2 for every connection opened by the process, not just the SEFAZ proxy.
    ''' </summary>
    Private Sub SetaSegurancaNet()
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

    End Sub

    Private Sub SetaProtocoloTransmissao()

        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

    End Sub

    Private Function SetaTempoWebService() As Integer
        Return 100000
    End Function

    ''' <summary>
    ''' Creates a new CertificadoDigital from the shared UtilNFe names and calls
    ''' AtivarCertificadoRemoto on it before the URL is set.
    ''' </summary>
    Private Sub AtivaCertificado()
        Dim W_CertDigital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto,
                                                           UtilNFe.Gl_SistemaImplementado)
        W_CertDigital.AtivarCertificadoRemoto()

    End Sub

    ''' <summary>
    ''' Each docZip holds Base64 text of a GZip stream that decompresses to UTF-8 XML. A document
    ''' that fails is reported through onErro_Transmissao and the remaining documents still run.
    ''' </summary>
    Private Function DescompactaNFE(ByVal Dados As Xml.XmlDocument) As Boolean

        ' Returns False only if something fails outside the per-document Try. A failure in one
        ' document raises onErro_Transmissao, and the loop moves on to the next docZip.
        Dim retorno As Boolean = True

        Try

            Dim XmlNota As Xml.XmlNodeList = Dados.GetElementsByTagName("docZip")
            Dim arr As New ArrayList
            Dim NSU As String = ""

            For i As Integer = 0 To XmlNota.Count - 1
                Try

                Dim conteudo As String = XmlNota.Item(i).InnerXml


                ' Removes this closing-tag text if it appears inside the content, so that only
                ' Base64 characters reach FromBase64String.
                conteudo = conteudo.Replace("</docZip></loteDistDFeInt>", "")

                ' The NSU is read from the docZip tag's own attributes, so each stored record
                ' keeps the NSU of its own document rather than the batch position.
                NSU = RecuperaNSU_Cabecalho(XmlNota(i).OuterXml)

                Dim base64Arquivo As String = conteudo
                Dim Arquivo As Byte() = Convert.FromBase64String(base64Arquivo)
                Dim conteudoArquivo As String
                Using arquivoCompactado As New MemoryStream(Arquivo), ArquivoDecompriomido As New MemoryStream,
                      gzip As New System.IO.Compression.GZipStream(arquivoCompactado,
                                                                 System.IO.Compression.CompressionMode.Decompress)
                    gzip.CopyTo(ArquivoDecompriomido)
                    conteudoArquivo = System.Text.Encoding.UTF8.GetString(ArquivoDecompriomido.ToArray())
                End Using

                ' The parameter is replaced by the decompressed document. XmlNota was taken from
                ' the original reply document, so the iteration still walks the reply's docZip
                ' nodes.
                Dados = New Xml.XmlDocument

                Dados.LoadXml(conteudoArquivo)

                GeraListaNota(Dados, NSU)
                Catch ex As Exception
                    RaiseEvent onErro_Transmissao(ex.Message)
                End Try
            Next

        Catch ex As Exception
            retorno = False
        End Try

        Return retorno

    End Function

    ''' <summary>
    ''' Takes the text before "schema" and strips quotes, "NSU=" and "&lt;docZip". For example,
    ''' &lt;docZip NSU="123" schema="x"&gt; becomes 123. This depends on the NSU attribute coming
    ''' before schema. If "schema" is absent, Substring receives -1 and throws, and the catch
    ''' returns "".
    ''' </summary>
    Private Function RecuperaNSU_Cabecalho(ByVal Str As String) As String

        Dim NSU As String = ""

        Try

            Dim Texto As String = Str
            Dim Posicao As Integer
            Posicao = InStr(Texto, "schema")
            NSU = Texto.Substring(0, Posicao - 1).Replace("""", "").Replace("NSU=", "").Replace("<docZip", "").Trim


        Catch ex As Exception

        End Try
        Return NSU
    End Function

    ''' <summary>
    ''' Sends the document to each handler whose tag it contains: infEvento to ProcessaEvento,
    ''' resNFe to ProcessaNFe and infNFe to ProcessaNFe_Completa. An exception from any of them is
    ''' raised as onErro_Transmissao.
    ''' </summary>
    Private Sub GeraListaNota(ByVal NFe As Xml.XmlDocument,
                              ByVal _NSU As String)

        Try


            Dim xnList As Xml.XmlNodeList

            xnList = NFe.GetElementsByTagName("infEvento")
            Dim xnListNFe As Xml.XmlNodeList = NFe.GetElementsByTagName("resNFe")
            Dim xnListNFeCompleta As Xml.XmlNodeList = NFe.GetElementsByTagName("infNFe")

            If xnList.Count > 0 Then

                ProcessaEvento(xnList, _NSU)

            End If


            If xnListNFe.Count > 0 Then

                ProcessaNFe(xnListNFe, _NSU)

            End If

            If xnListNFeCompleta.Count > 0 Then
                ProcessaNFe_Completa(NFe, _NSU)
            End If

        Catch ex As Exception
            RaiseEvent onErro_Transmissao(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores each infEvento that has a cStat above zero, so nodes without a cStat are skipped. If
    ''' _NSU is not numeric, CInt throws and the remaining nodes of that list are not stored.
    ''' </summary>
    Private Sub ProcessaEvento(ByVal xnList As Xml.XmlNodeList,
                               ByVal _NSU As String)


        Try

            Dim AdoEvento As New ADO.AdoCabecalhoEvento(GlNomeProjeto,
                                                        SistemaImplementado)

            Dim oNode As Xml.XmlNode
            Dim Evento As Percistencia.CabecalhoEvento

            For Each oNode In xnList

                Evento = New Percistencia.CabecalhoEvento

                If oNode("cStat") IsNot Nothing Then
                    Evento.cStat = CInt(oNode("cStat").InnerText)
                End If

                If oNode("chNFe") IsNot Nothing Then
                    Evento.ChaveAcesso = oNode("chNFe").InnerText
                End If

                If oNode("dhRegEvento") IsNot Nothing Then
                    Evento.Emissao = oNode("dhRegEvento").InnerText
                End If

                If oNode("nProt") IsNot Nothing Then
                    Evento.Protocolo = oNode("nProt").InnerText
                End If

                If oNode("xMotivo") IsNot Nothing Then
                    Evento.RespostaSefaz = oNode("xMotivo").InnerText
                End If

                If oNode("tpEvento") IsNot Nothing Then
                    Evento.CodEvento = oNode("tpEvento").InnerText
                End If

                If Evento.cStat > 0 Then
                    Evento.Arquivo = oNode.OuterXml
                    Evento.NSU = CInt(_NSU)
                    Evento.ID = 0
                    Evento.DescricaoEvento = Utilitarios.Get_Nome_Evento(Evento.CodEvento)
                    ' Emissao is overwritten with today's date here, replacing the dhRegEvento
                    ' value read above.
                    Evento.Emissao = Format(Date.Now, "dd/MM/yyyy")
                    AdoEvento.Incluir(Evento)
                End If

            Next
        Catch ex As Exception
            RaiseEvent onErro_Transmissao(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores one summary record per resNFe node. It has no Try of its own, so a failure on one
    ''' node stops the rest and is reported by GeraListaNota.
    ''' </summary>
    Private Sub ProcessaNFe(ByVal xnList As Xml.XmlNodeList,
                               ByVal _NSU As String)


        Dim AdoNotas_DFE As New ADO.ADOCabecalhoNFe(GlNomeProjeto,
                                                        SistemaImplementado)


        Dim oNode As Xml.XmlNode
        Dim NFe As Percistencia.CabecalhoNFe

        For Each oNode In xnList

            NFe = New Percistencia.CabecalhoNFe

            ' Summaries carry no status of their own, so each one is recorded as 100.
            NFe.cStat = 100
            If oNode("chNFe") IsNot Nothing Then
                NFe.ChaveAcesso = oNode("chNFe").InnerText
            End If

            If oNode("CNPJ") IsNot Nothing Then
                NFe.CNPJ = oNode("CNPJ").InnerText
            End If

            If oNode("xNome") IsNot Nothing Then
                NFe.RazaoSocial = oNode("xNome").InnerText
            End If

            If oNode("IE") IsNot Nothing Then
                NFe.IE = oNode("IE").InnerText
            End If

            If oNode("dhEmi") IsNot Nothing Then
                NFe.Emissao = Format(CDate(oNode("dhEmi").InnerText), "dd/MM/yyyy")
            End If

            If oNode("vNF") IsNot Nothing Then
                ' The dot is replaced with a comma before CDec, so "1500.75" becomes "1500,75".
                ' That text parses as a decimal under a culture that uses a comma as the decimal
                ' separator.
                NFe.ValorTotal = CDec(oNode("vNF").InnerText.Replace(".", ","))
            End If

            If oNode("dhRecbto") IsNot Nothing Then
                NFe.DataAutorizacao = oNode("dhRecbto").InnerText
            End If

            If oNode("nProt") IsNot Nothing Then
                NFe.Protocolo = oNode("nProt").InnerText
            End If

            If oNode("cSitNFe") IsNot Nothing Then
                NFe.Situacao = oNode("cSitNFe").InnerText
            End If

            NFe.NSU = CInt(_NSU)
            NFe.Arquivo = oNode.OuterXml
            NFe.ID = 0
            NFe.Tipo_Manifesto = ""

            ' Dias is the gap between today and the emission date. NFe.Emissao holds dd/MM/yyyy
            ' text that CDate converts back to a date.
            NFe.Dias = Utilitarios.DiferencaDias(Date.Now, CDate(NFe.Emissao))
            NFe.DescricaoSituacao = Utilitarios.Get_Nome_Situacao_NFe(NFe.Situacao)
            NFe.Baixado = False

            AdoNotas_DFE.Incluir(NFe)


        Next


    End Sub

    ''' <summary>
    ''' Builds a single CabecalhoNFe from the full invoice document, saves it once and adds it to
    ''' Lista_NFe. When a tag repeats, the last occurrence wins.
    ''' </summary>
    Private Sub ProcessaNFe_Completa(ByVal _Xml As Xml.XmlDocument,
                                    ByVal _NSU As String)


        Dim xnListaProtNFeAutoriz As Xml.XmlNodeList = _Xml.GetElementsByTagName("infProt")


        Dim NFe As New Percistencia.CabecalhoNFe

        Dim oNodeProt As Xml.XmlNode

        For Each oNodeProt In xnListaProtNFeAutoriz

            NFe.cStat = 100
            If oNodeProt("chNFe") IsNot Nothing Then
                NFe.ChaveAcesso = oNodeProt("chNFe").InnerText
            End If

            If oNodeProt("dhRecbto") IsNot Nothing Then
                ' For full documents, the emission date is taken from the authorization receipt
                ' time in infProt, not from the invoice's own ide section.
                NFe.Emissao = Format(CDate(oNodeProt("dhRecbto").InnerText), "dd/MM/yyyy")
            End If


            If oNodeProt("dhRecbto") IsNot Nothing Then
                NFe.DataAutorizacao = oNodeProt("dhRecbto").InnerText
            End If

            If oNodeProt("nProt") IsNot Nothing Then
                NFe.Protocolo = oNodeProt("nProt").InnerText
            End If

            ' Full invoices are recorded with Situacao 1, and DescricaoSituacao is derived from
            ' that value.
            NFe.Situacao = 1

            NFe.NSU = CInt(_NSU)
            NFe.ID = 0
            NFe.Tipo_Manifesto = ""

            NFe.Dias = Utilitarios.DiferencaDias(Date.Now, CDate(NFe.Emissao))
            NFe.DescricaoSituacao = Utilitarios.Get_Nome_Situacao_NFe(NFe.Situacao)
            NFe.Baixado = False

            ' The whole decompressed document is kept as the stored file.
            NFe.Arquivo = _Xml.OuterXml

        Next

        Dim xnListaNFe As Xml.XmlNodeList = _Xml.GetElementsByTagName("ide")
        Dim oNode As Xml.XmlNode
        For Each oNode In xnListaNFe

            If oNode("nNF") IsNot Nothing Then
                NFe.NumeroNF = oNode("nNF").InnerText
            End If

        Next

        ' The counterpart's CNPJ, name and state registration are taken from the emit section of
        ' the invoice.
        Dim xnListaEmitente As Xml.XmlNodeList = _Xml.GetElementsByTagName("emit")
        Dim oNodeDest As Xml.XmlNode

        For Each oNodeDest In xnListaEmitente

            If oNodeDest("CNPJ") IsNot Nothing Then
                NFe.CNPJ = oNodeDest("CNPJ").InnerText
            End If

            If oNodeDest("xNome") IsNot Nothing Then
                NFe.RazaoSocial = oNodeDest("xNome").InnerText
            End If

            If oNodeDest("IE") IsNot Nothing Then
                NFe.IE = oNodeDest("IE").InnerText
            End If

        Next

        ' The invoice total comes from ICMSTot/vNF, with the same dot-to-comma conversion used for
        ' summaries.
        Dim xnListaTotais As Xml.XmlNodeList = _Xml.GetElementsByTagName("ICMSTot")
        Dim oNodeTot As Xml.XmlNode

        For Each oNodeTot In xnListaTotais
            If oNodeTot("vNF") IsNot Nothing Then
                NFe.ValorTotal = CDec(oNodeTot("vNF").InnerText.Replace(".", ","))
            End If
        Next

        Dim W_ADODadosNFe As New ADO.ADOCabecalhoNFe(GlNomeProjeto, SistemaImplementado)

        W_ADODadosNFe.Incluir(NFe)

        Lista_NFe.Add(NFe)

    End Sub

    ''' <summary>
    ''' Reloads the stored NSU record to choose between insert and update. It inserts when nothing
    ''' is stored or the stored UltimoNSU is Nothing, and otherwise overwrites the record with
    ''' Lista_NSU.
    ''' </summary>
    Private Sub SalvaNSU()
        Dim wAdoNSU As New BeltaRex.ADO.AdoNSU(GlNomeProjeto,
                                                          SistemaImplementado)


        Dim wDadosNSU As BeltaRex.Percistencia.NSU = wAdoNSU.Lista

        Dim W_Incluir As Boolean = True


        If Not wDadosNSU Is Nothing Then
            If Not wDadosNSU.UltimoNSU Is Nothing Then
                W_Incluir = False
            End If
        End If

        If W_Incluir Then
            wAdoNSU.Incluir(Lista_NSU)
        Else
            wAdoNSU.Alterar(Lista_NSU)
        End If

    End Sub

End Class
