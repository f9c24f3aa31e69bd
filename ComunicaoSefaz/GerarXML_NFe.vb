' Offers the request builders to the SEFAZ communication layer. Transmission, cancellation and
' inutilization create a fresh GerarXML per call and return its output unchanged, so exceptions
' from those paths reach the caller. The status, situation query and manifest builders assemble
' their XML here, first loading configuration through LeConfiguracaoSomaNFE, and for query and
' manifest also LeXMLConfiguracao, before reading ConfigSoma or ConfiguracaoNFE. Only the status
' builder reports failures, by logging through ControleErro and raising
' onErroOcorrido_GerarXML_NFe; the query and manifest builders swallow exceptions and return an
' empty string.
Imports System.IO
Imports System.Xml
Imports BeltaRex.Variaveis
Imports BeltaRex.UtilNFe
Imports BeltaRex.Variaveis.Declaracoes
Imports BeltaRex.Envio_Email
Imports System.Data.OleDb
Imports BeltaRex.Percistencia
Imports System.Windows.Forms
Imports BeltaRex
Imports System.Security.Cryptography.X509Certificates
Imports DecisaoControleErros

Class GerarXML_NFe


    ''' <summary>
    ''' Double-quote character that wraps the XML attribute values built here.
    ''' </summary>
    Private Const Aspas As String = Chr(34)

    ''' <summary>
    ''' A new GerarXML is created per call and the flags are passed through unchanged, so this class
    ''' keeps no state between transmissions.
    ''' </summary>
    Public Function Gera_XML_Transmissao(nota As NotaFiscal, Optional TransmirNota As Boolean = True, Optional RecriandoXML As Boolean = False) As String


        Return New GerarXML().GeraArquivoXMLNFCe(nota, TransmirNota, RecriandoXML)

    End Function


    Public Function Gerar_XML_Status_Servico(Optional LcAmbiente As Integer = -1) As String
        Gerar_XML_Status_Servico = ""
        Try
            LeConfiguracaoSomaNFE()
            Dim Carac_Separador() As Char = {"-"c}
            ' The federation setting is split on hyphens and only the first piece becomes cUF, so
            ' a code-description value yields just the code; a value without a hyphen is used
            ' whole.
            Dim Fed_Cod_Desc() As String = ConfigSoma.FerderacaoEmitente.Split(Carac_Separador)

            ' A non-negative LcAmbiente overwrites the shared Declaracoes.Ambiente, so it persists
            ' for every later builder that reads it; the default -1 leaves it alone.
            If LcAmbiente > -1 Then Declaracoes.Ambiente = LcAmbiente

            Gerar_XML_Status_Servico = "<?xml version=" + Aspas + "1.0" + Aspas + " encoding=" + Aspas + "UTF-8" + Aspas + "?>" +
            "<consStatServ versao=" + Aspas + "4.00" + Aspas + " xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + ">" +
            "<tpAmb>" + Declaracoes.Ambiente.ToString + "</tpAmb>" +
            "<cUF>" + Fed_Cod_Desc(0).ToString + "</cUF>" +
            "<xServ>STATUS</xServ>" +
            "</consStatServ>"

        Catch ex As Exception
            ' After logging, the event is raised and the function returns the empty string it was
            ' preset to.
            Dim Conecao As New DecisaoControleErros.ControleErro
            Conecao.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GerarStatus")
            RaiseEvent onErroOcorrido_GerarXML_NFe(ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Raised only from the error path of Gerar_XML_Status_Servico.
    ''' </summary>
    Public Event onErroOcorrido_GerarXML_NFe(Descricao As String)


    Public Function Gera_Xml_Cancelamento(Chave As String, Protocolo As String, motivo As String, Optional NumeroEvento As Integer = 1, Optional LcDataEmissao As String = "") As String
        Return New GerarXML().GeraXmlCancelamento(Chave, Protocolo, motivo, NumeroEvento, LcDataEmissao)
    End Function

    ''' <summary>
    ''' ChaveInutilizacao stays ByRef through both layers, so a key regenerated by
    ''' GeraXmlInutilizacao reaches the original caller.
    ''' </summary>
    Public Function Gera_Xml_Inutilizacao(ByRef ChaveInutilizacao As String, Modelo As String, Serie As String, Inicio As String, Final As String, Justificativa As String, Optional LcData_Recriar_Inutilizada As String = "") As String
        Return New GerarXML().GeraXmlInutilizacao(ChaveInutilizacao, Modelo, Serie, Inicio, Final, Justificativa, LcData_Recriar_Inutilizada)
    End Function

    Public Function Gera_Xml_Consulta(Chave As String) As String

        Gera_Xml_Consulta = ""

        Try
            LeXMLConfiguracao()
            LeConfiguracaoSomaNFE()
            Dim Pasta_Envio As String = ConfiguracaoNFE.Caminhoenviar
            Dim P_Homologacao_Producao As String = ConfiguracaoNFE.Ambiente
            Dim NomeArquivo As String = Chave + "-ped-sit.xml"
            ' The file name is appended directly, so Caminhoenviar must already end with a
            ' directory separator.
            Pasta_Envio += NomeArquivo

            ' An existing request file for this key is deleted; this method writes no new one, it
            ' only returns the text.
            If File.Exists(Pasta_Envio) = True Then
                File.Delete(Pasta_Envio)
            End If

            Gera_Xml_Consulta = "<?xml version=" + Aspas + "1.0" + Aspas + " encoding=" + Aspas + "UTF-8" + Aspas + "?>"

            Gera_Xml_Consulta += "<consSitNFe xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + " versao=" + Aspas + "4.00" + Aspas + ">"
            ' tpAmb comes from configuration, not the shared Ambiente: 2 when
            ' ConfigSoma.AmientedeTeste is True, otherwise 1.
            Gera_Xml_Consulta += "<tpAmb>" & IIf(ConfigSoma.AmientedeTeste = True, "2", "1") & "</tpAmb>"
            Gera_Xml_Consulta += "<xServ>CONSULTAR</xServ>"
            Gera_Xml_Consulta += "<chNFe>" + Chave + "</chNFe>"
            Gera_Xml_Consulta += "</consSitNFe>"

        Catch ex As Exception

        End Try


    End Function

    Public Function Gera_XML_Manifesto_Destinatario(ChaveAcesso As String, CodigoManifesto As String, DescricaoEvento As String, Justificativa As String) As String
        Gera_XML_Manifesto_Destinatario = ""

        Try
            ' The CNPJ is taken from the first ListaEmitente entry after AcertaCamposNumero; an
            ' empty list throws here, is caught, and leaves the result empty.
            Dim Cnpj_Certificado As String = AcertaCamposNumero(ListaEmitente(0).CNPJ)
            LeXMLConfiguracao()
            LeConfiguracaoSomaNFE()

            Dim P_Homologacao_Producao As String = ConfiguracaoNFE.Ambiente

            Dim Carac_Separador() As Char = {"-"c}
            Dim Fed_Cod_Desc() As String = ConfigSoma.FerderacaoEmitente.Split(Carac_Separador)
            LeConfiguracaoSomaNFE()
            Dim NomeArquivo As String = "manif" + ChaveAcesso
            Gera_XML_Manifesto_Destinatario = "<?xml version=" + Aspas + "1.0" + Aspas + " encoding=" + Aspas + "UTF-8" + Aspas + "?>"

            Gera_XML_Manifesto_Destinatario += "<envEvento xmlns=" + Aspas + "http://www.portalfiscal.inf.br/nfe" + Aspas + " versao=" + Aspas + "1.00" + Aspas + ">"
            Gera_XML_Manifesto_Destinatario += "<idLote>000000000000001</idLote>"
            ' This evento carries no xmlns of its own, so it inherits the NF-e default namespace
            ' from envEvento.
            Gera_XML_Manifesto_Destinatario += "<evento versao=" + Aspas + "1.00" + Aspas + ">"
            Gera_XML_Manifesto_Destinatario += "<infEvento Id=" + Aspas + "ID" + CodigoManifesto + ChaveAcesso + "01" + Aspas + ">"
            Gera_XML_Manifesto_Destinatario += "<cOrgao>91</cOrgao>"
            Gera_XML_Manifesto_Destinatario += "<tpAmb>" & IIf(ConfigSoma.AmientedeTeste = True, "2", "1") & "</tpAmb>"
            Gera_XML_Manifesto_Destinatario += "<CNPJ>" + Cnpj_Certificado + "</CNPJ>"
            Gera_XML_Manifesto_Destinatario += "<chNFe>" + ChaveAcesso + "</chNFe>"

            'Horário de verão: usa o identificador de fuso -02:00; fora dele, -03:00.
            'É obrigatório o uso do identificador do fuso horário em todos os campos de DATA/HORA.
            Dim DataEvento As Date = Date.Now
            If HorariodeVerao() = True Then
                Gera_XML_Manifesto_Destinatario += "<dhEvento>" + Format(DataEvento, "yyyy-MM-dd") + "T" + Format(DataEvento, "HH:mm:ss") + "-02:00</dhEvento>"
            Else
                Gera_XML_Manifesto_Destinatario += "<dhEvento>" + Format(DataEvento, "yyyy-MM-dd") + "T" + Format(DataEvento, "HH:mm:ss") + "-03:00</dhEvento>"
            End If


            Gera_XML_Manifesto_Destinatario += "<tpEvento>" + CodigoManifesto + "</tpEvento>"
            Gera_XML_Manifesto_Destinatario += "<nSeqEvento>1</nSeqEvento>"
            Gera_XML_Manifesto_Destinatario += "<verEvento>1.00</verEvento>"
            Gera_XML_Manifesto_Destinatario += "<detEvento versao=" + Aspas + "1.00" + Aspas + ">"
            Gera_XML_Manifesto_Destinatario += "<descEvento>" + DescricaoEvento + "</descEvento>"

            ' Justificativa is written as given, with no trimming or length check, so meeting the
            ' limit noted below is up to the caller.
            If CodigoManifesto = "210240" Then
                'O campo xJust é obrigatório para o evento 210240 Operação Não Realizada.
                Gera_XML_Manifesto_Destinatario += "<xJust>" + Justificativa + "</xJust>"    'Informar a justificativa da Operação não realizada com no mínimo 15 e no máximo 255 caracteres.
            End If

            Gera_XML_Manifesto_Destinatario += "</detEvento>"
            Gera_XML_Manifesto_Destinatario += "</infEvento>"
            Gera_XML_Manifesto_Destinatario += "</evento>"
            Gera_XML_Manifesto_Destinatario += "</envEvento>"

        Catch ex As Exception

        End Try

    End Function


End Class
