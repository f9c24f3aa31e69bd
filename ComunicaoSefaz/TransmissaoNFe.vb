Imports BeltaRex.ADO
Imports System.Xml
Imports BeltaRex.Variaveis
Imports BeltaRex.Percistencia

Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net.Security
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Net
Imports BeltaRex.Utilitarios
Imports WsManifesto = ComunicaoSefaz.WsManifesto
Imports WsStatusSefaz = ComunicaoSefaz.WsStatusSefaz
Imports BeltaRex
Imports DecisaoControleErros
Imports System.Web.Services.Protocols
Imports System.Net.Http
Imports AcessoDados
Imports AcessoDados.Utilitarios
Imports ComunicaoSefaz.TransmissaoNFe


Public Class TransmissaoNFe


    Public Event onResposta_TransmissaoNFe(CodigoSefaz As String, ProtocoloNFE As String, ChaveAcesso As String, Motivo As String, QrCode As String, DataAutorizacao As String)
    Public Event onChaveAcesso_TransmissaoNFe(Chave As String)
    Public Event onProtocolo_TransmissaoNFe(Protocolo As String)
    Public Event onQrCode_TransmissaoNFe(Qrcode As String)
    Public Event onErro_TransmissaoNFe(Descricao As String)

    Public Event onErro_Transmissao(Descricao As String)
    Public Event onRespostaSefaz(CodigoSefaz As String, ProtocoloNFE As String, ChaveAcesso As String, Motivo As String, QrCode As String, DataAutorizacao As String)

    Public Event onChaveAcesso(Chave As String)
    Public Event onProtocolo(Protocolo As String)
    Public Event onQrCode(Qrcode As String)


    Public Event onOperacao(descricao As String)

    Public Property AmbienteNFe As Integer = 0
    Public Property Local_Armazenamento As String = ""

    Public Property Local_Armazenamento_Chave As String = ""

    'Classe a ser responsável por gerar o arquivo xml que vai ser transmitido para o SEFAZ
    Private WithEvents ClGeraManifestoXml As GerarXML_Recepcao_NF_Entrada_Chave
    Private WithEvents ClGeraArquivoXml As GerarXML_NFe
    Private ChaveAcesso As String = ""
    'Armazena os cookies retonado pelo SEFAZ, para serem anexados a todas as transmissão apos o Status Servico
    Private ReadOnly cookies As New System.Net.CookieContainer

    Private _QrCode As String = ("")

#Region "Variaveis a serem utilizadas"
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String
#End Region



    Public Sub New(ByVal NomeProjeto As String, ByVal Sistema_Implementado As String, Optional ByVal _Sigla As String = "")

        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If


#Region "Recupera informações"
        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
