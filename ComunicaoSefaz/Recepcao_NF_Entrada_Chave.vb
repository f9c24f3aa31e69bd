' Downloads the XML of an incoming NF-e from the national ("AN") environment, given its access
' key, in two web-service steps. RecuperaXML_Entrada_Chave first signs and sends a manifest event.
' When the reply is accepted, it calls Processa_Retorno_Consulta_Chave_Entrada, which requests the
' document by key and unzips the returned docZip. The resulting XML is then saved to a folder and
' to the database. The fields ChaveAcesso and ClGeraArquivoXml are set by the first method and
' read by the second, so the query must follow it. Progress is reported through
' onResposta_Recepcao_NF_Entrada_Chave and failures through onErro_Recepcao_NF_Entrada_Chave.
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports AcessoDados
Imports DecisaoControleErros
Imports BeltaRex
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia
Imports BeltaRex.Percistencia.TipoServico
Imports BeltaRex.UtilNFe


Public Class Recepcao_NF_Entrada_Chave


    '-----------------------------------------------------------------
    ' ROTINA PARA RECUPERAR A NOTA FISCAL DE ENTRADA A PARTIR DA CHAVE
    '-----------------------------------------------------------------

#Region "Declarações Gerais"

    Public Event onErro_Recepcao_NF_Entrada_Chave(ByVal Descricao As String)
    Public Event onResposta_Recepcao_NF_Entrada_Chave(ByVal CodigoSefaz As String, ByVal ProtocoloNFE As String, ByVal ChaveAcesso As String, ByVal Motivo As String, ByVal QrCode As String, ByVal DataAutorizacao As String)

    ''' <summary>
    ''' Created anew on each RecuperaXML_Entrada_Chave call and reused by
    ''' Processa_Retorno_Consulta_Chave_Entrada to build the download request.
    ''' </summary>
    Private WithEvents ClGeraArquivoXml As GerarXML_Recepcao_NF_Entrada_Chave
    ''' <summary>
    ''' Key of the request in progress; both web-service steps and the success event read it.
    ''' </summary>
    Private ChaveAcesso As String = ""
    ''' <summary>
    ''' Copies of the global project and system values, taken once in the constructor and passed to
    ''' every AdoWebService lookup.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto, SistemaImplementado As String

#End Region

