Imports System.Xml
Imports System.Net
Imports System.Net.Sockets
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports DecisaoControleErros
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports BeltaRex.ADO


''' <summary>
''' Shared helpers for SEFAZ communication: text cleanup and escaping, lookup tables that turn codes
''' into state numbers or display names, and loaders that fill the shared ListaConfiguracao,
''' Ambiente and ListaEmitente before any query. The Recupera_* loaders and most writers catch their
''' own exceptions and hand the message to ControleErro, so a caller sees no exception and must
''' check the shared lists or the Boolean result instead. Grava_XML_Base_Dados and
''' Grava_Log_Resposta persist XML through AdoArquivoXML, the first updating an earlier record when
''' one is found.
''' </summary>
Friend Class Utilitarios
#Region "Funçoes e Metodos"
    ''' <summary>
    ''' Trim runs before the removals, so stripping a leading or trailing mark can leave a space
    ''' behind: " 'a '" becomes "a ". The "&amp;" is replaced by "e" rather than dropped, so
    ''' "A&amp;B &lt;x&gt;" gives "AeB x".
    ''' </summary>
    Public Shared Function RetiraCaracteres(LcValor As String) As String
        Return Trim(LcValor).Replace("'", "").Replace("""", "").Replace(vbCr, "").Replace(vbLf, "").Replace("#", "").Replace("¨", "").Replace("&", "e").Replace("<", "").Replace(">", "").Replace("~", "").Replace("º", "").Replace("ª", "").Replace("°", "").Replace("|", "")
    End Function

    ''' <summary>
    ''' Only punctuation is removed and inner spaces are kept: "(31) 3333-4444" becomes "31
    ''' 33334444".
    ''' </summary>
    Public Shared Function Remove_Mascaras(LcValor As String) As String
        Return Trim(LcValor).Replace(".", "").Replace(",", "").Replace("/", "").Replace("\", "").Replace("-", "").Replace(";", "").Replace(":", "").Replace(")", "").Replace("(", "").Trim
    End Function

    ''' <summary>
    ''' The second host is pinged only when the first does not answer. Any exception, such as having
    ''' no network, yields False.
    ''' </summary>
    Public Shared Function InternetConectada() As Boolean
        Dim retorno As Boolean = True
        Try
            retorno = My.Computer.Network.Ping("www.google.com")
            If Not retorno Then
                retorno = My.Computer.Network.Ping("www.globo.com")
            End If
        Catch ex As Exception
            retorno = False
        End Try
        Return retorno
    End Function

    Public Shared Function VerificaAmbiente(ByRef Descricao As String) As Boolean
        Return False
    End Function

    Private Function VerificaFrameworks(ByRef Descricao As String) As Boolean
        Return False
    End Function

    Private Function VerificaWindows(ByRef Descricao As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Matching ignores case and surrounding spaces, so " sp" gives 35. An unknown UF throws. A
    ''' Nothing argument fails on ToUpper before the Select runs.
    ''' </summary>
    Public Shared Function RecuperaCodigoEstado(ByVal Estado As String) As Integer
        Dim Retorno As Integer = 0
        Select Case Estado.ToUpper.Trim
            Case "MG" : Retorno = 31
            Case "RO" : Retorno = 11
            Case "AC" : Retorno = 12
            Case "AM" : Retorno = 13
            Case "RR" : Retorno = 14
            Case "PA" : Retorno = 15
            Case "AP" : Retorno = 16
            Case "TO" : Retorno = 17
            Case "MA" : Retorno = 21
            Case "PI" : Retorno = 22
            Case "CE" : Retorno = 23
            Case "RN" : Retorno = 24
            Case "PB" : Retorno = 25
            Case "PE" : Retorno = 26
            Case "AL" : Retorno = 27
            Case "SE" : Retorno = 28
            Case "BA" : Retorno = 29
            Case "ES" : Retorno = 32
            Case "RJ" : Retorno = 33
            Case "SP" : Retorno = 35
            Case "PR" : Retorno = 41
            Case "SC" : Retorno = 42
            Case "RS" : Retorno = 43
            Case "MS" : Retorno = 50
            Case "MT" : Retorno = 51
            Case "GO" : Retorno = 52
            Case "DF" : Retorno = 53
            Case Else
                Throw New Exception("O Estado " & Estado & " Não foi localizado No cadastro de estados")
        End Select
        Return Retorno
    End Function

    ''' <summary>
    ''' The IPINT group of an item's IPI group for the non-taxed IPI codes 01 to 05 and 51 to 55;
    ''' "" for any other code.
    ''' </summary>
    Public Shared Function GrupoIPINT(ByVal CST As String) As String
        ' The match is exact on the text, so "1" or " 01" returns "".
        Select Case CST
            Case "01", "02", "03", "04", "05", "51", "52", "53", "54", "55"
                Return "<IPINT><CST>" & CST & "</CST></IPINT>"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' The result depends on the current culture formatting with dot grouping and comma decimals,
    ''' as pt-BR does. Example: 1234.5 with 2 decimals becomes "1.234,50", then "1234,50", then
    ''' "1234.50".
    ''' </summary>
    Public Shared Function AcertarNumero(ByVal Valor As Decimal, ByVal tamanho As Integer) As String
        Return FormatNumber(Valor, tamanho).Replace(".", "").Replace(",", ".")
    End Function

    ''' <summary>
    ''' "&amp;" is replaced first so the entities added afterwards are not escaped again: "a&lt;b"
    ''' becomes "a&amp;lt;b", not "a&amp;amp;lt;b". A Nothing argument throws inside the Try and the
    ''' function returns "".
    ''' </summary>
    Public Shared Function AcertaLetraScape(ByVal Palavra As String) As String
        Dim Retorno As String = ""
        Try
            Retorno = Palavra.Replace("&", "&amp;")
            Retorno = Retorno.Replace("<", "&lt;")
            Retorno = Retorno.Replace(">", "&gt;")
            Retorno = Retorno.Replace("""", "&quot;")
            Retorno = Retorno.Replace("'", "&#39;")

        Catch ex As Exception

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Any code not listed returns "".
    ''' </summary>
    Public Shared Function Get_Nome_Evento(ByVal Codigo As String) As String
        Dim Retorno As String = ""
        Select Case Codigo
            Case "790700" : Retorno = "Averbação"
            Case "110111" : Retorno = "Cancelamento"
            Case "110140" : Retorno = "EPEC"
            Case "110110" : Retorno = "Carta de Correção"
            Case "210200" : Retorno = "Confirmação de Operação"
            Case "210210" : Retorno = "Ciência da Operação"
            Case "210220" : Retorno = "Desconhecimento da Operação"
            Case "210240" : Retorno = "Operação não realizada"
            Case "990910" : Retorno = "Internalização SUFRAMA"
            Case "990900" : Retorno = "Vistoria SUFRAMA"
            Case "630690" : Retorno = "Vistoria SUFRAMA SEFAZ"
            Case "111500" : Retorno = "Pedido de Prorrogação de Prazo 1"
            Case "111501" : Retorno = "Pedido de Prorrogação de Prazo 2"
            Case "111502" : Retorno = "Cancelamento de Pedido de Prorrogação de Prazo 1"
            Case "111503" : Retorno = "Cancelamento de Pedido de Prorrogação de Prazo 2"
            'EVENTOS ESPECIFICOS DE CADA ESTADO.
            Case "411500" : Retorno = "Fisco em Resposta ao Pedido de Prorrogação 1"
            Case "411501" : Retorno = "Fisco em Resposta ao Pedido de Prorrogação 2"
            Case "411502" : Retorno = "Fisco em Resposta de Cancelamento ao Pedido de Prorrogação 1"
            Case "411503" : Retorno = "Fisco em Resposta de Cancelamento ao Pedido de Prorrogação 2"
            Case "610500" : Retorno = "Registro de Passagem Autorização"
            Case "610501" : Retorno = "Registro de Cancelamento de Passagem"
            Case "610510" : Retorno = "Registro de Passagem de NF-e MDF-e"
            Case "610514" : Retorno = "Registro de Passagem de NF-e CT-e"
            Case "610550" : Retorno = "Registro de Passagem Automática"
            Case "610552" : Retorno = "Registro de Passagem Automática MDF-e"
            Case "610554" : Retorno = "Registro de Passagem Automática MDF-e CT-e"
            Case "610600" : Retorno = "Registro de Autorização CT-e NF-e"
            Case "610601" : Retorno = "Registro de Cancelamento de CT-e NF-e"
            'eventos especificos da NACIONAL SEFAZ
            Case "610610" : Retorno = "MDF-e Autorizado"
            Case "610611" : Retorno = "MDF-e Cancelado"
            Case "610614" : Retorno = "MDF-e Autorizado CT-e"
            Case "610615" : Retorno = "Cancelamento de MDF-e CT-e"
            'eventos especificos da RJ
            Case "610130" : Retorno = "Comprovante Entrega do CT-e"
            Case "610131" : Retorno = "Cancelamento do Comprovante de Entrega do CT-e"
        End Select
        Return Retorno
    End Function

    ''' <summary>
    ''' TimeSpan.Days keeps only whole days and truncates, so 36 hours gives 1. The result is
    ''' negative when DataMaior is earlier than DataMenor.
    ''' </summary>
    Public Shared Function DiferencaDias(ByVal DataMaior As Date, ByVal DataMenor As Date) As Integer
        Return DataMaior.Subtract(DataMenor).Days
    End Function

    ''' <summary>
    ''' Codes other than 1 to 3 return "".
    ''' </summary>
    Public Shared Function Get_Nome_Situacao_NFe(ByVal Codigo As Integer) As String
        Dim Retorno As String = ""
        Select Case Codigo
            Case 1 : Retorno = "Uso autorizado"
            Case 2 : Retorno = "Uso denegado"
            Case 3 : Retorno = "NF-e Cancelada"
        End Select
        Return Retorno
    End Function

    ''' <summary>
    ''' Only the first configuration record decides Ambiente: 2 when it is marked Homologacao,
    ''' otherwise 1. An empty list raises the message, which is logged and not rethrown, so Ambiente
    ''' keeps its previous value.
    ''' </summary>
    Public Shared Sub Recupera_Configuracao()
        Try
            Dim DAO As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            ListaConfiguracao = New List(Of Configuracao)
            ListaConfiguracao = DAO.RecuperaConfiguracao()
            If ListaConfiguracao.Count > 0 Then
                If ListaConfiguracao(0).Homologacao Then
                    Ambiente = 2
                Else
                    Ambiente = 1
                End If
            Else
                Throw New Exception("Configuração do Sistema Não Realizada, configure o Sistema antes de Consultar o Status do SEFAZ")
            End If
        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "Utilitarios", ex.Message, "", "Recupera_Configuracao")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Recupera_Configuracao, but it reads the NFS-e records and their
    ''' Homologacao_NFSe flag.
    ''' </summary>
    Public Shared Sub Recupera_Configuracao_NFSe()
        Try
            Dim DAO As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            ListaConfiguracao = New List(Of Configuracao)
            ListaConfiguracao = DAO.RecuperaConfiguracao_NFSe()
            If ListaConfiguracao.Count > 0 Then
                If ListaConfiguracao(0).Homologacao_NFSe Then
                    Ambiente = 2
                Else
                    Ambiente = 1
                End If
            Else
                Throw New Exception("Configuração do Sistema Não Realizada, configure o Sistema antes de Consultar o Status do SEFAZ")
            End If
        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "Utilitarios", ex.Message, "", "Recupera_Configuracao_NFSe")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow again, using the MDF-e records and Homologacao_MDFe.
    ''' </summary>
    Public Shared Sub Recupera_Configuracao_MDFe()
        Try
            Dim DAO As New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            ListaConfiguracao = New List(Of Configuracao)
            ListaConfiguracao = DAO.RecuperaConfiguracao_MDFe()
            If ListaConfiguracao.Count > 0 Then
                If ListaConfiguracao(0).Homologacao_MDFe Then
                    Ambiente = 2
                Else
                    Ambiente = 1
                End If
            Else
                Throw New Exception("Configuração do Sistema Não Realizada, configure o Sistema antes de Consultar o Status do SEFAZ")
            End If
        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "Utilitarios", ex.Message, "", "Recupera_Configuracao_MDFe")
        End Try
    End Sub

    ''' <summary>
    ''' The startup path is passed to the DAO only for the "SELVINIX" system; others pass "". After
    ''' loading, CodEstado is derived from the first record's UF, and a CRT outside 1 to 3 is forced
    ''' to 1, so CRT 0 becomes 1. An unknown UF throws before the CRT step, and that exception is
    ''' logged.
    ''' </summary>
    Public Shared Sub Recupera_Dados_Emitente()
        Try
            Dim DAO As New DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim dir As String = ""
            If UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then
                dir = Application.StartupPath
            End If
            ListaEmitente = New List(Of Emitente)
            ListaEmitente = DAO.RecuperaDadosEmitente(dir, GlSigla)
            If ListaEmitente.Count > 0 Then
                ListaEmitente(0).CodEstado = CStr(RecuperaCodigoEstado(ListaEmitente(0).Estado))
                If ListaEmitente(0).CRT < 1 Or ListaEmitente(0).CRT > 3 Then ListaEmitente(0).CRT = 1
            Else
                Throw New Exception("Cadastro do Emitente não Realizado, cadastro o Emitente antes de Consultar o Status do SEFAZ")
            End If
        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "Utilitarios", ex.Message, "", "Recupera_Dados_Emitente")
        End Try
    End Sub

    ''' <summary>
    ''' This replaces the whole protocol set, while TransporteSefazHttp.Enviar only ORs TLS 1.2 into
    ''' the existing value.
    ''' </summary>
    Public Shared Sub SetaSegurancaNet()
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Ssl3 Or System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
    End Sub

    Public Shared Function SetaTempoWebService() As Integer
        Return 100000
    End Function

    ''' <summary>
    ''' The call is late-bound on Object, so an argument without AtivarCertificadoRemoto fails only
    ''' at run time with a MissingMemberException.
    ''' </summary>
    Public Shared Sub AtivaCertificado(ClCert As Object)
        ClCert.AtivarCertificadoRemoto()
    End Sub

    ''' <summary>
    ''' Its signature fits RemoteCertificateValidationCallback. The server certificate is accepted
    ''' only when there are no policy errors at all.
    ''' </summary>
    Public Shared Function Retorno_Validacao(ByVal sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        Return (sslPolicyErrors = SslPolicyErrors.None)
    End Function

    ''' <summary>
    ''' A prior record is searched by number and access key under OperacaoAnterior, not under the
    ''' new operacao. When one is found, its ID is reused and the record is rewritten with the new
    ''' operation; otherwise a new record is inserted. Any failure is logged and the function
    ''' returns False.
    ''' </summary>
    Public Shared Function Grava_XML_Base_Dados(ByVal ArquivoXML As XmlDocument, ByVal NumeroNFCe As String, ByVal ChaveAcesso As String, ByVal operacao As Percistencia.TipoServico, Optional ByVal NumeroEvento As Integer = 0, Optional ByVal OperacaoAnterior As Percistencia.TipoServico = Percistencia.TipoServico.TransmitirNFe) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim AdoXML As New ADO.AdoArquivoXML(UtilNFe.Gl_SistemaImplementado, UtilNFe.Gl_SistemaImplementado, GlSigla)
            Dim Id As Integer = 0
            Dim Lista As List(Of Percistencia.ArquivoXML) = AdoXML.Recuperar("", "", NumeroNFCe, OperacaoAnterior, ChaveAcesso, "")
            If Lista.Count > 0 Then
                Id = Lista(0).ID
            End If
            Dim ArquivoPercistencia As New Percistencia.ArquivoXML
            ArquivoPercistencia.Arquivo = ArquivoXML.InnerXml
            ArquivoPercistencia.Data = Format(Date.Now, "dd/MM/yyyy")
            ArquivoPercistencia.ID = Id
            ArquivoPercistencia.NumeroNF = NumeroNFCe
            ArquivoPercistencia.Operacao = operacao
            ArquivoPercistencia.NumeroEvento = NumeroEvento
            ArquivoPercistencia.ChaveAcesso = ChaveAcesso
            If Id = 0 Then
                Retorno = AdoXML.Incluir(ArquivoPercistencia)
            Else
                Retorno = AdoXML.Alterar(ArquivoPercistencia)
            End If
        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "Utilitarios", ex.Message, "", "Grava_XML_Base_Dados")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' ASCII encoding turns every non-ASCII character into "?" before hashing, so "ação" and "a??o"
    ''' hash alike. The result is 40 lowercase hex characters, two per byte.
    ''' </summary>
    Public Shared Function getSHA1Hash(ByVal strToHash As String) As String
        Dim sha1Obj As New System.Security.Cryptography.SHA1CryptoServiceProvider
        Dim bytesToHash() As Byte = System.Text.Encoding.ASCII.GetBytes(strToHash)
        bytesToHash = sha1Obj.ComputeHash(bytesToHash)
        Dim strResult As String = ""
        For Each b As Byte In bytesToHash
            strResult += b.ToString("x2")
        Next
        Return strResult
    End Function

    ''' <summary>
    ''' The check uses the machine's local time zone at the current moment. If it fails, the error
    ''' is logged and the function returns False.
    ''' </summary>
    Public Shared Function HorariodeVerao() As Boolean
        Dim Retorno As Boolean = False
        Try
            If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(System.DateTime.Now) Then
                Retorno = True

            End If
        Catch ex As Exception
            Dim Erro As New ControleErro
            Erro.ErroOcorrido("ComunicacaoSefaz", "Utilitarios", ex.Message, "", "HorariodeVerao")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Each character's Asc code is written in hex without padding, so "AB" gives "4142" while a
    ''' line feed gives only "a". Codes of different widths therefore cannot be split apart again.
    ''' </summary>
    Public Shared Function StringToHex(ByVal texto As String) As String
        Dim ret As String = ""
        For i As Integer = 0 To texto.Length - 1
            ret &= Asc(texto.Substring(i, 1)).ToString("x")
        Next i
        Return ret
    End Function

    ''' <summary>
    ''' Nothing is written for "SELVINIX". Every entry is saved as TransmitirNFe with ID 0 and event
    ''' 0, and any exception is swallowed without logging.
    ''' </summary>
    Public Shared Sub Grava_Log_Resposta(ByVal Resposta As String, ByVal NumeroNFCe As String, ByVal ChaveAcesso As String, Optional ByVal TipoNota As String = "NFCe")
        Try
            If UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then Exit Sub
            Dim DAO As New AdoArquivoXML(UtilNFe.Gl_SistemaImplementado, UtilNFe.Gl_SistemaImplementado, "")
            Dim ArquivoPercistencia As New Percistencia.ArquivoXML
            ArquivoPercistencia.Arquivo = Resposta
            ArquivoPercistencia.Data = Format(Date.Now, "dd/MM/yyyy")
            ArquivoPercistencia.ID = 0
            ArquivoPercistencia.NumeroNF = NumeroNFCe
            ArquivoPercistencia.Operacao = Percistencia.TipoServico.TransmitirNFe
            ArquivoPercistencia.NumeroEvento = 0
            ArquivoPercistencia.ChaveAcesso = ChaveAcesso
            ArquivoPercistencia.TipoNota = TipoNota
            DAO.Salva_Historico(ArquivoPercistencia)
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