#End Region

        Declaracoes.GlSigla = _Sigla

        Call Recupera_Configuracao()
        Call Recupera_Dados_Emitente()

        Declaracoes.Ambiente = AmbienteNFe

    End Sub
    ''' <summary>
    ''' Verifica se o SEFAZ esta em OPERACAO
    ''' </summary>
    ''' <param name="Modelo">Modelo do Arquivo a ser verificado"55" para NFe e "65" para NFCe</param>
    ''' <param name="EmContigencia">Caso esteja em contingencia verificar o Status na contingencia</param>
    ''' <returns>Retorna True, caso esteja Em Operacao</returns>
    Public Function Status_Sefaz(Optional Modelo As String = "55", Optional EmContigencia As Boolean = False) As Boolean
        Status_Sefaz = False
        Try

            ClGeraArquivoXml = New GerarXML_NFe

            Dim AdoWs As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim Homologacao As Boolean = False
            Dim ListaWs As New List(Of WebService)
            Dim EnderecoWebService As String = ("")
            'Programado para recuperar apenas o 1º Emitente, para futura implementação usar metodo de choice
            If Declaracoes.ListaEmitente Is Nothing OrElse Declaracoes.ListaEmitente.Count = 0 Then
                Declaracoes.ListaEmitente = Variaveis.Recupera_Emitente
            End If

            'Teste se foi possivel Recuperar os dados do Emitente
            If Declaracoes.ListaEmitente Is Nothing OrElse Declaracoes.ListaEmitente.Count = 0 Then
                Throw New Exception("Não foi possivel recuperar os dados do Emitente da NFe, confira o cadastro de empresa")
            End If
            'Defino se sera em homologacao ou produção 1 - Produção  2 - Homologação
            Homologacao = True

            'Recupera se o Status do SEFAZ esta em operação
            'Teste se a Internet esta disponivel
            If InternetConectada() = False Then
                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If
            Declaracoes.Ambiente = AmbienteNFe
            Homologacao = (AmbienteNFe = 1)

            'Recupera o WebService a ser utilizado 
            If EmContigencia = False Then
                ListaWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), EmContigencia, TipoServico.StatusNFe)

            Else
                ListaWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), EmContigencia, TipoServico.StatusNFeContigencia)
            End If


            'Verifica se foi recupeado o WebService a ser cosultado
            If ListaWs.Count = 0 Then
                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If
            EnderecoWebService = ListaWs(0).Endereco
            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Vamos Verificar se o Certificado é valido
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            '#######################################################################
            '############ INICIO DO PREENCHIMENTO DO DADOS PELO EMITENTE ############
            '#######################################################################
            Dim Cert As X509Certificate2 = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")


            If Cert Is Nothing OrElse Cert.SerialNumber Is Nothing Then
                Throw New Exception($"Não foi encontrado um certificado válido para o CNPJ {Declaracoes.ListaEmitente(0).CNPJ}")
            End If

            'Vinculo a class com o Certificado
            AtivaCertificado(Certificado_Digital)

            'Gerar o XML do Status Servico 
            Dim doc As New XmlDocument
            Dim XmlString As String = ClGeraArquivoXml.Gerar_XML_Status_Servico(Declaracoes.Ambiente)
            doc.LoadXml(XmlString)

            'Ajusta a seguranca do Net
            SetaSegurancaNet()
            'Envelopa o Xml 
            Dim xmlStr As String = Envelopar_ConsultarStatus(XmlString)

            'transmite o Xml Selecionado
            Dim Retorno As XmlDocument = Transmite_SEFAZ(xmlStr, EnderecoWebService, "https://nfe.fazenda.mg.gov.br/nfe2/services/NFeStatusServico4", Cert)

            If Retorno.InnerText.ToUpper.Contains("em opera".ToUpper) Then
                Status_Sefaz = True
            End If

        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "SefazemOperacao")

            GravaArquivErroLocal($"Erro:{ex.Message}{vbCrLf}Caminho:{ex.StackTrace} ", "ConsultaStatus", False, True, "NFe")

            RaiseEvent onErro_TransmissaoNFe(ex.Message)
            Declaracoes.Erro = ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Transmite a NFCe para o SEFAZ
    ''' </summary>
    ''' <param name="NumeroNFe">Quando em contigencia sera passado para a Impressao DANFCe</param>
    ''' <param name="ArquivoXML">Arquivo Xml a ser transmitido</param>
    Public Function Transmitir(ByVal NumeroNFe As String, ByVal ArquivoXML As String, ByVal EmContigencia As Boolean) As Percistencia.respostaSefaz

        Dim Retorno_Sefaz As New Percistencia.respostaSefaz

        Dim ClArquivoXML As New ControlaArquivoXML

        Try
            If Declaracoes.ListaEmitente Is Nothing OrElse Declaracoes.ListaEmitente.Count = 0 Then
                Declaracoes.ListaEmitente = New DAOEmitente(AcessoDados.Utilitarios.NomeProjeto, AcessoDados.Utilitarios.SistemaImplementado).RecuperaDadosEmitente("", "")
            End If

            Dim AdoWs As New AdoWebService(AcessoDados.Utilitarios.NomeProjeto, AcessoDados.Utilitarios.SistemaImplementado, "")

            Dim Homologacao As Boolean = False
            Dim EnderecoWebService As String = ""
            Dim RegWs As New List(Of WebService)

            Homologacao = (AmbienteNFe = 1)

            'Teste se a Internet esta disponivel
            If InternetConectada() = False Then
                Utilitarios.Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", NumeroNFe, ChaveAcesso, "NFCe")

                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If

            'Recupera o WebService a ser utilizado 
            If EmContigencia = False Then
                RegWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), EmContigencia, TipoServico.TransmitirNFe)

            Else
                RegWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), EmContigencia, TipoServico.TransmitirNFeContigencia)
            End If


            'Verifica se foi recupeado o WebService a ser cosultado
            If RegWs.Count = 0 Then
                Utilitarios.Grava_Log_Resposta("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ", NumeroNFe, ChaveAcesso, "NFCe")

                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If
            EnderecoWebService = RegWs(0).Endereco
            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Recupera e Seta o Certificado a ser utilizado
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Cert As X509Certificate2 = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")

            'Vinculo a class com o Certificado
            AtivaCertificado(Certificado_Digital)

            'Gerar o XML do Status Servico 
            Dim doc As New XmlDocument
            doc.LoadXml(ArquivoXML)

            'Salva a o arquivo XML Nao Assinado
            GravaArquivoXmlLocal(doc, NumeroNFe + "-Nao_Assinado", ChaveAcesso, True)


            'Assina o arquivo XML da Consulta
            Dim xmlASS As XmlDocument = Certificado_Digital.Assinar(Cert, doc, "infNFe")


            'Salva o arquivo Xml Assinado
            GravaArquivoXmlLocal(xmlASS, NumeroNFe + "-Assinado", ChaveAcesso, True)

            'Valida o arquivo conforme Xsd do SEFAZ
            Dim retorno As String = ClArquivoXML.ValidaArquivoXML(xmlASS)
            If retorno.Trim.Length = 0 Then
                retorno = "Xml gerado com sucesso, nenhum erro encontrado"
            Else
                GravaArquivoErroLocal(retorno, NumeroNFe + "-ErroValidacaoLocal", True)
                'Grava em banco de dados para futura consulta do arquivo XML
                Utilitarios.Grava_Log_Resposta(retorno, NumeroNFe, ChaveAcesso, "NFe")

                Throw New Exception(retorno)
            End If

            'Salva o arquivo Xml no lote, converte para NFeProc
            GravaArquivoXmlLocal(xmlASS, NumeroNFe + "-Validado", ChaveAcesso, True)

            Dim XMlLote As XmlDocument = ClArquivoXML.GerarLoteNfe(xmlASS)

            'Salva o arquivo Xml no lote, converte para NFeProc
            GravaArquivoXmlLocal(XMlLote, NumeroNFe + "-Lote", ChaveAcesso, True)

            'Ajusta a seguranca do Net
            SetaSegurancaNet()
            'Envelopa o Xml 
            Dim xmlStr As String = Envelopar_Transmissao(XMlLote.InnerXml)


            'transmite o Xml Selecionado
            Dim retornoXml As XmlDocument = Transmite_SEFAZ(xmlStr, EnderecoWebService, "http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4", Cert)

            Dim _Status_Retorno As String = ""
            Dim _Descricao_Retorno As String = ""
            Dim _Chave_Acesso As String = ""
            If retornoXml.InnerText.Contains("Unable to handle request") AndAlso EmContigencia Then
                Retorno_Sefaz.Codigo = 999
                Retorno_Sefaz.Descricao = "Contigencia SVC-AN não habilitada"
            Else


                'Processa o Retorno recuperado pelo Sefaz
                Dim Com_Erro As Boolean = Processa_Retorno_Emissao(retornoXml, xmlASS, NumeroNFe, _Status_Retorno, _Descricao_Retorno, _Chave_Acesso)
                Retorno_Sefaz.NomeArquivoXml = ""
                If Com_Erro Then
                    Dim _Mes_Emissao As String = UtilNFe.MesDaChaveAcesso(ChaveAcesso)

                    If _Mes_Emissao.Length = 0 Then
                        _Mes_Emissao = Format(Date.Now, "dd/MM/yyyy")
                    End If

                    Dim _NomeArquivos = UtilNFe.Get_Caminho_NFe_Completo(TipoServico.TransmitirNFe, ChaveAcesso, _Mes_Emissao, NumeroNFe, 0, False, _Chave_Acesso)
                    Retorno_Sefaz.NomeArquivoXml = _NomeArquivos.Item2
                    Retorno_Sefaz.NomeArquivoXmlChave = _NomeArquivos.Item1

                    'Grava o arquivo XML em uma segunda pasta
                    GravaArquivoXmlLocal(xmlASS, _NomeArquivos.Item2, ChaveAcesso, False)

                    'Grava o arquivo XML em uma segunda pasta
                    GravaArquivoXmlLocal(xmlASS, Retorno_Sefaz.NomeArquivoXmlChave, ChaveAcesso, False)

                    If SistemaImplementado.ToUpper <> "SELVINIX" Then

                        'Grava o arquivo Procesado em banco de dados
                        Call Grava_XML_Base_Dados(xmlASS, NumeroNFe, ChaveAcesso, TipoServico.TransmitirNFe, 0, TipoServico.TransmitirNFe)
                    End If

                    'Nota Processada com sucesso
                    Retorno_Sefaz.Tipo = 1

                Else
                    'Nota Denegada ou não processada, houve algum erro.
                    Retorno_Sefaz.Tipo = 5

                End If

                Retorno_Sefaz.Codigo = _Status_Retorno
                Retorno_Sefaz.Descricao = _Descricao_Retorno

            End If

        Catch ex As Exception

            GravaArquivErroLocal(ex.Message, NumeroNFe, False, True, "NFe")

            If ex.Message.Contains("Unable to handle request") OrElse ex.Message.Contains("O nome remoto não pôde ser resolvido:") Then
                If EmContigencia Then
                    Retorno_Sefaz.Codigo = 999
                    Retorno_Sefaz.Descricao = "Contigencia SVC-AN não habilitada"

                    Throw New Exception($"Contigencia SVC-AN não habilitada{vbCrLf}{ex.Message}")
                End If
            End If


            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", "Resposta Invalida SEFAZ:" + ex.Message, "", "TransmitirNFCe")

            RaiseEvent onErro_TransmissaoNFe(ex.Message)
            Declaracoes.Erro = ex.Message
            Retorno_Sefaz.Codigo = 0
            Retorno_Sefaz.Descricao = ex.Message
            Retorno_Sefaz.Protocolo = ""
            Retorno_Sefaz.Tipo = 5

            Throw New Exception(ex.Message)
        End Try

        Return Retorno_Sefaz

    End Function


    Public Function Consultar(ByVal Chave As String, ByVal ArquivoXml As String, ByVal EmContigencia As Boolean) As Percistencia.respostaSefaz

        Dim Retorno_Sefaz As New Percistencia.respostaSefaz

        Try
            Dim ClArquivoXml As New ControlaArquivoXML
            Dim AdoWs As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim Homologacao As Boolean = False
            Dim ListaWs As New List(Of WebService)
            Dim EnderecoWebService As String = ("")

            Homologacao = (AmbienteNFe = 1)

            'Teste se a Internet esta disponivel
            If InternetConectada() = False Then
                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If
            If Declaracoes.ListaEmitente Is Nothing OrElse Declaracoes.ListaEmitente.Count = 0 Then
                Declaracoes.ListaEmitente = New DAOEmitente(AcessoDados.Utilitarios.NomeProjeto, AcessoDados.Utilitarios.SistemaImplementado).RecuperaDadosEmitente("", "")
            End If

            'Recupera o WebService a ser utilizado 
            If EmContigencia = False Then
                ListaWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), EmContigencia, TipoServico.ConsultarNFe)
            Else
                ListaWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), EmContigencia, TipoServico.ConsuntaPrococoloContigencia)
            End If
            'Verifica se foi recupeado o WebService a ser consultado
            If ListaWs.Count = 0 Then
                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If

            EnderecoWebService = ListaWs(0).Endereco

            If ArquivoXml.Length = 0 Then
                'Gerar o XML do Status Servico 
                ClGeraArquivoXml = New GerarXML_NFe
                'Gera o XML de Consulta da NFe 
                ArquivoXml = ClGeraArquivoXml.Gera_Xml_Consulta(Chave)
            End If

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Vamos Verificar se o Certificado é valido
            '#######################################################################
            '############ INICIO DO PREENCHIMENTO DO DADOS PELO EMITENTE ############
            '#######################################################################
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Cert As X509Certificate2 = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")

            'Vinculo a class com o Certificado
            AtivaCertificado(Certificado_Digital)

            'Gerar o XML do Status Servico 
            Dim doc As New XmlDocument
            'Gera o XML de Consulta da NFe 
            doc.LoadXml(ArquivoXml)

            'Envelopa o XML para ser assinado
            Dim docNaoAssinado As XmlDocument = doc

            'Validar o arquivo XML da Consulta antes de Assinar a msg
            Dim retorno As String = ClArquivoXml.ValidaArquivoXML(docNaoAssinado, TipoServico.ConsultarNFe)

            If retorno.Trim.Length = 0 Then
                retorno = "Xml gerado com sucesso, nenhum erro encontrado"
            Else
                GravaArquivoErroLocal(retorno, Chave + "-ErroValidacao", False, True, False, "", "NFe")
            End If


            GravaArquivoXmlLocal(doc, "Consulta NFe" + Chave, Chave, True)


            'envelopa o XML e o transmite por webservice
            Dim LcEnvelope As String = Envelopar_Consulta(ArquivoXml, Cert)

            Dim enderecoReplace As String = ""
            Dim idx As Integer = EnderecoWebService.LastIndexOf("/")

            enderecoReplace = EnderecoWebService.Substring(0, idx + 1) & "NFeConsultaProtocolo4"
            'transmite o Xml Selecionado
            Dim retornoXml As XmlDocument = Transmite_SEFAZ(LcEnvelope, EnderecoWebService, enderecoReplace, Cert)
            'Processa o Retorno recuperado pelo Sefaz
            Retorno_Sefaz = Processa_Retorno_Consulta(retornoXml)

            Retorno_Sefaz.Retorno = retornoXml.InnerXml
        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "SefazemOperacao")

            GravaArquivErroLocal(ex.Message, "ConsultaNFe", False, True, "NFe")

            RaiseEvent onErro_TransmissaoNFe(ex.Message)
            Declaracoes.Erro = ex.Message

            Retorno_Sefaz.Codigo = "999"
            Retorno_Sefaz.Descricao = Declaracoes.Erro
            Retorno_Sefaz.NomeArquivoXml = ""
            Retorno_Sefaz.Tipo = 5

        End Try


        Return Retorno_Sefaz

    End Function
    ''' <summary>
    ''' Transmite a NFCe para o SEFAZ
    ''' </summary>
    ''' <param name="ArquivoXML">Arquivo Xml a ser transmitido</param>
    Public Function Cancelar(ByVal NumeroNFe As String, ByVal ArquivoXML As String, ByVal EmContigencia As Boolean) As Percistencia.respostaSefaz

        Dim RetornoSefaz As New Percistencia.respostaSefaz


        Dim ClArquivoXML As New ControlaArquivoXML

        Try

            Dim AdoWs As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")

            Dim Homologacao As Boolean = False
            Dim LcEnderecoWebService As String = ""
            Dim RegWs As New List(Of WebService)

            Homologacao = (AmbienteNFe = 1)

            'Teste se a Internet esta disponivel
            If InternetConectada() = False Then
                Utilitarios.Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", NumeroNFe, "", "NFCe")

                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If

            If EmContigencia = False Then
                RegWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), EmContigencia, TipoServico.CancelarNFe)

            Else
                RegWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), EmContigencia, TipoServico.CancelarNFeContigencia)
            End If

            'Verifica se foi recupeado o WebService a ser cosultado
            If RegWs.Count = 0 Then
                Utilitarios.Grava_Log_Resposta("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ", NumeroNFe, "", "NFCe")

                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If
            LcEnderecoWebService = RegWs(0).Endereco.Replace(vbTab, "").Replace(vbCrLf, "").Replace("&", "").Trim

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Recupera e Seta o Certificado a ser utilizado
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Cert As X509Certificate2 = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")

            'Vinculo a class com o Certificado
            AtivaCertificado(Certificado_Digital)

            'Gerar o XML do Status Servico 
            Dim doc As New XmlDocument
            doc.LoadXml(ArquivoXML)

            'Salva a o arquivo XML Nao Assinado
            GravaArquivoXmlLocal(doc, "Canc-" + NumeroNFe + "-Nao_Assinado", ChaveAcesso, True)

            'Assina o arquivo XML da Consulta
            Dim xmlAss As XmlDocument = Certificado_Digital.Assinar(Cert, doc, "infEvento")
            xmlAss = Ajusta_XML_Cancelamento(xmlAss)

            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(xmlAss, "Canc-" + NumeroNFe + "-Assinado", ChaveAcesso, True)

            'Valida o arquivo conforme Xsd do SEFAZ
            Dim retorno As String = ClArquivoXML.ValidaArquivoXMLCancelamento(xmlAss)
            'Removido Validacao do Cancelamento da NFCe
            retorno = ""

            If retorno.Trim.Length = 0 Then
                retorno = "Xml gerado com sucesso, nenhum erro encontrado"
            Else
                GravaArquivoErroLocal(retorno, "Canc-" + NumeroNFe + "-ErroValidacao", False, True, False, "", "NFe")
                'Grava em banco de dados para futura consulta do arquivo XML
                Utilitarios.Grava_Log_Resposta(retorno, "Canc-" + NumeroNFe, ChaveAcesso, "NFe")

                Throw New Exception(retorno)
            End If

            'Salva o arquivo Xml no lote, converte para NFeProc
            GravaArquivoXmlLocal(xmlAss, "Canc-" + NumeroNFe + "-Validado", ChaveAcesso, True)


            Dim XMlLote As XmlDocument = xmlAss

            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(XMlLote, "Canc-" + NumeroNFe + "-Lote", ChaveAcesso, True)

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Envelopa o Xml 
            Dim xmlStr As String = Envelopar_Cancelamento(xmlAss.InnerXml)

            Dim LcEnderecoReplace As String = ""

            Dim idx As Integer = LcEnderecoWebService.LastIndexOf("/")

            LcEnderecoReplace = LcEnderecoWebService.Substring(0, idx + 1) & "NFeRecepcaoEvento4"

            'transmite o Xml Selecionado
            Dim retornoXml As XmlDocument = Transmite_SEFAZ(xmlStr, LcEnderecoWebService, LcEnderecoReplace, Cert)

            Dim _Codigo_Retorno As String = ""
            Dim _Descricao_Retorno As String = ""

            'Processa o Retorno recuperado pelo Sefaz
            Dim Com_Erro As Boolean = Processa_Retorno_Cancelamento(retornoXml, xmlAss, _Codigo_Retorno, _Descricao_Retorno)

            RetornoSefaz.NomeArquivoXml = ""
            If Com_Erro Then
                Dim _NomeArquivos As String = "Canc-" + NumeroNFe + "-procNFe"

                'Grava o arquivo XML em uma segunda pasta, CAso esteja configurado para gerar nesta Parta
                GravaArquivoXmlLocal(xmlAss, _NomeArquivos, ChaveAcesso, False)

                'Grava o arquivo XML em uma segunda pasta
                GravaCopiaCancelamentoEnviados(xmlAss, ChaveAcesso)

                'Grava o arquivo Procesado em banco de dados
                Call Grava_XML_Base_Dados(xmlAss, "Canc-" + NumeroNFe, ChaveAcesso, TipoServico.CancelarNFe, 0, TipoServico.CancelarNFe)

                'Nota Processada com sucesso
                RetornoSefaz.Tipo = 1

            Else

                'Nota Denegada ou não processada, houve algum erro.
                RetornoSefaz.Tipo = 5

            End If

            RetornoSefaz.Codigo = _Codigo_Retorno
            RetornoSefaz.Descricao = _Descricao_Retorno


        Catch ex As Exception

            GravaArquivErroLocal(ex.Message, NumeroNFe, False, True, "NFe")


            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "TransmitirNFCe")

            RaiseEvent onErro_TransmissaoNFe(ex.Message)
            Declaracoes.Erro = ex.Message
            RetornoSefaz.Codigo = 0
            RetornoSefaz.Descricao = ex.Message
            RetornoSefaz.Tipo = 5

        End Try


        Return RetornoSefaz

    End Function
    ''' <summary>
    ''' Inutiliza o Intervalo de Notas Informadas
    ''' </summary>
    ''' <param name="NumeroNFe"></param>
    ''' <param name="ArquivoXML"></param>
    ''' <returns></returns>
    Public Function Inutilizar(ByVal NumeroNFe As String, ByVal ArquivoXML As String) As Percistencia.respostaSefaz

        Dim RetornoSefaz As New Percistencia.respostaSefaz

        Dim ClArquivoXML As New ControlaArquivoXML

        Try
            Dim AdoWs As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim Homologacao As Boolean = False
            Dim EnderecoWebService As String = ("")
            Homologacao = (AmbienteNFe = 1)

            'Teste se a Internet esta disponivel
            If InternetConectada() = False Then
                Utilitarios.Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", NumeroNFe, ChaveAcesso, "NFCe")

                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If

            'Recupera o WebService a ser utilizado 
            Dim RegWs As List(Of WebService) = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), False, TipoServico.InutilizarNumeroNFe)


            'Verifica se foi recupeado o WebService a ser cosultado
            If RegWs.Count = 0 Then
                Utilitarios.Grava_Log_Resposta("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ", NumeroNFe, ChaveAcesso, "NFCe")

                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If
            EnderecoWebService = RegWs(0).Endereco
            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Recupera e Seta o Certificado a ser utilizado
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Cert As X509Certificate2 = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")

            'Vinculo a class com o Certificado
            AtivaCertificado(Certificado_Digital)

            'Gerar o XML do Status Servico 
            Dim doc As New XmlDocument
            doc.LoadXml(ArquivoXML)

            'Salva a o arquivo XML Nao Assinado
            GravaArquivoXmlLocal(doc, "Inut-" + NumeroNFe + "-Nao_Assinado", ChaveAcesso, True)

            'Assina o arquivo XML da Consulta
            Dim xmlAss As XmlDocument = Certificado_Digital.Assinar(Cert, doc, "infInut")

            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(xmlAss, "Inut-" + NumeroNFe + "-Assinado", ChaveAcesso, True)

            'Valida o arquivo conforme Xsd do SEFAZ
            Dim retorno As String = ClArquivoXML.ValidaArquivoXMLInutilizacao(xmlAss)
            If retorno.Trim.Length = 0 Then
                retorno = "Xml gerado com sucesso, nenhum erro encontrado"
            Else
                GravaArquivoErroLocal(retorno, "Inut-" + NumeroNFe + "-ErroValidacao", False, True, False, "", "NFe")
                'Grava em banco de dados para futura consulta do arquivo XML
                Utilitarios.Grava_Log_Resposta(retorno, "Inut-" + NumeroNFe, ChaveAcesso, "NFe")

                Throw New Exception(retorno)
            End If


            'Salva o arquivo Xml no lote, converte para NFeProc
            Dim XMlLote As XmlDocument = xmlAss

            GravaArquivoXmlLocal(xmlAss, "Inut-" + NumeroNFe + "-Validado", ChaveAcesso, True)

            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(XMlLote, "Inut-" + NumeroNFe + "-Lote", ChaveAcesso, True)

            'Recupera o certificado a ser utilizado
            AtivaCertificado(Certificado_Digital)

            'Envelopa o Xml 
            Dim xmlStr As String = Envelopar_Inutilizacao(xmlAss.InnerXml)

            Dim docEnvelopado As New XmlDocument
            docEnvelopado.LoadXml(xmlStr)
            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(docEnvelopado, "Inut-" + NumeroNFe + "-Envelopado", ChaveAcesso, True)

            Dim enderecoReplace As String = ""
            Dim idx As Integer = EnderecoWebService.LastIndexOf("/")

            enderecoReplace = EnderecoWebService.Substring(0, idx + 1) & "NFeInutilizacao4"

            'transmite o Xml Selecionado
            Dim retornoXml As XmlDocument = Transmite_SEFAZ(xmlStr, EnderecoWebService, enderecoReplace, Cert)

            Dim _Codigo_Retorno As String = ""
            Dim _Descricao_Retorno As String = ""
            Dim _Protocolo_Retorno As String = ""

            'Processa o Retorno recuperado pelo Sefaz
            Dim Com_Erro As Boolean = Processa_Retorno_Inutilizacao(retornoXml, xmlAss, _Codigo_Retorno, _Descricao_Retorno, _Protocolo_Retorno)

            RetornoSefaz.NomeArquivoXml = ""
            If Com_Erro Then

                'Grava o arquivo XML em uma segunda pasta, Caso esteja configurado para gerar nesta Parte
                GravaArquivoXmlLocal(xmlAss, "Inut-" + NumeroNFe + "-procInutNFe", ChaveAcesso, False)

                'Grava o arquivo XML em uma segunda pasta
                GravaCopiaInutilizacaoEnviados(xmlAss, NumeroNFe)

                'Grava o arquivo Procesado em banco de dados
                Call Grava_XML_Base_Dados(xmlAss, "Inut-" + NumeroNFe, ChaveAcesso, TipoServico.TransmitirNFe, 0, TipoServico.TransmitirNFe)

                'Nota Processada com sucesso
                RetornoSefaz.Tipo = 1
            Else

                'Nota Denegada ou não processada, houve algum erro.
                RetornoSefaz.Tipo = 5
            End If

            RetornoSefaz.Codigo = _Codigo_Retorno
            RetornoSefaz.Descricao = _Descricao_Retorno
            RetornoSefaz.Protocolo = _Protocolo_Retorno

        Catch ex As Exception
            GravaArquivErroLocal(ex.Message, NumeroNFe, False, True, "NFe")

            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "InutilizaNFe")

            RaiseEvent onErro_TransmissaoNFe(ex.Message)
            Declaracoes.Erro = ex.Message
            RetornoSefaz.Codigo = 0
            RetornoSefaz.Descricao = ex.Message
            RetornoSefaz.Tipo = 5

        End Try


        Return RetornoSefaz

    End Function
    ''' <summary>
    ''' Confirma a Operacao das NFe Processadas
    ''' </summary>
    ''' <param name="Chave_Acesso"></param>
    ''' <returns></returns>
    Public Function Manifesto_Gerais(ByVal Chave_Acesso As String, CodigoManifesto As String, DescricaoManifesto As String) As Boolean

        Dim Retorno_Manifesto As Boolean = False

        Try
            Dim AdoWs As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim Homologacao As Boolean = False
            Dim EnderecoWebService As String = ""
            Dim RegWs As New List(Of WebService)


            Homologacao = (AmbienteNFe = 1)

            'Recupera o WebService a ser utilizado 
            RegWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), False, TipoServico.ManifestoNFe)

            'Verifica se foi recupeado o WebService a ser consultado
            If RegWs.Count = 0 Then
                Utilitarios.Grava_Log_Resposta("Não foi encontrado o Endereço do WebService para Manifestar a Chave", "", ChaveAcesso, "NFCe")

                Throw New Exception("Não foi encontrado o Endereço do WebService para a Manifestação da Chave de Acesso")

            End If
            EnderecoWebService = RegWs(0).Endereco

            'Gerador do XML a ser transmitido
            ClGeraManifestoXml = New GerarXML_Recepcao_NF_Entrada_Chave

            Dim XMLMandar As String = ClGeraManifestoXml.GerarXMLManifesto(Chave_Acesso, CodigoManifesto, DescricaoManifesto, "", AmbienteNFe)

            'document root
            Dim documentNotDoBatch As New XmlDocument

            Dim servEvento As New WsManifesto.NFeRecepcaoEvento4
            servEvento.Url = EnderecoWebService

            documentNotDoBatch.LoadXml(XMLMandar)

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Recupera o certificado a ser utilizado
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Cert As X509Certificate2 = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")


            AtivaCertificado(Certificado_Digital)

            'Gravar arquivo sem Assinar
            GravaArquivoXmlLocal(documentNotDoBatch, "Manifesto-" + CodigoManifesto + "-Nao_Assinado", Chave_Acesso, True)

            'Assina o arquivo Com Certificado do Proprio Emissor
            Dim ArquivoXmlManifestoAssinado As XmlDocument = Certificado_Digital.Assinar(Cert, documentNotDoBatch, "infEvento")

            'Gravar arquivo Assinado
            GravaArquivoXmlLocal(ArquivoXmlManifestoAssinado, "Manifesto-" + CodigoManifesto + "-Assinado", Chave_Acesso, True)


            'Pegar novamente o documento do retorno da funcao acima
            XMLMandar = ArquivoXmlManifestoAssinado.InnerXml
            XMLMandar = XMLMandar.Replace("</evento>", "")
            XMLMandar = XMLMandar.Replace("</envEvento>", "</evento></envEvento>")

            GravaArquivoXmlLocal(ArquivoXmlManifestoAssinado, "Manifesto-" + CodigoManifesto + "-Alterado", Chave_Acesso, True)

            'Retornar o documento não assinado
            documentNotDoBatch = New XmlDocument()
            documentNotDoBatch.LoadXml(XMLMandar)

            servEvento.Timeout = SetaTempoWebService()

            servEvento.ClientCertificates.Add(Cert)

            Dim retorno = servEvento.nfeRecepcaoEventoNF(documentNotDoBatch)

            Dim retNFeRecepcao As New XmlDocument()

            'Processa o Retorno recuperado pelo Sefaz
            Dim Com_Erro As Boolean = Processa_Retorno_Manifesto_Geral(retorno)

            If Com_Erro Then
                Retorno_Manifesto = True
            End If

        Catch ex As Exception
            Throw
        End Try

        Return Retorno_Manifesto


    End Function


    Private Function Processa_Retorno_Manifesto_Geral(Retorno As Object) As Boolean

        Dim nodeStatus As XmlNode() = Retorno(0)
        Dim Retorno_Manifesto As Boolean = False

        Dim ValidacaoRetornoMsg As New XmlDocument

        InStr(Retorno.innerxml.ToString(), "<retEvento")
        Dim LcRet As String = Retorno.innerxml

        LcRet = LcRet.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", "")


        LcRet = "<retDistDFeInt xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" versao=""1.01"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" +
                LcRet +
                "</retDistDFeInt>"
        ValidacaoRetornoMsg.LoadXml(LcRet)


        Dim tagEvento As XmlNodeList = ValidacaoRetornoMsg.GetElementsByTagName("infEvento")

        Dim CodigoStatus As String = ""
        Dim mensagem As String = ""
        Dim ProtocoloNFE As String = ""

        If tagEvento.Count = 0 Then
            tagEvento = ValidacaoRetornoMsg.GetElementsByTagName("retDistDFeInt")
        End If

        Dim NodeEvento As XmlNode

        For Each NodeEvento In tagEvento

            If NodeEvento("cStat") IsNot Nothing Then
                CodigoStatus = NodeEvento("cStat").InnerText
            End If
            If NodeEvento("xMotivo") IsNot Nothing Then
                mensagem = NodeEvento("xMotivo").InnerText
            End If
            If NodeEvento("nProt") IsNot Nothing Then
                ProtocoloNFE = NodeEvento("nProt").InnerText
            End If

        Next

        If CodigoStatus = 573 Or CodigoStatus = 135 Then
            Retorno_Manifesto = True
            RaiseEvent onResposta_TransmissaoNFe(CodigoStatus, ProtocoloNFE, ChaveAcesso, mensagem, "", "")
        Else
            Retorno_Manifesto = False
            RaiseEvent onResposta_TransmissaoNFe(CodigoStatus, "", "", mensagem, "", "")
        End If

        Return Retorno_Manifesto


    End Function

    Public Function Manifesto_Destinatario(ByVal NumeroEvento As Integer, ByVal Emissao As String, ByVal ChaveAcessoNFe As String, ByVal CodigoManifesto As String, Optional ByVal Justificativa As String = "") As Percistencia.respostaSefaz

        Dim RetornoManifesto As New Percistencia.respostaSefaz

        Dim ArquivoXML As String = ("")

        Dim ClArquivoXML As New ControlaArquivoXML
        Dim GerarXmlNfe As New GerarXML_NFe
        Dim NumeroNFe As String = ""

        Try
            Dim ChaveNFe As Variaveis.DadosChaveNFe = UtilNFe.Get_Dados_ChaveNFe(ChaveAcessoNFe)
            Dim ContigenciaNFCe As Boolean = UtilNFe.TipoEmissao(ChaveAcesso).ToUpper.Contains("Contingencia".ToUpper)

            Dim AdoWs As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim Homologacao As Boolean = False
            Dim EnderecoWebService As String = ("")
            Dim PartesManifesto() As String = CodigoManifesto.Split("–"c)

            If (ChaveNFe IsNot Nothing) AndAlso ChaveNFe.NumeroNFe IsNot Nothing Then
                NumeroNFe = ChaveNFe.NumeroNFe
            End If

            ArquivoXML = GerarXmlNfe.Gera_XML_Manifesto_Destinatario(ChaveAcessoNFe, PartesManifesto(0).Trim, PartesManifesto(1).Trim, Justificativa)

            Homologacao = (AmbienteNFe = 1)

            'Teste se a Internet esta disponivel
            If InternetConectada() = False Then
                Utilitarios.Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", NumeroNFe, ChaveAcesso, "NFCe")

                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If

            'Recupera o WebService a ser utilizado 
            Dim RegWs As New List(Of WebService)
            If Not ContigenciaNFCe Then
                RegWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), ContigenciaNFCe, TipoServico.ManifestoNFe)
            Else
                RegWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), ContigenciaNFCe, TipoServico.CartaCorrecaoContigencia)
            End If


            'Verifica se foi recupeado o WebService a ser cosultado
            If RegWs.Count = 0 Then
                Utilitarios.Grava_Log_Resposta("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ", NumeroNFe, ChaveAcesso, "NFCe")

                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If
            EnderecoWebService = RegWs(0).Endereco.Replace(vbTab, "").Replace(vbCrLf, "")

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Recupera e Seta o Certificado a ser utilizado
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Cert As X509Certificate2 = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")

            'Vinculo a class com o Certificado
            AtivaCertificado(Certificado_Digital)

            'Gerar o XML do Status Servico 
            Dim doc As New XmlDocument
            doc.LoadXml(ArquivoXML)

            'Salva a o arquivo XML Nao Assinado
            GravaArquivoXmlLocal(doc, "MF -" + CodigoManifesto + " - " + NumeroNFe + "-Nao_Assinado", ChaveAcesso, True)


            'Assina o arquivo XML da Consulta
            Dim xmlAss As XmlDocument = Certificado_Digital.Assinar(Cert, doc, "infEvento")
            xmlAss = Ajusta_XML_CartaCorrecaoNFCe(xmlAss)
            'Salva o arquivo Xml Assinado
            GravaArquivoXmlLocal(xmlAss, "MF -" + CodigoManifesto + " - " + NumeroNFe + "-Assinado", ChaveAcesso, True)

            'Salva o arquivo Xml no lote, converte para NFeProc
            GravaArquivoXmlLocal(xmlAss, "MF -" + CodigoManifesto + " - " + NumeroNFe + "-Validado", ChaveAcesso, True)

            'Salva o arquivo Xml no lote, converte para NFeProc
            Dim XMlLote As XmlDocument = xmlAss

            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(XMlLote, "MF -" + CodigoManifesto + " - " + NumeroNFe + "-Lote", ChaveAcesso, True)

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Envelopa o Xml 
            Dim xmlStr As String = Envelopar_Manifesto(XMlLote.InnerXml)

            Dim docEnvelopado As New XmlDocument
            docEnvelopado.LoadXml(xmlStr)
            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(docEnvelopado, "MF -" + CodigoManifesto + " - " + NumeroNFe + "-Envelopado", ChaveAcesso, True)


            Dim enderecoReplace As String = ""
            Dim idx As Integer = EnderecoWebService.LastIndexOf("/")

            enderecoReplace = EnderecoWebService.Substring(0, idx + 1) & "NFeRecepcaoEvento4"
            enderecoReplace = enderecoReplace.Replace("https", "http")
            'transmite o Xml Selecionado
            Dim retornoXml As XmlDocument = Transmite_SEFAZ(xmlStr, EnderecoWebService, enderecoReplace, Cert)

            Dim _Codigo_Retorno As String = ""
            Dim _Descricao_Retorno As String = ""

            'Processa o Retorno recuperado pelo Sefaz
            Dim Com_Erro As Boolean = Processa_Retorno_Manifesto(retornoXml, xmlAss, _Codigo_Retorno, _Descricao_Retorno)

            RetornoManifesto.NomeArquivoXml = ""
            If Com_Erro Then
                Dim _NomeArquivos = UtilNFe.Get_Caminho_NFe_Completo(TipoServico.ManifestoNFe, ChaveAcesso, Emissao, NumeroNFe, NumeroEvento, False, "")
                RetornoManifesto.NomeArquivoXml = _NomeArquivos.Item2
                RetornoManifesto.NomeArquivoXmlChave = _NomeArquivos.Item1

                'Grava o arquivo XML em uma segunda pasta
                GravaArquivoXmlLocal(xmlAss, _NomeArquivos.Item1, ChaveAcesso, False)

                'Grava o arquivo Procesado em banco de dados
                Call Grava_XML_Base_Dados(xmlAss, RetornoManifesto.NomeArquivoXmlChave, ChaveAcesso, TipoServico.TransmitirNFe, 0, TipoServico.TransmitirNFe)

                'Nota Processada com sucesso
                RetornoManifesto.Tipo = 1

            Else

                'Nota Denegada ou não processada, houve algum erro.
                RetornoManifesto.Tipo = 5

            End If

            RetornoManifesto.Codigo = _Codigo_Retorno
            RetornoManifesto.Descricao = _Descricao_Retorno

        Catch ex As Exception

            GravaArquivErroLocal(ex.Message, NumeroNFe, False, True, "NFe")

            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "CartaCorrecao")

            RaiseEvent onErro_TransmissaoNFe(ex.Message)
            Declaracoes.Erro = ex.Message
            RetornoManifesto.Codigo = 0
            RetornoManifesto.Descricao = ex.Message
            RetornoManifesto.Tipo = 5

        End Try

        Return RetornoManifesto



    End Function
    ''' <summary>
    ''' Envia para o SEFAZ a Carta de Correção da NFe
    ''' </summary>
    ''' <param name="NumeroNFe"></param>
    ''' <param name="ArquivoXML"></param>
    ''' <returns></returns>
    Public Function CartaCorrecao(ByVal NumeroNFe As String, ByVal ArquivoXML As String, ByVal NumeroEvento As Integer, ByVal CaminhoNFe As String, ByVal Emissao As String, ByVal ChaveAcessoNFe As String) As Percistencia.respostaSefaz

        Dim RetornoSefaz As New Percistencia.respostaSefaz

        Dim ClArquivoXML As New ControlaArquivoXML

        Try
            Dim ContigenciaNFCe As Boolean = UtilNFe.TipoEmissao(ChaveAcesso).ToUpper.Contains("Contingencia".ToUpper)

            Dim AdoWs As New AdoWebService(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")

            Dim Homologacao As Boolean = False
            Dim LcEnderecoWebService As String = ""

            Homologacao = (AmbienteNFe = 1)

            'Teste se a Internet esta disponivel
            If InternetConectada() = False Then
                Utilitarios.Grava_Log_Resposta("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente", NumeroNFe, ChaveAcesso, "NFCe")

                Throw New Exception("Internet não Conectada: Verifique a sua Conexão com a internet, e tente novamente")
            End If

            'Recupera o WebService a ser utilizado 

            Dim ListaWs As New List(Of WebService)
            If Not ContigenciaNFCe Then
                ListaWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), ContigenciaNFCe, TipoServico.CartaCorrecao)
            Else
                ListaWs = AdoWs.Lista(Declaracoes.ListaEmitente(0).Estado, Homologacao, IIf(Homologacao, False, True), ContigenciaNFCe, TipoServico.CartaCorrecaoContigencia)
            End If


            'Verifica se foi recupeado o WebService a ser cosultado
            If ListaWs.Count = 0 Then
                Utilitarios.Grava_Log_Resposta("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ", NumeroNFe, ChaveAcesso, "NFCe")

                Throw New Exception("Não foi encontrado o Endereço do WebService para verificação do Status do SEFAZ")
            End If
            LcEnderecoWebService = ListaWs(0).Endereco.Replace(vbTab, "").Replace(vbCrLf, "")

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Recupera e Seta o Certificado a ser utilizado
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim Cert As X509Certificate2 = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "")

            'Vinculo a class com o Certificado
            AtivaCertificado(Certificado_Digital)

            'Gerar o XML do Status Servico 
            Dim doc As New XmlDocument
            doc.LoadXml(ArquivoXML)

            'Salva a o arquivo XML Nao Assinado
            GravaArquivoXmlLocal(doc, "CC-" + NumeroNFe + "-Nao_Assinado", ChaveAcesso, True)


            'Assina o arquivo XML da Consulta
            Dim xmlAss As XmlDocument = Certificado_Digital.Assinar(Cert, doc, "infEvento")
            xmlAss = Ajusta_XML_CartaCorrecaoNFCe(xmlAss)
            'Salva o arquivo Xml Assinado
            GravaArquivoXmlLocal(xmlAss, "CC-" + NumeroNFe + "-Assinado", ChaveAcesso, True)

            'Valida o Arquivo Assinado
            Dim retorno As String = ClArquivoXML.ValidaArquivoXML(xmlAss, TipoServico.CartaCorrecao)
            If retorno.Trim.Length <> 0 Then
                GravaArquivoErroLocal(retorno, "CC-" + NumeroNFe + "-ErroValidacao", False, True, False, "", "NFe")
                'Grava em banco de dados para futura consulta do arquivo XML
                Utilitarios.Grava_Log_Resposta(retorno, "CC-" + NumeroNFe, ChaveAcesso, "NFe")

                Throw New Exception(retorno)
            End If

            'Salva o arquivo Xml Validado
            GravaArquivoXmlLocal(xmlAss, "CC-" + NumeroNFe + "-Validado", ChaveAcesso, True)

            'Salva o arquivo Xml no lote, converte para NFeProc
            Dim XMlLote As XmlDocument = xmlAss

            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(XMlLote, "CC-" + NumeroNFe + "-Lote", ChaveAcesso, True)

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            'Envelopa o Xml 
            Dim xmlStr As String = Envelopar_CartaCorrecao(XMlLote.InnerXml)

            Dim docEnvelopado As New XmlDocument
            docEnvelopado.LoadXml(xmlStr)
            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(docEnvelopado, "CC-" + NumeroNFe + "-Envelopado", ChaveAcesso, True)

            Dim LcEnderecoReplace As String = ""
            Dim idx As Integer = LcEnderecoWebService.LastIndexOf("/")

            LcEnderecoReplace = LcEnderecoWebService.Substring(0, idx + 1) & "NFeRecepcaoEvento4"
            LcEnderecoReplace = LcEnderecoReplace.Replace("https", "http")
            'transmite o Xml Selecionado
            Dim retornoXml As XmlDocument = Transmite_SEFAZ(xmlStr, LcEnderecoWebService, LcEnderecoReplace, Cert)

            'Salva a o arquivo XML Assinado
            GravaArquivoXmlLocal(retornoXml, "CC-" + NumeroNFe + "-Retorno_SEFAZ", ChaveAcesso, True)


            Dim _Codigo_Retorno As String = ""
            Dim _Descricao_Retorno As String = ""

            'Processa o Retorno recuperado pelo Sefaz
            Dim Com_Erro As Boolean = Processa_Retorno_CartaCorrecao(retornoXml, xmlAss, _Codigo_Retorno, _Descricao_Retorno)

            RetornoSefaz.NomeArquivoXml = ""
            If Com_Erro Then
                Dim _NomeArquivos = UtilNFe.Get_Caminho_NFe_Completo(TipoServico.CartaCorrecao, ChaveAcesso, Emissao, NumeroNFe, NumeroEvento, False, "")
                RetornoSefaz.NomeArquivoXml = _NomeArquivos.Item2
                RetornoSefaz.NomeArquivoXmlChave = _NomeArquivos.Item1

                'Grava o arquivo XML em uma segunda pasta
                GravaArquivoXmlLocal(xmlAss, _NomeArquivos.Item1, ChaveAcesso, False)

                'Grava o arquivo Procesado em banco de dados
                Call Grava_XML_Base_Dados(xmlAss, NumeroNFe, ChaveAcesso, TipoServico.TransmitirNFe, 0, TipoServico.TransmitirNFe)

                'Nota Processada com sucesso
                RetornoSefaz.Tipo = 1

            Else

                'Nota Denegada ou não processada, houve algum erro.
                RetornoSefaz.Tipo = 5

            End If

            RetornoSefaz.Codigo = _Codigo_Retorno
            RetornoSefaz.Descricao = _Descricao_Retorno

        Catch ex As Exception

            GravaArquivErroLocal(ex.Message, NumeroNFe, False, True, "NFe")

            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "CartaCorrecao")

            RaiseEvent onErro_TransmissaoNFe(ex.Message)
            Declaracoes.Erro = ex.Message
            RetornoSefaz.Codigo = 0
            RetornoSefaz.Descricao = ex.Message
            RetornoSefaz.Tipo = 5

        End Try

        Return RetornoSefaz

    End Function
    ''' <summary>
    ''' Verifica a Data de Validade do Certificado Digital
    ''' </summary>
    ''' <returns></returns>
    Public Function Retorna_Validade_Certificado() As String


        Retorna_Validade_Certificado = ""
        Try

            'Ajusta a seguranca do Net
            SetaSegurancaNet()

            Dim Servico As New WsStatusSefaz.NFeStatusServico4
            Dim teste = New Object

            'Recupera e Seta o Certificado a ser utilizado
            Dim Certificado_Digital As New CertificadoDigital(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            'A funcao abaixo verifica a validade do certificado
            Retorna_Validade_Certificado = Certificado_Digital.RecuperaCertificado(Declaracoes.ListaEmitente(0).CNPJ, "").NotAfter

        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "TransmissaoNF", ex.Message, "", "Retorna_Validade_Certificado")

            RaiseEvent onErro_TransmissaoNFe(ex.Message)
            Declaracoes.Erro = ex.Message

        End Try

        Return Retorna_Validade_Certificado

    End Function