#Region "Métodos Gerias"

    ''' <summary>
    ''' A blank argument leaves the matching global untouched, so the read-only fields take whatever
    ''' the global already held. Configuration and issuer data are loaded here because later steps
    ''' read ListaConfiguracao and ListaEmitente(0).
    ''' </summary>
    Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String, Optional ByVal _Sigla As String = "")
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then Gl_NomeProjeto = NomeProjeto
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then Gl_SistemaImplementado = Sistema_Implementado
        GlNomeProjeto = Gl_NomeProjeto
        SistemaImplementado = Gl_SistemaImplementado

        GlSigla = _Sigla
        Recupera_Configuracao()
        Recupera_Dados_Emitente()
    End Sub

#End Region

#Region "Métodos de Comunicação"

    ''' <summary>
    ''' Returns True only when the manifest was accepted and the XML was downloaded and stored.
    ''' Every exception is logged through ControleErro, raised through onErro, copied to Erro and
    ''' turned into False. XmlResp and Numero_NF_Resp are filled only on success.
    ''' </summary>
    Public Function RecuperaXML_Entrada_Chave(ByVal Chave_Acesso As String, Optional ByVal CaminhoSalvar As String = "", Optional ByRef XmlResp As XmlDocument = Nothing, Optional ByRef Numero_NF_Resp As String = "") As Boolean
        Dim Ret As Boolean = False
        Try
            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Iniciando comunicação", "", "")
            ChaveAcesso = Chave_Acesso
            ClGeraArquivoXml = New GerarXML_Recepcao_NF_Entrada_Chave
            Dim ClControleXmlProcess As New ControlaArquivoXML
            Dim MyAdoWebSErvice = New AdoWebService(GlNomeProjeto, SistemaImplementado, GlSigla)
            Dim ListaWebService As New List(Of WebService)
            Dim Endereco_WebServece As String = ""
            ' PASSO 1 - VERIFICA CONEXAO COM A INTERNET
            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Verificando conexão com a internet", "", "")
            If Not InternetConectada() Then
                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If
            ' PASSO 2 - VERIFICA SE ESTÁ CADASTRADO O WEB-SERVICE.
            ListaWebService = MyAdoWebSErvice.Lista("AN", True, False, False, TipoServico.ManifestoNFe)
            If ListaWebService.Count = 0 Then
                RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "WebService não cadastrado", "", "")
                Throw New Exception("Não foi encontrado o Endereço do WebService para Recuperar o XML de entrada")
            Else
                Endereco_WebServece = ListaWebService(0).Endereco
            End If

            ' PASSO 3 - SELECIONAR PROTOCOLOS DE COMUNICACAO
            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Atríbuindo protocolos de comunicação", "", "")
            SetaSegurancaNet()

            ' PASSO 4 - VERIFICA CERTIFICADO DIGITAL & ATIVA CERTIFICADO DIGITAL
            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Verificando certificado digital", "", "")
            Dim MyCertificado As New CertificadoDigital(Gl_NomeProjeto, Gl_SistemaImplementado)
            ' The certificate is chosen by the first issuer's CNPJ; an empty issuer list throws
            ' and ends in the catch block.
            Dim ClCertificado As X509Certificate2 = MyCertificado.RecuperaCertificado(ListaEmitente(0).CNPJ, GlSigla)

            '' FIM DA CRIACAO DE PARAMETROS PARA A TRANSMISSAO, INICIA A TRANSMISSAO DA NOTAFISCAL
            Dim MycTe = New WsManifesto.NFeRecepcaoEvento4
            ' SETA TEMPO DE ESPERA
            MycTe.Timeout = SetaTempoWebService()
            AtivaCertificado(MyCertificado)
            MycTe.ClientCertificates.Add(ClCertificado)
            MycTe.Url = Endereco_WebServece
            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Gerando XML Manifesto", "", "")
            ' The event code and description are passed as literals; the generator builds the
            ' envEvento envelope around the key.
            Dim XmlDoc As String = ClGeraArquivoXml.GerarXMLManifesto(ChaveAcesso, "210210", "Ciencia da Operacao", "", 1)
            Dim Doc As New XmlDocument
            Doc.LoadXml(XmlDoc)
            Dim XmlAss = MyCertificado.Assinar(ClCertificado, Doc, "infEvento")
            XmlDoc = XmlAss.InnerXml
            ' Removes every </evento> and puts one back just before </envEvento>. As a worked
            ' example, "<envEvento><evento>…</evento><Signature/></envEvento>" becomes
            ' "<envEvento><evento>…<Signature/></evento></envEvento>", so anything placed after
            ' the event by signing ends up inside it.
            XmlDoc = XmlDoc.Replace("</evento>", "")
            XmlDoc = XmlDoc.Replace("</envEvento>", "</evento></envEvento>")
            ' Re-parses the edited text so the request carries the moved closing tag rather than
            ' the signed document.
            Doc = New XmlDocument()
            Doc.LoadXml(XmlDoc)
            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Enviando Manisfesto (Ciencias da Operação)", "", "")
            Dim ObjRetorno As XmlNode = MycTe.nfeRecepcaoEventoNF(Doc)
            Doc = New XmlDocument()
            ' Only an accepted manifest leads to the download; otherwise Ret stays False with no
            ' error event.
            If Processa_Retorno_Recepcao_NF_Entrada_Chave(ObjRetorno) Then
                ' CRIA O ARQUIVO 
                Dim Mystring As String = ""
                Dim PegaNumero As Integer = 0
