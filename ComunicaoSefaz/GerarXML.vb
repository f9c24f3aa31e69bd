' Builds the XML text and identifiers that an NFC-e workflow sends to the state tax authority: the
' service status request, the access key, the number-range voiding key, the QR code link and the
' full invoice document. The constructor loads the environment and the issuer's state code, CRT
' and bare CNPJ into fields that later methods read. GeraArquivoXMLNFCe is the main path: it makes
' sure the note has a key, stores the note in Dados_Nfe, then writes each XML group in element
' order into the shared Texto buffer and closes with the QR code supplement. Failures are logged
' through ControleErro and reported through ErroOcorrido; the catching methods then return their
' text as built so far, while the QR code builders let exceptions reach the caller.
Imports System.Math
Imports DecisaoControleErros
Imports BeltaRex

Partial Friend Class GerarXML

    ''' <summary>
    ''' SEFAZ environment code written into tpAmb: 1 for production, 2 for homologation, set by
    ''' RecuperaConfiguracao. It stays 0 if the configuration lookup failed, and GerarStatus can
    ''' overwrite it for good.
    ''' </summary>
    Private Ambiente As Integer = 0
    Private CodEstadoEmitente As Integer
    Private Lc_CRT As Integer = 0
    Private CNPJ_Emitente As String = ""


    ''' <summary>
    ''' The note currently being processed. GeraChave and GeraArquivoXMLNFCe replace it, and both QR
    ''' code builders read the key, environment and emitter CNPJ from it, so one of those must run
    ''' before them.
    ''' </summary>
    Private Dados_Nfe As New Percistencia.NotaFiscal

    ''' <summary>
    ''' A single double-quote character, used to wrap XML attribute values.
    ''' </summary>
    Private Const Aspas As String = """"

    ''' <summary>
    ''' Shared output buffer for the invoice XML; GeraArquivoXMLNFCe clears it before each document
    ''' and its helpers append to it in order.
    ''' </summary>
    Private Texto As String = ""
    Private Naoimprimedatasaida As Boolean = False
    Private Total_Base_Calculo_Consumidor_Final As Decimal = 0
    Private Total_Icms_Consumidor_Final As Decimal = 0
    Private Lc_NFCe_Conjugada_ICMS_ISSQN As Boolean = False
    Private _Sigla As String = ""

    Public Event ErroOcorrido As ErroOcorridoEventHandler
    Public Event Acao As AcaoEventHandler
    Public Event Chave_Acesso As Chave_AcessoEventHandler
    Public Event QrCode As QrCodeEventHandler
    ''' <summary>
    ''' Hashes the ASCII bytes of the text with SHA-1 and writes each byte as two lowercase hex
    ''' digits, giving 40 characters. Characters outside ASCII are encoded as '?' before hashing, so
    ''' they change the hash.
    ''' </summary>
    Private Function getSHA1Hash(strToHash As String) As String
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
    ''' Reads the first configuration record for this Sigla and maps its Homologacao flag to
    ''' Ambiente 2, otherwise 1.
    ''' </summary>
    Private Sub RecuperaConfiguracao()
        Try

            Dim sc As New ADO.AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, _Sigla)
            Dim lista As List(Of Percistencia.Configuracao)
            lista = sc.RecuperaConfiguracao()
            If lista.Count > 0 Then
                If lista.Item(0).Homologacao Then
                    Ambiente = 2
                Else
                    Ambiente = 1
                End If
            Else
                ' Thrown only to reach the catch below, which logs it and raises ErroOcorrido; the
                ' error does not leave this method.
                Throw New Exception("Configuração do Sistema Não Realizada, configure o Sistema antes de Consultar o Status do SEFAZ")
            End If

        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "RecuperaConfiguracao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the first emitter record and caches its state code, CRT and punctuation-free CNPJ for
    ''' status requests and voiding keys.
    ''' </summary>
    Private Sub RecuperaDadosEmitente()
        Try
            Dim Sd As New ADO.DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim lista As List(Of Percistencia.Emitente)
            Dim LcLocal_Base As String = ""
            ' Only for SELVINIX is the base location the application startup path. Every other system
            ' passes an empty string.
            If UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then
                LcLocal_Base = Application.StartupPath
            End If
            lista = Sd.RecuperaDadosEmitente(LcLocal_Base, _Sigla)
            If lista.Count > 0 Then
                CodEstadoEmitente = RecuperaCodigoEstado(lista.Item(0).Estado)
                Lc_CRT = lista.Item(0).CRT
                ' Example: "11.222.333/0001-44" becomes "11222333000144".
                CNPJ_Emitente = lista.Item(0).CNPJ.Replace(".", "").Replace("-", "").Replace("/", "")
            Else
                Throw New Exception("Cadastro do Emitente não Realizado, cadastro o Emitente antes de Consultar o Status do SEFAZ")
            End If

            ' CRT must be 1, 2 or 3. The check runs after the fields are stored, so an
            ' out-of-range CRT is still kept in Lc_CRT after the error is raised.
            If Lc_CRT < 1 Or Lc_CRT > 3 Then
                Throw New Exception("Informe o Codigo do Regime Tributário (CRT) da empresa no cadastro da Empresa")
            End If

        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "RecuperaDadosEmitente")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the machine's local time zone is in daylight saving time at this moment;
    ''' any error leaves the result False.
    ''' </summary>
    Private Function HorariodeVerao() As Boolean
        HorariodeVerao = False
        Try

            If TimeZone.CurrentTimeZone.IsDaylightSavingTime(DateTime.Now) Then
                HorariodeVerao = True
            End If

        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "HorariodeVerao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return HorariodeVerao
    End Function


    ''' <summary>
    ''' Função Gera QrCode Atraves da chave de acesso do Sefaz MG
    ''' </summary>
    Public Function GeraLinkQrCode() As String

        '*--- Criado em 12/07/2016 as 15:59
        Dim LcAcessToken As String = ""
        Dim LcTokenId As Integer = 0
        ' Builds the online QR code link. The first certificate record for the emitter CNPJ must
        ' carry both a CSC and a token id, otherwise an exception escapes to the caller.
        Dim ds As New ADO.AdoCertificado(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        Dim Lista As List(Of Percistencia.Certificado) = ds.Lista(Dados_Nfe.Emitente.CNPJ, "", "", False)
        If Lista.Count = 0 Then
            Throw New Exception("Dados do certificado/CSC não cadastrado.")
        End If

        If Lista.Count > 0 Then
            ' An empty CSC or token stops here. The token is then converted to Integer, so a
            ' non-numeric token throws.
            If Lista(0).CSC.Length = 0 Then
                Throw New Exception("CSC não cadastrado.")
            End If
            If Lista(0).Token.Length = 0 Then
                Throw New Exception("Token do CSC não cadastrado.")
            End If
            LcAcessToken = Lista(0).CSC.Trim
            LcTokenId = Lista(0).Token
        End If

        '*--- Gerar Link do QrCode.
        Dim LcQrCode As String = ""
        Dim LcChave_QrCode As String = ""
        Dim LcHash_QrCode As String = ""

        ' Hash input is key|2|environment|tokenId followed directly by the CSC with no separator;
        ' the CSC never appears in the link itself.
        LcChave_QrCode = Dados_Nfe.ChaveAcesso + "|2|" + Dados_Nfe.TipoAmbiente + "|" & LcTokenId & LcAcessToken
        LcHash_QrCode = getSHA1Hash(LcChave_QrCode)

        LcQrCode = "https://portalsped.fazenda.mg.gov.br/portalnfce/sistema/qrcode.xhtml?"
        ' Link parameter is key|2|environment|tokenId|HASH, where the hash takes the place of the
        ' CSC and is uppercased.
        LcQrCode = LcQrCode + "p=" + Dados_Nfe.ChaveAcesso + "|2|" + Dados_Nfe.TipoAmbiente + "|" & LcTokenId & "|" + LcHash_QrCode.ToUpper
        Dim _Link As String = ""
        _Link = LcQrCode
        ' Subscribers receive the link through the QrCode event before it is returned.
        RaiseEvent QrCode(_Link)
        Return _Link & ""
    End Function

    ''' <summary>
    ''' Builds the offline (contingency) QR code link, which adds the emission day, the total value
    ''' and the hex-encoded DigestValue between the environment and the token id.
    ''' </summary>
    Public Function GerarLinkQRcode_Contigencia(ByVal DigestValue As String) As String
        Dim LcToken As String = ""
        Dim LcTokenId As Integer = 0
        Dim ds As New ADO.AdoCertificado(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        Dim Lista As List(Of Percistencia.Certificado) = ds.Lista(Dados_Nfe.Emitente.CNPJ, "", "", False)
        If Lista.Count = 0 Then
            Throw New Exception("Dados do certificado/CSC não cadastrado.")
        End If
        If Lista.Count > 0 Then
            If Lista(0).CSC.Length = 0 Then
                Throw New Exception("CSC não cadastrado.")
            End If
            If Lista(0).Token.Length = 0 Then
                Throw New Exception("Token do CSC não cadastrado.")
            End If
            LcToken = Lista(0).CSC.Trim
            LcTokenId = Lista(0).Token
        End If

        '*--- Gerar Link do QrCode.
        Dim LcQrCode As String = ""
        Dim LcChave_QrCode As String = ""
        Dim LcHash_QrCode As String = ""

        ' Only the two-digit day of the emission date is used, e.g. "07".
        Dim LcDataEmissao As String = Format(CDate(Dados_Nfe.DataEmissao), "dd")
        Dim LcValorTotal As String = ""
        Dim LcDigestValue As String = ""

        ' Rounds the stored total to two places and then turns it into dot-decimal text; with a
        ' comma-decimal culture, 1234.5 gives "1234,50" and then "1234.50". The rounded value is
        ' written back into the note.
        Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal = FormatNumber(Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal, 2)
        LcValorTotal = Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal.ToString.Replace(".", "").Replace(",", ".")
        ' The digest is sent as hex of its characters, not as the original text.
        LcDigestValue = StringToHex(DigestValue)


        LcChave_QrCode = Dados_Nfe.ChaveAcesso + "|2|" + Dados_Nfe.TipoAmbiente + "|" & LcTokenId & LcToken
        ' Same fields as the link below, but ending in the token id directly followed by the CSC,
        ' which is what gets hashed.
        LcChave_QrCode = Dados_Nfe.ChaveAcesso + "|2|" + Dados_Nfe.TipoAmbiente + "|" + LcDataEmissao + "|" + LcValorTotal + "|" + LcDigestValue + "|" & LcTokenId & LcToken
        LcHash_QrCode = getSHA1Hash(LcChave_QrCode)

        LcQrCode = "https://portalsped.fazenda.mg.gov.br/portalnfce/sistema/qrcode.xhtml?"
        LcQrCode = LcQrCode + "p=" + Dados_Nfe.ChaveAcesso + "|2|" + Dados_Nfe.TipoAmbiente + "|" + LcDataEmissao + "|" + LcValorTotal + "|" + LcDigestValue + "|" & LcTokenId & "|" + LcHash_QrCode.ToUpper

        Dim _Link As String = LcQrCode & ""
        RaiseEvent QrCode(_Link)
        Return _Link
    End Function

    ''' <summary>
    ''' Writes each character's code in lowercase hex without padding: "A" (65) becomes "41", "+"
    ''' (43) becomes "2b".
    ''' </summary>
    Private Function StringToHex(ByVal Conteudo As String) As String
        Dim Lc_retorno As String = ""
        For i As Integer = 0 To Conteudo.Length - 1
            Lc_retorno = Lc_retorno & Asc(Conteudo.Substring(i, 1)).ToString("x")
        Next
        Return Lc_retorno
    End Function

    ''' <summary>
    ''' Construtor classe 
    ''' </summary>
    ''' <param name="Sigla">Sigla Encerramento Sigla </param>
    Public Sub New(Optional ByVal Sigla As String = "")
        ' Sigla selects which configuration and emitter records are loaded. Both lookups run
        ' inside the constructor, before any caller can attach handlers, so their errors are only
        ' recorded by ControleErro and the fields keep their defaults.
        _Sigla = Sigla

        RecuperaConfiguracao()
        RecuperaDadosEmitente()
        Texto = ""
    End Sub
    ''' <summary>
    ''' Gera Xml para Consulta Status Sefaz
    ''' </summary>
    Public Function GerarStatus(Optional LcAmbiente As Integer = -1) As String
        ' Builds the consStatServ request (version 4.00) from the cached environment and issuer
        ' state code.
        Dim xml As String = ""
        Try
            ' Any value of 0 or more replaces Ambiente permanently for later calls too; the
            ' default -1 keeps the configured one.
            If LcAmbiente > -1 Then
                Ambiente = LcAmbiente
            End If
            ' The XML declaration and namespace are written by hand, so no escaping or validation
            ' happens here.
            xml = "<?xml version=" + Aspas + "1.0" + Aspas + " encoding=" + Aspas + "UTF-8" + Aspas + "?>" &
                  "<consStatServ versao=" + Aspas + "4.00" + Aspas + " xmlns=" + Aspas & "http://www.portalfiscal.inf.br/nfe" + Aspas & ">"
            xml = xml & "<tpAmb>" & Ambiente & "</tpAmb>"
            xml = xml & "<cUF>" & CodEstadoEmitente.ToString() & "</cUF>"
            xml = xml & "<xServ>STATUS</xServ>"
            xml = xml & "</consStatServ>"
        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GerarStatus")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return xml
    End Function


    ''' <summary>
    ''' Função Gera Numero Aleatorio
    ''' </summary>
    Public Function GeraNumeroAleatorio() As String
        ' Produces the eight-digit random code (cNF) that goes into the access key.
        Dim LcNumero_Aleatorio As String = ""

        Try
            '*---------------------------------------------------------------------------------------------*
            '*--- Para evitar Erro de consumo inválido ao utilizar a função rnd
            '*--- https://www.vbforums.com/showthread.php?703434-The-problem-is-the-RND-() 
            '*---------------------------------------------------------------------------------------------*
            Randomize()
            ' CStr uses the current culture, so the split below expects a comma decimal separator:
            ' 0.7055475 becomes "0,7055475" and then "7055475".
            Dim _Random As String = CStr(CDbl(VBMath.Rnd()))
            _Random = _Random.Split(",")(1)

            ' Left-pads to eight digits and keeps the last eight: "7055475" becomes "07055475".
            LcNumero_Aleatorio = Right("00000000" & _Random, 8)
        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GeraNumeroAleatorio")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return LcNumero_Aleatorio
    End Function
    ''' <summary>
    ''' Builds the identifier for voiding a range of note numbers from the cached emitter data and
    ''' the given range.
    ''' </summary>
    Public Function GeraChaveInutilizacao(ByVal NumeroInicio As String,
                                          ByVal NumeroFinal As String,
                                          ByVal Modelo As String,
                                          ByVal Serie As String) As String
        Dim ChaveFinal As String = ""

        Try
            ' Layout: state code, two-digit year, CNPJ, model, series padded to 3, first and last
            ' numbers padded to 9. With a two-digit state code and a 14-digit CNPJ that is 41
            ' characters.
            ChaveFinal = CodEstadoEmitente
            ' The year comes from today's date, not from any note.
            ChaveFinal = ChaveFinal & Format(Date.Now, "yy")
            ChaveFinal = ChaveFinal & CNPJ_Emitente
            ChaveFinal = ChaveFinal & Modelo
            ChaveFinal = ChaveFinal & Right("000" & Serie, 3)
            ChaveFinal = ChaveFinal & Right("000000000" & NumeroInicio, 9)
            ChaveFinal = ChaveFinal & Right("000000000" & NumeroFinal, 9)


        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GeraChaveInutilizacao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return ChaveFinal
    End Function

    ''' <summary>
    ''' Função Gera Chave Acesso
    ''' </summary>
    ''' <param name="nota">Objeto Nota</param>
    Public Function GeraChave(ByVal nota As Percistencia.NotaFiscal) As String
        ' Builds the 44-digit access key for the note and stores the random code and check digit
        ' on Dados_Nfe.
        Dim LcChaveNFCe As String = ""
        Try
            Dim Multiplicador As Integer = 2
            Dim total As Integer = 0
            Dim i As Integer
            Dim resultado As Integer
            Dim digitoPonderado As Integer
            Dim digitoVerificador As Integer
            Dim Chave As String
            Dim digito As String

            Dados_Nfe = nota
            ' A new random code is drawn on every call, so calling this twice for the same note
            ' gives two different keys.
            Dados_Nfe.NumeroAleatorio = GeraNumeroAleatorio()

            Chave = Dados_Nfe.Emitente.CodigoUF
            ' Year and month come from the invoice's emission date, as dhEmi does. With a
            ' two-digit UF code and a 14-digit CNPJ, the key has 43 digits before the check digit
            ' is added.
            Chave = Chave & Format(CDate(Dados_Nfe.DataEmissao), "yyMM")
            Chave = Chave & Dados_Nfe.Emitente.CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(",", "").Trim()
            ' Only the first two characters of Modelo are used; an empty model defaults to "65".
            If Dados_Nfe.Modelo.Length > 0 Then
                Chave = Chave & Left(Dados_Nfe.Modelo, 2)
            Else
                Chave = Chave & "65"
            End If
            Chave = Chave & Right("000" & Dados_Nfe.Serie, 3)
            Chave = Chave & Right("000000000" & Dados_Nfe.NumeroNota, 9)
            Chave = Chave & Dados_Nfe.TipoEmissao '*---"1" 1=NOrmal
            Chave = Chave & Dados_Nfe.NumeroAleatorio

            ' Modulo 11 weighting: digits are read from right to left with weights 2, 3, …, 9,
            ' then restarting at 2. CInt on a non-digit character throws and sends control to the
            ' catch.
            For i = Len(Chave) To 1 Step -1
                digitoPonderado = (Multiplicador * CInt((Mid(Chave, i, 1))))
                total = total + digitoPonderado
                If Multiplicador = 9 Then
                    Multiplicador = 2
                Else
                    Multiplicador = Multiplicador + 1
                End If
            Next

            ' Remainder 0 or 1 gives check digit 0, otherwise 11 minus the remainder. Example:
            ' total 105 leaves 6, so the digit is 5; total 100 leaves 1, so the digit is 0.
            resultado = total Mod 11

            If resultado = 0 Or resultado = 1 Then
                digitoVerificador = 0
            Else
                digitoVerificador = 11 - resultado
            End If
            Dados_Nfe.DigitoVerificador = digitoVerificador


            digito = digitoVerificador
            Chave = Chave + digito
            LcChaveNFCe = Chave
            RaiseEvent Acao("Chave de acesso Gerada:" & LcChaveNFCe)
        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, Dados_Nfe.NumeroNota, "GeraChave")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        ' Raised even after a failure, in which case subscribers receive an empty key.
        RaiseEvent Chave_Acesso(LcChaveNFCe)
        Return LcChaveNFCe
    End Function


    ''' <summary>
    ''' Função Gera Arquivo XML da NFCe
    ''' </summary>
    ''' <param name="nota">Objeto Nota Fiscal</param>
    ''' <param name="TransmirNota">Indica se é o processo de transmissão da nota</param>
    Public Function GeraArquivoXMLNFCe(ByVal nota As Percistencia.NotaFiscal,
                                    Optional ByVal TransmirNota As Boolean = True,
                                    Optional ByVal RecriandoXML As Boolean = False) As String

        ' Assembles the complete NFe document as text. TransmirNota and RecriandoXML are accepted
        ' but not read in this method.
        Dim sDocXml As String = ""
        Try
            Dim LcInclui_NFCE As Boolean = True
            ' Reset on every call so the flag from a previous note does not carry over; it becomes
            ' True as soon as one product is a service.
            Lc_NFCe_Conjugada_ICMS_ISSQN = False
            For i = 0 To nota.Produtos.Count - 1
                If nota.Produtos(i).Servico Then
                    Lc_NFCe_Conjugada_ICMS_ISSQN = True
                    Exit For
                End If
            Next

            '*------------------------------------------------------------------------------------------*
            '*--- Gera Chave acesso caso a nota não tenha a chave informada.
            '*------------------------------------------------------------------------------------------*
            If nota.ChaveAcesso IsNot Nothing Then
                If nota.ChaveAcesso.Length = 0 Then
                    nota.ChaveAcesso = GeraChave(nota)
                End If
            Else
                nota.ChaveAcesso = GeraChave(nota)
            End If
            ' GeraChave swallows its own errors and returns an empty key, so this check is what
            ' stops the document from being built without a key.
            If String.IsNullOrEmpty(nota.ChaveAcesso) Then
                Throw New Exception("Não foi possível gerar a chave de acesso da nota.")
            End If
            RaiseEvent Chave_Acesso(nota.ChaveAcesso)
            '*------------------------------------------------------------------------------------------*
            Texto = ""
            ' Must be set before the group builders and GeraLinkQrCode run, since they work from
            ' Dados_Nfe.
            Dados_Nfe = nota
            '*--- Adotado e modelo sefaz 4.0.
            Cabecalho_NFe_400()
            Texto += "<ide>"
            Grupo_B_V400()
            Texto += "</ide>"

            Texto += "<emit>"
            Grupo_C()
            Texto += "</emit>"


            ' For model 65 the dest group is left out unless a recipient exists with a name and
            ' either a CPF or a CNPJ; other models always get dest.
            If Dados_Nfe.Modelo = "65" Then
                If Dados_Nfe.Destinatario Is Nothing Then
                    LcInclui_NFCE = False
                Else
                    If Dados_Nfe.Destinatario.Nome.Length = 0 Or (Dados_Nfe.Destinatario.CPF.Length = 0 And Dados_Nfe.Destinatario.CNPJ.Length = 0) Then
                        LcInclui_NFCE = False
                    End If
                End If
            End If

            If LcInclui_NFCE Then
                Texto += "<dest>"
                Grupo_E()
                Texto += "</dest>"
            End If

            ' Filled by GeraProdutos through ByRef parameters and then passed to Grupo_W for the
            ' totals group.
            Dim Lc_Total_Produto As Decimal = 0.0
            Dim Lc_Total_Servicos As Decimal = 0.0

            GeraProdutos(Lc_Total_Produto, Lc_Total_Servicos)

            Grupo_W(Lc_Total_Produto, Lc_Total_Servicos)
            Grupo_X()


            ' The older billing group is written only for models other than 65; the version 4
            ' group below is written for every model.
            If Dados_Nfe.Modelo <> "65" Then
                Grupo_Cobranca()
            End If

            '*--- Grupo Cobrança Versão 4.
            Grupo_Cobranca_400()

            Grupo_Z()
            GrupoExportacao()

            Texto += "</infNFe>"

            Texto += "<infNFeSupl>"
            ' Throws if CSC or token is missing; the catch below then discards the partial
            ' document and the method returns an empty string.
            Texto += "<qrCode>" & GeraLinkQrCode() & "</qrCode>"
            ' TipoAmbiente 2 (homologation) selects the homologation portal host; any other value
            ' selects the production host.
            If Dados_Nfe.TipoAmbiente = 2 Then
                Texto += "<urlChave>" + "https://hportalsped.fazenda.mg.gov.br/portalnfce" & "</urlChave>"
            Else
                Texto += "<urlChave>" + "https://portalsped.fazenda.mg.gov.br/portalnfce" & "</urlChave>"
            End If


            Texto += "</infNFeSupl>"


            '*--- 06/05/2020
            Texto += "</NFe>"
            sDocXml = Texto

            '*--- Fim
        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GeraArquivoXMLNFCe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return sDocXml
    End Function

    ''' <summary>
    ''' Writes one det element per product with prod and imposto groups, accumulating product and
    ''' service totals through the ByRef parameters.
    ''' </summary>
    Private Sub GeraProdutos(ByRef LcTotal_Produto As Decimal, ByRef LcTotal_Servicos As Decimal)
        RaiseEvent Acao("Inicio Gerando Produtos")
        Try
            Dim Nota = Dados_Nfe
            For Lin = 0 To Nota.Produtos.Count - 1

                Texto += "<det nItem=" + Aspas & Nota.Produtos(Lin).Item & Aspas & ">"

                Texto += "<prod>"
                ' Grupo_I receives the running totals by reference, so each item adds to the
                ' values that GeraArquivoXMLNFCe later passes to Grupo_W.
                Grupo_I(Lin, LcTotal_Produto, LcTotal_Servicos)
                Texto += "</prod>"

                Texto += "<imposto>"

                Dim Lc_ValorCalculoCofins As Decimal = 0.0
                Dim Lc_ValorCalculoPis As Decimal = 0.0
                Dim Lc_ValorCalculoII As Decimal = 0.0

                Dim Lc_ValorTributoJ_R As String = ""

                Lc_ValorCalculoCofins = Nota.Produtos(Lin).Cofins.ValorCofins
                Lc_ValorCalculoPis = Nota.Produtos(Lin).PIS.ValorPis

                '*--- Group IV COMPLEMENTO DO PRODUTO OU SERVIÇO (GG) Tratar inclusão Tributos Incidentes Produtos J/R
                Lc_ValorCalculoII = 0
                ' The approximate tax total is PIS plus COFINS; the import-tax part is fixed at 0
                ' here. It is stored on the product and written only when above zero.
                Nota.Produtos(Lin).TotalTributo = Lc_ValorCalculoPis + Lc_ValorCalculoCofins + Lc_ValorCalculoII
                If Nota.Produtos(Lin).TotalTributo > 0 Then
                    Lc_ValorTributoJ_R = Nota.Produtos(Lin).TotalTributo
                    ' With a comma-decimal culture, 1234.5 becomes "1.234,50" and then "1234.50",
                    ' the dot-decimal form the XML expects.
                    Lc_ValorTributoJ_R = FormatNumber(Lc_ValorTributoJ_R, 2)
                    Lc_ValorTributoJ_R = Lc_ValorTributoJ_R.Replace(".", "").Replace(",", ".")
                    Texto += "<vTotTrib>" & Lc_ValorTributoJ_R & "</vTotTrib>"
                End If

                Gera_Imposto_Item(Lin)
                Texto += "</imposto>"

                '*--- Trata IPI Devolução.
                If IsNumeric(Nota.Produtos(Lin).ValorIPIDevolucao) Then
                    ' The IPI return group is added only when the value is numeric and positive,
                    ' after the imposto element has been closed.
                    If Nota.Produtos(Lin).ValorIPIDevolucao > 0 Then
                        Gera_IPI_Devolucao_Item(Lin)
                    End If
                End If
                '*--- Fim.

                Texto += "</det>"
            Next


        Catch ex As Exception
            Dim ct As New ControleErro
            ct.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GeraProdutos")
            RaiseEvent ErroOcorrido(ex.Message)
            ' Rethrown after logging so GeraArquivoXMLNFCe abandons the document; the error is
            ' then logged and raised a second time there.
            Throw
        End Try
        RaiseEvent Acao("Fim Gerando Produtos")
    End Sub

End Class
