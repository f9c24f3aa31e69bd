' Builds the XML text of an electronic transport document (CT-e) by string concatenation. It also
' builds the status-service request, the disablement identifier, the access key with its mod-11
' check digit and the consumer QR-code links. The constructor loads the environment and emitter
' data once. GeraArquivoXMLNFCTe then takes a NotaFiscalCTE, makes sure it has an access key,
' stores it in Dados_Nfe and calls the group writers in document order, each appending to the
' shared Texto buffer. Every writer wraps its work in Try/Catch, logs failures through
' ControleErro and raises ErroOcorrido, so generation carries on past a failed group, while Acao
' events trace progress. Cabecalho_NFe_400 must run first because it resets Texto, and Dados_Nfe
' must hold the note before any writer runs.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports DecisaoControleErros
Imports BeltaRex

Friend Class GerarXMLCTe
    ''' <summary>
    ''' Environment code sent as tpAmb in the status request. It stays 0 when RecuperaConfiguracao
    ''' finds no configuration row or fails, because the constructor only logs that error and
    ''' carries on.
    ''' </summary>
    Private Ambiente As Integer = 0
    ''' <summary>
    ''' Numeric state code of the emitter, filled by the constructor through RecuperaCodigoEstado.
    ''' GerarStatus writes it as cUF, and GeraChaveInutilizacao uses it as the first part of the
    ''' identifier.
    ''' </summary>
    Private CodEstadoEmitente As Integer
    ''' <summary>
    ''' Tax regime code read from the emitter record. RecuperaDadosEmitente rejects values outside 1
    ''' to 3 by raising an error, but the value has already been stored when that check runs.
    ''' </summary>
    Private Lc_CRT As Integer = 0
    ''' <summary>
    ''' Emitter CNPJ with dots, slash and dash removed, so only its digits go into the disablement
    ''' identifier.
    ''' </summary>
    Private CNPJ_Emitente As String = ""

    Public Event ErroOcorrido(Descricao As String)
    ''' <summary>
    ''' The note being generated. GeraChave and GeraArquivoXMLNFCTe replace it with their argument,
    ''' and every group writer and both QR-code methods read from it. It must therefore point at the
    ''' current note before any of them run.
    ''' </summary>
    Private Dados_Nfe As New NotaFiscalCTE
    Private Const Aspas As String = """"
    ''' <summary>
    ''' Shared output buffer. Cabecalho_NFe_400 overwrites it and every other writer appends to it,
    ''' so the result is well formed only when the writers run in the order GeraArquivoXMLNFCTe
    ''' calls them.
    ''' </summary>
    Private Texto As String = ""
    Private Naoimprimedatasaida As Boolean = False
    ''' <summary>
    ''' Running totals fed by ST_InsterEstadual. They are only ever added to, so they accumulate
    ''' over every item and every note handled by the same instance.
    ''' </summary>
    Private Total_Base_Calculo_Consumidor_Final As Decimal = 0
    Private Total_Icms_Consumidor_Final As Decimal = 0

    ''' <summary>
    ''' Hashes the ASCII bytes of the input with SHA-1 and returns 40 lowercase hex characters, two
    ''' per byte, so byte 10 gives "0a". Characters outside ASCII are encoded as '?' before hashing,
    ''' so they do not reach the digest as typed. The QR-code methods uppercase the result before
    ''' placing it in the link.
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
    ''' Sets Ambiente from the first configuration row: Homologacao True gives
    ''' TipoAmbiente.Homologacao, anything else gives Producao. An empty list throws. The catch
    ''' turns that into a log entry and an ErroOcorrido event, and Ambiente keeps its previous
    ''' value.
    ''' </summary>
    Private Sub RecuperaConfiguracao()
        Try
            Dim act As New ADO.AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
            Dim carreg As List(Of Percistencia.Configuracao)
            carreg = act.RecuperaConfiguracao()
            If carreg.Count > 0 Then
                If carreg(0).Homologacao = True Then
                    Ambiente = TipoAmbiente.Homologacao
                Else
                    Ambiente = TipoAmbiente.Producao
                End If
            Else
                Throw New System.Exception("Configuração do Sistema Não Realizada, configure o Sistema antes de Consultar o Status do SEFAZ")
            End If
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "RecuperaConfiguracao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the first emitter record into CodEstadoEmitente, Lc_CRT and CNPJ_Emitente. All three
    ''' fields are assigned before the CRT range check. A CRT of 0 therefore leaves the other fields
    ''' set while the error is logged and raised as an event.
    ''' </summary>
    Private Sub RecuperaDadosEmitente()
        Try
            Dim actEmitente As New ADO.DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim cadEmitente As List(Of Percistencia.Emitente)
            cadEmitente = actEmitente.RecuperaDadosEmitente("", "")
            If cadEmitente.Count > 0 Then
                CodEstadoEmitente = RecuperaCodigoEstado(cadEmitente(0).Estado)
                Lc_CRT = cadEmitente(0).CRT
                CNPJ_Emitente = cadEmitente(0).CNPJ.Replace(".", "").Replace("-", "").Replace("/", "")
            Else
                Throw New System.Exception("Cadastro do Emitente não Realizado, cadastro o Emitente antes de Consultar o Status do SEFAZ")
            End If
            If (Lc_CRT < 1) Or (Lc_CRT > 3) Then
                Throw New System.Exception("Informe o Codigo do Regime Tributário (CRT) da empresa no cadastro da Empresa")
            End If
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "RecuperaDadosEmitente")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Asks the local machine's time zone whether the current moment falls in daylight saving time.
    ''' Grupo_B_V400 uses the answer to choose between the -02:00 and -03:00 offsets in dhEmi. Any
    ''' exception yields False.
    ''' </summary>
    Private Function HorariodeVerao() As Boolean
        Dim result As Boolean = False
        Try
            If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(Date.Now()) Then
                result = True
            End If
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "HorariodeVerao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds the online QR-code link from the first certificate record for the note's emitter
    ''' CNPJ. A missing record, an empty CSC or an empty token throws here without a catch, so the
    ''' exception reaches the caller; a non-numeric token fails in CInt. The hashed text is
    ''' key|2|tpAmb|token with the CSC appended directly, without a separator. The link carries the
    ''' same leading fields followed by the uppercase hash instead of the CSC.
    ''' </summary>
    Public Function GeraLinkQrCode() As String
        Dim CSC As String = ""
        Dim IdToken As Integer = 0
        Dim actCertificado As New ADO.AdoCertificado(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        Dim lista As List(Of Percistencia.Certificado) = actCertificado.Lista(Dados_Nfe.Emitente.CNPJ, "", "", False)
        If lista.Count = 0 Then
            Throw New System.Exception("Dados do certificado/CSC não cadastrado.")
        End If
        If lista.Count > 0 Then
            If lista(0).CSC.Length = 0 Then
                Throw New System.Exception("CSC não cadastrado.")
            End If
            If lista(0).Token.Length = 0 Then
                Throw New System.Exception("Token do CSC não cadastrado.")
            End If
            CSC = lista(0).CSC.Trim
            ' CInt drops leading zeros, so a token stored as "000001" appears as 1 in both the
            ' hashed text and the link.
            IdToken = CInt(lista(0).Token)
        End If
        Dim retorno As String = ""
        Dim Parametros As String = ""
        Dim Hash As String = ""
        Parametros = Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & IdToken & CSC
        Hash = getSHA1Hash(Parametros)
        retorno = "https://nfce.fazenda.mg.gov.br/portalnfce/sistema/qrcode.xhtml?"
        retorno = retorno & "p=" & Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & IdToken & "|" & Hash.ToUpper
        RaiseEvent QrCode(retorno)
        Return retorno
    End Function

    ''' <summary>
    ''' Contingency variant of the QR-code link. Besides key, version and environment, it adds the
    ''' day of issue, the note total and the hex form of the signature DigestValue. It then hashes
    ''' that text with the token and CSC appended, and publishes the uppercase hash through both the
    ''' QrCode event and the return value. It uses the same certificate checks as GeraLinkQrCode and
    ''' throws in the same cases.
    ''' </summary>
    Public Function GerarLinkQRcode_Contigencia(DigestValue As String) As String
        Dim CSC As String = ""
        Dim IdToken As Integer = 0
        Dim actCertificado As New ADO.AdoCertificado(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "")
        Dim lista As List(Of Percistencia.Certificado) = actCertificado.Lista(Dados_Nfe.Emitente.CNPJ, "", "", False)
        If lista.Count = 0 Then
            Throw New System.Exception("Dados do certificado/CSC não cadastrado.")
        End If
        If lista.Count > 0 Then
            If lista(0).CSC.Length = 0 Then
                Throw New System.Exception("CSC não cadastrado.")
            End If
            If lista(0).Token.Length = 0 Then
                Throw New System.Exception("Token do CSC não cadastrado.")
            End If
            CSC = lista(0).CSC.Trim
            IdToken = CInt(lista(0).Token)
        End If
        Dim retorno As String = ""
        Dim Parametros As String = ""
        Dim Hash As String = ""
        Dim DiaEmissao As String = Format(Dados_Nfe.Emissao, "dd")
        ' Rounds the stored note total to two decimals in place, so building the link changes the
        ' caller's NotaFiscalCTE. FormatNumber prints the value with the current culture and CDec
        ' parses it back.
        Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal = CDec(FormatNumber(Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal, 2))
        Dim ValorTotal, DigestHex As String
        ' Produces a dot-decimal text without grouping. Under a comma culture, 1234.5 rounded
        ' above prints as "1234,50"; removing dots leaves it unchanged, and replacing the comma
        ' gives "1234.50".
        ValorTotal = Dados_Nfe.TotaisNotaFiscal.TotalNotaFiscal.ToString.Replace(".", "").Replace(",", ".")
        DigestHex = StringToHex(DigestValue)
        Parametros = Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & IdToken & CSC
        ' This assignment replaces the one above and is the text that is hashed:
        ' key|2|tpAmb|dd|total|digestHex|token, followed directly by the CSC. For a note issued on
        ' the 7th the day field is "07".
        Parametros = Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & DiaEmissao & "|" & ValorTotal & "|" & DigestHex & "|" & IdToken & CSC
        Hash = getSHA1Hash(Parametros)
        retorno = "https://nfce.fazenda.mg.gov.br/portalnfce/sistema/qrcode.xhtml?"
        retorno = retorno & "p=" & Dados_Nfe.ChaveAcesso & "|2|" & Dados_Nfe.TipoAmbiente & "|" & DiaEmissao & "|" & ValorTotal & "|" & DigestHex & "|" & IdToken & "|" & Hash.ToUpper
        RaiseEvent QrCode(retorno)
        Return retorno
    End Function

    ''' <summary>
    ''' Writes each character's Asc code as lowercase hex without padding, so "A" gives "41" and "/"
    ''' gives "2f". A code below 16 would give a single digit. Asc uses the machine's ANSI code
    ''' page.
    ''' </summary>
    Private Function StringToHex(entrada As String) As String
        Dim retorno As String = ""
        For i As Integer = 0 To entrada.Length - 1
            retorno &= Asc(entrada.Substring(i, 1)).ToString("x")
        Next
        Return retorno
    End Function

    ''' <summary>
    ''' Acao reports progress and exception details as text. Chave_Acesso carries each access key
    ''' that is generated or reused. QrCode carries each link built by the two QR-code methods.
    ''' </summary>
    Public Event Acao(Descricao As String)
    Public Event Chave_Acesso(Chave As String)
    Public Event QrCode(Qrcode As String)

    ''' <summary>
    ''' Loads environment and emitter state once per instance. Both loaders catch their own errors,
    ''' so construction does not stop on a missing configuration or emitter. In that case Ambiente,
    ''' CodEstadoEmitente, Lc_CRT and CNPJ_Emitente can stay at their defaults.
    ''' </summary>
    Public Sub New()
        RecuperaConfiguracao()
        RecuperaDadosEmitente()
        Texto = ""
    End Sub
    ''' <summary>
    ''' Builds the status-service request from Ambiente and CodEstadoEmitente by plain
    ''' concatenation. If the constructor failed to load its data, it still returns a request, with
    ''' tpAmb 0 and cUF 0.
    ''' </summary>
    Public Function GerarStatus() As String
        Dim retorno As String = ""
        Try
            retorno = "<?xml version=""1.0"" encoding=""UTF-8""?><consStatServ versao=""4.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">"
            retorno = retorno + "<tpAmb>" & Ambiente & "</tpAmb>"
            retorno = retorno + "<cUF>" & CodEstadoEmitente.ToString & "</cUF>"
            retorno += "<xServ>STATUS</xServ>"
            retorno += "</consStatServ>"
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GerarStatus")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Makes the eight-digit random code. Rnd returns a fraction such as 0.7055475, and CStr prints
    ''' it with the current culture. The part after the comma is taken, so "0,7055475" gives
    ''' "7055475", which is padded to "07055475". Right keeps only the last eight digits of a longer
    ''' fraction. If the printed value has no comma, Array(1) throws and the method returns an empty
    ''' string after logging.
    ''' </summary>
    Public Function GeraNumeroAleatorio() As String
        Dim retorno As String = ""
        Dim Vnumero As String
        Dim Array() As String
        Try
            Randomize()
            Vnumero = CStr(Rnd())
            Array = Vnumero.Split(",")
            Vnumero = Array(1)
            retorno = Microsoft.VisualBasic.Right("00000000" & Vnumero, 8)
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GeraNumeroAleatorio")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Concatenates the disablement identifier: state code, two-digit current year, emitter CNPJ
    ''' digits, the model as given, the series padded to 3 and the start and end numbers padded to
    ''' 9. Right also truncates, so series "1234" becomes "234" and number "15" becomes "000000015".
    ''' No check digit is added, and the year comes from the clock rather than from any note.
    ''' </summary>
    Public Function GeraChaveInutilizacao(NumeroInicio As String, NumeroFinal As String, Modelo As String, Serie As String) As String
        Dim retorno As String = ""
        Try


            retorno = CStr(CodEstadoEmitente)
            retorno = retorno & Microsoft.VisualBasic.Format(Date.Now, "yy")
            retorno = retorno & CNPJ_Emitente
            retorno = retorno & Modelo
            retorno = retorno & Microsoft.VisualBasic.Right("000" & Serie, 3)
            retorno = retorno & Microsoft.VisualBasic.Right("000000000" & NumeroInicio, 9)
            retorno = retorno & Microsoft.VisualBasic.Right("000000000" & NumeroFinal, 9)
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GeraChaveInutilizacao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try

        Return retorno
    End Function
    ''' <summary>
    ''' Builds the access key for nota. It also stores nota in Dados_Nfe with a new random code in
    ''' NumeroAleatorio, which Grupo_B_V400 later writes as cCT. Key and cCT therefore match only
    ''' when both come from the same call. The key is: UF code, year and month, emitter CNPJ digits,
    ''' model (default 57), series padded to 3, number padded to 9, emission type and random code,
    ''' then a mod-11 check digit. With a two-digit UF and a 14-digit CNPJ that makes 43 digits plus
    ''' the check digit.
    ''' </summary>
    Public Function GeraChave(nota As NotaFiscalCTE) As String
        Dim retorno As String = ""
        Dim Cont As Integer
        Dim Soma As Integer
        Dim I As Integer
        Dim J As Integer
        Dim Resto As Integer
        Dim Digito As Integer
        Dim Chave As String
        Try

            ' Storing nota here means the caller's own note object receives the new
            ' NumeroAleatorio. It also leaves Dados_Nfe pointing at that note for the QR-code
            ' methods.
            Dados_Nfe = nota
            Dados_Nfe.NumeroAleatorio = GeraNumeroAleatorio()

            Chave = Dados_Nfe.Emitente.CodigoUF
            ' The year and month come from Dados_Nfe.Emissao, the same date dhEmi uses.
            Chave = Chave & Microsoft.VisualBasic.Format(Dados_Nfe.Emissao, "yyMM")
            Chave = Chave & Dados_Nfe.Emitente.CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(",", "").Trim

            If Dados_Nfe.Modelo.Length > 0 Then
                ' Only the first two characters of Modelo are used.
                Chave = Chave & Microsoft.VisualBasic.Left(Dados_Nfe.Modelo, 2)
            Else
                Chave = Chave & "57"
            End If

            ' Right both pads and truncates: series "1" becomes "001" and number "42" becomes
            ' "000000042".
            Chave = Chave & Microsoft.VisualBasic.Right("000" & Dados_Nfe.Serie, 3)
            Chave = Chave & Microsoft.VisualBasic.Right("000000000" & Dados_Nfe.NumeroNF, 9)
            Chave = Chave & Dados_Nfe.TipoEmissao
            Chave = Chave & Dados_Nfe.NumeroAleatorio
            'provisorio ate prereparar os dagos
            Cont = 2
            Soma = 0
            For I = Microsoft.VisualBasic.Len(Chave) To 1 Step -1
                J = Cont * CInt(Microsoft.VisualBasic.Mid(Chave, I, 1))
                Soma = Soma + J
                If Cont = 9 Then
                    Cont = 2
                Else
                    Cont = Cont + 1
                End If
            Next
            Resto = Soma Mod 11
            ' A remainder of 0 or 1 gives digit 0; otherwise the digit is 11 minus the remainder.
            ' For a weighted sum of 145, 145 mod 11 = 2 and the digit is 9. For a sum of 143 the
            ' remainder is 0 and the digit is 0.
            If Resto = 0 Or Resto = 1 Then
                Digito = 0
            Else
                Digito = 11 - Resto
            End If
            Chave = Chave & CStr(Digito)
            retorno = Chave
            RaiseEvent Acao("Chave de acesso Gerada:" & retorno)
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, Dados_Nfe.NumeroNF, "GeraChave")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        ' Raised even after a failure, in which case it carries the empty string.
        RaiseEvent Chave_Acesso(retorno)
        Return retorno
    End Function
    ''' <summary>
    ''' Produces the complete XML string for nota. The group writers append ide, emit, dest, vPrest,
    ''' imp and infAdic in that order, then the QR-code supplement. Because the writers swallow
    ''' their own errors, only exceptions thrown directly in this method make it return an empty
    ''' string. Those include the certificate checks in GeraLinkQrCode.
    ''' </summary>
    Public Function GeraArquivoXMLNFCTe(ByVal nota As NotaFiscalCTE, Optional TransmirNota As Boolean = True, Optional RecriandoXML As Boolean = False) As String
        Dim retorno As String = ""
        Try
            ' A Nothing key and an empty key both lead to GeraChave, which also draws a new cCT.
            ' Any non-empty key is reused as it is, and cCT then comes from the note's own
            ' NumeroAleatorio.
            If Not nota.ChaveAcesso Is Nothing Then
                If nota.ChaveAcesso.Length = 0 Then
                    nota.ChaveAcesso = GeraChave(nota)
                End If
            Else
                nota.ChaveAcesso = GeraChave(nota)
            End If

            ' Raised again here, so when GeraChave ran, listeners receive the same key twice.
            RaiseEvent Chave_Acesso(nota.ChaveAcesso)

            Texto = ""
            ' Reassigned after the key step so that the path with an existing key also points
            ' Dados_Nfe at this note.
            Dados_Nfe = nota

            ' ******************Grupo A**************************
            Cabecalho_NFe_400()


            '****************************************************
            Texto += "<ide>"
            '******************Grupo B**************************
            Grupo_B_V400()
            '****************************************************
            Texto += "</ide>"

            Texto &= "<emit>"
            '******************Grupo C**************************
            Grupo_C()
            '****************************************************
            Texto &= "</emit>"

            '******************Grupo E**************************
            Texto &= "<dest>"
            Grupo_E()
            Texto &= "</dest>"
            '****************************************************

            Texto += "<vPrest><vTPrest>" & AcertarNumero(nota.ValorServico, 2) & "</vTPrest><vRec>" & AcertarNumero(nota.ValorReceber, 2) & "</vRec><Comp><xNome>IMPOSTO CLIENTE</xNome><vComp>3.51</vComp></Comp>"
            Texto += "<Comp><xNome>PEDAGIO</xNome><vComp>" & AcertarNumero(nota.ValorPedagio, 2) & "</vComp></Comp>"
            Texto += "<Comp><xNome>FRETE PESO</xNome><vComp>" & AcertarNumero(nota.FretePeso, 2) & "</vComp></Comp></vPrest>"

            '''' Imposto Item Produto****************************
            Texto += "<imp>"
            Dim i As Integer
            ' Each product appends its ICMS, IPI, PIS and COFINS groups directly inside the single
            ' imp element. A note with two products therefore yields two ICMS groups there.
            For i = 0 To nota.Produtos.Count - 1
                Gera_Imposto_Item(i)
            Next
            Texto += "</imp>"

            Grupo_Z()

            ' infCte is closed before infNFeSupl, so the QR-code supplement sits outside infCte
            ' but inside CTe.
            Texto &= "</infCte>"
            Texto &= "<infNFeSupl>"
            ' GeraLinkQrCode throws when certificate data is missing, and that exception ends the
            ' whole generation through the catch below. urlChave is chosen from TipoAmbiente, with
            ' 2 selecting the homologation portal.
            Texto &= "<qrCode>" & GeraLinkQrCode() & "</qrCode>"
            If Dados_Nfe.TipoAmbiente = 2 Then
                Texto &= "<urlChave>http://hnfce.fazenda.mg.gov.br/portalnfce</urlChave>"
            Else
                Texto &= "<urlChave>http://nfce.fazenda.mg.gov.br/portalnfce</urlChave>"
            End If
            Texto &= "</infNFeSupl>"
            Texto &= "</CTe>"
            retorno = Texto

        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GeraArquivoXMLNFCe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Writes one det element per product: prod through Grupo_I, then imposto with an optional
    ''' vTotTrib and the tax groups, then an impostoDevol group when the item has a positive IPI
    ''' return value. LcTotal_Produto is passed by reference to Grupo_I, which adds each item's unit
    ''' price times quantity to it.
    ''' </summary>
    Private Sub GeraProdutos(ByRef LcTotal_Produto As Decimal)
        RaiseEvent Acao("Inicio Gerando Produtos")
        Try
            With Dados_Nfe
                Dim Linha As String
                Dim Cont As Integer
                For Cont = 0 To .Produtos.Count - 1
                    '*********GERAL GRUPO H ************
                    Texto += "<det nItem=""" & .Produtos.Item(Cont).Item & """>"
                    Texto += "<prod>"
                    Grupo_I(Cont, LcTotal_Produto)
                    Texto += "</prod>"
                    Texto += "<imposto>"
                    Dim valor_cofins As Decimal = .Produtos.Item(Cont).Cofins.ValorCofins
                    Dim ValorPIS As Decimal = .Produtos.Item(Cont).PIS.ValorPis
                    Dim valor_ipi As Decimal = 0.0
                    ' The item's tax total is stored back on the product as PIS plus COFINS, with
                    ' IPI contributing 0 here. CalculaTotalTributos later sums these stored
                    ' values.
                    .Produtos.Item(Cont).TotalTributo = ValorPIS + valor_cofins + valor_ipi
                    If .Produtos.Item(Cont).TotalTributo > 0 Then
                        ' The decimal goes to text, then FormatNumber adds grouping and two
                        ' decimals in the current culture. The replaces turn that into dot
                        ' notation: in a comma culture 1234.5 becomes "1.234,50" and then
                        ' "1234.50".
                        Linha = .Produtos.Item(Cont).TotalTributo
                        Linha = FormatNumber(Linha, 2)
                        Linha = Linha.Replace(".", "").Replace(",", ".")
                        Texto += "<vTotTrib>" & Linha & "</vTotTrib>"
                    End If
                    Gera_Imposto_Item(Cont)
                    Texto += "</imposto>"
                    ' IsNumeric guards the comparison, so a non-numeric value skips the return
                    ' group instead of throwing.
                    If IsNumeric(.Produtos.Item(Cont).ValorIPIDevolucao) Then
                        If .Produtos.Item(Cont).ValorIPIDevolucao > 0.0 Then
                            Gera_IPI_Devolucao_Item(Cont)
                        End If
                    End If
                    Texto += "</det>"
                Next

            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "GeraProdutos")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim Gerando Produtos")
    End Sub
    ''' <summary>
    ''' Writes the prod fields for one product and adds the item value to total_item. In
    ''' homologation with model 57, the first item's name is overwritten on the product object
    ''' itself with the fixed homologation text.
    ''' </summary>
    Private Sub Grupo_I(Indice As Short, ByRef total_item As Decimal)
        RaiseEvent Acao("Inicio dados dos Produtos Gerando Grupo I")
        Try
            Dim TotalItem As Decimal = 0.0
            With Dados_Nfe.Produtos.Item(Indice)
                If Dados_Nfe.TipoAmbiente = TipoAmbiente.Homologacao And Dados_Nfe.Modelo = "57" Then
                    If Indice = 0 Then
                        .Nome = "NOTA FISCAL EMITIDA EM AMBIENTE DE HOMOLOGACAO - SEM VALOR FISCAL"
                    End If
                End If

                ' The item value is unit price times quantity without rounding, and the
                ' ToString/CDec round trip keeps it unchanged. For 3 × 1.3333, vProd is written
                ' through AcertarNumero with 2 places, while total_item receives the unrounded
                ' 3.9999.
                TotalItem = .ValorUnitario * .Quantidade
                TotalItem = CDec(TotalItem.ToString)
                total_item = total_item + TotalItem

                Texto += "<cProd>" & .Codigo & "</cProd>"
                Texto += "<cEAN>SEM GTIN</cEAN>"
                Texto += "<xProd>" & AcertaLetraScape(.Nome.Trim) & "</xProd>"
                Texto += "<NCM>" & .NCM & "</NCM>"
                ' CEST is optional. The unit defaults to PC when blank, both here for uCom and
                ' further down for uTrib. Quantities and unit prices are passed with four decimals
                ' and amounts with two.
                If .CEST.Trim.Length > 0 Then
                    Texto += "<CEST>" & .CEST.Trim & "</CEST>"
                End If
                Texto += "<CFOP>" & .CFOP & "</CFOP>"
                If .Unidade.Trim.Length > 0 Then
                    Texto += "<uCom>" & AcertaLetraScape(.Unidade) & "</uCom>"
                Else
                    Texto += "<uCom>PC</uCom>"
                End If

                Texto += "<qCom>" & AcertarNumero(.Quantidade, 4) & "</qCom>"
                Texto += "<vUnCom>" & AcertarNumero(.ValorUnitario, 4) & "</vUnCom>"
                Texto += "<vProd>" & AcertarNumero(TotalItem, 2) & "</vProd>"

                Texto += "<cEANTrib>SEM GTIN</cEANTrib>"
                If .Unidade.Trim.Length > 0 Then
                    Texto += "<uTrib>" & AcertaLetraScape(.Unidade) & "</uTrib>"
                Else
                    Texto += "<uTrib>PC</uTrib>"
                End If

                Texto += "<qTrib>" & AcertarNumero(.Quantidade, 4) & "</qTrib>"
                Texto += "<vUnTrib>" & AcertarNumero(.ValorUnitario, 4) & "</vUnTrib>"
                ' Freight, insurance, discount and other charges are optional. Each is written
                ' only when positive, so a zero or negative value leaves its element out.
                If .Frete > 0.0 Then
                    Texto += "<vFrete>" & AcertarNumero(.Frete, 2) & "</vFrete>"
                End If
                If .Seguro > 0.0 Then
                    Texto += "<vSeg>" & AcertarNumero(.Seguro, 2).Replace(",", ".") & "</vSeg>"
                End If

                If .Desconto > 0.0 Then
                    Texto += "<vDesc>" & AcertarNumero(.Desconto, 2) & "</vDesc>"
                End If
                If .Outros > 0.0 Then
                    Texto += "<vOutro>" & AcertarNumero(.Outros, 2) & "</vOutro>"
                End If
                Texto += "<indTot>1</indTot>"
                ' CodANP may be Nothing. It is set to an empty string on the product so that the
                ' Length test below does not throw.
                If IsNothing(.CodANP) Then
                    .CodANP = ""
                End If
                If .OrdemCompra.Length > 0 Then
                    Texto += "<xPed>" & AcertaLetraScape(.OrdemCompra) & "</xPed>"
                End If
                If .ItemOrdemCompra > 0 Then
                    Texto += "<nItemPed>" & .ItemOrdemCompra & "</nItemPed>"
                End If
                ' A non-empty ANP code adds the fuel group with its ANP description and
                ' consumption state.
                If .CodANP.Length > 0 Then
                    '====================combunstivel
                    Texto += "<comb>"
                    Texto += "<cProdANP>" & .CodANP & "</cProdANP>"
                    Texto += "<descANP>" & .DescricaoANP & "</descANP>"
                    Texto += "<UFCons>" & .UFANP & "</UFCons>"
                    Texto += "</comb>"
                End If


            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_I")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim dados dos Produtos Gerando Grupo I")
    End Sub

    ''' <summary>
    ''' Appends an impostoDevol group with a fixed 100.00 return percentage and the item's IPI
    ''' return value at two decimals.
    ''' </summary>
    Public Sub Gera_IPI_Devolucao_Item(Indice As Integer)
        RaiseEvent Acao("inicio Gera IPI Devolução")
        Dim IPI As String
        Try
            IPI = AcertarNumero(Dados_Nfe.Produtos.Item(Indice).ValorIPIDevolucao, 2)

            Texto = Texto + "<impostoDevol>"
            Texto = Texto + "<pDevol>100.00</pDevol>"
            Texto = Texto + "<IPI>"
            Texto = Texto + "<vIPIDevol>" & IPI & "</vIPIDevol>"
            Texto = Texto + "</IPI>"
            Texto = Texto + "</impostoDevol>"
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_IPI_Devolucao_Item")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao(ex.ToString)
        End Try
        RaiseEvent Acao("Fim Gera IPI Devolução")
    End Sub
    ''' <summary>
    ''' Writes the tax groups of one product: the ICMS group chosen by the item's ICMS CST, then
    ''' IPI, PIS and COFINS. Two-digit normal-regime CSTs and three-digit CSOSN codes share one
    ''' Select. An unlisted code such as "10" leaves an empty ICMS element. A writer that fails
    ''' part-way leaves its partial group in Texto, and the following groups are still appended.
    ''' </summary>
    Private Sub Gera_Imposto_Item(Indice As Short)
        RaiseEvent Acao("Inicio Imposto ICMS")
        Try
            Texto += "<ICMS>"
            Dim Cst As String = Dados_Nfe.Produtos.Item(Indice).ICMS.CST
            Select Case Cst
                Case "00"
                    Gera_CST_00(Indice)
                Case "20"
                    Gera_CST_20(Indice)
                Case "30"
                    Gera_CST_30(Indice)
                ' These three codes share one writer that emits only the CST.
                Case "40", "41", "51"
                    Gera_CST_40_41_51(Indice)
                Case "60"
                    Gera_CST_60(Indice)
                Case "70"
                    Gera_CST_70(Indice)
                Case "90"
                    Gera_CST_90(Indice)
                Case "101"
                    Cst_101(Indice)
                Case "102", "103", "300", "400"
                    Cst_102_103_300_400(Indice)
                Case "201"
                    Cst_201(Indice)
                Case "202", "203"
                    Cst_202_203(Indice)
                Case "500"
                    Cst_500(Indice)
                Case "900"
                    Cst_900(Indice)
            End Select
            Texto += "</ICMS>"
            Gera_O(Indice)
            Gera_Q(Indice)
            Gera_S(Indice)
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_Imposto_Item")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim Imposto ICMS")
    End Sub

    ''' <summary>
    ''' Starts the document by assigning to Texto rather than appending, which discards anything
    ''' left from a previous note. It opens CTe in the CT-e namespace and infCte with Id "CTe" plus
    ''' the access key and versao 2.00. GeraArquivoXMLNFCTe closes infCte later.
    ''' </summary>
    Public Sub Cabecalho_NFe_400()
        Try
            RaiseEvent Acao("Inicio Gerando cabecalho 4.00")
            Texto = "<?xml version=""1.0"" encoding=""UTF-8""?>"
            Texto += "<CTe xmlns=""http://www.portalfiscal.inf.br/cte"">"
            Texto += "<infCte Id=""CTe" & Dados_Nfe.ChaveAcesso & """ versao=""2.00"">"
            RaiseEvent Acao("Fim Gerando cabecalho 2.00")


        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cabecalho_NFe_400")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the ide fields. cCT comes from NumeroAleatorio, which GeraChave sets. cDV comes from
    ''' the note's DAC field, not from the digit GeraChave computes. The start municipality is the
    ''' emitter's and the end municipality is the recipient's. tpImp, procEmi, verProc, retira and
    ''' toma are fixed values.
    ''' </summary>
    Private Sub Grupo_B_V400()
        RaiseEvent Acao("inicia Gera dados cabecalho da Nota:Grupo_B")
        Try
            With Dados_Nfe
                Texto &= "<cUF>" & Dados_Nfe.Emitente.CodigoUF & "</cUF>"
                Texto += "<cCT>" & Dados_Nfe.NumeroAleatorio & "</cCT>"
                Texto &= "<CFOP>" & Dados_Nfe.CFOP & "</CFOP>"
                Texto += "<natOp>" & AcertaLetraScape(Dados_Nfe.NaturezaOperacao) & "</natOp>"
                Texto &= "<mod>" & Dados_Nfe.Modelo & "</mod>"
                ' CInt removes leading zeros, so series "001" is written as 1.
                Texto &= "<serie>" & CInt(Dados_Nfe.Serie) & "</serie>"
                Texto &= "<nCT>" & Dados_Nfe.NumeroNF & "</nCT>"

                ' In daylight saving time, the clock time is written with -02:00 and Hora is
                ' ignored. Otherwise Hora, expected as HH:mm, gets ":00-03:00" appended, so
                ' "14:30" becomes T14:30:00-03:00. An empty or Nothing Hora falls back to the
                ' current time with -03:00. The date part comes from Emissao in every branch.
                If HorariodeVerao() = True Then
                    Texto &= "<dhEmi>" & Microsoft.VisualBasic.Format(Dados_Nfe.Emissao, "yyyy-MM-dd") & "T" &
                    Microsoft.VisualBasic.Format(Date.Now, "HH:mm:ss") & "-02:00</dhEmi>"
                Else
                    ' Replaces a Nothing Hora with an empty string on the note itself, so the
                    ' Length test cannot throw.
                    Dados_Nfe.Hora = If(Dados_Nfe.Hora, "")
                    If Dados_Nfe.Hora.Length > 0 Then
                        Texto &= "<dhEmi>" & Microsoft.VisualBasic.Format(Dados_Nfe.Emissao, "yyyy-MM-dd") & "T" &
                        Dados_Nfe.Hora & ":00-03:00</dhEmi>"
                    Else
                        Texto &= "<dhEmi>" & Microsoft.VisualBasic.Format(Dados_Nfe.Emissao, "yyyy-MM-dd") & "T" &
                        Microsoft.VisualBasic.Format(Date.Now, "HH:mm:ss") & "-03:00</dhEmi>"
                    End If
                End If

                Texto &= "<tpImp>1</tpImp>"
                Texto &= "<tpEmis>" & Dados_Nfe.TipoEmissao & "</tpEmis>"
                Texto &= "<cDV>" & Dados_Nfe.DAC & "</cDV>"
                Texto &= "<tpAmb>" & Dados_Nfe.TipoAmbiente & "</tpAmb>"
                Texto &= "<tpCTe>" & Dados_Nfe.TipoCTE & "</tpCTe>"
                Texto &= "<procEmi>0</procEmi>"
                Texto &= "<verProc>6.01.00</verProc>"
                Texto &= "<cMunEnv>" & Dados_Nfe.Emitente.CodigoMunicipio & "</cMunEnv>"
                Texto &= "<xMunEnv>" & (Dados_Nfe.Emitente.NomeCidade) & "</xMunEnv>"
                Texto &= "<UFEnv>" & Dados_Nfe.Emitente.Estado & "</UFEnv>"
                Texto &= "<modal>" & Dados_Nfe.ModalidadeCTE & "</modal>"
                Texto &= "<tpServ>" & Dados_Nfe.TipoServico & "</tpServ>"
                Texto &= "<cMunIni>" & Dados_Nfe.Emitente.CodigoMunicipio & "</cMunIni>"
                Texto &= "<xMunIni>" & Dados_Nfe.Emitente.NomeCidade & "</xMunIni>"
                Texto &= "<cMunFim>" & Dados_Nfe.Destinatario.CodigoMunicipio & "</cMunFim>"
                Texto &= "<xMunFim>" & Dados_Nfe.Destinatario.NomeCidade & "</xMunFim>"
                Texto &= "<UFFim>" & Dados_Nfe.Destinatario.Estado & "</UFFim>"
                Texto &= "<retira>1</retira>"
                ' indIEToma is 1 when the recipient has a state registration and 2 otherwise.
                Texto += "<indIEToma>" & IIf(Dados_Nfe.Destinatario.InscricaoEstadual.Length > 0, "1", "2") & "</indIEToma>"
                Texto = Texto & "<toma03>"
                Texto = Texto & "<toma>3</toma>"
                Texto = Texto & "</toma03>"

            End With
        Catch ex As Exception
            RaiseEvent Acao(ex.ToString)
            Dim CE As New DecisaoControleErros.ControleErro
            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_B_V400")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim Gera dados cabecalho da Nota:Grupo_B")

    End Sub

    ''' <summary>
    ''' Appends NFref entries for referenced documents. Tipo 0 or 1 gives refNFe with the key. Tipo
    ''' 3 gives refNFP, and Tipo 4 gives refECF, where Numero fills nECF and Serie fills nCOO. Other
    ''' Tipo values add nothing, and a Nothing or empty list adds nothing.
    ''' </summary>
    Private Sub NotasReferenciadas()
        Dim I As Integer
        Dim CNPJ As String
        Dim Cpf As String
        I = 0
        RaiseEvent Acao("Inicia Verificação Nota Referenciada")
        Try
            If Not IsNothing(Dados_Nfe.ListaNFReferenciada) Then
                If Dados_Nfe.ListaNFReferenciada.Count > 0 Then
                    With Dados_Nfe.ListaNFReferenciada
                        For I = 0 To .Count - 1
                            If .Item(I).Tipo = 0 Or .Item(I).Tipo = 1 Then
                                Texto += "<NFref>"
                                Texto = Texto & "<refNFe>" & .Item(I).ChaveAcesso & "</refNFe>"
                                Texto = Texto & "</NFref>"
                            ElseIf .Item(I).Tipo = 0 Then
                                Texto += "<NFref>"
                                Texto += "<refNF>"
                                Texto += "<cUF>" & .Item(I).CodigoEstado & "</cUF>"
                                Texto += "<AAMM>" & .Item(I).MesAno.Trim.Replace("/", "") & "</AAMM>"
                                Texto += "<CNPJ>" & .Item(I).CNPJ.Trim.Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "") & "</CNPJ>"
                                Texto += "<mod>" & .Item(I).Modelo.Trim & "</mod>"
                                Texto += "<serie>" & .Item(I).Serie.Trim & "</serie>"
                                Texto += "<nNF>" & .Item(I).Numero.Trim & "</nNF>"
                                Texto += "</refNF>"
                                Texto += "</NFref>"
                            ElseIf .Item(I).Tipo = 3 Then
                                ' Slash, dot, dash, backslash and comma are removed from both
                                ' documents. When the CNPJ ends up empty, the CPF is written
                                ' instead.
                                CNPJ = .Item(I).CNPJ.Trim.Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "")
                                Cpf = .Item(I).CPF.Trim.Replace("/", "").Replace(".", "").Replace("-", "").Replace("\", "").Replace(",", "")
                                Texto += "<NFref>"
                                Texto += "<refNFP>"
                                Texto += "<cUF>" & .Item(I).CodigoEstado & "</cUF>"
                                Texto += "<AAMM>" & .Item(I).MesAno.Trim.Replace("/", "") & "</AAMM>"
                                If CNPJ.Length > 0 Then
                                    Texto += "<CNPJ>" & CNPJ & "</CNPJ>"
                                Else
                                    Texto += "<CPF>" & Cpf & "</CPF>"
                                End If
                                ' An empty IE is written as ISENTO; otherwise slashes are removed
                                ' from the trimmed value.
                                If .Item(I).IE.Length = 0 Then
                                    Texto += "<IE>ISENTO</IE>"
                                Else
                                    Texto += "<IE>" & .Item(I).IE.Trim.Replace("/", "") & "</IE>"
                                End If
                                Texto += "<mod>" & .Item(I).Modelo.Trim & "</mod>"
                                Texto += "<serie>" & .Item(I).Serie.Trim & "</serie>"
                                Texto += "<nNF>" & .Item(I).Numero.Trim & "</nNF>"
                                Texto += "</refNFP>"
                                Texto += "</NFref>"
                            ElseIf .Item(I).Tipo = 4 Then
                                Texto += "<NFref>"
                                Texto += "<refECF>"
                                Texto += "<mod>" & .Item(I).Modelo.Trim & "</mod>"
                                Texto += "<nECF>" & .Item(I).Numero.Trim & "</nECF>"
                                Texto += "<nCOO>" & .Item(I).Serie.Trim & "</nCOO>"
                                Texto += "</refECF>"
                                Texto += "</NFref>"
                            End If
                        Next
                    End With
                End If
            End If
        Catch ex As Exception
            RaiseEvent Acao(ex.ToString)
            Dim CE As New DecisaoControleErros.ControleErro
            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "NotasReferenciadas")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao(ex.ToString)
        End Try
        RaiseEvent Acao("Fim Verificação Nota Referenciada")
    End Sub

    ''' <summary>
    ''' Writes the emitter's identity and address. With a CNPJ it writes the CNPJ and the IE without
    ''' dots; without one it writes the CPF and a fixed IE literal. xCpl is written even when empty,
    ''' while fone is written only when present.
    ''' </summary>
    Private Sub Grupo_C()
        Try

            RaiseEvent Acao("inicia Dados do Emitente:Grupo_C")
            With Dados_Nfe.Emitente
                Dim LcCnpj As String
                Dim Lc_Cpf As String
                LcCnpj = .CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Trim
                Lc_Cpf = .CPF.Replace(".", "").Replace("-", "").Replace("/", "").Trim
                If LcCnpj.Length > 0 Then
                    Texto = Texto & "<CNPJ>" & LcCnpj & "</CNPJ>"
                    Texto = Texto & "<IE>" & .InscricaoEstadual.Replace(".", "").Trim & "</IE>"
                Else
                    Texto = Texto & "<CPF>" & Lc_Cpf & "</CPF>"
                    Texto = Texto & "<IE>00000000000000</IE>"
                End If

                Texto = Texto & "<xNome>" & AcertaLetraScape(.Nome) & "</xNome>"
                'Endereço 
                Texto = Texto & "<enderEmit>"
                Texto = Texto + "<xLgr>" & AcertaLetraScape(.Rua) & "</xLgr>"
                Texto = Texto + "<nro>" & AcertaLetraScape(.Numero) & "</nro>"
                Texto = Texto + "<xCpl>" & AcertaLetraScape(.Complemento) & "</xCpl>"
                Texto = Texto + "<xBairro>" & AcertaLetraScape(.Bairro) & "</xBairro>"
                Texto = Texto + "<cMun>" & .CodigoMunicipio & "</cMun>"
                Texto = Texto + "<xMun>" & AcertaLetraScape(.NomeCidade) & "</xMun>"
                Texto = Texto + "<CEP>" & .CEP.Replace(".", "").Replace("-", "").Trim() & "</CEP>"
                Texto = Texto + "<UF>" & AcertaLetraScape(.Estado) & "</UF>"
                If .Fone.Length > 0 Then
                    Texto = Texto + "<fone>" & AcertaLetraScape(.Fone) & "</fone>"
                End If
                Texto = Texto + "</enderEmit>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_C")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao(ex.ToString)
        End Try

        RaiseEvent Acao("Fim Dados do Emitente:Grupo_C")
    End Sub

    ''' <summary>
    ''' Writes the recipient, preferring the CNPJ over the CPF after stripping punctuation and
    ''' spaces. enderDest is emitted only when street, number, district, name, municipality code,
    ''' state and phone are all non-empty and the CEP has at least 8 characters. Otherwise the whole
    ''' group is left out.
    ''' </summary>
    Private Sub Grupo_E()
        Dim LcCnpj As String
        Dim Lc_Cpf As String
        Dim Exterior As Boolean

        Try
            RaiseEvent Acao("Inicia dados do Cliente Função:Grupo_E")
            LcCnpj = ""
            Lc_Cpf = ""
            Exterior = False

            With Dados_Nfe.Destinatario
                Lc_Cpf = .CPF.Replace(".", "").Replace("-", "").Replace("/", "").Replace(" ", "").Trim
                LcCnpj = .CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(" ", "").Trim
                If LcCnpj.Length > 0 Then
                    Texto = Texto & "<CNPJ>" & LcCnpj & "</CNPJ>"
                Else
                    Texto = Texto & "<CPF>" & Lc_Cpf & "</CPF>"
                End If

                Texto = Texto + "<xNome>" & AcertaLetraScape(.Nome) & "</xNome>"

                If .Rua.Length > 0 And
                    .Numero.Length > 0 And
                    .Bairro.Length > 0 And
                    .Nome.Length > 0 And
                    .CodigoMunicipio.Length > 0 And
                    .Estado.Length > 0 And
                    .CEP.Length >= 8 And
                    .Fone.Length > 0 Then
                    Texto = Texto & "<enderDest>"
                    Texto = Texto & "<xLgr>" & AcertaLetraScape(.Rua) & "</xLgr>"
                    Texto = Texto & "<nro>" & AcertaLetraScape(.Numero) & "</nro>"
                    Texto = Texto & "<xBairro>" & AcertaLetraScape(.Bairro) & "</xBairro>"
                    ' Exterior is only ever set to False in this method. The stored municipality
                    ' code, the CEP and the fixed Brazil country code and name are therefore the
                    ' values written.
                    If Exterior Then
                        Texto = Texto & "<cMun>9999999</cMun>"
                    Else
                        Texto = Texto & "<cMun>" & .CodigoMunicipio & "</cMun>"
                    End If

                    Texto = Texto & "<xMun>" & AcertaLetraScape(.NomeCidade) & "</xMun>"
                    Texto = Texto & "<UF>" & .Estado & "</UF>"
                    If Exterior = False Then
                        Texto = Texto & "<CEP>" & .CEP & "</CEP>"
                    End If
                    '<cPais>
                    '<xPais>
                    If Exterior Then
                        Texto = Texto & "<cPais>" & .CodigoPais & "</cPais>"
                        Texto = Texto & "<xPais>" & AcertaLetraScape(.NomePais) & "</xPais>"
                    Else
                        Texto = Texto & "<cPais>1058</cPais>"
                        Texto = Texto & "<xPais>BRASIL</xPais>"
                    End If
                    ' Inside the address, the phone needs more than 6 characters, although the
                    ' gate above accepts any non-empty phone. A 5-character phone therefore passes
                    ' the gate and is simply omitted here.
                    If .Fone.Length > 6 Then
                        Texto = Texto & "<fone>" & .Fone & "</fone>"
                    End If
                    Texto = Texto + "</enderDest>"
                End If

                Dim indIEDest As String = "1"

                '1=Contribuinte ICMS (informar a IE do destinatário);
                '2=Contribuinte isento de Inscrição no cadastro de Contribuintes do ICMS;
                '9=Não Contribuinte, que pode ou não possuir Inscrição Estadual no Cadastro de Contribuintes do ICMS.

                If .TipoContribuinte <> 1 And .TipoContribuinte <> 2 And .TipoContribuinte <> 9 Then

                    If LcCnpj.Length > 0 Then
                        indIEDest = "1"
                    Else
                        indIEDest = "9"
                    End If
                Else
                    indIEDest = .TipoContribuinte
                End If
                Texto &= "<indIEDest>" & indIEDest & "</indIEDest>"

                ' IE is written only for an ICMS contributor that has a registration. ISUF, IM and
                ' Email may be Nothing.
                If CInt(indIEDest) = TipoContribuinte.Contribuiente_Icms Then
                    If .InscricaoEstadual.Length > 0 Then
                        Texto &= "<IE>" & .InscricaoEstadual & "</IE>"
                    End If
                End If
                If Not .InscricaoSuframa Is Nothing Then
                    If .InscricaoSuframa.Trim.Length > 0 Then
                        Texto &= "<ISUF>" & .InscricaoSuframa & "</ISUF>"
                    End If
                End If

                If Not .InscricaoMunicipal Is Nothing Then
                    If .InscricaoMunicipal.Trim.Length > 0 Then
                        Texto &= "<IM>" & .InscricaoMunicipal.Trim & "</IM>"
                    End If
                End If

                If (.Email & "").Length > 0 Then
                    Texto &= "<email>" & AcertaLetraScape(.Email) & "</email>"
                End If

            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_E")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao(ex.ToString)
        End Try
        RaiseEvent Acao("Fim dados do Cliente Função:Grupo_E")
    End Sub

    ''' <summary>
    ''' Writes the interstate ICMSUFDest group for item i. It also adds the item's rounded base, and
    ''' that base times the destination internal rate, to the instance totals. For a base of 100.00
    ''' and an internal rate of 18, the ICMS total grows by 18.00. The base is written twice, as
    ''' vBCUFDest and vBCFCPUFDest.
    ''' </summary>
    Private Sub ST_InsterEstadual(i As Short)
        RaiseEvent Acao("Inicio DIFAL item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            Dim ICMS As Percistencia.DadosICMS
            Dim BaseCalculo As Decimal
            Dim lcBase_Calculo, LcAliquota_Icms, Lc_Aliq_Interestadual, Lc_ICMS_Partilha, Lc_Fcp, Lc_ValorIcmsUfDestino, Lc_ValorIcmsRemetente, Lc_Perc_Faixa As String
            ICMS = Dados_Nfe.Produtos.Item(i).ICMS
            Texto = Texto & "<ICMSUFDest>"

            ' Math.Round with two places uses banker's rounding by default, so 10.125 becomes
            ' 10.12. That rounded base feeds both the running totals and the written elements.
            BaseCalculo = Math.Round(ICMS.BaseCalculo, 2)
            Total_Base_Calculo_Consumidor_Final += BaseCalculo
            Total_Icms_Consumidor_Final += AcertarNumero(BaseCalculo * (ICMS.AliquotaInternaDestino / 100.0), 2)

            lcBase_Calculo = AcertarNumero(BaseCalculo, 2).ToString.Replace(",", ".")
            Lc_Fcp = AcertarNumero(ICMS.AliquotaFCP, 4)
            LcAliquota_Icms = AcertarNumero(ICMS.AliquotaInternaDestino, 4)
            Lc_Aliq_Interestadual = AcertarNumero(ICMS.AliquotaICMS, 2).ToString.Replace(",", ".")
            Lc_ICMS_Partilha = AcertarNumero(ICMS.PercentualProvisorioPartilha, 2).ToString.Replace(",", ".")
            ' By source: ValorFCP goes to vFCPUFDest, ValorIcmsUFDestino to vICMSUFDest and
            ' ValorIcmsUFRemetente to vICMSUFRemet, as the writes below show.
            Lc_ValorIcmsUfDestino = AcertarNumero(ICMS.ValorFCP, 2).ToString.Replace(",", ".")
            Lc_ValorIcmsRemetente = AcertarNumero(ICMS.ValorIcmsUFDestino, 2).ToString.Replace(",", ".")
            Lc_Perc_Faixa = AcertarNumero(ICMS.ValorIcmsUFRemetente, 2).ToString.Replace(",", ".")

            Texto = Texto & "<vBCUFDest>" & lcBase_Calculo & "</vBCUFDest>"

            Texto = Texto & "<vBCFCPUFDest>" & lcBase_Calculo & "</vBCFCPUFDest>"
            Texto = Texto & "<pFCPUFDest>" & Lc_Fcp & "</pFCPUFDest>"

            Texto = Texto & "<pICMSUFDest>" & LcAliquota_Icms & "</pICMSUFDest>"
            Texto = Texto & "<pICMSInter>" & Lc_Aliq_Interestadual & "</pICMSInter>"
            Texto = Texto & "<pICMSInterPart>" & Lc_ICMS_Partilha & "</pICMSInterPart>"
            Texto = Texto & "<vFCPUFDest>" & Lc_ValorIcmsUfDestino & "</vFCPUFDest>"
            Texto = Texto & "<vICMSUFDest>" & Lc_ValorIcmsRemetente & "</vICMSUFDest>"
            Texto = Texto & "<vICMSUFRemet>" & Lc_Perc_Faixa & "</vICMSUFRemet>"
            Texto = Texto & "</ICMSUFDest>"
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "ST_InsterEstadual")
            RaiseEvent ErroOcorrido(ex.Message)

        End Try
        RaiseEvent Acao("Fim DIFAL item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub
    ''' <summary>
    ''' Writes the note-level interstate totals. Each item value is rounded to two places, with
    ''' midpoints away from zero, before summing. Two items of 0.125 therefore give 0.13 + 0.13 =
    ''' 0.26 rather than the 0.25 of summing first. vFCP is written as a fixed 0.
    ''' </summary>
    Private Sub Tota_ST_InsterEstadual()
        Try
            Dim Vfcp As Decimal = 0.0
            Dim Lc_ValorIcmsUfDestino As Decimal = 0.0
            Dim Lc_ValorIcmsRemetente As Decimal = 0.0

            For I = 0 To Dados_Nfe.Produtos.Count - 1
                Vfcp += Math.Round(Dados_Nfe.Produtos.Item(I).ICMS.ValorFCP, 2, MidpointRounding.AwayFromZero)
                Lc_ValorIcmsUfDestino += Math.Round(Dados_Nfe.Produtos.Item(I).ICMS.ValorIcmsUFDestino, 2, MidpointRounding.AwayFromZero)
                Lc_ValorIcmsRemetente += Math.Round(Dados_Nfe.Produtos.Item(I).ICMS.ValorIcmsUFRemetente, 2, MidpointRounding.AwayFromZero)
            Next
            Texto &= "<vFCPUFDest>" & AcertarNumero(Vfcp, 2).ToString.Replace(",", ".") & "</vFCPUFDest>"
            Texto &= "<vICMSUFDest>" & AcertarNumero(Lc_ValorIcmsUfDestino, 2).ToString.Replace(",", ".") & "</vICMSUFDest>"
            Texto &= "<vICMSUFRemet>" & AcertarNumero(Lc_ValorIcmsRemetente, 2).ToString.Replace(",", ".") & "</vICMSUFRemet>"
            Texto &= "<vFCP>0</vFCP>"
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro
            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Tota_ST_InsterEstadual")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Sums each product's TotalTributo after formatting it with two decimals, so the result is a
    ''' sum of per-item rounded values. FormatNumber returns culture-formatted text, which is
    ''' converted back to Decimal for the addition. TotalTributo is set by GeraProdutos; before that
    ''' it holds whatever the product already carried.
    ''' </summary>
    Public Function CalculaTotalTributos() As Decimal
        Dim retorno As Decimal = 0.0
        Try
            For i = 0 To Dados_Nfe.Produtos.Count - 1
                retorno += FormatNumber(Dados_Nfe.Produtos.Item(i).TotalTributo, 2)
            Next
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "CalculaTotalTributos")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Adds up ValorIPIDevolucao for products whose value IsNumeric accepts, skipping all others.
    ''' </summary>
    Public Function SomaTotalIPIDevolucao() As Decimal
        Dim retorno As Decimal = 0.0
        Try
            For i = 0 To Dados_Nfe.Produtos.Count - 1
                If IsNumeric(Dados_Nfe.Produtos.Item(i).ValorIPIDevolucao) Then
                    retorno += Dados_Nfe.Produtos.Item(i).ValorIPIDevolucao
                End If
            Next
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "SomaTotalIPIDevolucao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Appends infAdic only when the complementary information is non-empty. A Nothing value throws
    ''' on Length and is logged, and the group is left out.
    ''' </summary>
    Private Sub Grupo_Z()
        Try
            If Dados_Nfe.InformacoesComplementares.Length > 0 Then
                Texto += "<infAdic>"
                Texto += "<infCpl>" & AcertaLetraScape(Dados_Nfe.InformacoesComplementares) & "</infCpl>"
                Texto += "</infAdic>"
            End If
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Grupo_Z")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

#Region "ICMS"

    ''' <summary>
    ''' Normal-regime CST 00: base, rate and ICMS value, each passed with two decimals. This group
    ''' carries no orig element.
    ''' </summary>
    Private Sub Gera_CST_00(I As Short)
        RaiseEvent Acao("Inicio CST 00 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS00>"
                ' <CST>
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                ' <vBC>
                Texto += "<vBC>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                ' <pICMS>
                Texto += "<pICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto += "<vICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "</ICMS00>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_00")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Inicio CST 00 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub


    ''' <summary>
    ''' CST 20 adds the base reduction percentage before the base. All four values are passed with
    ''' two decimals.
    ''' </summary>
    Private Sub Gera_CST_20(I As Short)
        RaiseEvent Acao("Inicio CST 20 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS20>"
                ' <CST>
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"
                Texto += "<pRedBC>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 2) & "</pRedBC>"
                ' <vBC>
                Texto += "<vBC>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"
                ' <pICMS>
                Texto += "<pICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 2) & "</pICMS>"
                Texto += "<vICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"
                Texto += "</ICMS20>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_20")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        RaiseEvent Acao("Fim CST 20 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub
    ''' <summary>
    ''' CST 30 writes only the substitution part: modality, margin and reduction, then ST base, rate
    ''' and value. Desoneration value and reason are added only for reasons 6, 7 and 9.
    ''' </summary>
    Private Sub Gera_CST_30(I As Short)
        RaiseEvent Acao("Inicio CST 30 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS30>"
                Texto += "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                ' <CST>
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                ' <modBCST>
                Texto += "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                ' <pMVAST>
                Texto += "<pMVAST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 2) & "</pMVAST>"

                Texto += "<pRedBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 2) & "</pRedBCST>"


                ' <vBCST>
                Texto += "<vBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"

                ' <pICMSST>
                Texto += "<pICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 2) & "</pICMSST>"

                ' <vICMSST>
                Texto += "<vICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                If (.Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 6 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 7 Or .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9) Then
                    ' <vICMSDeson>
                    Texto += "<vICMSDeson>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"
                    ' <motDesICMS>
                    Texto += "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If
                Texto += "</ICMS30>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_30")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST 30 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub

    ''' <summary>
    ''' CSTs 40, 41 and 51 all produce the same ICMS45 element, containing only the CST.
    ''' </summary>
    Private Sub Gera_CST_40_41_51(i As Short)
        RaiseEvent Acao("Inicio CST 40 item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS45>"
                Texto += "<CST>" & .Produtos.Item(i).ICMS.CST & "</CST>"
                Texto += "</ICMS45>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_40_41_50")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim CST 40 item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

    ''' <summary>
    ''' CST 60 writes the previously retained ST values. The retained FCP base, rate and value are
    ''' added only when BaseCalculoFCP is positive; a zero base leaves all three out.
    ''' </summary>
    Private Sub Gera_CST_60(I As Short)
        RaiseEvent Acao("Inicio CST 60 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS60>"
                ' <CST>
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                ' These four retained-ST values are written even when zero, each passed with two
                ' decimals.
                Texto += "<vBCSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.vBCSTRet, 2) & "</vBCSTRet>"

                Texto += "<pST>" & AcertarNumero(.Produtos.Item(I).ICMS.pST, 2) & "</pST>"

                Texto += "<vICMSSubstituto>" & AcertarNumero(.Produtos.Item(I).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"

                ' <vICMSSTRet>
                Texto += "<vICMSSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"


                '<vBCFCPSTRet>
                If .Produtos.Item(I).ICMS.BaseCalculoFCP > 0.0 Then
                    Texto &= "<vBCFCPSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    '<pFCPSTRet>
                    Texto &= "<pFCPSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    '<vFCPSTRet>
                    Texto &= "<vFCPSTRet>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorFCP, 2) & "</vFCPSTRet>"

                End If

            End With
            Texto += "</ICMS60>"
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_60")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST 60 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub

    ''' <summary>
    ''' CST 70 combines the item's own ICMS (modality, reduction, base, rate, value) with ST.
    ''' Percentages are passed with four decimals here. The margin and ST reduction appear only when
    ''' positive. Desoneration is written for reasons 3, 9 and 12.
    ''' </summary>
    Private Sub Gera_CST_70(I As Short)
        RaiseEvent Acao("Inicio CST 70 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS70>"
                Texto += "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                ' <CST>
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                ' <modBC>
                Texto += "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"

                ' <pRedBC>
                Texto += "<pRedBC>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"

                ' <vBC>
                Texto += "<vBC>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"

                ' <pICMS>
                Texto += "<pICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 4) & "</pICMS>"

                ' <vICMS>
                Texto += "<vICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"


                Texto += "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                ' <pMVAST>
                If .Produtos.Item(I).ICMS.AliquotaMargemValorAgregado > 0.0 Then
                    Texto += "<pMVAST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"
                End If

                If .Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If

                ' <vBCST>, <pICMSST> and <vICMSST> are mandatory in this group and are always written.
                Texto += "<vBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"
                Texto += "<pICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"
                Texto += "<vICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                If .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 3 Or
                    .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9 Or
                    .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 12 Then

                    ' <vICMSDeson>
                    Texto += "<vICMSDeson>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"

                    ' <motDesICMS>
                    Texto += "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If
            End With
            Texto += "</ICMS70>"
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_60")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST 70 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub
    ''' <summary>
    ''' CST 90 writes the same fields as CST 70, but vBC comes before pRedBC and the margin is
    ''' written unconditionally; only the ST reduction is optional. Desoneration follows the same 3,
    ''' 9 and 12 rule.
    ''' </summary>
    Private Sub Gera_CST_90(I As Short)
        RaiseEvent Acao("Inicio CST 90 item " & Dados_Nfe.Produtos.Item(I).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMS90>"
                Texto += "<orig>" & .Produtos.Item(I).ICMS.Origem & "</orig>"
                ' <CST>
                Texto += "<CST>" & .Produtos.Item(I).ICMS.CST & "</CST>"

                ' <modBC>
                Texto += "<modBC>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculo & "</modBC>"

                ' <vBC>
                Texto += "<vBC>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculo, 2) & "</vBC>"


                ' <pRedBC>
                Texto += "<pRedBC>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"


                ' <pICMS>
                Texto += "<pICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaICMS, 4) & "</pICMS>"


                ' <vICMS>
                Texto += "<vICMS>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorICMS, 2) & "</vICMS>"

                ' <modBCST>
                Texto += "<modBCST>" & .Produtos.Item(I).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                ' <pMVAST>
                Texto += "<pMVAST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"

                ' <pRedBCST>
                If .Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST > 0 Then
                    Texto += "<pRedBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"
                End If

                ' <vBCST>
                Texto += "<vBCST>" & AcertarNumero(.Produtos.Item(I).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"

                ' <pICMSST>
                Texto += "<pICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"

                ' <vICMSST>
                Texto += "<vICMSST>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                If .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 3 Or
                    .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 9 Or
                    .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms = 12 Then

                    ' <vICMSDeson>
                    Texto += "<vICMSDeson>" & AcertarNumero(.Produtos.Item(I).ICMS.ValorIcmsDesoneracao, 2) & "</vICMSDeson>"

                    ' <motDesICMS>
                    Texto += "<motDesICMS>" & .Produtos.Item(I).ICMS.MotivoDesoneracaoIcms & "</motDesICMS>"
                End If
            End With
            Texto += "</ICMS90>"
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_CST_90")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(I).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST 90 item " & Dados_Nfe.Produtos.Item(I).Item)
    End Sub

    ''' <summary>
    ''' Simples Nacional CSOSN 101: origin, the code taken from the ICMS CST field, the credit rate
    ''' with four decimals and the credit value with two.
    ''' </summary>
    Private Sub Cst_101(i As Short)
        RaiseEvent Acao("Inicio CST 101 item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN101>"
                Texto += "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos.Item(i).ICMS.CST & "</CSOSN>"

                Texto += "<pCredSN>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"

                Texto += "<vCredICMSSN>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"
                Texto += "</ICMSSN101>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_101")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST 101 item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub
    ''' <summary>
    ''' CSOSNs 102, 103, 300 and 400 share the ICMSSN102 element, which holds only the origin and
    ''' the code as stored.
    ''' </summary>
    Private Sub Cst_102_103_300_400(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN102>"
                Texto += "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"

                Texto += "<CSOSN>" & Dados_Nfe.Produtos.Item(i).ICMS.CST & "</CSOSN>"
                Texto += "</ICMSSN102>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_102_103_300_400")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("fIM CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

    ''' <summary>
    ''' CSOSN 201: the full ST block (modality, margin, reduction, base, rate, value) followed by
    ''' the credit rate and value. The ST reduction is written even when zero.
    ''' </summary>
    Private Sub Cst_201(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN201>"
                Texto += "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos.Item(i).ICMS.CST & "</CSOSN>"

                Texto += "<modBCST>" & .Produtos.Item(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"
                Texto += "<pMVAST>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"

                ' Taxa de redução bcst
                Texto += "<pRedBCST>" & AcertarNumero(.Produtos.Item(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"

                ' <vBCST>
                Texto += "<vBCST>" & AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"

                ' <pICMSST>
                Texto += "<pICMSST>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"

                ' <vICMSST>
                Texto += "<vICMSST>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                Texto += "<pCredSN>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"

                Texto += "<vCredICMSSN>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"

                Texto += "</ICMSSN201>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_201")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("fIM CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub
    ''' <summary>
    ''' CSOSNs 202 and 203: the same ST block as 201, without the credit fields.
    ''' </summary>
    Private Sub Cst_202_203(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN202>"
                Texto += "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>" & .Produtos.Item(i).ICMS.CST & "</CSOSN>"
                ' <modBCST>
                Texto += "<modBCST>" & .Produtos.Item(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                ' <pMVAST>
                Texto += "<pMVAST>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"

                Texto += "<pRedBCST>" & AcertarNumero(.Produtos.Item(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"

                ' <vBCST>
                Texto += "<vBCST>" & AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"

                ' <pICMSST>
                Texto += "<pICMSST>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"

                ' <vICMSST>
                Texto += "<vICMSST>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"
                Texto += "</ICMSSN202>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_202_203")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub


    ''' <summary>
    ''' Writes the code as the literal 500 rather than the stored CST. It then writes the retained
    ''' ST base, rate, substitute ICMS and retained ICMS, each with two decimals.
    ''' </summary>
    Private Sub Cst_500(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN500>"
                Texto += "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>500</CSOSN>"
                Texto += "<vBCSTRet>" & AcertarNumero(.Produtos.Item(i).ICMS.vBCSTRet, 2) & "</vBCSTRet>"

                Texto += "<pST>" & AcertarNumero(.Produtos.Item(i).ICMS.pST, 2) & "</pST>"

                Texto += "<vICMSSubstituto>" & AcertarNumero(.Produtos.Item(i).ICMS.vICMSSubstituto, 2) & "</vICMSSubstituto>"

                Texto += "<vICMSSTRet>" & AcertarNumero(.Produtos.Item(i).ICMS.vICMSSTRet, 2) & "</vICMSSTRet>"

                ' Same rule as CST 60: a positive BaseCalculoFCP adds the group, with the item's
                ' FCP rate and value.
                If .Produtos.Item(i).ICMS.BaseCalculoFCP > 0.0 Then
                    Texto += "<vBCFCPSTRet>" & AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculoFCP, 2) & "</vBCFCPSTRet>"
                    Texto += "<pFCPSTRet>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaFCP, 2) & "</pFCPSTRet>"
                    Texto += "<vFCPSTRet>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorFCP, 2) & "</vFCPSTRet>"
                End If
                Texto += "</ICMSSN500>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_500")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

    ''' <summary>
    ''' CSOSN 900 writes the code as a literal and every field of own ICMS, ST and credit, each one
    ''' even when its value is zero.
    ''' </summary>
    Private Sub Cst_900(i As Short)
        RaiseEvent Acao("Inicio CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                Texto += "<ICMSSN900>"
                Texto += "<orig>" & .Produtos.Item(i).ICMS.Origem & "</orig>"
                Texto += "<CSOSN>900</CSOSN>"


                Texto += "<modBC>" & .Produtos.Item(i).ICMS.ModalidadeBaseCalculo & "</modBC>"

                Texto += "<vBC>" & AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculo, 2) & "</vBC>"

                Texto += "<pRedBC>" & AcertarNumero(.Produtos.Item(i).ICMS.PercentualReducaoBaseCalculo, 4) & "</pRedBC>"

                Texto += "<pICMS>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaICMS, 4) & "</pICMS>"

                Texto += "<vICMS>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorICMS, 2) & "</vICMS>"

                Texto += "<modBCST>" & .Produtos.Item(i).ICMS.ModalidadeBaseCalculoST & "</modBCST>"

                ' <pMVAST>
                Texto += "<pMVAST>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaMargemValorAgregado, 4) & "</pMVAST>"

                ' <pRedBCST>
                Texto += "<pRedBCST>" & AcertarNumero(.Produtos.Item(i).ICMS.PercentualReducaoBaseCalculoST, 4) & "</pRedBCST>"

                ' <vBCST>
                Texto += "<vBCST>" & AcertarNumero(.Produtos.Item(i).ICMS.BaseCalculoIcmsST, 2) & "</vBCST>"

                ' <pICMSST>
                Texto += "<pICMSST>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaIcmsST, 4) & "</pICMSST>"

                ' <vICMSST>
                Texto += "<vICMSST>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorIcmsST, 2) & "</vICMSST>"

                Texto += "<pCredSN>" & AcertarNumero(.Produtos.Item(i).ICMS.AliquotaCreditoIcms, 4) & "</pCredSN>"

                Texto += "<vCredICMSSN>" & AcertarNumero(.Produtos.Item(i).ICMS.ValorAproveitamentoCreditoIcms, 2) & "</vCredICMSSN>"

                Texto += "</ICMSSN900>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Cst_900")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim CST " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

#End Region
    ''' <summary>
    ''' Writes the PIS group from the item's PIS data, held in a variable named cofins. CST 01 or 02
    ''' gives the percentage form, 03 the quantity form and 04 to 09 the non-taxed form. The listed
    ''' other codes give PISOutr, and anything else gives PISOutr with CST 99 and zero values. The
    ''' match is on exact text, so "1" without a leading zero falls to the default.
    ''' </summary>
    Private Sub Gera_Q(i As Short)
        RaiseEvent Acao("Inicio PIS " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            Dim CST As String
            With Dados_Nfe
                Dim cofins As BeltaRex.Percistencia.DadosPIS = .Produtos.Item(i).PIS
                CST = cofins.CST
                Texto += "<PIS>"
                Select Case CST
                    Case "01", "02"
                        Texto += "<PISAliq>"
                        Texto += "<CST>" & CST & "</CST>"
                        Texto += "<vBC>" & AcertarNumero(cofins.BaseCalculo, 2) & "</vBC>"
                        Texto += "<pPIS>" & AcertarNumero(cofins.AliquotaPis, 4) & "</pPIS>"
                        Texto += "<vPIS>" & AcertarNumero(cofins.ValorPis, 2) & "</vPIS>"
                        Texto += "</PISAliq>"

                    Case "03"
                        Texto += "<PISQtde>"
                        Texto += "<CST>" & CST & "</CST>"
                        Texto += "<qBCProd>" & AcertarNumero(cofins.QuantidadeVendida, 4) & "</qBCProd>"
                        Texto += "<vAliqProd>" & AcertarNumero(cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                        Texto += "<vPIS>" & AcertarNumero(cofins.ValorPis, 2) & "</vPIS>"
                        Texto += "</PISQtde>"
                    Case "04", "05", "06", "07", "08", "09"
                        Texto += "<PISNT>"
                        Texto += "<CST>" & CST & "</CST>"
                        Texto += "</PISNT>"
                        ' PISOutr
                    Case "49", "50", "51", "52", "53", "54", "55", "56", "60", "61", "62", "63", "64", "65", "66", "67", "70", "71", "72", "73", "74", "75", "98", "99"
                        Texto += "<PISOutr>"
                        Texto += "<CST>" & CST & "</CST>"
                        ' PISOutr uses the per-unit form when the unit rate is positive and the
                        ' base-and-percentage form otherwise. vPIS is written after either form.
                        If cofins.AliquotaPorUnidade > 0 Then
                            Texto += "<qBCProd>" & AcertarNumero(cofins.QuantidadeVendida, 4) & "</qBCProd>"
                            Texto += "<vAliqProd>" & AcertarNumero(cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                        Else
                            Texto += "<vBC>" & AcertarNumero(cofins.BaseCalculo, 2) & "</vBC>"
                            Texto += "<pPIS>" & AcertarNumero(cofins.AliquotaPis, 4) & "</pPIS>"
                        End If

                        Texto += "<vPIS>" & AcertarNumero(cofins.ValorPis, 2) & "</vPIS>"
                        Texto += "</PISOutr>"
                    Case Else
                        Texto += "<PISOutr>"
                        Texto += "<CST>99</CST>"
                        Texto += "<qBCProd>0.0000</qBCProd>"
                        Texto += "<vAliqProd>0.0000</vAliqProd>"
                        Texto += "<vPIS>0.00</vPIS>"
                        Texto += "</PISOutr>"
                End Select
                Texto += "</PIS>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_Q")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim PIS " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub
    ''' <summary>
    ''' COFINS counterpart of Gera_Q, with the same CST mapping and the same zero-valued CST 99
    ''' default for unlisted codes.
    ''' </summary>
    Private Sub Gera_S(i As Short)
        RaiseEvent Acao("Inicio COFINS " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            Dim CST As String
            With Dados_Nfe
                Dim cofins As BeltaRex.Percistencia.DadosCofins = .Produtos.Item(i).Cofins
                CST = cofins.CST
                Texto += "<COFINS>"
                Select Case CST
                    Case "01", "02"
                        Texto += "<COFINSAliq>"
                        Texto += "<CST>" & CST & "</CST>"
                        Texto += "<vBC>" & AcertarNumero(cofins.BaseCalculo, 2) & "</vBC>"
                        Texto += "<pCOFINS>" & AcertarNumero(cofins.AliquotaCofins, 4) & "</pCOFINS>"
                        Texto += "<vCOFINS>" & AcertarNumero(cofins.ValorCofins, 2) & "</vCOFINS>"
                        Texto += "</COFINSAliq>"

                    Case "03"
                        Texto += "<COFINSQtde>"
                        Texto += "<CST>" & CST & "</CST>"
                        Texto += "<qBCProd>" & AcertarNumero(cofins.QuantidadeVendida, 4) & "</qBCProd>"
                        Texto += "<vAliqProd>" & AcertarNumero(cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                        Texto += "<vCOFINS>" & AcertarNumero(cofins.ValorCofins, 2) & "</vCOFINS>"
                        Texto += "</COFINSQtde>"
                    Case "04", "05", "06", "07", "08", "09"
                        Texto += "<COFINSNT>"
                        Texto += "<CST>" & CST & "</CST>"
                        Texto += "</COFINSNT>"
                    Case "49", "50", "51", "52", "53", "54", "55", "56", "60", "61", "62", "63", "64", "65", "66", "67", "70", "71", "72", "73", "74", "75", "98", "99"
                        Texto += "<COFINSOutr>"
                        Texto += "<CST>" & CST & "</CST>"
                        If cofins.AliquotaPorUnidade > 0 Then
                            ' In this branch qBCProd is passed with two decimals, while the 03
                            ' branch passes it with four.
                            Texto += "<qBCProd>" & AcertarNumero(cofins.QuantidadeVendida, 2) & "</qBCProd>"
                            Texto += "<vAliqProd>" & AcertarNumero(cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                        Else
                            Texto += "<vBC>" & AcertarNumero(cofins.BaseCalculo, 2) & "</vBC>"
                            Texto += "<pCOFINS>" & AcertarNumero(cofins.AliquotaCofins, 4) & "</pCOFINS>"
                        End If

                        Texto += "<vCOFINS>" & AcertarNumero(cofins.ValorCofins, 2) & "</vCOFINS>"
                        Texto += "</COFINSOutr>"

                    Case Else
                        Texto += "<COFINSOutr>"
                        Texto += "<CST>99</CST>"
                        Texto += "<qBCProd>0.0000</qBCProd>"
                        Texto += "<vAliqProd>0.0000</vAliqProd>"
                        Texto += "<vCOFINS>0.00</vCOFINS>"
                        Texto += "</COFINSOutr>"
                End Select
                Texto += "</COFINS>"
            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_S")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim COFINS " & Dados_Nfe.Produtos.Item(i).ICMS.CST & " item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub
    ''' <summary>
    ''' Writes the IPI group only when the item has IPI_Aliquota and a positive enquadramento code;
    ''' otherwise nothing is appended. Producer CNPJ, seal code and seal quantity are optional. A
    ''' Nothing CST is treated as 99, and the CST is padded to two characters before the IPITrib
    ''' form is chosen.
    ''' </summary>
    Private Sub Gera_O(i As Short)
        RaiseEvent Acao("Inicio IPI - item " & Dados_Nfe.Produtos.Item(i).Item)
        Try
            With Dados_Nfe
                If Not IsNothing(.Produtos.Item(i).IPI_Aliquota) Then

                    RaiseEvent Acao("CST IPI " & .Produtos.Item(i).IPI_Aliquota.CST)
                    Dim CST As String = .Produtos.Item(i).IPI_Aliquota.CST
                    Dim CodEnquadramento As Integer = .Produtos.Item(i).IPI_Aliquota.CodigoEnquadramento
                    Dim Codigo_Selo As String = .Produtos.Item(i).IPI_Aliquota.CodigoSelo
                    Dim qtd_selo As Integer = .Produtos.Item(i).IPI_Aliquota.QuantidadeSelo
                    Dim CNPJ_PROD As String = .Produtos.Item(i).IPI_Aliquota.CNPJProd
                    ' ValorIPI and BaseCalculoIPI are held as strings and converted back with CDec
                    ' under the current culture when they are written.
                    Dim VIpi As String = .Produtos.Item(i).IPI_Aliquota.ValorIPI
                    Dim BaseCalculo As String = .Produtos.Item(i).IPI_Aliquota.BaseCalculoIPI
                    If IsNothing(CST) Then
                        CST = "99"
                    End If

                    If CodEnquadramento > 0 Then
                        Texto += "<IPI>"
                        If Not String.IsNullOrEmpty(CNPJ_PROD) Then Texto += "<CNPJProd>" & CNPJ_PROD & "</CNPJProd>"
                        If Not String.IsNullOrEmpty(Codigo_Selo) Then Texto += "<cSelo>" & Codigo_Selo & "</cSelo>"
                        If qtd_selo > 0 Then Texto += "<qSelo>" & qtd_selo & "</qSelo>"
                        Texto += "<cEnq>" & CodEnquadramento & "</cEnq>"


                        ' Right keeps exactly two characters: "123" becomes "23", and a
                        ' two-character value is unchanged.
                        CST = Microsoft.VisualBasic.Right("00" & CST, 2)

                        ' IPITrib is written for CSTs 99, 00, 49 and 50, and IPINT for 01 to 05 and
                        ' 51 to 55. Example: CST "5" becomes "05" and gets IPINT.
                        If CST = "99" Then
                            Texto += "<IPITrib>"
                            If CST.Length = 0 Then
                                CST = "99"
                            End If
                            Texto += "<CST>" & CST & "</CST>"
                            Texto += "<vBC>" & AcertarNumero(CDec(BaseCalculo), 2) & "</vBC>"
                            Texto += "<pIPI>" & AcertarNumero(.Produtos.Item(i).IPI_Aliquota.AliquotaIPI, 4) & "</pIPI>"
                            Texto += "<vIPI>" & AcertarNumero(CDec(VIpi), 2) & "</vIPI>"
                            Texto += "</IPITrib>"
                        End If


                        ' This check runs after the 99 branch. Since the codes do not overlap,
                        ' each CST produces at most one IPITrib element.
                        If CST = "00" Or
                            CST = "49" Or
                            CST = "50" Then
                            Texto += "<IPITrib>"
                            If CST.Length = 0 Then
                                CST = "99"
                            End If
                            Texto += "<CST>" & CST & "</CST>"

                            Texto += "<vBC>" & AcertarNumero(CDec(BaseCalculo), 2) & "</vBC>"
                            Texto += "<pIPI>" & AcertarNumero(CDec(AcertarNumero(.Produtos.Item(i).IPI_Aliquota.AliquotaIPI, 4)), 4) & "</pIPI>"
                            Texto += "<vIPI>" & AcertarNumero(CDec(VIpi), 2) & "</vIPI>"
                            Texto += "</IPITrib>"
                        End If
                        ' GrupoIPINT is called for every CST, including the ones that already
                        ' received IPITrib. Its result is appended just before the closing IPI
                        ' tag.
                        Texto += GrupoIPINT(CST)
                        Texto += "</IPI>"
                    End If
                End If

            End With
        Catch ex As Exception
            Dim CE As New DecisaoControleErros.ControleErro

            CE.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_O")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos.Item(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim IPI - item " & Dados_Nfe.Produtos.Item(i).Item)
    End Sub

End Class
