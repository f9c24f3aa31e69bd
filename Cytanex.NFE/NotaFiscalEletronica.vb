Imports System.Xml
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports ComunicaoSefaz

''' <summary>
''' The NF-e services when the program hands its files to UniNFe (ConfigSoma.Transmissao_Unife,
''' see Variaveis.Transmissao_Direta). Each request XML is built by Gera_Arquivo_NFe_XML and
''' written to the send folder of UniNFeConfig.xml (ConfiguracaoNFE.Caminhoenviar) under its
''' request name (Chave-ped-can.xml, Chave-ped-sit.xml, Chave-ped-cce.xml); the answer UniNFe
''' leaves in the return folder (ConfiguracaoNFE.CaminhoRetorno) under the same name without
''' "-ped" is read back. No answer within TempoEspera seconds is reported as such.
''' </summary>
Public Class NotaFiscalEletronica

    Public Event DadosCancelamento(ByVal Protocolo As String, ByVal Motivo As String)

    Public Property eFornecedor As Boolean

    ''' <summary>Seconds to wait for UniNFe's answer.</summary>
    Public Property TempoEspera As Integer = 60

    ''' <summary>
    ''' What a consultation answered: the status code (cStat), protocol, reason text, protocol
    ''' date (Nothing when the answer has none) and digest value.
    ''' </summary>
    Public Class RespostaProcessamento
        Public Property Cstart As String = ""
        Public Property Protocolo As String = ""
        Public Property RespostaSEFAZ As String = ""
        Public Property DataProtocolo As String
        Public Property DigVal As String = ""
    End Class

    ''' <summary>
    ''' The send folder and the sent-files folder of the UniNFe configuration.
    ''' </summary>
    Public Sub Le_ConfiguracaoXML(ByRef PastaEnvio As String, ByRef PastaEnviados As String)
        UtilNFe.LeXMLConfiguracao()
        PastaEnvio = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviar & ""
        PastaEnviados = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviados & ""
    End Sub

    Public Function EfetuaConsultaNFE(ByVal Chave As String, ByVal TipoEmissao As String) As RespostaProcessamento
        Dim Saida As New RespostaProcessamento
        Dim Gerador As New Gera_Arquivo_NFe_XML(Nothing, Nothing)
        Dim Retorno As XmlDocument = Troca(Chave & "-ped-sit.xml", Gerador.ConsultaNFE(Chave, TipoEmissao, "", False))
        If Retorno Is Nothing Then
            Saida.RespostaSEFAZ = SemRetorno
            Return Saida
        End If
        Saida.Cstart = Campo(Retorno, "cStat")
        Saida.RespostaSEFAZ = Campo(Retorno, "xMotivo")
        Saida.Protocolo = Campo(Retorno, "nProt")
        Dim Data As String = Campo(Retorno, "dhRecbto")
        If Data.Length > 0 Then Saida.DataProtocolo = Data
        Saida.DigVal = Campo(Retorno, "digVal")
        Return Saida
    End Function

    ''' <summary>
    ''' Sends the cancellation event. Tipo is 1 when SEFAZ registered it (135, 155) or the note is
    ''' already cancelled (101); the protocol and reason are also raised in DadosCancelamento.
    ''' </summary>
    Public Function ProcessaCancelamento(ByVal NumeroNota As String, ByVal Chave As String, ByVal Protocolo As String, ByVal Justificativa As String, ByVal NumeroEvento As String) As respostaSefaz
        Dim Gerador As New Gera_Arquivo_NFe_XML(Nothing, Nothing) With {.eFornecedor = eFornecedor}
        Dim Xml As String = ""
        Gerador.CancelaNFe(NumeroNota, Chave, Protocolo, Justificativa, "", "", NumeroEvento, False, Xml)
        Dim Resposta As respostaSefaz = Evento(Chave & "-ped-can.xml", Xml, {"135", "155", "101"})
        If Resposta.Tipo = 1 Then RaiseEvent DadosCancelamento(Resposta.Protocolo, Resposta.Descricao)
        Return Resposta
    End Function

    ''' <summary>
    ''' Sends a correction letter (CC-e). Tipo is 1 when SEFAZ registered the event (135, 136).
    ''' </summary>
    Public Function ProcessaCartaCorrecaaoEletronica(ByVal Chave As String, ByVal Protocolo As String, ByVal Texto As String, ByVal Sequencia As Integer, ByVal CodigoEstado As String,
                                                     ByVal Data As Date, ByVal Hora As String, ByVal NumeroProtocolo As String, ByVal NumeroNota As String) As respostaSefaz
        Dim Gerador As New Gera_Arquivo_NFe_XML(Nothing, Nothing)
        Dim Xml As String = ""
        Gerador.ProcessaCartaCorrecao(Chave, Protocolo, Texto, Sequencia.ToString, CodigoEstado, Format(Data, "yyyy-MM-dd"), Hora, Sequencia, False, Xml)
        Return Evento(Chave & "-ped-cce.xml", Xml, {"135", "136"})
    End Function

    ''' <summary>
    ''' Asks the service status; True when SEFAZ answers 107 (service in operation).
    ''' </summary>
    Public Function StatusdoServico() As Boolean
        UtilNFe.LeConfiguracaoSomaNFE()
        Dim Emitentes As List(Of Emitente) = New DAOEmitente().RecuperaDadosEmitente()
        Dim Estado As String = If(Emitentes IsNot Nothing AndAlso Emitentes.Count > 0, Emitentes(0).Estado, "")
        Dim Pedido As New XElement(XName.Get("consStatServ", Namespace_NFe),
                                   New XAttribute("versao", "4.00"),
                                   New XElement(XName.Get("tpAmb", Namespace_NFe), If(BeltaRex.Variaveis.ConfigSoma.AmientedeTeste, "2", "1")),
                                   New XElement(XName.Get("cUF", Namespace_NFe), Variaveis.RecuperaCodigoIBGEEstado(Estado)),
                                   New XElement(XName.Get("xServ", Namespace_NFe), "STATUS"))
        Dim Retorno As XmlDocument = Troca(Format(Now, "yyyyMMddTHHmmss") & "-ped-sta.xml", Pedido.ToString)
        Return Retorno IsNot Nothing AndAlso Campo(Retorno, "cStat") = "107"
    End Function

    Private Const Namespace_NFe As String = "http://www.portalfiscal.inf.br/nfe"
    Private Const SemRetorno As String = "Sem retorno do UniNFe."

    Private Function Evento(ByVal NomePedido As String, ByVal Xml As String, ByVal Aceitos As String()) As respostaSefaz
        Dim Resposta As New respostaSefaz With {.Codigo = "", .Descricao = SemRetorno, .Tipo = 0, .NomeArquivoXml = ""}
        If Xml.Length = 0 Then Return Resposta
        Dim Retorno As XmlDocument = Troca(NomePedido, Xml)
        If Retorno Is Nothing Then Return Resposta
        ' An event answer carries the batch status first and the event's own status last.
        Dim Codigos As XmlNodeList = Retorno.GetElementsByTagName("cStat")
        Dim Motivos As XmlNodeList = Retorno.GetElementsByTagName("xMotivo")
        Resposta.Codigo = If(Codigos.Count > 0, Codigos(Codigos.Count - 1).InnerText, "")
        Resposta.Descricao = If(Motivos.Count > 0, Motivos(Motivos.Count - 1).InnerText, "")
        Resposta.Protocolo = Campo(Retorno, "nProt")
        Resposta.DataProtocolo = Campo(Retorno, "dhRegEvento")
        Resposta.NomeArquivoXml = RetornoDe(NomePedido)
        Resposta.Tipo = If(Aceitos.Contains(Resposta.Codigo), 1S, 2S)
        Return Resposta
    End Function

    Private Function RetornoDe(ByVal NomePedido As String) As String
        Return BeltaRex.Variaveis.ConfiguracaoNFE.CaminhoRetorno & NomePedido.Replace("-ped-", "-")
    End Function

    ''' <summary>
    ''' Writes the request to the send folder and waits for the answer in the return folder.
    ''' Nothing when no answer came in time.
    ''' </summary>
    Private Function Troca(ByVal NomePedido As String, ByVal Xml As String) As XmlDocument
        UtilNFe.LeXMLConfiguracao()
        Dim Resposta As String = RetornoDe(NomePedido)
        If IO.File.Exists(Resposta) Then IO.File.Delete(Resposta)
        IO.File.WriteAllText(BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviar & NomePedido, Xml, New Text.UTF8Encoding(False))
        Dim Limite As Date = Now.AddSeconds(TempoEspera)
        Do While Now < Limite
            If IO.File.Exists(Resposta) Then
                Try
                    Dim Doc As New XmlDocument
                    Doc.Load(Resposta)
                    Return Doc
                Catch ex As IO.IOException
                    ' UniNFe is still writing the file.
                End Try
            End If
            Threading.Thread.Sleep(500)
            Application.DoEvents()
        Loop
        Return Nothing
    End Function

    Private Shared Function Campo(ByVal Doc As XmlDocument, ByVal Nome As String) As String
        Dim Nos As XmlNodeList = Doc.GetElementsByTagName(Nome)
        Return If(Nos.Count > 0, Nos(0).InnerText, "")
    End Function

End Class