#Region "Tranmissão do Arquivo XML"
    'Envia Msg ao SEFAZ 
    Private Function Transmite_SEFAZ(ByVal XmlEnviar As String, ByVal Url_WebService As String, ByVal EnderecoSoap As String, ByVal Certificado As X509Certificate2) As XmlDocument

        Dim retorno As New XmlDocument
        Try
            Dim coding As Encoding
            coding = Encoding.GetEncoding("UTF-8")
            Dim postData As Byte()
            postData = Encoding.UTF8.GetBytes(XmlEnviar)

            ServicePointManager.Expect100Continue = False
            ServicePointManager.ServerCertificateValidationCallback = AddressOf Retorno_Validacao
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(Url_WebService), HttpWebRequest)
            request.Headers.Add("SOAPAction: " & EnderecoSoap)
            request.CookieContainer = Me.cookies
            request.Timeout = 60000

            request.ContentType = "application/soap+xml; charset=utf-8;"
            request.Method = "POST"

            request.ClientCertificates.Add(Certificado)

            request.ContentLength = postData.Length

            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(postData, 0, postData.Length)
            End Using
            'GetResponse
            Dim response As WebResponse = Nothing
            Try
                response = CType(request.GetResponse(), HttpWebResponse)
            Catch ex As WebException
                Dim lcStatusRetorno As WebExceptionStatus = ex.Status
                response = ex.Response
                If ex.Response Is Nothing Then
                    Throw
                End If

            End Try
            Dim responseStream As Stream = response.GetResponseStream()

            Dim responseStr As String

            Using responseReader As New StreamReader(responseStream, coding)
                responseStr = responseReader.ReadToEnd()
            End Using

            request = Nothing
            retorno.LoadXml(responseStr)

        Catch ex As WebException
            Throw
        End Try

        Return retorno

    End Function
