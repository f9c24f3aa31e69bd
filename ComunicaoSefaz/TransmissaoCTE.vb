' Talks to the SEFAZ web services. It checks whether the service is running, reads the
' certificate's expiry date, and transmits a fiscal document through a fixed sequence: build,
' sign, validate, batch, send and parse. Each public operation finds its endpoint through
' AdoWebService using the first issuer's state, and loads the certificate by that issuer's CNPJ.
' Failures are reported through ControleErro, the onErro_Transmissao event and the Erro property
' rather than thrown to the caller. The access key and QR code arrive through GerarXMLCTe events
' and are kept in fields, so later saves, history rows and onRespostaSefaz use whatever values the
' current call left there.
Imports BeltaRex
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia
Imports System.Xml
Imports DecisaoControleErros

Public Class TransmissaoCTE

    Public Event onErro_Transmissao(ByVal Descricao As String)
    ''' <summary>
    ''' Raised only from the success branch of ProcessaRetornoEmissaoNFCe, because any status other
    ''' than 100 throws first. So a listener receives it only for accepted documents.
    ''' </summary>
    Public Event onRespostaSefaz(ByVal CodigoSefaz As String, ProtocoloNFE As String, ChaveAcesso As String, Motivo As String, QrCode As String, DataAutorizacao As String)
    Public Event onChaveAcesso(ByVal Chave As String)
    Public Event onProtocolo(ByVal Protocolo As String)
    Public Event onQrCode(ByVal Qrcode As String)
    Public Event onOperacao(ByVal descricao As String)

    ''' <summary>
    ''' Filled by the generator's QrCode event and passed out unchanged in onRespostaSefaz. It stays
    ''' empty if no generator call raised that event.
    ''' </summary>
    Dim _QrCode As String = ""
    Dim Certificado_Digital As Security.Cryptography.X509Certificates.X509Certificate2
    ''' <summary>
    ''' Shared across calls and written by two sources: the generator's Chave_Acesso event and chNFe
    ''' from the SEFAZ reply. GravaXMLBase, Grava_Log_Resposta and GravaArquivoXmlLocal all read it,
    ''' so its value depends on which of these ran last.
    ''' </summary>
    Dim ChaveAcesso As String = ""
    Dim Resposta_NFCe_Consulta As String = ""
    ''' <summary>
    ''' Declared WithEvents so that each new instance created in SefazemOperacao and TransmitirNFCTe
    ''' is automatically wired to the three handlers at the end of the class.
    ''' </summary>
    Dim WithEvents ClGeraArquivoXml As GerarXMLCTe
    ''' <summary>
    ''' Passed to the endpoint lookup in SefazemOperacao. TransmitirNFCTe resets it to False before
    ''' its own lookup, so a True value set by a caller lasts only until the next transmission.
    ''' </summary>
    Property EmContigencia As Boolean = False

    Dim WithEvents ClCalculoImposto As CalculoImposto
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' A non-blank argument overwrites the shared UtilNFe globals. A blank one keeps whatever an
    ''' earlier instance stored, and the readonly fields then copy those globals. The two loading
    ''' calls run last, after the globals are settled.
    ''' </summary>
    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String)

        If String.IsNullOrWhiteSpace(NomeProjeto) = False Then UtilNFe.Gl_NomeProjeto = NomeProjeto
        If String.IsNullOrWhiteSpace(Sistema_Implementado) = False Then UtilNFe.Gl_SistemaImplementado = Sistema_Implementado

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado

        Recupera_Configuracao()
        Recupera_Dados_Emitente()

    End Sub

    ''' <summary>
    ''' Returns the certificate's NotAfter converted to text by VB's implicit date-to-string
    ''' conversion. On any exception it returns an empty string, after logging, raising
    ''' onErro_Transmissao and setting Erro.
    ''' </summary>
    Public Function Retorna_Validade_Certificado(Optional ByVal Modelo As String = "55") As String
        Dim Certificado_validade As String = ""
        Try
            SetaSegurancaNet()

            Dim ClWs As New WsStatusSefaz.NFeStatusServico4
            Dim ObjResposta_Servico = New Object
            Dim Class_Certificado As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Certificado_validade = Class_Certificado.RecuperaCertificado(ListaEmitente(0).CNPJ).NotAfter

        Catch ex As Exception
            Dim CErro As New ControleErro
            CErro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, , "SefazemOperacao")

            RaiseEvent onErro_Transmissao(ex.Message)
            Erro = ex.Message

        End Try

        Return Certificado_validade
    End Function

    Private Function CalculaNumeroNF() As Integer
        Return 0
    End Function

    Public Function EfetuaTransmissao() As Boolean
        Dim Inseriu As Boolean = False

        Return Inseriu
    End Function

    Private Function SelecionouContigencia() As Boolean

        Dim Resposta As Boolean = False

        Return Resposta
    End Function

    Private Function TransmiteNF() As String
        Dim Retorno_Sefaz As String = ""

        Return Retorno_Sefaz

    End Function
    ''' <summary>
    ''' Returns True only when the status reply's inner text contains "EM OPERA", compared in upper
    ''' case. Any failure, including a model other than "55" or "65", which leaves the endpoint list
    ''' empty and trips the count check, yields False and raises onErro_Transmissao.
    ''' </summary>
    Function SefazemOperacao(Optional ByVal Modelo As String = "55") As Boolean
        Dim EstaEmOperacao As Boolean = False
        Dim ClWs As WsStatusSefaz.NFeStatusServico4 = Nothing
        Try

            ClGeraArquivoXml = New GerarXMLCTe

            Dim Clwebservice As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Dim OhomologaXml As Boolean = False
            Dim LcLista As New List(Of WebService)
            Dim EnderecoEnvio As String = ""
            ' The homologation flag is passed to the endpoint lookup together with its negation,
            ' which IIf computes.
            OhomologaXml = (Ambiente = 1)

            If InternetConectada() = False Then Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")

            If Modelo = "55" Then

                LcLista = Clwebservice.Lista(ListaEmitente(0).Estado, OhomologaXml, IIf(OhomologaXml, False, True), EmContigencia, TipoServico.StatusNFe)

            ElseIf Modelo = "65" Then

                LcLista = Clwebservice.Lista(ListaEmitente(0).Estado, OhomologaXml, IIf(OhomologaXml, False, True), EmContigencia, TipoServico.StatusNFCe)

            End If

            If LcLista.Count = 0 Then Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")

            EnderecoEnvio = LcLista(0).Endereco

            SetaSegurancaNet()

            ClWs = New WsStatusSefaz.NFeStatusServico4
            Dim ObjResposta_Servico = New Object
            Dim Class_Certificado As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Documento_Certificado As Security.Cryptography.X509Certificates.X509Certificate2

            Documento_Certificado = Class_Certificado.RecuperaCertificado(ListaEmitente(0).CNPJ)

            ClWs.Timeout = SetaTempoWebService()

            AtivaCertificado(Class_Certificado)

            Dim ArquivoXmlCertificado As New XmlDocument
            Dim Arquivo_StatusServico As String = ClGeraArquivoXml.GerarStatus()

            ArquivoXmlCertificado.LoadXml(Arquivo_StatusServico)
            ClWs.Url = EnderecoEnvio

            SetaSegurancaNet()
            ClWs.ClientCertificates.Add(Documento_Certificado)

            ' The certificate must be added to ClientCertificates before the call, because the
            ' service authenticates the client with it.
            ObjResposta_Servico = ClWs.nfeStatusServicoNF(ArquivoXmlCertificado)

            Dim lista_node As XmlNode() = ObjResposta_Servico(0)

            If ObjResposta_Servico.innertext.ToString.ToUpper.Contains("em opera".ToUpper) Then
                EstaEmOperacao = True
            End If

        Catch ex As Exception
            Dim CErro As New ControleErro
            CErro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, , "SefazemOperacao")

            RaiseEvent onErro_Transmissao(ex.Message)
            Erro = ex.Message

        Finally
            ' Runs on both success and failure, so the SOAP client is released even when the
            ' request throws.
            If ClWs IsNot Nothing Then ClWs.Dispose()
        End Try

        Return EstaEmOperacao
    End Function

    ''' <summary>
    ''' Writes an error text file only when configuration exists, local saving is enabled and the
    ''' folder path is non-empty. Otherwise nothing is written.
    ''' </summary>
    Public Sub GravaArquivErroLocal(ByVal Descricao As String, ByVal LcChave As String,
                                    Optional ByVal PorNumero As Boolean = False, Optional ByVal Log As Boolean = False)

        Dim ObjDados As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim Lista As List(Of Configuracao) = ObjDados.RecuperaConfiguracao
        If Lista.Count > 0 Then
            If Lista(0).GravaArquivoXmlLocal = True AndAlso Lista(0).LocalArquivoXML.Length > 0 Then
                ControlaArquivoXML.GravaArquivoErro(Descricao, LcChave, Lista(0).LocalArquivoXML, PorNumero, Log)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs the full emission pipeline and saves a snapshot of the XML after each stage (unsigned,
    ''' signed, validated, batch, reply). A failure can therefore be traced through the files left
    ''' behind. Returns True only when SEFAZ accepts the document; every error is caught, logged and
    ''' reported through events.
    ''' </summary>
    Function TransmitirNFCTe(ByVal DadosNFCe As NotaFiscalCTE) As Boolean
        Dim Status As Boolean = False
        Dim LcControl As New ControlaArquivoXML
        Dim CWs As WsAutorizarNFCe.NFeAutorizacao4 = Nothing
        Try

            ClGeraArquivoXml = New GerarXMLCTe

            Dim Clwebservice As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Dim OhomologaXml As Boolean = False
            Dim EnderecoEnvio As String = ""

            OhomologaXml = (Ambiente = 1)
            ' Forces the normal, non-contingency endpoint for this transmission regardless of the
            ' property's previous value.
            EmContigencia = False

            If InternetConectada() = False Then
                ' The history row is written before throwing, and the Catch block below also
                ' writes an error file, so one failure leaves two records.
                Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", DadosNFCe.NumeroNF)
                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If

            Dim ListaWs As List(Of WebService) = Clwebservice.Lista(ListaEmitente(0).Estado, OhomologaXml, IIf(OhomologaXml, False, True), EmContigencia,
                                               TipoServico.TransmitirNFCTe)

            If ListaWs.Count = 0 Then
                Grava_Log_Resposta("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ", DadosNFCe.NumeroNF)
                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If

            EnderecoEnvio = ListaWs(0).Endereco

            SetaSegurancaNet()

            CWs = New WsAutorizarNFCe.NFeAutorizacao4
            Dim ObjResposta_Servico = New Object
            Dim Class_Certificado As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Documento_Certificado As Security.Cryptography.X509Certificates.X509Certificate2

            Documento_Certificado = Class_Certificado.RecuperaCertificado(ListaEmitente(0).CNPJ)

            CWs.Timeout = SetaTempoWebService()

            AtivaCertificado(Class_Certificado)

            Dim LcArquivoXmlCertificado As New XmlDocument


            ' Maps the same Ambiente check into the document: Ambiente 1 gives TipoAmbiente 1, and
            ' any other value gives 2.
            If OhomologaXml Then
                DadosNFCe.TipoAmbiente = 1
            Else
                DadosNFCe.TipoAmbiente = 2
            End If
            Dim ArquivoDados As String = ClGeraArquivoXml.GeraArquivoXMLNFCTe(DadosNFCe, True, False)
            LcArquivoXmlCertificado.LoadXml(ArquivoDados)
            GravaArquivoXmlLocal(LcArquivoXmlCertificado, DadosNFCe.NumeroNF & "-Nao_Assinado", , True)


            ' Signs the infNFe element, so the generated XML must contain an element with that
            ' name for the signature to attach.
            Dim LcArquivoAssinado As XmlDocument = Class_Certificado.Assinar(Documento_Certificado,
                                                                             LcArquivoXmlCertificado, "infNFe")
            GravaArquivoXmlLocal(LcArquivoAssinado, DadosNFCe.NumeroNF & "-Assinado", , True)

            ' Schema validation returns an empty string on success. Any text is treated as the
            ' error list, logged and thrown, so the batch is never built from an invalid document.
            Dim Mensagem As String = LcControl.ValidaArquivoXML(LcArquivoAssinado, TipoServico.TransmitirNFCTe)

            If Mensagem.Trim.Length = 0 Then
                Mensagem = "Xml gerado com sucesso, nenhum erro encontrado"
            Else

                Grava_Log_Resposta(Mensagem, DadosNFCe.NumeroNF)
                Throw New Exception(Mensagem)
            End If
            GravaArquivoXmlLocal(LcArquivoAssinado, DadosNFCe.NumeroNF & "-Validado", , True)

            Dim LcArquivoLoteXmlCertificado As XmlDocument

            ' The batch wraps the signed document. The signed document itself stays in
            ' LcArquivoAssinado and is what gets saved after authorization.
            LcArquivoLoteXmlCertificado = LcControl.GerarLoteNfe(LcArquivoAssinado)

            GravaArquivoXmlLocal(LcArquivoLoteXmlCertificado, DadosNFCe.NumeroNF & "-Lote", , True)

            CWs.Url = EnderecoEnvio

            SetaSegurancaNet()

            CWs.ClientCertificates.Add(Documento_Certificado)

            ObjResposta_Servico = CWs.nfeAutorizacaoLote(LcArquivoLoteXmlCertificado)

            ' LcArquivoAssinado is passed ByRef, and on success it is replaced by the version with
            ' the protocol attached. The saves below therefore store the authorized XML, not the
            ' plain signed one.
            Status = ProcessaRetornoEmissaoNFCe(ObjResposta_Servico, LcArquivoAssinado, DadosNFCe.NumeroNF)

            If Status Then

                Dim NomeArquivo As String = "NFCTe -" & DadosNFCe.NumeroNF

                ' Saved twice: once named by the access key, and once named by number with
                ' PorNumero set.
                GravaArquivoXmlLocal(LcArquivoAssinado, ChaveAcesso)
                GravaArquivoXmlLocal(LcArquivoAssinado, NomeArquivo, True)

                GravaXMLBase(LcArquivoAssinado, DadosNFCe.NumeroNF, TipoServico.TransmitirNFCTe, 0, TipoServico.TransmitirNFCTe)

            End If
        Catch ex As Exception

            ' The error file is named by the document number because the access key may not be
            ' known yet when the failure happens.
            GravaArquivErroLocal(ex.Message, DadosNFCe.NumeroNF, , True)

            Dim CErro As New ControleErro
            CErro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNFCT", ex.Message, , "TransmitirNFCTe")

            RaiseEvent onErro_Transmissao(ex.Message)
            Erro = ex.Message

        Finally
            If CWs IsNot Nothing Then CWs.Dispose()
        End Try
        Return Status
    End Function


    ''' <summary>
    ''' Parses the authorization reply. It cuts the raw inner XML from the first "&lt;protNFe"
    ''' onward and loads that fragment as its own document. InStr is 1-based, hence pos - 1. If the
    ''' tag is absent, pos is 0 and Substring(-1) throws, and the exception reaches the caller's
    ''' Catch.
    ''' </summary>
    Function ProcessaRetornoEmissaoNFCe(ByVal Retorno As Object, ByRef xmlAssinado As XmlDocument, Optional ByVal NFe As String = "") As Boolean
        Dim Funcionou As Boolean = False
        Dim lista_node As XmlNode() = Retorno(0)
        Dim protNFe As New XmlDocument
        Dim pos As Integer = InStr(Retorno.innerxml.ToString, "<protNFe")

        Dim Resposta As String = Retorno.innerxml.ToString.Substring(pos - 1)
        protNFe.LoadXml(Resposta)

        If NFe.Length > 0 Then GravaArquivoXmlLocal(protNFe, NFe & "-REsposta_Sefaz", , True)

        Dim lConsulta As XmlNodeList = protNFe.GetElementsByTagName("infProt")
        Dim chNFe As String = ""
        Dim cStat As String = ""
        Dim xMotivo As String = ""
        Dim nProt As String = ""
        Dim dhRecbto As String = ""
        ' If the reply holds several infProt nodes, fields present in later nodes overwrite
        ' earlier ones, so the last node wins.
        For Each lResposta As XmlNode In lConsulta

            If Not lResposta.Item("chNFe") Is Nothing Then chNFe = (lResposta.Item("chNFe").InnerText)

            If Not lResposta.Item("cStat") Is Nothing Then cStat = (lResposta.Item("cStat").InnerText)
            If Not lResposta.Item("xMotivo") Is Nothing Then xMotivo = lResposta.Item("xMotivo").InnerText
            If Not lResposta.Item("nProt") Is Nothing Then nProt = lResposta.Item("nProt").InnerText
            If Not lResposta.Item("dhRecbto") Is Nothing Then dhRecbto = lResposta.Item("dhRecbto").InnerText
            ' Removes the trailing six characters (the length of an offset such as -03:00) and
            ' turns the ISO "T" separator into a space.
            dhRecbto = Left(dhRecbto, dhRecbto.Length - 6).Replace("T", " ")

        Next

        ' CInt throws if cStat stayed empty because no infProt or cStat element was found. Only
        ' status 100 counts as success; any other value throws with the SEFAZ reason text.
        If CInt(cStat) = 100 Then

            xmlAssinado = ControlaArquivoXML.AdicionaPRotocolo_XML(xmlAssinado, Resposta)

            ' An empty chNFe keeps the key already received from the generator event.
            If (chNFe.Length > 0) Then ChaveAcesso = chNFe
            RaiseEvent onChaveAcesso(ChaveAcesso)
            RaiseEvent onProtocolo(nProt)


            Funcionou = True
        Else
            ' The key is stored even on rejection, so the history row written next carries it.
            If (chNFe.Length > 0) Then ChaveAcesso = chNFe

            Grava_Log_Resposta(xMotivo, NFe)
            Throw New Exception(xMotivo)
        End If

        RaiseEvent onRespostaSefaz(cStat, nProt, (chNFe), xMotivo, _QrCode, dhRecbto)

        Return Funcionou
    End Function
    ''' <summary>
    ''' Upserts the XML into the database. It looks for an existing row by number, previous
    ''' operation and the current ChaveAcesso field. ID 0 means no match and inserts; otherwise that
    ''' row is updated. The Data column is stored as dd/MM/yyyy text.
    ''' </summary>
    Function GravaXMLBase(ByVal ArquivoXML As XmlDocument, ByVal NumeroNFCe As String, ByVal operacao As TipoServico, Optional ByVal NumeroEvento As Integer = 0, Optional ByVal OperacaoAnterior As TipoServico = TipoServico.TransmitirNFe) As Boolean
        Dim Inseriu As Boolean = False

        Dim ObjDados As New AdoArquivoXML(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim Registro As Integer = 0
        Dim ListaArquivosXML As List(Of ArquivoXML) = ObjDados.Recuperar("", "", NumeroNFCe, OperacaoAnterior, ChaveAcesso, "")
        If ListaArquivosXML.Count > 0 Then
            Registro = ListaArquivosXML(0).ID
        End If

        Dim Dados As New ArquivoXML
        Dados.Arquivo = ArquivoXML.InnerXml
        Dados.Data = Format(Date.Now, "dd/MM/yyyy")
        Dados.ID = Registro
        Dados.NumeroNF = NumeroNFCe
        Dados.Operacao = operacao
        Dados.NumeroEvento = NumeroEvento
        Dados.ChaveAcesso = ChaveAcesso

        If Registro = 0 Then
            Inseriu = ObjDados.Incluir(Dados)
        Else
            Inseriu = ObjDados.Alterar(Dados)
        End If

        Return Inseriu
    End Function

    ''' <summary>
    ''' Writes a history row with ID 0 and operation TransmitirNFe. The empty Catch ensures that a
    ''' logging failure never replaces the error being reported.
    ''' </summary>
    Sub Grava_Log_Resposta(ByVal Resposta As String, ByVal NumeroNFCe As String)

        Try
            Dim ObjDados As New AdoArquivoXML(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Dim Dados As New ArquivoXML
            Dados.Arquivo = Resposta
            Dados.Data = Format(Date.Now, "dd/MM/yyyy")
            Dados.ID = 0
            Dados.NumeroNF = NumeroNFCe
            Dados.Operacao = TipoServico.TransmitirNFe
            Dados.NumeroEvento = 0
            Dados.ChaveAcesso = ChaveAcesso

            ObjDados.Salva_Historico(Dados)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' An explicit CaminhoSalvar wins and skips the configuration lookup. Without it, the file is
    ''' written only when configuration enables local saving and gives a non-empty folder. The
    ''' message filled by GravaArquivo is not read afterwards.
    ''' </summary>
    Sub GravaArquivoXmlLocal(ByVal ArquivoXML As XmlDocument, ByVal LcChave As String,
                             Optional ByVal PorNumero As Boolean = False, Optional ByVal Log As Boolean = False,
                             Optional ByVal Entrada As Boolean = False,
                             Optional ByVal CaminhoSalvar As String = "")

        Dim Mensagem As String = ""

        If CaminhoSalvar.Length > 0 Then
            ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, CaminhoSalvar, PorNumero, Log, Entrada,
                                            ChaveAcesso, Mensagem)
            Exit Sub
        End If
        Dim ObjDados As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim Lista As List(Of Configuracao) = ObjDados.RecuperaConfiguracao
        If Lista.Count > 0 Then
            If Lista(0).GravaArquivoXmlLocal = True AndAlso Lista(0).LocalArquivoXML.Length > 0 Then
                ControlaArquivoXML.GravaArquivo(ArquivoXML, LcChave, Lista(0).LocalArquivoXML, PorNumero, Log, Entrada,
                                               ChaveAcesso, Mensagem)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the configured XML folder, or an empty string when saving is disabled, the path is
    ''' empty, no configuration row exists, or the lookup throws.
    ''' </summary>
    Private Function Recupera_Local_Arquivo_Xml() As String

        Dim retorno As String = ""

        Try
            Dim ObjDados As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Lista As List(Of Configuracao) = ObjDados.RecuperaConfiguracao
            If Lista.Count > 0 Then
                If Lista(0).GravaArquivoXmlLocal = True AndAlso Lista(0).LocalArquivoXML.Length > 0 Then
                    retorno = Lista(0).LocalArquivoXML
                End If
            End If
        Catch ex As Exception

        End Try

        Return retorno
    End Function

    ''' <summary>
    ''' Generator errors surface through the same event and property as transmission errors. This
    ''' handler does not stop the current pipeline.
    ''' </summary>
    Private Sub ClGeraArquivoXml_ErroOcorrido(Descricao As String) Handles ClGeraArquivoXml.ErroOcorrido
        RaiseEvent onErro_Transmissao(Descricao)
        Erro = Descricao
    End Sub

    ''' <summary>
    ''' Keeps the stored key in step with the generator, so saves named by ChaveAcesso use the
    ''' freshly generated key.
    ''' </summary>
    Private Sub ClGeraArquivoXml_Chave_Acesso(Chave As String) Handles ClGeraArquivoXml.Chave_Acesso
        ChaveAcesso = Chave
        RaiseEvent onChaveAcesso(Chave)
    End Sub

    Private Sub ClGeraArquivoXml_QrCode(Qrcode As String) Handles ClGeraArquivoXml.QrCode
        _QrCode = Qrcode
        RaiseEvent onQrCode(Qrcode)
    End Sub

    ''' <summary>
    ''' Holds the latest error message from any Catch block or generator error. Successful calls
    ''' leave it unchanged.
    ''' </summary>
    Public Property Erro As String


End Class