' Retry loop: the first empty result waits about two seconds and retries on its own. The second
' empty result asks the user; answering Yes resets the counter, giving one more automatic retry
' before the next prompt, and No leaves Ret False. Exceptions from the query skip the loop and go
' to the catch block.
NovaTentativa:
                If Processa_Retorno_Consulta_Chave_Entrada(Mystring) Then
                    Dim XmlDocx As New XmlDocument
                    XmlDocx.LoadXml(Mystring)
                    XmlResp = New XmlDocument
                    XmlResp.LoadXml(Mystring)
                    ' A failure to write the file is swallowed inside GravaArquivoXmlLocal, so the
                    ' database save still runs.
                    GravaArquivoXmlLocal(XmlDocx, ChaveAcesso, , , True, CaminhoSalvar)
                    Dim NumeroNFE As String
                    ' Takes the nine characters from zero-based position 25, the invoice-number
                    ' field of the 44-digit key. CInt drops leading zeros, so "000001234" is
                    ' stored as "1234". A key shorter than 34 characters makes Substring throw,
                    ' and the catch block handles it.
                    NumeroNFE = ChaveAcesso.Substring(25, 9)
                    NumeroNFE = CInt(NumeroNFE)
                    Numero_NF_Resp = NumeroNFE
                    Grava_XML_Base_Dados(XmlDocx, NumeroNFE, ChaveAcesso, TipoServico.DownloadXMLEntrada, 1, TipoServico.DownloadXMLEntrada)
                    Ret = True
                Else
                    If PegaNumero = 0 Then
                        Threading.Thread.Sleep(1000)
                        RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Nova tentativa iniciada. aguarde...", "", "")
                        Threading.Thread.Sleep(1000)
                        PegaNumero = PegaNumero + 1
                        GoTo NovaTentativa
                    Else
                        If MsgBox("NENHUM DOCUMENTO LOCALIZADO." & vbLf & vbLf & "Falha no download do XML. Tentar novamente ?", vbYesNo, "Aviso") = vbYes Then
                            PegaNumero = 0
                            Threading.Thread.Sleep(1000)
                            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Nova tentativa iniciada. aguarde...", "", "")
                            Threading.Thread.Sleep(1000)
                            GoTo NovaTentativa
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Ret = False
            Dim MyError = New ControleErro
            MyError.ErroOcorrido("ComunicacaoSefaz", "Recepcao_NF_Entrada_Chave", ex.Message, "", "RecuperaXML_Entrada_Chave")
            RaiseEvent onErro_Recepcao_NF_Entrada_Chave(ex.Message)
            Erro = ex.Message
        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' Retorno is late-bound, so its members are resolved at run time. The response's inner XML has
    ''' its default namespace declarations stripped and is wrapped in a single retDistDFeInt root
    ''' that declares that namespace again. This lets a fragment with several top-level elements
    ''' load as one document.
    ''' </summary>
    Private Function Processa_Retorno_Recepcao_NF_Entrada_Chave(ByVal Retorno As Object) As Boolean
        Dim RetornoParcial As XmlNode() = Retorno(0)
        Dim Ret As Boolean = False
        Dim XMLDocTemp As New XmlDocument
        Dim PosicaoSelecao = InStr(Retorno.innerxml.ToString, "<retEvento")
        Dim ArquivoStr As String = Retorno.innerxml
        ArquivoStr = ArquivoStr.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", "")
        ArquivoStr = "<retDistDFeInt xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" versao=""1.01"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" & ArquivoStr & "</retDistDFeInt>"
        XMLDocTemp.LoadXml(ArquivoStr)
        ' The status is read from infEvento elements; if there are none, the wrapper root itself
        ' is searched for cStat and xMotivo.
        Dim ItemElemento = XMLDocTemp.GetElementsByTagName("infEvento")

        Dim cStat As String = ""
        Dim Motivo As String = ""
        If ItemElemento.Count = 0 Then
            ItemElemento = XMLDocTemp.GetElementsByTagName("retDistDFeInt")
        End If
        ' When several elements carry a status, the last one read wins.
        For Each Item As XmlNode In ItemElemento
            If Not Item("cStat") Is Nothing Then cStat = Item("cStat").InnerText
            If Not Item("xMotivo") Is Nothing Then Motivo = Item("xMotivo").InnerText
        Next
        ' Success is decided by the returned cStat alone. Only on success does the event carry the
        ' access key; otherwise it carries the service's xMotivo text.
        If cStat = 573 Or cStat = 135 Then
            Ret = True
            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave(cStat, "", ChaveAcesso, "Manifesto Confirmado", "", "")
        Else
            Ret = False
            RaiseEvent onResposta_Recepcao_NF_Entrada_Chave(cStat, "", "", Motivo, "", "")
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' This depends on ChaveAcesso and ClGeraArquivoXml having been set by
    ''' RecuperaXML_Entrada_Chave. Exceptions propagate to the caller. False means "not
    ''' found", which the caller treats as a reason to retry.
    ''' </summary>
    Public Function Processa_Retorno_Consulta_Chave_Entrada(ByRef XmlString As String) As Boolean
        Dim Ret As Boolean = False
        Try

            Dim ClControleXmlProcess As New ControlaArquivoXML
            Dim MyAdoWebSErvice = New AdoWebService(GlNomeProjeto, SistemaImplementado, GlSigla)
            Dim ListaWebService As New List(Of WebService)
            Dim EnderecoWS As String = ""
            ' PASSO 1 - VERIFICA CONEXAO COM A INTERNET
            If Not InternetConectada() Then
                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If
            ' PASSO 2 - VERIFICA SE ESTÁ CADASTRADO O WEB-SERVICE.
            ListaWebService = MyAdoWebSErvice.Lista("AN", True, False, False, TipoServico.DownloadXMLEntrada)
            If ListaWebService.Count = 0 Then
                Throw New Exception("Não foi encontrado o Endereço do WebService para Recuperar o XML de entrada")
            Else
                EnderecoWS = ListaWebService(0).Endereco
            End If
            ' PASSO 4 - VERIFICA CERTIFICADO DIGITAL
            SetaSegurancaNet()
            '' FIM DA CRIACAO DE PARAMETROS PARA A TRANSMISSAO, INICIA A TRANSMISSAO DA NOTAFISCAL
            Dim MycTe = New WsDistribuicao.NFeDistribuicaoDFe()
            Dim MyCertificado As New CertificadoDigital(Gl_NomeProjeto, Gl_SistemaImplementado)
            Dim ClCertificado As X509Certificate2 = MyCertificado.RecuperaCertificado(ListaEmitente(0).CNPJ, GlSigla)

            ' SETA TEMPO DE ESPERA
            MycTe.Timeout = SetaTempoWebService()
            AtivaCertificado(MyCertificado)
            Dim XmlAss As New XmlDocument
            ' The request is built from the shared access key and the first issuer's CNPJ.
            Dim XmlStr = ClGeraArquivoXml.GerarXML_Download_NF(ChaveAcesso, ListaEmitente(0).CNPJ)
            XmlAss.LoadXml(XmlStr)
            MycTe.Url = EnderecoWS
            SetaSegurancaNet()
            MycTe.ClientCertificates.Add(ClCertificado)
            Dim Arquivo As Object = MycTe.nfeDistDFeInteresse(XmlAss)
            ' Only the first docZip is read; with none, the method reports "not found" and returns
            ' False.
            Dim MyRetDados As XmlNodeList = Arquivo.GetElementsByTagName("docZip")
            If MyRetDados.Count > 0 Then
                Dim ArquivoRetorno As String = MyRetDados(0).InnerXml
                ' Strips trailing closing tags if the InnerXml text contains them, leaving the
                ' Base64 payload.
                ArquivoRetorno = ArquivoRetorno.Replace("</docZip></loteDistDFeInt>", "")
                ' The docZip text is Base64 of a GZip stream. It is decoded, decompressed into
                ' memory and read as UTF-8 text, which is returned through XmlString.
                Using StreamMy As New MemoryStream(Convert.FromBase64String(ArquivoRetorno)), StreamOut As New MemoryStream(), MyZipControl As New GZipStream(StreamMy, CompressionMode.Decompress)
                    MyZipControl.CopyTo(StreamOut)
                    XmlString = Encoding.UTF8.GetString(StreamOut.ToArray())
                End Using
                Ret = True
                RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "XML Encontrado", "", "")
            Else
                RaiseEvent onResposta_Recepcao_NF_Entrada_Chave("", "", "", "Nenhum documento localizado", "", "")
            End If

        Catch ex As Exception
            ' Rethrows with the original stack so RecuperaXML_Entrada_Chave can log and report the
            ' error.
            Throw
        End Try
        Return Ret
    End Function

#End Region


    ''' <summary>
    ''' Writes under CaminhoSalvar when one is given, otherwise under the first configuration's
    ''' LocalArquivoXML. Nothing is written when neither exists, and any exception is swallowed.
    ''' </summary>
    Private Sub GravaArquivoXmlLocal(ByVal ArquivoXML As XmlDocument, ByVal LcChave As String, Optional ByVal PorNumero As Boolean = False, Optional ByVal Log As Boolean = False, Optional ByVal Entrada As Boolean = False, Optional ByVal CaminhoSalvar As String = "", Optional ByVal TipoNota As String = "NFCe", Optional ByRef NomeCompletoArquivo As String = "")
        Try
            If CaminhoSalvar.Length > 0 Then
                ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, CaminhoSalvar, False, False, True, LcChave, , "")
            Else
                If ListaConfiguracao.Count > 0 Then
                    ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, ListaConfiguracao(0).LocalArquivoXML, False, False, True, LcChave, , "")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