#End Region

#Region "Menssagem sendo enviada por webservice ao SEFAZ"
    Public Function RecuperaNomeCliente(ByVal xmlAssinado As System.Xml.XmlDocument) As String

        Dim Retorno_Assinado As New XmlDocument

        Retorno_Assinado = xmlAssinado

        Dim nsmResp As New XmlNamespaceManager(Retorno_Assinado.NameTable)

        nsmResp.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")
        nsmResp.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")


        'Retorna o nome do destinatario
        Dim Node As XmlNode = Retorno_Assinado.SelectSingleNode("//nfe:" + "dest" + "/nfe:" + "xNome", nsmResp)

        If Node Is Nothing Then
            Return String.Empty
        End If

        Return Node.InnerText
    End Function
#End Region
    ''' <summary>
    ''' Processa o Retorno do SEFAZ
    ''' </summary>
    ''' <param name="Retorno"></param>
    ''' <param name="xmlAssinado"></param>
    ''' <returns></returns>
    Private Function Processa_Retorno_Emissao(ByVal Retorno As XmlDocument, ByRef xmlAssinado As XmlDocument, ByVal NFe As String, ByRef LcCstart As String, ByRef LcMotivo As String, Optional ByRef Nome_Cliente As String = "") As Boolean
        Dim Retorno_Emissao As Boolean = False

        If IsNothing(Retorno) Then
            Throw New Exception("Falha no retorno recebido pela SEFAZ")
        Else
            Dim XRes As New XmlDocument

            XRes = Retorno

            'Grava o arquivo XML de retorno da Sefaz
            If NFe.Length > 0 Then
                GravaArquivoXmlLocal(XRes, NFe + "-REsposta_Sefaz", ChaveAcesso, True)
            End If

            'Vou verificar se o Status esta OK
            'Descobrir o Namespace
            Dim nsmResp As New XmlNamespaceManager(XRes.NameTable)
            nsmResp.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")
            nsmResp.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")

            'Vamos Recuperar o 'cStat'
            Dim Chave As XmlNode
            Dim cStat As XmlNode
            Dim xMotivo As XmlNode
            Dim nProt As XmlNode
            Dim Dta_Recebimento As XmlNode

            Dim LcChave As String
            Dim LcProt As String
            Dim LcDhRecbto As String

            Chave = XRes.SelectSingleNode("//nfe:infProt/nfe:chNFe", nsmResp)
            cStat = XRes.SelectSingleNode("//nfe:infProt/nfe:cStat", nsmResp)
            xMotivo = XRes.SelectSingleNode("//nfe:infProt/nfe:xMotivo", nsmResp)
            nProt = XRes.SelectSingleNode("//nfe:infProt/nfe:nProt", nsmResp)

            Dta_Recebimento = XRes.SelectSingleNode("//nfe:infProt/nfe:dhRecbto", nsmResp)

            LcChave = Chave?.InnerText
            'Vamos verificar se houve erro
            LcCstart = cStat?.InnerText
            LcMotivo = xMotivo?.InnerText
            LcProt = nProt?.InnerText
            LcDhRecbto = Dta_Recebimento?.InnerText

            Nome_Cliente = RecuperaNomeCliente(xmlAssinado)

            If Not LcDhRecbto Is Nothing Then
                LcDhRecbto = Left(LcDhRecbto, LcDhRecbto.Length - 6).Replace("T", " ")
            End If
            'Vamos Verifica o Retorno
            If CInt(LcCstart) = 100 OrElse CInt(LcCstart) = 150 Then

                xmlAssinado = ControlaArquivoXML.MontarNfeProc(xmlAssinado, XRes.InnerXml)

                'Armazena a chave para Gerar Danfe MSG
                If LcChave.Length > 0 Then
                    ChaveAcesso = LcChave
                End If
                RaiseEvent onChaveAcesso_TransmissaoNFe(ChaveAcesso)
                'armazena Protocolo NFE
                RaiseEvent onProtocolo_TransmissaoNFe(LcProt)


                RaiseEvent onResposta_TransmissaoNFe(LcCstart, LcProt, LcChave, LcMotivo, _QrCode, LcDhRecbto)
                Retorno_Emissao = True
            Else
                'Falhou a Transmissao 
                If CInt(LcCstart) = 539 Then
                    Dim LcP As Integer = InStr(LcMotivo, "[") + 7
                    LcChave = Mid(LcMotivo, LcP, 44) 'Motivo da Rejeicao: Duplicidade de NF-e [chave de acesso
                    RaiseEvent onChaveAcesso_TransmissaoNFe(LcChave)
                End If
                'armazena Chave Acesso
                If Not LcChave Is Nothing AndAlso LcChave.Length > 0 Then
                    ChaveAcesso = LcChave
                End If
                Utilitarios.Grava_Log_Resposta(LcMotivo, NFe, LcChave, "NFe")
                LcProt = CStr(IIf(String.IsNullOrEmpty(LcProt), "", LcProt))
                RaiseEvent onResposta_TransmissaoNFe(LcCstart, LcProt, LcChave, LcMotivo, _QrCode, LcDhRecbto)
            End If

        End If

        Return Retorno_Emissao


    End Function
    ''' <summary>
    ''' Processa o Retorno da Consulta da Situacao da NFe ou NFCe
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <returns></returns>

    Private Function Processa_Retorno_Consulta(ByVal doc As System.Xml.XmlDocument) As Percistencia.respostaSefaz
        Dim Retorno_Sefaz As New Percistencia.respostaSefaz


        Dim LcProt As String = ""
        Dim LcChaveAcesso As String = ""
        Dim LcDataHoraResposta As String = ""
        Dim LcRetornoCstat As String = ""
        Dim LcRetornoXmotivo As String = ""
        Dim LcCstatConsulta As String = ""
        Dim LcMotivoConsulta As String = ""
        Dim LcProtEvento As String = ""
        Try

            Dim LcStatus As String = ""
            Dim LcStatusMotivo As String = ""


            Dim nsm As New XmlNamespaceManager(doc.NameTable)
            nsm.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")
            nsm.AddNamespace("ws", "http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaProtocolo4")
            nsm.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")

            'Tratar multiplos eventos
            Dim protNFeRetorno As XmlNode = doc.SelectSingleNode("//nfe:retConsSitNFe", nsm)
            If Not protNFeRetorno Is Nothing Then
                LcCstatConsulta = protNFeRetorno.SelectSingleNode("nfe:cStat", nsm)?.InnerText
                LcMotivoConsulta = protNFeRetorno.SelectSingleNode("nfe:xMotivo", nsm)?.InnerText
                Dim nProt As String = protNFeRetorno.SelectSingleNode("nfe:nProt", nsm)?.InnerText
                Dim infProtNFeRetorno As XmlNode = protNFeRetorno.SelectSingleNode("nfe:protNFe/nfe:infProt", nsm)

                If Not infProtNFeRetorno Is Nothing Then
                    Dim LcCstat As String = infProtNFeRetorno.SelectSingleNode("nfe:cStat", nsm)?.InnerText
                    Dim LcxMotivo As String = infProtNFeRetorno.SelectSingleNode("nfe:xMotivo", nsm)?.InnerText
                    Dim LcnProt As String = infProtNFeRetorno.SelectSingleNode("nfe:nProt", nsm)?.InnerText
                    LcDataHoraResposta = infProtNFeRetorno.SelectSingleNode("nfe:dhRecbto", nsm)?.InnerText

                    If Not LcCstat Is Nothing AndAlso LcCstat.Length > 0 Then

                        If LcStatusMotivo.Length > 0 AndAlso Not LcStatusMotivo.Contains(LcxMotivo) Then
                            LcStatusMotivo += " / "
                        End If

                        If (LcStatus.Length > 0) AndAlso (Not LcStatus.Contains(LcCstat)) Then
                            LcStatus += " / "
                        End If
                        If LcProt.Length > 0 AndAlso Not LcProt.Contains(LcnProt) Then
                            LcProt += " / "
                        End If
                        If Not LcStatusMotivo.Contains(LcxMotivo) Then
                            LcStatusMotivo += LcCstat + " - " + LcxMotivo
                        End If
                        If Not LcStatus.Contains(LcCstat) Then
                            LcStatus += LcCstat
                        End If

                    End If
                    If Not LcProt.Contains(LcnProt) Then
                        If Not LcnProt Is Nothing AndAlso LcnProt.Length > 0 Then
                            LcProt += LcnProt
                        End If
                    End If


                End If

                Console.WriteLine(vbCrLf & "=== EVENTOS ===")
                ' Pegando os eventos recusados ou Não Presentes
                Dim eventosNodes As XmlNodeList = protNFeRetorno.SelectNodes(".//nfe:procEventoNFe/nfe:evento/nfe:infEvento", nsm)
                For Each ev As XmlNode In eventosNodes
                    ' Tipo evento

                    Dim tp As String = ev.SelectSingleNode("nfe:tpEvento", nsm)?.InnerText
                    Dim desc As String = ev.SelectSingleNode("nfe:detEvento/nfe:descEvento", nsm)?.InnerText
                    Dim seq As String = ev.SelectSingleNode("nfe:nSeqEvento", nsm)?.InnerText
                    LcChaveAcesso = ev.SelectSingleNode("nfe:chNFe", nsm)?.InnerText
                    Dim EventoRetorno As XmlNodeList = ev.SelectNodes("nfe:detEvento", nsm)
                    For Each ER As XmlNode In EventoRetorno
                        LcProtEvento = ER.SelectSingleNode("nfe:nProt", nsm)?.InnerText
                        Dim LcXJust As String = ER.SelectSingleNode("nfe:xJust", nsm)?.InnerText

                    Next

                Next

                ' Caso queira pegar o retorno do evento
                Console.WriteLine(vbCrLf & "=== RETORNO DO EVENTO ===")
                Dim retornosEvento As XmlNodeList = protNFeRetorno.SelectNodes(".//nfe:procEventoNFe/nfe:retEvento/nfe:infEvento", nsm)
                Dim CstatEvento As String
                Dim xMotEvento As String
                Dim nProtEvento As String
                For Each retNode As XmlNode In retornosEvento
                    CstatEvento = retNode.SelectSingleNode("nfe:cStat", nsm)?.InnerText
                    xMotEvento = retNode.SelectSingleNode("nfe:xMotivo", nsm)?.InnerText
                    nProtEvento = retNode.SelectSingleNode("nfe:nProt", nsm)?.InnerText
                    If Not CstatEvento Is Nothing AndAlso CstatEvento.Length > 0 Then
                        If CInt(CstatEvento) <> 135 Then
                            If LcStatusMotivo.Length > 0 AndAlso Not LcStatusMotivo.Contains(xMotEvento) Then
                                LcStatusMotivo += " / "
                            End If
                            If (LcStatus.Length > 0) AndAlso (Not LcStatus.Contains(CstatEvento)) Then
                                LcStatus += " / "
                            End If

                            If Not LcStatusMotivo.Contains(xMotEvento) Then
                                LcStatusMotivo += CstatEvento + " - " + xMotEvento
                            End If
                            If Not LcStatus.Contains(CstatEvento) Then
                                LcStatus += CstatEvento
                            End If
                            If Not nProtEvento Is Nothing AndAlso nProtEvento.Length > 0 AndAlso Not LcProt.Contains(nProtEvento) Then
                                If (LcProt.Length > 0) Then
                                    LcProt += " / "
                                End If
                                LcProt += nProtEvento
                            End If
                        End If
                    End If
                Next

                If LcDataHoraResposta.Length > 0 Then
                    LcDataHoraResposta = Left(LcDataHoraResposta, LcDataHoraResposta.Length - 6).Replace("T", " ")
                End If

                If Not LcCstatConsulta Is Nothing AndAlso LcCstatConsulta.Length > 0 AndAlso CInt(LcCstatConsulta) <> 135 Then
                    If LcStatusMotivo.Length > 0 AndAlso Not LcStatusMotivo.Contains(LcMotivoConsulta) Then
                        LcStatusMotivo += " / "
                    End If
                    If (LcStatus.Length > 0) AndAlso (Not LcStatus.Contains(LcCstatConsulta)) Then
                        LcStatus += " / "
                    End If

                    If Not LcStatusMotivo.Contains(LcMotivoConsulta) Then
                        LcStatusMotivo += LcCstatConsulta + " - " + LcMotivoConsulta
                    End If
                    If Not LcStatus.Contains(LcCstatConsulta) Then
                        LcStatus += LcCstatConsulta
                    End If

                    If Not LcProtEvento Is Nothing AndAlso LcProtEvento.Length > 0 AndAlso Not LcProt.Contains(LcProtEvento) Then
                        If (LcProt.Length > 0) Then
                            LcProt += " / "
                        End If
                        LcProt += LcProtEvento
                    End If
                End If

                If LcStatus.Contains("100") OrElse LcStatus.Contains("150") OrElse LcStatus.Contains("155") OrElse LcStatus.Contains("101") Then
                    RaiseEvent onChaveAcesso_TransmissaoNFe(LcChaveAcesso)
                    RaiseEvent onProtocolo_TransmissaoNFe(LcProt)
                End If
                ' Vamos devolver o retorno para mostrar ao usuario qual o STATUS da NOTA
                RaiseEvent onResposta_TransmissaoNFe(LcStatus, LcProt, LcChaveAcesso, LcStatusMotivo, _QrCode, LcDataHoraResposta)
                Retorno_Sefaz.Tipo = 1
            Else
                LcStatus = 999
                LcStatusMotivo = "Não foi possivel a conexão com a SEFAZ. tente mais tarde."
                Retorno_Sefaz.Tipo = 5
            End If

            If LcStatus Is Nothing OrElse LcStatus.Length = 0 Then
                LcStatus = LcRetornoCstat
            End If
            If LcStatusMotivo Is Nothing OrElse LcStatusMotivo.Length = 0 Then
                LcStatusMotivo = LcRetornoXmotivo
            End If

            Retorno_Sefaz.Codigo = LcStatus
            Retorno_Sefaz.DataProtocolo = LcDataHoraResposta
            Retorno_Sefaz.Descricao = LcStatusMotivo
            Retorno_Sefaz.NomeArquivoXml = ""
            Retorno_Sefaz.Protocolo = LcProt

        Catch ex As Exception
        End Try

        Return Retorno_Sefaz

    End Function

    Private Function Processa_Retorno_Cancelamento(ByVal Retorno As XmlDocument, ByRef xmlAssinado As XmlDocument, ByRef LcCstart As String, ByRef LcMotivo As String) As Boolean
        Dim Retorno_Cancelamento As Boolean = False

        'Descobrir o Namespace
        Dim nsmResp As New XmlNamespaceManager(Retorno.NameTable)
        nsmResp.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")
        nsmResp.AddNamespace("ws", "http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")
        nsmResp.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")


        Dim infInut As XmlNode = Retorno.SelectSingleNode("//nfe:infEvento", nsmResp)
        If infInut Is Nothing Then
            RaiseEvent onResposta_TransmissaoNFe("00", "", "", "infEvento não encontrado", _QrCode, "")
            Return False
        End If
        Dim Chave As XmlNode = infInut.SelectSingleNode("nfe:chNFe", nsmResp)
        Dim cStat As XmlNode = infInut.SelectSingleNode("nfe:cStat", nsmResp)
        Dim xMotivo As XmlNode = infInut.SelectSingleNode("nfe:xMotivo", nsmResp)
        Dim nProt As XmlNode = infInut.SelectSingleNode("nfe:nProt", nsmResp)
        Dim dhRegEvento As XmlNode = infInut.SelectSingleNode("nfe:dhRegEvento", nsmResp)

        Dim LcChave As String = If(Chave IsNot Nothing, Chave.InnerText, "")
        LcCstart = If(cStat IsNot Nothing, cStat.InnerText, "")
        LcMotivo = If(xMotivo IsNot Nothing, xMotivo.InnerText, "")
        Dim LcProt As String = If(nProt IsNot Nothing, nProt.InnerText, "")
        Dim LcDhRegEvento As String = If(dhRegEvento IsNot Nothing, dhRegEvento.InnerText, "")

        If LcDhRegEvento.Length > 0 Then
            LcDhRegEvento = Left(LcDhRegEvento, LcDhRegEvento.Length - 6).Replace(" T", " ")
        End If

        'Vamos Verifica o Retorno
        If CInt(LcCstart) = 135 OrElse CInt(LcCstart) = 136 OrElse CInt(LcCstart) = 102 OrElse CInt(LcCstart) = 101 OrElse
            CInt(LcCstart) = 155 Then

            If LcChave.Length > 0 Then
                ChaveAcesso = LcChave
            End If

            'Vincula o ProcEvento
            Dim LcXml As String = Montar_ProcEvento(xmlAssinado.InnerXml, Retorno.InnerXml)
            'Vincula o Xml do Retorno
            xmlAssinado = New XmlDocument()
            xmlAssinado.LoadXml(LcXml)

            RaiseEvent onChaveAcesso_TransmissaoNFe(LcChave)
            'Retorno para o cliente o protocolo
            RaiseEvent onProtocolo_TransmissaoNFe(LcProt)
            Retorno_Cancelamento = True
        End If
        RaiseEvent onResposta_TransmissaoNFe(LcCstart, LcProt, LcChave, LcMotivo, _QrCode, LcDhRegEvento)

        Return Retorno_Cancelamento

    End Function
    ''' <summary>
    ''' Processa o Retorno da Inutilização da NFe
    ''' </summary>
    ''' <param name="Retorno"></param>
    ''' <param name="xmlAssinado"></param>
    ''' <param name="LcCstart"></param>
    ''' <param name="LcMotivo"></param>
    ''' <param name="LcProtocolo"></param>
    ''' <returns></returns>
    Private Function Processa_Retorno_Inutilizacao(ByVal Retorno As XmlDocument, ByRef xmlAssinado As XmlDocument, ByRef LcCstart As String, ByRef LcMotivo As String, ByRef LcProtocolo As String) As Boolean
        Dim Retorno_Inutilizacao As Boolean = False

        'Descobrir o Namespace
        Dim nsmResp As New XmlNamespaceManager(Retorno.NameTable)
        nsmResp.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")
        nsmResp.AddNamespace("ws", "http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")
        nsmResp.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")

        Dim infInut As XmlNode = Retorno.SelectSingleNode("//nfe:infInut", nsmResp)
        If infInut Is Nothing Then
            RaiseEvent onResposta_TransmissaoNFe("00", "", "", "infInut não encontrado", _QrCode, "")
            Return False
        End If
        Dim cStat As XmlNode = infInut.SelectSingleNode("nfe:cStat", nsmResp)
        Dim xMotivo As XmlNode = infInut.SelectSingleNode("nfe:xMotivo", nsmResp)
        Dim nProt As XmlNode = infInut.SelectSingleNode("nfe:nProt", nsmResp)
        Dim dhRecbto As XmlNode = infInut.SelectSingleNode("nfe:dhRecbto", nsmResp)

        LcCstart = If(cStat IsNot Nothing, cStat.InnerText, "")
        LcMotivo = If(xMotivo IsNot Nothing, xMotivo.InnerText, "")
        LcProtocolo = If(nProt IsNot Nothing, nProt.InnerText, "")
        Dim LcDhRecbto As String = If(dhRecbto IsNot Nothing, dhRecbto.InnerText, "")

        If LcDhRecbto.Length > 0 Then
            LcDhRecbto = Left(LcDhRecbto, LcDhRecbto.Length - 6).Replace(" T", " ")
        End If

        'Vamos Verifica o Retorno
        If CInt(LcCstart) = 135 Or CInt(LcCstart) = 136 Or CInt(LcCstart) = 102 Then

            'Vincula o ProcInutNFe
            Dim LcXml As String = Montar_ProcInutNFe(xmlAssinado.InnerXml, Retorno.InnerXml)

            'Vincula o Xml do Retorno
            xmlAssinado = New XmlDocument()
            xmlAssinado.LoadXml(LcXml)
            'Retorno para o cliente o protocolo
            RaiseEvent onProtocolo_TransmissaoNFe(LcProtocolo)
            Retorno_Inutilizacao = True
        End If
        RaiseEvent onResposta_TransmissaoNFe(LcCstart, LcProtocolo, "", LcMotivo, _QrCode, LcDhRecbto)

        Return Retorno_Inutilizacao

    End Function
    ''' <summary>
    ''' Processa a Manifestação da NFe
    ''' </summary>
    ''' <param name="Retorno"></param>
    ''' <param name="xmlAssinado"></param>
    ''' <param name="LcCstart"></param>
    ''' <param name="LcMotivo"></param>
    ''' <returns></returns>
    Private Function Processa_Retorno_Manifesto(ByVal Retorno As XmlDocument, ByRef xmlAssinado As XmlDocument, ByRef LcCstart As String, ByRef LcMotivo As String) As Boolean
        Dim Retorno_Manifesto As Boolean = False

        'Descobrir o Namespace
        Dim nsmResp As New XmlNamespaceManager(Retorno.NameTable)
        nsmResp.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")
        nsmResp.AddNamespace("ws", "http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")
        nsmResp.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")


        Dim infEvento As XmlNode = Retorno.SelectSingleNode("//nfe:infEvento", nsmResp)
        If infEvento Is Nothing Then
            RaiseEvent onResposta_TransmissaoNFe("00", "", "", "infEvento não encontrado", _QrCode, "")
            Return False
        End If
        Dim Chave As XmlNode = infEvento.SelectSingleNode("nfe:chNFe", nsmResp)
        Dim cStat As XmlNode = infEvento.SelectSingleNode("nfe:cStat", nsmResp)
        Dim xMotivo As XmlNode = infEvento.SelectSingleNode("nfe:xMotivo", nsmResp)
        Dim nProt As XmlNode = infEvento.SelectSingleNode("nfe:nProt", nsmResp)
        Dim dhRegEvento As XmlNode = infEvento.SelectSingleNode("nfe:dhRegEvento", nsmResp)

        Dim LcChave As String = If(Chave IsNot Nothing, Chave.InnerText, "")
        LcCstart = If(cStat IsNot Nothing, cStat.InnerText, "")
        LcMotivo = If(xMotivo IsNot Nothing, xMotivo.InnerText, "")
        Dim LcProt As String = If(nProt IsNot Nothing, nProt.InnerText, "")
        Dim LcDhRegEvento As String = If(dhRegEvento IsNot Nothing, dhRegEvento.InnerText, "")

        If LcDhRegEvento.Length > 0 Then
            LcDhRegEvento = Left(LcDhRegEvento, LcDhRegEvento.Length - 6).Replace(" T", " ")
        End If

        'Vamos Verifica o Retorno
        If CInt(LcCstart) = 135 Or CInt(LcCstart) = 136 Or CInt(LcCstart) = 102 Then

            If LcChave.Length > 0 Then
                ChaveAcesso = LcChave
            End If

            'Vincula o ProcEvento
            Dim LcXml As String = Montar_ProcEvento(xmlAssinado.InnerXml, Retorno.InnerXml)

            'Vincula o Xml do Retorno
            xmlAssinado = New XmlDocument()
            xmlAssinado.LoadXml(LcXml)

            RaiseEvent onChaveAcesso_TransmissaoNFe(LcChave)
            'Retorno para o cliente o protocolo
            RaiseEvent onProtocolo_TransmissaoNFe(LcProt)
            Retorno_Manifesto = True
        End If
        RaiseEvent onResposta_TransmissaoNFe(LcCstart, LcProt, LcChave, LcMotivo, _QrCode, LcDhRegEvento)

        Return Retorno_Manifesto

    End Function
    ''' <summary>
    ''' Processa o Retorno da Carta de Correção
    ''' </summary>
    ''' <param name="Retorno"></param>
    ''' <param name="xmlAssinado"></param>
    ''' <returns></returns>
    Private Function Processa_Retorno_CartaCorrecao(ByVal Retorno As XmlDocument, ByRef xmlAssinado As XmlDocument, ByRef LcCstart As String, ByRef LcMotivo As String) As Boolean
        Dim Retorno_CartaCorrecao As Boolean = False

        'Descobrir o Namespace
        Dim nsmResp As New XmlNamespaceManager(Retorno.NameTable)
        nsmResp.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")
        nsmResp.AddNamespace("ws", "http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")
        nsmResp.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")


        Dim infEvento As XmlNode = Retorno.SelectSingleNode("//nfe:infEvento", nsmResp)
        If infEvento Is Nothing Then
            RaiseEvent onResposta_TransmissaoNFe("00", "", "", "infEvento não encontrado", _QrCode, "")
            Return False
        End If
        Dim Chave As XmlNode = infEvento.SelectSingleNode("nfe:chNFe", nsmResp)
        Dim cStat As XmlNode = infEvento.SelectSingleNode("nfe:cStat", nsmResp)
        Dim xMotivo As XmlNode = infEvento.SelectSingleNode("nfe:xMotivo", nsmResp)
        Dim nProt As XmlNode = infEvento.SelectSingleNode("nfe:nProt", nsmResp)
        Dim dhRegEvento As XmlNode = infEvento.SelectSingleNode("nfe:dhRegEvento", nsmResp)

        Dim LcChave As String = If(Chave IsNot Nothing, Chave.InnerText, "")
        LcCstart = If(cStat IsNot Nothing, cStat.InnerText, "")
        LcMotivo = If(xMotivo IsNot Nothing, xMotivo.InnerText, "")
        Dim LcProt As String = If(nProt IsNot Nothing, nProt.InnerText, "")
        Dim LcDhRegEvento As String = If(dhRegEvento IsNot Nothing, dhRegEvento.InnerText, "")

        If LcDhRegEvento.Length > 0 Then
            LcDhRegEvento = Left(LcDhRegEvento, LcDhRegEvento.Length - 6).Replace(" T", " ")
        End If

        'Vamos Verifica o Retorno
        If CInt(LcCstart) = 135 Or CInt(LcCstart) = 136 Or CInt(LcCstart) = 102 Then

            If LcChave.Length > 0 Then
                ChaveAcesso = LcChave
            End If

            'Vincula o ProcEvento
            Dim LcXml As String = Montar_ProcEvento(xmlAssinado.InnerXml, Retorno.InnerXml)

            'Vincula o Xml do Retorno
            xmlAssinado = New XmlDocument()
            xmlAssinado.LoadXml(LcXml)

            RaiseEvent onChaveAcesso_TransmissaoNFe(LcChave)
            'Retorno para o cliente o protocolo
            RaiseEvent onProtocolo_TransmissaoNFe(LcProt)
            Retorno_CartaCorrecao = True
        End If
        RaiseEvent onResposta_TransmissaoNFe(LcCstart, LcProt, LcChave, LcMotivo, _QrCode, LcDhRegEvento)

        Return Retorno_CartaCorrecao

    End Function

    Private Sub GravaArquivoErroLocal(ByVal ArquivoXML As String, ByVal LcChave As String, Optional ByVal PorNumero As Boolean = False, Optional ByVal Log As Boolean = False, Optional ByVal Entrada As Boolean = False, Optional ByVal CaminhoSalvar As String = "", Optional ByVal TipoNota As String = "NFCe", Optional ByRef NomeCompletoArquivo As String = "")

        'Este metodo grava um arquivo texto no caminho que o usuário especificou.
        Try

            If (CaminhoSalvar.Length > 0) Then

                Call ControlaArquivoXML.GravaArquivoErroValidacao(ArquivoXML, LcChave, CaminhoSalvar, PorNumero, Log, Entrada, LcChave, "", "")

            ElseIf Declaracoes.ListaConfiguracao.Count > 0 AndAlso Declaracoes.ListaConfiguracao(0).GravaArquivoXmlLocal AndAlso Local_Armazenamento.Length > 0 Then

                If PorNumero = True Or Log = True Then
                    Call ControlaArquivoXML.GravaArquivoErroValidacao(ArquivoXML, LcChave, Local_Armazenamento, PorNumero, Log, Entrada, ChaveAcesso, NomeCompletoArquivo, "")
                Else
                    Call ControlaArquivoXML.GravaArquivoErroValidacao(ArquivoXML, LcChave, Local_Armazenamento, PorNumero, Log, Entrada, ChaveAcesso, NomeCompletoArquivo, "")
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

#Region "Funcao para Gravar o XML de cancelamento da NFe"

    Public Shared Function CaminhoCancelamentoEnviados(ByVal PastaEnviados As String, ByVal LcChaveAcesso As String) As String

        CaminhoCancelamentoEnviados = ("")
        If String.IsNullOrEmpty(PastaEnviados) Then
            Return CaminhoCancelamentoEnviados
        End If

        Dim LcMes As String
        'Define a pasta Mês
        If LcChaveAcesso IsNot Nothing AndAlso LcChaveAcesso.Length >= 6 Then
            LcMes = "20" + Mid(LcChaveAcesso, 3, 2) + Mid(LcChaveAcesso, 5, 2)
        Else
            LcMes = Format(Date.Now, "yyyyMM")
        End If

        Dim LcPastaCanc As String = PastaEnviados

        If Right(LcPastaCanc, 1) <> "\" Then LcPastaCanc += "\"
        'Define Pasta Enviados Autorizados, a pasta Mês e o Nome Arquivo
        CaminhoCancelamentoEnviados = System.IO.Path.Combine(LcPastaCanc, "Autorizados", LcMes, "Canc-" + LcChaveAcesso + ".xml")


    End Function
    Public Shared Function CaminhoCancelamentoGerados(ByVal PastaGerados As String, ByVal LcChaveAcesso As String, ByVal NumeroNFe As String) As String

        CaminhoCancelamentoGerados = ("")
        If String.IsNullOrEmpty(PastaGerados) Then
            Return CaminhoCancelamentoGerados
        End If

        Dim LcMes As String
        'Define a pasta Mês
        If LcChaveAcesso IsNot Nothing AndAlso LcChaveAcesso.Length >= 6 Then
            LcMes = "20" + Mid(LcChaveAcesso, 3, 2) + Mid(LcChaveAcesso, 5, 2)
        Else
            LcMes = Format(Date.Now, "yyyyMM")
        End If

        Dim LcPastaCanc As String = PastaGerados

        If Right(LcPastaCanc, 1) <> "\" Then LcPastaCanc += "\"
        'Define Pasta Enviados Autorizados, a pasta Mês e o Nome Arquivo
        CaminhoCancelamentoGerados = System.IO.Path.Combine(LcPastaCanc, "Autorizados", LcMes, "Canc-" + NumeroNFe + "-procNFe.xml")


    End Function
    ''' <summary>
    ''' Grava uma copia do XML de Cancelamento em uma Pasta Determinada ou não pelo Ativa
    ''' </summary>
    ''' <param name="ArquivoXML">Arquivo Xml Procesado</param>
    ''' <param name="LcChaveAcesso">Chave de acesso da NFe/NFCe</param>
    Private Sub GravaCopiaCancelamentoEnviados(ByVal ArquivoXML As XmlDocument, ByVal LcChaveAcesso As String)
        Try

            UtilNFe.LeXMLConfiguracao()

            Dim LcArquivoCancelamento As String = CaminhoCancelamentoEnviados(ConfiguracaoNFE.Caminhoenviados, LcChaveAcesso)

            If LcArquivoCancelamento.Length = 0 Then Exit Sub


            Dim LcDiretorio As String = System.IO.Path.GetDirectoryName(LcArquivoCancelamento)

            If Not System.IO.Directory.Exists(LcDiretorio) Then System.IO.Directory.CreateDirectory(LcDiretorio)

            'Salva o arquivo em disco
            ArquivoXML.Save(LcArquivoCancelamento)

        Catch ex As Exception

        End Try

    End Sub

#End Region
#Region "Funcao para Gravar o XML de inutilizacao da NFe"
    ''' <summary>
    ''' Retorna o Caminho e o Arquivo para Gravar o XML de Inutilização em uma Pasta Determinada
    ''' </summary>
    ''' <param name="PastaEnviados">Caminho para Gravar os Anexos de XML</param>
    ''' <param name="NumeroNFe">Numero a ser Inutilizado</param>
    ''' <returns></returns>
    Public Shared Function CaminhoInutilizacaoEnviados(ByVal PastaEnviados As String, ByVal NumeroNFe As String) As String

        CaminhoInutilizacaoEnviados = ("")
        If String.IsNullOrEmpty(PastaEnviados) Then
            Return CaminhoInutilizacaoEnviados
        End If

        Dim LcMes As String
        'Define a pasta Mês
        LcMes = Format(Date.Now, "yyyyMM")

        Dim LcPastaInut As String = PastaEnviados

        If Right(LcPastaInut, 1) <> "\" Then LcPastaInut += "\"
        'Define Pasta Enviados Autorizados, a pasta Mês e o Nome Arquivo
        CaminhoInutilizacaoEnviados = System.IO.Path.Combine(LcPastaInut, "Autorizados", LcMes, "Inut-" + NumeroNFe + "-procInutNFe.xml")


    End Function
    Public Shared Function CaminhoInutilizacaoGerados(ByVal PastaGerados As String, ByVal NumeroNFe As String) As String

        CaminhoInutilizacaoGerados = ("")
        If String.IsNullOrEmpty(PastaGerados) Then
            Return CaminhoInutilizacaoGerados
        End If

        Dim LcMes As String
        'Define a pasta Mês
        LcMes = Format(Date.Now, "yyyyMM")

        Dim LcPastaInut As String = PastaGerados

        If Right(LcPastaInut, 1) <> "\" Then LcPastaInut += "\"
        'Define Pasta Enviados Autorizados, a pasta Mês e o Nome Arquivo
        CaminhoInutilizacaoGerados = System.IO.Path.Combine(LcPastaInut, "Autorizados", LcMes, "Inut-" + NumeroNFe + "-procInutNFe.xml")


    End Function

    ''' <summary>
    ''' Grava uma copia do XML de Inutilização em uma Pasta Determinada ou não pelo Ativa
    ''' </summary>
    ''' <param name="ArquivoXML">Arquivo Xml Procesado</param>
    ''' <param name="NumeroNFe">Numero da NFe/NFCe Inutilizada</param>
    Private Sub GravaCopiaInutilizacaoEnviados(ByVal ArquivoXML As XmlDocument, ByVal NumeroNFe As String)
        Try

            UtilNFe.LeXMLConfiguracao()

            Dim LcArquivoInutilizacao As String = CaminhoInutilizacaoEnviados(ConfiguracaoNFE.Caminhoenviados, NumeroNFe)

            If LcArquivoInutilizacao.Length = 0 Then Exit Sub


            Dim LcDiretorio As String = System.IO.Path.GetDirectoryName(LcArquivoInutilizacao)

            If Not System.IO.Directory.Exists(LcDiretorio) Then System.IO.Directory.CreateDirectory(LcDiretorio)

            'Salva o arquivo em disco
            ArquivoXML.Save(LcArquivoInutilizacao)

        Catch ex As Exception

        End Try

    End Sub

#End Region

    Private Sub GravaArquivoXmlLocal(ByVal ArquivoXML As XmlDocument, ByVal Nome_Arquivo As String, ByVal LcChaveAcesso As String, ByVal Log As Boolean)

        'se Nome_Arquivo a extensão XML entao nao faco mais nada apenas gravo como determinado
        Try
            If Nome_Arquivo.Contains(".xml") Then
                ArquivoXML.Save(Nome_Arquivo)
                Exit Sub
            End If

            Dim LcPathCompletoArquivo As String = ""
            If Declaracoes.ListaConfiguracao.Count > 0 AndAlso Local_Armazenamento.Length > 0 Then
                LcPathCompletoArquivo = Local_Armazenamento
            End If
            If LcPathCompletoArquivo.Length = 0 Then
                LcPathCompletoArquivo = "C:\UNIFE\GERADOS"

            End If


            'Cria o caminho do arquivo
            If Not System.IO.Directory.Exists(LcPathCompletoArquivo) Then System.IO.Directory.CreateDirectory(LcPathCompletoArquivo)
            'Cria a pasta de Log para gravar Erros e Respostas para cada NOT enviada
            If Log Then
                LcPathCompletoArquivo = System.IO.Path.Combine(LcPathCompletoArquivo, "Log")
            Else
                LcPathCompletoArquivo = System.IO.Path.Combine(LcPathCompletoArquivo, "Autorizados")
            End If
            If Not System.IO.Directory.Exists(LcPathCompletoArquivo) Then System.IO.Directory.CreateDirectory(LcPathCompletoArquivo)

            Dim LcMes As String = ("")

            If Not Log Then

                If LcChaveAcesso.Length > 0 Then
                    LcMes = ("20" + Mid(LcChaveAcesso, 3, 2) + Mid(LcChaveAcesso, 5, 2))
                Else
                    LcMes = Format(Date.Now, "yyyyMM")
                End If
                LcPathCompletoArquivo = System.IO.Path.Combine(LcPathCompletoArquivo, LcMes)
                If Not System.IO.Directory.Exists(LcPathCompletoArquivo) Then System.IO.Directory.CreateDirectory(LcPathCompletoArquivo)
                LcPathCompletoArquivo = System.IO.Path.Combine(LcPathCompletoArquivo, Nome_Arquivo + ".xml")

            Else

                If LcChaveAcesso.Length = 0 Then
                    LcMes = (Format(Date.Now, "yyyyMM"))
                Else
                    LcMes = ("20" + Mid(LcChaveAcesso, 3, 2) + Mid(LcChaveAcesso, 5, 2))
                End If
                LcPathCompletoArquivo = System.IO.Path.Combine(LcPathCompletoArquivo, LcMes)
                If Not System.IO.Directory.Exists(LcPathCompletoArquivo) Then System.IO.Directory.CreateDirectory(LcPathCompletoArquivo)
                LcPathCompletoArquivo = System.IO.Path.Combine(LcPathCompletoArquivo, Nome_Arquivo + " " + Format(Date.Now, "ddMMyyyy-HHmmss") + ".xml")

            End If
            ArquivoXML.Save(LcPathCompletoArquivo)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub GravaArquivErroLocal(ByVal Descricao As String, ByVal LcChave As String, Optional ByVal PorNumero As Boolean = False, Optional ByVal Log As Boolean = False, Optional ByVal TipoNota As String = "NFCe")

        'Este metodo grava um arquivo texto no caminho que o usuário especificou.
        UtilNFe.LeConfiguracaoSomaNFE()
        If Declaracoes.ListaConfiguracao.Count > 0 AndAlso Declaracoes.ListaConfiguracao(0).GravaArquivoXmlLocal Then
            If Declaracoes.ListaConfiguracao(0).LocalArquivoXMLNFe.Length > 0 Then
                Call ControlaArquivoXML.GravaArquivoErro(Descricao, LcChave, ConfigSoma.LocalArmazenamento, PorNumero, Log)
            ElseIf Local_Armazenamento.Length > 0 Then
                Call ControlaArquivoXML.GravaArquivoErro(Descricao, LcChave, ConfigSoma.LocalArmazenamento, PorNumero, Log)

            End If
        End If

    End Sub

#Region "Ajusta XML para Cancelamento ou Carta de correcao da Nfce"
    ''' <summary>
    ''' Ajusta o arquivo XML de Cancelamento Assinado
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <returns></returns>
    Private Function Ajusta_XML_Cancelamento(ByVal doc As XmlDocument) As XmlDocument


        'Ajusta o XML de Cancelamento de Notas
        Dim RetDoc As New XmlDocument
        Dim LcAssinadoTexto As String = doc.InnerXml

        'Move o fechamento das tags evento e envEvento para depois da assinatura
        LcAssinadoTexto = LcAssinadoTexto.Replace("</evento>", "").Replace("</envEvento>", "")
        LcAssinadoTexto += "</evento>"
        LcAssinadoTexto += "</envEvento>"



        RetDoc.LoadXml(LcAssinadoTexto)
        Ajusta_XML_Cancelamento = RetDoc

    End Function
    ''' <summary>
    ''' Ajusta o arquivo XML de Carta de Correção Assinado
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <returns></returns>
    Private Function Ajusta_XML_CartaCorrecaoNFCe(ByVal doc As XmlDocument) As XmlDocument


        'Ajusta o XML de Carta de Correção
        Dim RetDoc As New XmlDocument
        Dim LcAssinadoTexto As String = doc.InnerXml

        'Move o fechamento das tags evento e envEvento para depois da assinatura
        LcAssinadoTexto = LcAssinadoTexto.Replace("</evento>", "").Replace("</envEvento>", "")
        LcAssinadoTexto += "</evento>"
        LcAssinadoTexto += "</envEvento>"



        RetDoc.LoadXml(LcAssinadoTexto)
        Ajusta_XML_CartaCorrecaoNFCe = RetDoc

    End Function

#End Region

#Region "Envelopamento Para transmissao ao SEFAZ"
    ''' <summary>
    ''' Envelopa o XML de cancelamento para ser transmitido ao SEFAZ
    ''' </summary>
    ''' <param name="xmlBody"></param>
    ''' <returns></returns>
    Private Function Envelopar_Cancelamento(xmlBody As String) As String
        Dim msgElement As String = ""
        msgElement = "" + "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body><nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4"">" + "{xmlBody}" + "</nfeDadosMsg></soap:Body></soap:Envelope>"

        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If
        msgElement = msgElement.Replace("{xmlBody}", xmlBody)


        msgElement = "<?xml version=""1.0"" encoding=""utf-8""?>" + msgElement

        Return msgElement

    End Function
    ''' <summary>
    ''' Envolope o XML de Consulta para ser transmitido ao SEFAZ
    ''' </summary>
    ''' <param name="xmlBody"></param>
    ''' <param name="certificado"></param>
    ''' <returns></returns>
    Private Function Envelopar_Consulta(xmlBody As String, certificado As X509Certificate2) As String

        Dim msgElement As String = ""
        msgElement = msgElement + "" + "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body><nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaProtocolo4"">" + "{xmlBody}" + "</nfeDadosMsg></soap:Body></soap:Envelope>"


        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If
        msgElement = msgElement.Replace("{xmlBody}", xmlBody)


        msgElement = "<?xml version=""1.0"" encoding=""utf-8""?>" + msgElement

        Return msgElement

    End Function
    ''' <summary>
    ''' Envelopa o XML Lote de NFe para ser transmitido ao SEFAZ
    ''' </summary>
    ''' <param name="xmlBody"></param>
    ''' <returns></returns>
    Private Function Envelopar_Transmissao(xmlBody As String) As String
        Dim msgElement As String = ""
        msgElement = "" + "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body><nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4"">" + "{xmlBody}" + "</nfeDadosMsg></soap:Body></soap:Envelope>" + vbCrLf

        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If
        msgElement = msgElement.Replace("{xmlBody}", xmlBody)


        msgElement = "<?xml version=""1.0"" encoding=""utf-8""?>" + msgElement

        Return msgElement

    End Function
    ''' <summary>
    ''' Envelopa o XML de Inutilização para ser transmitido ao SEFAZ
    ''' </summary>
    ''' <param name="xmlBody"></param>
    ''' <returns></returns>
    Private Function Envelopar_Inutilizacao(xmlBody As String) As String
        Dim msgElement As String = ""
        msgElement = "" + "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body><nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeInutilizacao4"">" + "{xmlBody}" + "</nfeDadosMsg></soap:Body></soap:Envelope>"

        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If
        msgElement = msgElement.Replace("{xmlBody}", xmlBody)


        msgElement = "<?xml version=""1.0"" encoding=""utf-8""?>" + msgElement

        Return msgElement

    End Function
    ''' <summary>
    ''' Envelopa o XML de Carta de Correção para ser transmitido ao SEFAZ
    ''' </summary>
    ''' <param name="xmlBody"></param>
    ''' <returns></returns>
    Private Function Envelopar_CartaCorrecao(xmlBody As String) As String
        Dim msgElement As String = ""
        msgElement = "" + "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body><nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4"">" + "{xmlBody}" + "</nfeDadosMsg></soap:Body></soap:Envelope>"

        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If
        msgElement = msgElement.Replace("{xmlBody}", xmlBody)


        msgElement = "<?xml version=""1.0"" encoding=""utf-8""?>" + msgElement

        Return msgElement

    End Function
    ''' <summary>
    ''' Envelopa o XML de Manifestação do Destinário para ser transmitido ao SEFAZ
    ''' </summary>
    ''' <param name="xmlBody"></param>
    ''' <returns></returns>
    Private Function Envelopar_Manifesto(xmlBody As String) As String
        Dim msgElement As String = ""
        msgElement = "" + "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body><nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4"">" + "{xmlBody}" + "</nfeDadosMsg></soap:Body></soap:Envelope>"

        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If
        msgElement = msgElement.Replace("{xmlBody}", xmlBody)


        msgElement = "<?xml version=""1.0"" encoding=""utf-8""?>" + msgElement

        Return msgElement

    End Function
    ''' <summary>
    ''' Envelopa o XML de Status do Sefaz para ser transmitido ao SEFAZ
    ''' </summary>
    ''' <param name="xmlBody"></param>
    ''' <returns></returns>
    Private Function Envelopar_ConsultarStatus(xmlBody As String) As String
        Dim msgElement As String = ""
        msgElement = "" + "<soap:Envelope xmlns:soap=""http://www.w3.org/2003/05/soap-envelope"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body><nfeDadosMsg xmlns=""http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4"">" + "{xmlBody}" + "</nfeDadosMsg></soap:Body></soap:Envelope>"

        If xmlBody.IndexOf("?>") >= 0 Then
            xmlBody = xmlBody.Substring(xmlBody.IndexOf("?>") + 2)
        End If
        msgElement = msgElement.Replace("{xmlBody}", xmlBody)

        msgElement = "<?xml version=""1.0"" encoding=""utf-8""?>" + msgElement

        Return msgElement

    End Function
#End Region
#Region "Ajustando o Cancelamento, Inutilizacao e Carta de Correcao"
    ''' <summary>
    ''' Envolpa o Xml de Cancelamento no ProcEvento
    ''' </summary>
    ''' <param name="xmlEventoAssinado"></param>
    ''' <param name="xmlRetorno"></param>
    ''' <returns></returns>
    Private Function Montar_ProcEvento(xmlEventoAssinado As String, xmlRetorno As String) As String
        ' Carrega XML assinado
        Dim docAssinado As New System.Xml.XmlDocument()
        docAssinado.PreserveWhitespace = True
        docAssinado.LoadXml(xmlEventoAssinado)

        ' Carrega XML de retorno (que contém retEvento dentro de string)
        Dim docRetorno As New System.Xml.XmlDocument()
        docRetorno.LoadXml(xmlRetorno)

        ' Extrai o nó retEvento completo
        Dim nsmp As New System.Xml.XmlNamespaceManager(docRetorno.NameTable)
        nsmp.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")
        nsmp.AddNamespace("ws", "http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4")
        nsmp.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")

        Dim nodeRetEvento As System.Xml.XmlNode = docRetorno.SelectSingleNode("//nfe:retEvento", nsmp)

        If nodeRetEvento Is Nothing Then
            Throw New Exception("retEvento não encontrado no retorno da SEFAZ.")
        End If

        ' Importa o retEvento para o XML do evento
        Dim nodeRetImportado As System.Xml.XmlNode = docAssinado.ImportNode(nodeRetEvento, True)

        ' Cria estrutura procEventoNFe
        Dim docProc As New System.Xml.XmlDocument
        docProc.PreserveWhitespace = True

        ' Cria elementos principais
        Dim procEventoNFe As System.Xml.XmlElement = docProc.CreateElement("procEventoNFe", "http://www.portalfiscal.inf.br/nfe")
        procEventoNFe.SetAttribute("versao", "1.00")
        docProc.AppendChild(procEventoNFe)

        Dim nsm As New XmlNamespaceManager(docAssinado.NameTable)
        nsm.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")

        ' Recupera o nó evento assinado (evento contém infEvento + Signature)
        Dim nodeEvento As XmlNode = docAssinado.SelectSingleNode("//nfe:evento", nsm)

        Dim nodeEventoImportado As XmlNode = docProc.ImportNode(nodeEvento, True)
        ' Monta o procEventoNFe na ordem correta
        procEventoNFe.AppendChild(nodeEventoImportado)  ' evento primeiro
        procEventoNFe.AppendChild(docProc.ImportNode(nodeRetImportado, True))  ' retEvento depois

        ' Retorna XML completo
        Return docProc.OuterXml

    End Function
    ''' <summary>
    ''' Montra o Arquivo de Inutilizacao Assinado tag da InfNfe
    ''' </summary>
    ''' <param name="xmlInutAssinado"></param>
    ''' <param name="xmlRetorno"></param>
    ''' <returns></returns>
    Private Function Montar_ProcInutNFe(xmlInutAssinado As String, xmlRetorno As String) As String
        ' Carrega XML assinado (inutNFe com Signature)
        Dim docAssinado As New System.Xml.XmlDocument()
        docAssinado.PreserveWhitespace = True
        docAssinado.LoadXml(xmlInutAssinado)

        ' Carrega XML de retorno
        Dim docRetorno As New System.Xml.XmlDocument()
        docRetorno.LoadXml(xmlRetorno)

        ' Define namespaces
        Dim nsmp As New System.Xml.XmlNamespaceManager(docRetorno.NameTable)
        nsmp.AddNamespace("S", "http://www.w3.org/2003/05/soap-envelope")
        nsmp.AddNamespace("ws", "http://www.portalfiscal.inf.br/nfe/wsdl/NFeInutilizacao4")
        nsmp.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")

        ' Extrai o nó retInutNFe
        Dim nodeRetInutNFe As System.Xml.XmlNode = docRetorno.SelectSingleNode("//nfe:retInutNFe", nsmp)

        If nodeRetInutNFe Is Nothing Then
            Throw New Exception("retInutNFe não encontrado no retorno da SEFAZ.")
        End If

        ' Cria estrutura procInutNFe
        Dim docProc As New System.Xml.XmlDocument
        docProc.PreserveWhitespace = True

        Dim procInutNFe As System.Xml.XmlElement = docProc.CreateElement("procInutNFe", "http://www.portalfiscal.inf.br/nfe")
        procInutNFe.SetAttribute("versao", "4.00")
        docProc.AppendChild(procInutNFe)

        ' Recupera o inutNFe assinado
        Dim ns As New XmlNamespaceManager(docAssinado.NameTable)
        ns.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")

        Dim inutNFe As XmlNode = docAssinado.SelectSingleNode("//nfe:inutNFe", ns)
        If inutNFe Is Nothing Then
            Throw New Exception("inutNFe não encontrado no XML assinado.")
        End If

        ' Importa os dois nós
        Dim nodeInutImportado As XmlNode
        Dim nodeRetImportado As XmlNode

        nodeInutImportado = docProc.ImportNode(inutNFe, True)
        nodeRetImportado = docProc.ImportNode(nodeRetInutNFe, True)

        ' Adiciona ao procInutNFe na ordem correta
        procInutNFe.AppendChild(nodeInutImportado)
        procInutNFe.AppendChild(nodeRetImportado)

        ' Retorna o XML completo
        Return docProc.OuterXml
    End Function

#End Region

End Class
