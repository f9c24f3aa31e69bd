' Builds the XML text of an MDF-e manifest from a NotaFiscal_MDFe, plus standalone XML for closing
' and cancellation events and for a registry query. Gera_Arquivo_XML_MDFe first generates the
' access key, which also stores the random code and check digit on the manifest. It then calls the
' group builders in document order. Each builder appends to the shared Texto buffer, and the
' header builder resets it, so that order must hold. Each group catches and logs its own errors
' and raises ErroOcorrido, and generation then continues with the next group. The event and query
' builders fill string templates by placeholder replacement and do not touch Texto or the
' manifest.
Imports ComunicaoSefaz.GerarXML_CTe
Imports DecisaoControleErros
Imports BeltaRex
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia


Class GerarXML_MDFe
    ''' <summary>
    ''' Set to 2 when the stored configuration marks homologation and to 1 otherwise; the manifest's
    ''' own tpAmb comes from TipoAmbiente instead.
    ''' </summary>
    Private Ambiente As Integer = 0
    Private CodEstadoEmitente As Integer
    Private Lc_CRT As Integer = 0
    Private CNPJ_Emitente As String = ""
    Public Event ErroOcorrido(Descricao As String)
    ''' <summary>
    ''' Manifest that every group builder reads; key generation, Grupo_B_MDFe and the QR code step
    ''' also write back to it (key, random code, check digit, default modal, QR text).
    ''' </summary>
    Private Lista_MDFe As NotaFiscal_MDFe = New NotaFiscal_MDFe
    Private Const Aspas = """"
    Public Event Acao(Descricao As String)
    Public Event Chave_Acesso_MDF(Chave As String)
    Public Event QrCode(Qrcode As String)
    ''' <summary>
    ''' Shared output buffer: Grupo_Cabecalho_MDFe overwrites it and every later group appends to
    ''' it.
    ''' </summary>
    Private Texto As String = ""
    Private Naoimprimedatasaida As Boolean = False
    ''' <summary>
    ''' Generation reads and writes this manifest, not the one later passed to
    ''' Gera_Arquivo_XML_MDFe.
    ''' </summary>
    Sub New(_Lista As NotaFiscal_MDFe)
        Lista_MDFe = _Lista
        ' Exceptions here are logged and raised as ErroOcorrido while the object is still being
        ' built, so a handler added after construction does not receive them.
        RecuperaConfiguracao()
        Texto = ""
    End Sub
    ''' <summary>
    ''' The event and query builders never read the manifest, so the empty default is enough for
    ''' them.
    ''' </summary>
    Sub New()
        RecuperaConfiguracao()
        Texto = ""
    End Sub
    Private Total_Base_Calculo_Consumidor_Final As Decimal = 0
    Private Total_Icms_Consumidor_Final As Decimal = 0

    ''' <summary>
    ''' The List argument is never read: the XML comes from the manifest given to the constructor,
    ''' and that manifest is assigned to List once all steps run. Because each group handles its own
    ''' errors, the returned text can lack groups; it is empty only when an exception escapes a
    ''' group, for example from Grupo_Produto_Predominante, which has no handler.
    ''' </summary>
    Function Gera_Arquivo_XML_MDFe(ByRef List As NotaFiscal_MDFe) As String
        Dim Resultado As String = ""
        Try
            ' The key must exist before the header, whose Id is "MDFe" plus the key, and before
            ' Grupo_B_MDFe, which writes the random code and check digit that this call stores on
            ' the manifest.
            Lista_MDFe.ChaveAcesso = GeraChave_MDF()
            RaiseEvent Chave_Acesso_MDF(Lista_MDFe.ChaveAcesso)
            Texto = ""
            Grupo_Cabecalho_MDFe()
            Grupo_B_MDFe()
            Grupo_Emitente_MDFe()
            Grupo_Modal_MDFe()
            Grupo_Documentos_Vinculados_MDFe()
            Grupo_Produto_Predominante()
            Grupo_Totalizacao_MDFe()
            ' infMDFe is closed before the QR code because infMDFeSupl is its sibling inside MDFe,
            ' not a child.
            Texto &= "</infMDFe>"
            Gera_QRCode_MDFe()
            Texto &= "</MDFe>"
            Resultado = Texto
            List = Lista_MDFe
        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Gera_Arquivo_XML_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return Resultado
    End Function

    Private Sub Gera_QRCode_MDFe()
        Try
            Dim Lc_TPAmb = "1"
            ' Only TipoAmbiente 2 yields 2; any other value, including 0, is written as 1.
            If Lista_MDFe.TipoAmbiente = 2 Then Lc_TPAmb = "2"

            Texto &= "<infMDFeSupl>"
            ' The ampersand is written as &amp; so the URL stays valid XML text; for TipoAmbiente
            ' 2 the element ends with chMDFe=<key>&amp;tpAmb=2.
            Texto &= "<qrCodMDFe>https://dfe-portal.svrs.rs.gov.br/mdfe/qrCode?chMDFe=" & Lista_MDFe.ChaveAcesso
            Texto &= "&amp;tpAmb=" & Lc_TPAmb
            Texto &= "</qrCodMDFe>"
            Texto &= "</infMDFeSupl>"

            ' The copy kept on the manifest holds only the key parameter, without tpAmb.
            Lista_MDFe.TextoCRCod = "https://dfe-portal.svrs.rs.gov.br/mdfe/qrCode?chMDFe=" & Lista_MDFe.ChaveAcesso

        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Gera_QRCode_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    Private Sub Grupo_Cabecalho_MDFe()
        Try

            RaiseEvent Acao("Inicio Gerando cabecalho 4.00")
            ' Plain assignment here discards anything already in Texto, which is why this group
            ' must run first.
            Texto = "<?xml version=""1.0"" encoding=""UTF-8""?>"
            Texto &= "<MDFe xmlns=""http://www.portalfiscal.inf.br/mdfe"">"
            Texto &= "<infMDFe versao=""3.00"" Id=""" & "MDFe" & Lista_MDFe.ChaveAcesso & """>"


        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Grupo_Cabecalho_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    Private Sub Grupo_B_MDFe()
        Try
            ' An empty modal defaults to road ("1") and the default is stored on the manifest, so
            ' Grupo_Modal_MDFe and the prodPred checks later see it too; a Nothing value throws
            ' here and the whole ide group is skipped.
            If Lista_MDFe.TipoTransporte.Length = 0 Then Lista_MDFe.TipoTransporte = "1"

            Texto &= "<ide>"
            ' cUF is the first two digits of the emitter's IBGE municipality code, e.g. "4314902"
            ' gives "43".
            Texto &= "<cUF>" & Mid(Lista_MDFe.Emitente.IBGE_Municipio, 1, 2) & "</cUF>"
            Texto &= "<tpAmb>" & Lista_MDFe.TipoAmbiente & "</tpAmb>"
            Texto &= "<tpEmit>2</tpEmit>"
            ' Only the first character is tested, so an empty owner type also counts as not "0"
            ' and writes tpTransp 2.
            If Mid(Lista_MDFe.Tipo_Proprietario_Veiculo, 1, 1) <> "0" Then
                Texto &= "<tpTransp>2</tpTransp>"
            End If
            Texto &= "<mod>" & Lista_MDFe.Modelo & "</mod>"
            ' CInt drops leading zeros, so series "001" is written as 1, while the access key pads
            ' it back to three digits.
            Texto &= "<serie>" & CInt(Lista_MDFe.Serie) & "</serie>"
            Texto &= "<nMDF>" & Lista_MDFe.NumeroNF & "</nMDF>"
            Texto &= "<cMDF>" & Lista_MDFe.NumeroAleatorio & "</cMDF>"
            Texto &= "<cDV>" & Lista_MDFe.DAC & "</cDV>"
            Texto &= "<modal>" & Mid(Lista_MDFe.TipoTransporte, 1, 1) & "</modal>"
            ' The date comes from Emissao but the time comes from the current clock; the offset is
            ' -02:00 when the local machine is in daylight saving, otherwise -03:00.
            If HorariodeVerao() Then
                Texto &= "<dhEmi>" & Format(Lista_MDFe.Emissao, "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-02:00</dhEmi>"
            Else
                Lista_MDFe.Hora = If(Lista_MDFe.Hora, "")
                If Lista_MDFe.Hora.Length > 0 Then
                    Texto &= "<dhEmi>" & Format(Lista_MDFe.Emissao, "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-03:00</dhEmi>"
                Else
                    Texto &= "<dhEmi>" & Format(Lista_MDFe.Emissao, "yyyy-MM-dd") & "T" & Format(Date.Now, "HH:mm:ss") & "-03:00</dhEmi>"
                End If
            End If
            Texto &= "<tpEmis>" & Lista_MDFe.TipoEmissao & "</tpEmis>"
            Texto &= "<procEmi>0</procEmi>"
            Texto &= "<verProc>6.01.00</verProc>"
            Texto &= "<UFIni>" & Lista_MDFe.UFOrigem & "</UFIni>"
            Texto &= "<UFFim>" & Lista_MDFe.UFDestino & "</UFFim>"
            Texto &= "<infMunCarrega>"
            Texto &= "<cMunCarrega>" & Lista_MDFe.IBGE_Municipio_Carregamento & "</cMunCarrega>"
            Texto &= "<xMunCarrega>" & Lista_MDFe.NomeMunicipio_Carregamento & "</xMunCarrega>"
            Texto &= "</infMunCarrega>"
            ' Only states other than origin and destination become infPercurso, in list order:
            ' with origin SP, destination BA and route SP, MG, GO, BA, only MG and GO are written.
            ' A repeated state is written again.
            For Each Percuso In Lista_MDFe.Lista_Percursos
                If Percuso.Estado <> Lista_MDFe.UFOrigem And Percuso.Estado <> Lista_MDFe.UFDestino Then
                    Texto &= "<infPercurso>"
                    Texto &= "<UFPer>" & Percuso.Estado & "</UFPer>"
                    Texto &= "</infPercurso>"
                End If
            Next
            Texto &= "</ide>"

        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Grupo_B_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub
    Private Sub Grupo_Emitente_MDFe()
        Try
            Texto &= "<emit>"
            With Lista_MDFe.Emitente
                ' Only dots, dashes and slashes are removed, so spaces or other separators stay
                ' inside the values; a Nothing CNPJ, IE, CEP or municipal registration throws
                ' after emit was opened.
                Dim ndocumento As String = .CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Trim
                Dim nIE As String = .InscricaoEstaduas.Replace(".", "").Replace("-", "").Replace("/", "").Trim
                Dim nCEP As String = .CEP.Replace(".", "").Replace("-", "").Replace("/", "").Trim
                Dim nIM As String = .InscricaoMunicipal.Replace(".", "").Replace("-", "").Replace("/", "").Trim
                ' The phone loses dashes, parentheses and spaces: "(11) 5555-1234" becomes
                ' "1155551234".
                Dim Telefone As String = AcertaLetraScape(If(.Telefone, "").Replace("-", "").Replace("(", "").Replace(")", "").Replace(" ", ""))

                Texto &= "<CNPJ>" & ndocumento & "</CNPJ>"
                Texto &= "<IE>" & nIE & "</IE>"
                ' Municipal registration, phone and e-mail are optional and are omitted when empty
                ' after cleaning.
                If nIM.Length > 0 Then
                    Texto &= "<IM>" & nIM & "</IM>"
                End If
                Texto &= "<xNome>" & AcertaLetraScape(.Nome) & "</xNome>"
                Texto &= "<enderEmit>"
                Texto &= "<xLgr>" & AcertaLetraScape(.Endereco) & "</xLgr>"
                Texto &= "<nro>" & AcertaLetraScape(.Numero) & "</nro>"
                Texto &= "<xBairro>" & AcertaLetraScape(.Bairro) & "</xBairro>"
                Texto &= "<cMun>" & .IBGE_Municipio & "</cMun>"
                Texto &= "<xMun>" & AcertaLetraScape(.Cidade) & "</xMun>"
                Texto &= "<CEP>" & nCEP & "</CEP>"
                Texto &= "<UF>" & AcertaLetraScape(.Estado) & "</UF>"
                .Telefone = If(.Telefone, "")
                If Telefone.Length > 0 Then
                    Texto &= "<fone>" & Telefone & "</fone>"
                End If
                .Email = If(.Email, "")
                If .Email.Length > 0 Then
                    Texto &= "<email>" & AcertaLetraScape(.Email) & "</email>"
                End If
                Texto &= "</enderEmit>"

            End With
            Texto &= "</emit>"
        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Grupo_Emitente_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    Private Sub Grupo_Modal_MDFe()
        Try
            ' Only the first character selects the modal; "2", "3" and "4" write no infModal at
            ' all, and any unrecognised value falls back to road.
            Select Case Mid(Lista_MDFe.TipoTransporte, 1, 1)
                Case "1"
                    Grupo_Modal_Rodoviario_MDFe()
                Case "2"
                Case "3"
                Case "4"
                Case Else
                    Grupo_Modal_Rodoviario_MDFe()
            End Select
        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Grupo_Modal_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub
    Private Sub Grupo_Modal_Rodoviario_MDFe()
        Try

            Dim CPF_CNPJ_Propetario = Lista_MDFe.CNPJ_CPF_Propietario_Veiculo.Replace(".", "").Replace("-", "").Replace("/", "").Trim
            Dim placa_Veiculo_Propetario = Lista_MDFe.Placa_Veiculo.Replace(".", "").Replace("-", "").Replace("/", "").Trim

            Dim CPF_Motorista As String

            Texto &= "<infModal versaoModal=""3.00"">"
            Texto &= "<rodo>"

            Dim ComInfCIOT As Boolean = Lista_MDFe.RNTRC_Responsavel.Length > 0 And Lista_MDFe.CIOT.Length > 0
            Dim ComContratante As Boolean = Mid(Lista_MDFe.Tipo_Proprietario_Veiculo, 1, 1) <> "0"
            ' infANTT is opened by whichever of the CIOT block and the contracting-party block
            ' runs first, and it is closed once: here only when no contracting-party block
            ' follows, otherwise after that block. Both blocks therefore share a single infANTT.
            If ComInfCIOT Then
                Texto &= "<infANTT>"
                Texto &= "<RNTRC>" & Lista_MDFe.RNTRC_Responsavel & "</RNTRC>"
                ' Comparing the string with a number converts it, so "000" writes RNTRC without
                ' infCIOT, and a non-numeric CIOT throws, leaving the rest of infModal unwritten.
                If Lista_MDFe.CIOT > 0 Then
                    Texto &= "<infCIOT>"
                    Texto &= "<CIOT>" & Lista_MDFe.CIOT & "</CIOT>"
                    ' An 11-digit document is written as CPF; any other length, including empty,
                    ' is written as CNPJ, and the owner group below uses the same rule.
                    If CPF_CNPJ_Propetario.Length = 11 Then
                        Texto &= "<CPF>" & CPF_CNPJ_Propetario & "</CPF>"
                    Else
                        Texto &= "<CNPJ>" & CPF_CNPJ_Propetario & "</CNPJ>"
                    End If
                    Texto &= "</infCIOT>"
                End If
                If Not ComContratante Then Texto &= "</infANTT>"
            End If

            If ComContratante Then

                ' The contracting party is the emitter itself, using its name and cleaned CNPJ.
                Dim Cpf_Cnpj_Conratante = Lista_MDFe.Emitente.CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Trim

                If Not ComInfCIOT Then Texto &= "<infANTT>"

                Texto &= "<infContratante>"
                Texto &= "<xNome>" & AcertaLetraScape(Lista_MDFe.Emitente.Nome) & "</xNome>"
                Texto &= "<CNPJ>" & Cpf_Cnpj_Conratante & "</CNPJ>"
                Texto &= "</infContratante>"

                ' Payment data goes inside infANTT after infContratante; it is empty unless
                ' payment info is set and InformarLotacao holds.
                Texto &= Informacao_Pagamento()


                Texto &= "</infANTT>"
            End If

            Texto &= "<veicTracao>"
            Texto &= "<cInt>TR001</cInt>"
            Texto &= "<placa>" & placa_Veiculo_Propetario & "</placa>"
            Texto &= "<RENAVAM>" & Lista_MDFe.Renavam & "</RENAVAM>"
            Texto &= "<tara>" & Convert.ToInt32(Lista_MDFe.Peso_Veiculo_Vazio) & "</tara>"
            Texto &= "<capKG>" & Convert.ToInt32(Lista_MDFe.Capacidade_Maxima_Veiculo) & "</capKG>"
            Texto &= "<capM3>" & Convert.ToInt32(Lista_MDFe.Capacidade_Maxima_M3_Veiculo) & "</capM3>"
            ' The owner group is written only for a non-"0" owner type with a non-empty cleaned
            ' owner document, and tpProp repeats that type's first character.
            If Mid(Lista_MDFe.Tipo_Proprietario_Veiculo, 1, 1) <> "0" Then
                Dim Cpf_Cnpj_Proprietario = Lista_MDFe.CNPJ_CPF_Propietario_Veiculo.Replace(".", "").Replace("-", "").Replace("/", "").Trim
                Dim Ie_Cpf_Cnj_Proprietario = Lista_MDFe.IE_Propietario_Veiculo.Replace(".", "").Replace("-", "").Replace("/", "").Trim

                If Cpf_Cnpj_Proprietario.Length > 0 Then
                    Texto &= "<prop>"
                    If Cpf_Cnpj_Proprietario.Length = 11 Then
                        Texto &= "<CPF>" & Cpf_Cnpj_Proprietario & "</CPF>"
                    Else
                        Texto &= "<CNPJ>" & Cpf_Cnpj_Proprietario & "</CNPJ>"
                    End If
                    Texto &= "<RNTRC>" & Lista_MDFe.RNTRC_propietario_Veiculo & "</RNTRC>"

                    Texto &= "<xNome>" & Lista_MDFe.Nome_Proprietario_Veiculo & "</xNome>"
                    Texto &= "<tpProp>" & Mid(Lista_MDFe.Tipo_Proprietario_Veiculo, 1, 1) & "</tpProp>"
                    Texto &= "</prop>"
                End If
            End If
            Texto &= "<condutor>"
            Texto &= "<xNome>" & Lista_MDFe.Motorista_Veiculo & "</xNome>"

            CPF_Motorista = Lista_MDFe.CPF_Motorista_Veiculo.Replace(".", "").Replace("-", "").Replace("/", "").Trim
            Texto &= "<CPF>" & CPF_Motorista & "</CPF>"


            Texto &= "</condutor>"

            Texto &= "<tpRod>01</tpRod>"
            Texto &= "<tpCar>01</tpCar>"
            Texto &= "<UF>" & Lista_MDFe.UF_Veiculo & "</UF>"
            Texto &= "</veicTracao>"
            Texto &= "</rodo>"
            Texto &= "</infModal>"
        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Grupo_Modal_Rodoviario_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub
    Private Sub Grupo_Documentos_Vinculados_MDFe()
        Try

            ' An empty reference list still writes an empty infDoc.
            Texto &= "<infDoc>"

            ' Groups by city name, state and IBGE code together; the Key fields make the anonymous
            ' type compare by value, and groups keep the order in which each combination first
            ' appears.
            Dim NotasAgrupadas = From nfe In Lista_MDFe.Lista_NFe_Referenciadas Group By ChaveCidade = New With {Key .Cidade = nfe.Cidade, Key .Estado = nfe.UF, Key .IBGECidade = nfe.IBGE_Cidade} Into Grupo = Group Select ChaveCidade.Cidade, ChaveCidade.Estado, ChaveCidade.IBGECidade, Notas = Grupo.ToList()


            For Each grupoCidade In NotasAgrupadas

                Texto &= "<infMunDescarga>"
                Texto &= "<cMunDescarga>" & grupoCidade.IBGECidade & "</cMunDescarga>"
                Texto &= "<xMunDescarga>" & grupoCidade.Cidade & "</xMunDescarga>"

                ' Notes are selected again from the full list by matching IBGE code.
                For Each inf In Lista_MDFe.Lista_NFe_Referenciadas.FindAll(Function(p) p.IBGE_Cidade = grupoCidade.IBGECidade)
                    Texto &= "<infNFe>"
                    Texto &= "<chNFe>" & inf.ChaveAcesso & "</chNFe>"
                    Texto &= "</infNFe>"
                Next
                Texto &= "</infMunDescarga>"
            Next
            Texto &= "</infDoc>"

        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Grupo_Documentos_Vinculados_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    Private Sub Grupo_Totalizacao_MDFe()
        Try

            Texto &= "<tot>"
            ' The counts come from the stored properties, not from Lista_NFe_Referenciadas, and
            ' each one is omitted when zero.
            If Lista_MDFe.Quant_CTe_Vinculado > 0 Then
                Texto &= "<qCTe>" & Lista_MDFe.Quant_CTe_Vinculado & "</qCTe>"
            End If

            If Lista_MDFe.Quant_NFe_Vinculado > 0 Then
                Texto &= "<qNFe>" & Lista_MDFe.Quant_NFe_Vinculado & "</qNFe>"
            End If



            ' Cargo value is formatted with two decimal places and cargo weight with four, both
            ' through AcertarNumero.
            Texto &= "<vCarga>" & AcertarNumero(Lista_MDFe.ValorTotal, 2) & "</vCarga>"
            Texto &= "<cUnid>" & Lista_MDFe.Cod_Unid_Medida_Carga & "</cUnid>"
            Texto &= "<qCarga>" & AcertarNumero(Lista_MDFe.Peso_Carga, 4) & "</qCarga>"
            Texto &= "</tot>"
        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Grupo_Totalizacao_MDFe")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' True only when the modal's first character is 1 and the owner type is 1, 2 or 3.
    ''' </summary>
    Private Function InformarProdutoPredominante() As Boolean

        ' Comparing a string with an integer converts the string to a number, so "01" counts as 1.
        ' A value that is not a plain number, such as "1 - Own", throws, and with no handler up to
        ' Gera_Arquivo_XML_MDFe the whole result becomes empty. Grupo_B_MDFe has already replaced
        ' an empty modal with "1", so Substring has a character to take.
        Dim PesoTransporteCorreto = Lista_MDFe.TipoTransporte.Substring(0, 1) = 1
        Dim Rodoviario = Lista_MDFe.Tipo_Proprietario_Veiculo = 1
        Dim Rodoviario_Terceiro = Lista_MDFe.Tipo_Proprietario_Veiculo = 2
        Dim ComCIOT = Lista_MDFe.Tipo_Proprietario_Veiculo = 3
        Dim TipoTransporteCorreto = Lista_MDFe.Tipo_Proprietario_Veiculo <> 0

        If PesoTransporteCorreto Then
            If Rodoviario OrElse ComCIOT OrElse (Rodoviario_Terceiro AndAlso TipoTransporteCorreto) Then
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Same rules as InformarProdutoPredominante, except that owner type 2 also needs exactly one
    ''' referenced NFe: type 2 with three notes gives False, while type 3 with three notes gives
    ''' True.
    ''' </summary>
    Private Function InformarLotacao() As Boolean
        Dim PesoTransporteCorreto = Lista_MDFe.TipoTransporte.Substring(0, 1) = 1
        Dim Rodoviario = Lista_MDFe.Tipo_Proprietario_Veiculo = 1
        Dim Rodoviario_Terceiro = Lista_MDFe.Tipo_Proprietario_Veiculo = 2
        Dim ComCIOT = Lista_MDFe.Tipo_Proprietario_Veiculo = 3
        Dim TipoTransporteCorreto = Lista_MDFe.Tipo_Proprietario_Veiculo <> 0
        Dim LoteReferenciasIgualUm = Lista_MDFe.Lista_NFe_Referenciadas.Count = 1

        If PesoTransporteCorreto Then
            If Rodoviario OrElse ComCIOT OrElse (Rodoviario_Terceiro AndAlso TipoTransporteCorreto AndAlso LoteReferenciasIgualUm) Then
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' True for road modal with owner type 2 or 3, using the same numeric string comparisons.
    ''' </summary>
    Private Function InformarPag() As Boolean
        Dim PesoTransporteCorreto = Lista_MDFe.TipoTransporte.Substring(0, 1) = 1
        Dim ComCIOT = Lista_MDFe.Tipo_Proprietario_Veiculo = 3
        Dim Rodoviario_Terceiro = Lista_MDFe.Tipo_Proprietario_Veiculo = 2


        If PesoTransporteCorreto Then
            If ComCIOT OrElse Rodoviario_Terceiro Then
                Return True
            End If
        End If

        Return False

    End Function


    ''' <summary>
    ''' Writes prodPred only when InformarProdutoPredominante holds; when Produto_Predominante is
    ''' Nothing, tpCarga and xProd are written empty.
    ''' </summary>
    Private Sub Grupo_Produto_Predominante()

        If InformarProdutoPredominante Then

            Dim tpCarga As String = "", xProd As String = ""
            Dim cEAN As String = "", NCM As String = ""

            If Lista_MDFe.Produto_Predominante IsNot Nothing Then

                ' Substring needs at least two characters in tpCarga and throws otherwise; with no
                ' handler here the exception reaches Gera_Arquivo_XML_MDFe.
                tpCarga = Lista_MDFe.Produto_Predominante.tpCarga.Substring(0, 2)
                ' Line breaks become spaces and the description is cut to 120 characters.
                xProd = Mid(Lista_MDFe.Produto_Predominante.xProd.Trim.Replace(Chr(10), " ").Replace(Chr(13), " "), 1, 120)
                cEAN = Mid(Lista_MDFe.Produto_Predominante.cEAN.Trim, 1, 14)
                NCM = Mid(Lista_MDFe.Produto_Predominante.NCM.Trim, 1, 8)

            End If

            ' infLotacao is nested inside prodPred, after NCM.
            Dim Texto_InfLotacao As String = Grupo_Informacao_Lotacao()

            ' cEAN is kept only with 12 to 14 characters, since longer input was already cut to
            ' 14; NCM is kept only when 8 characters remain after the cut, so "847130" is dropped.
            If cEAN.Length >= 12 Then
                cEAN = $"<cEAN>{cEAN}</cEAN>"
            Else
                cEAN = ""
            End If

            If NCM.Length = 8 Then
                NCM = $"<NCM>{NCM}</NCM>"
            Else
                NCM = ""
            End If

            Dim TextoProdutoPredominate As String = $"<prodPred><tpCarga>{tpCarga}</tpCarga><xProd>{xProd}</xProd>{cEAN}{NCM}{Texto_InfLotacao}</prodPred>"
            ' Any line break left in the fragment is removed before it joins the document.
            TextoProdutoPredominate = TextoProdutoPredominate.Replace(Chr(13), "").Replace(Chr(13) & Chr(10), "").Replace(Chr(13), "").Replace(Chr(10), "")

            Texto &= TextoProdutoPredominate

        End If

    End Sub

    ''' <summary>
    ''' Returns empty when Informacao_Pagamento is not set. The stripped emitter CNPJ must have at
    ''' least 14 characters for Substring; otherwise it throws into Grupo_Modal_Rodoviario_MDFe,
    ''' which stops with infModal left open.
    ''' </summary>
    Private Function Informacao_Pagamento() As String
        Dim Resultado As String = ""
        If Lista_MDFe.Informacao_Pagamento Is Nothing Then Return Resultado

        Dim xNome As String = AcertaLetraScape(Lista_MDFe.Emitente.Nome)
        Dim CNPJCPF As String = Lista_MDFe.Emitente.CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Trim.Substring(0, 14)
        ' A decimal comma from AcertarNumero becomes a dot, so a result of "1500,00" is written as
        ' 1500.00.
        Dim vContrato As String = AcertarNumero(Lista_MDFe.Informacao_Pagamento.vContrato, 2).Replace(",", ".")
        Dim IndPag As Integer = 0
        Dim vAdiant As Decimal = 0.0
        Dim IndAntecipaAdiant As Integer = 1
        Dim TpAntecip As Integer = 0


        ' Payment info is produced only when InformarLotacao holds; otherwise the result is empty
        ' even with Informacao_Pagamento set.
        If InformarLotacao() Then
            ' The first character of indPag is converted to Integer, so a value starting with "1"
            ' gives 1; a non-digit first character throws.
            If Lista_MDFe.Informacao_Pagamento IsNot Nothing Then IndPag = Mid(Lista_MDFe.Informacao_Pagamento.indPag, 1, 1)
            Dim TextoCompPrazo As String = Gera_InfPag_Componente()
            Dim TextoInfPrazo As String = ""
            Dim TextoInfBanco As String = ""
            If IndPag = 1 Then
                TextoInfPrazo = Gera_InfPag_Componente_InfPrazo()
            End If
            ' Bank data is always added; Gera_InfPag_Componente_InfBanco chooses which form it
            ' takes.
            TextoInfBanco = Gera_InfPag_Componente_InfBanco()

            Resultado = $"<infPag><xNome>{xNome}</xNome><CNPJ>{CNPJCPF}</CNPJ>{TextoCompPrazo}<vContrato>{vContrato}</vContrato><indPag>{IndPag}</indPag>"
            ' When IndPag is 1, vAdiant is written with the fixed value 0 and the single
            ' installment from Gera_InfPag_Componente_InfPrazo is included.
            If IndPag = 1 Then
                Resultado &= $"<vAdiant>{vAdiant}</vAdiant>"
            End If
            Resultado &= $"<indAntecipaAdiant>{IndAntecipaAdiant}</indAntecipaAdiant>{TextoInfPrazo}<tpAntecip>{TpAntecip}</tpAntecip>{TextoInfBanco}</infPag>"

            Resultado = Resultado.Replace(Chr(13), "").Replace(Chr(13) & Chr(10), "").Replace(Chr(13), "").Replace(Chr(10), "")
        End If

        Return Resultado
    End Function

    ''' <summary>
    ''' Builds one component of type 99, described as "Outros", that carries the full contract
    ''' value; any error yields an empty string without logging.
    ''' </summary>
    Private Function Gera_InfPag_Componente() As String
        Dim Resultado As String = ""
        Try
            Dim tpComp As String = "99"
            Dim vComp As String = AcertarNumero(Lista_MDFe.Informacao_Pagamento.vContrato, 2).Replace(",", ".")
            Dim xComp As String = "Outros"

            Resultado = $"<Comp><tpComp>{tpComp}</tpComp><vComp>{vComp}</vComp><xComp>{xComp}</xComp></Comp>"
            Resultado = Resultado.Replace(Chr(13), "").Replace(Chr(13) & Chr(10), "").Replace(Chr(13), "").Replace(Chr(10), "")


        Catch ex As Exception
        End Try

        Return Resultado

    End Function

    ''' <summary>
    ''' One installment numbered 001, due today, for the full contract value; any error yields an
    ''' empty string without logging.
    ''' </summary>
    Private Function Gera_InfPag_Componente_InfPrazo() As String
        Dim Resultado As String = ""
        Try
            Dim nParcela As String = "001"
            Dim dVenc As String = Format(Date.Now, "yyyy-MM-dd")
            Dim vParcela As String = AcertarNumero(Lista_MDFe.Informacao_Pagamento.vContrato, 2).Replace(",", ".")

            Resultado &= $"<infPrazo><nParcela>{nParcela}</nParcela><dVenc>{dVenc}</dVenc><vParcela>{vParcela}</vParcela></infPrazo>"
            Resultado = Resultado.Replace(Chr(13), "").Replace(Chr(13) & Chr(10), "").Replace(Chr(13), "").Replace(Chr(10), "")

        Catch ex As Exception
        End Try

        Return Resultado

    End Function


    ''' <summary>
    ''' Picks one payment route: PIX when present, else CNPJIPEF, else bank and agency codes.
    ''' Without infBanco the fixed defaults 341 and 6572 are used.
    ''' </summary>
    Private Function Gera_InfPag_Componente_InfBanco() As String
        Dim Resultado As String = ""
        Try
            Dim codBanco As String = "341"
            Dim codAgencia As String = "6572"
            Dim CNPJIPEF As String = ""
            Dim PIX As String = ""

            If Lista_MDFe.Informacao_Pagamento IsNot Nothing AndAlso Lista_MDFe.Informacao_Pagamento.infBanco IsNot Nothing Then
                ' Pads the bank code to three digits and keeps the last three: "1" gives "001" and
                ' "0341" gives "341".
                codBanco = Right("000" & Lista_MDFe.Informacao_Pagamento.infBanco.codBanco, 3)
                codAgencia = Lista_MDFe.Informacao_Pagamento.infBanco.codAgencia
                CNPJIPEF = Lista_MDFe.Informacao_Pagamento.infBanco.CNPJIPEF
                PIX = Lista_MDFe.Informacao_Pagamento.infBanco.PIX
            End If

            If Not String.IsNullOrEmpty(PIX) Then
                Resultado &= $"<infBanc><PIX>{PIX}</PIX></infBanc>"
            ElseIf Not String.IsNullOrEmpty(CNPJIPEF) Then
                Resultado &= $"<infBanc><CNPJIPEF>{CNPJIPEF}</CNPJIPEF></infBanc>"
            Else
                Resultado &= $"<infBanc><codBanco>{codBanco}</codBanco><codAgencia>{codAgencia}</codAgencia></infBanc>"
            End If
            Resultado = Resultado.Replace(Chr(13), "").Replace(Chr(13) & Chr(10), "").Replace(Chr(13), "").Replace(Chr(10), "")
        Catch ex As Exception
        End Try
        Return Resultado
    End Function

    ''' <summary>
    ''' Written only when InformarLotacao holds. The CEPs lose dots, dashes and slashes and are cut
    ''' to 8 characters, so "12.345-678" gives "12345678"; without Informacao_Lotacao both CEPs are
    ''' empty.
    ''' </summary>
    Private Function Grupo_Informacao_Lotacao() As String
        Dim Resultado As String = ""


        If InformarLotacao() Then

            Dim CEP_Carga As String = "", Latidude_Carga As String = ""
            Dim Longitude_Carga As String = ""
            Dim CEP_Descarga As String = "", Latidude_Descarga As String = ""
            Dim Longitude_Descarga As String = ""

            If Lista_MDFe.Informacao_Lotacao IsNot Nothing Then
                CEP_Carga = Mid(Lista_MDFe.Informacao_Lotacao.Carrega_CEP.Replace(".", "").Replace("-", "").Replace("/", ""), 1, 8)
                Latidude_Carga = Mid(Lista_MDFe.Informacao_Lotacao.Carrega_latitude.Trim, 1, 11)
                Longitude_Carga = Mid(Lista_MDFe.Informacao_Lotacao.Carrega_longitude.Trim, 1, 11)

                CEP_Descarga = Mid(Lista_MDFe.Informacao_Lotacao.Descarrega_CEP.Replace(".", "").Replace("-", "").Replace("/", "").Trim, 1, 8)
                Latidude_Descarga = Mid(Lista_MDFe.Informacao_Lotacao.Descarrega_latitude.Trim, 1, 11)
                Longitude_Descarga = Mid(Lista_MDFe.Informacao_Lotacao.Descarrega_longitude.Trim, 1, 11)

            End If

            Resultado &= $"<infLotacao><infLocalCarrega><CEP>{CEP_Carga}</CEP></infLocalCarrega><infLocalDescarrega><CEP>{CEP_Descarga}</CEP></infLocalDescarrega></infLotacao>"
            Resultado = Resultado.Replace(Chr(13), "").Replace(Chr(13) & Chr(10), "").Replace(Chr(13), "").Replace(Chr(10), "")

        End If


        Return Resultado
    End Function

    ''' <summary>
    ''' Builds a registry query in the NF-e namespace with a trailing newline; the CNPJ loses dots,
    ''' dashes and slashes, and Estado is inserted as given.
    ''' </summary>
    Public Function GeraXML_Consulta_Contribuinte(Estado As String, Cnpj As String) As String
        Cnpj = Cnpj.Replace(".", "").Replace("-", "").Replace("/", "")
        Dim Strxmlcontecao As String = "<?xml version=""1.0"" encoding=""utf-8""?><ConsCad versao=""2.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" +
                                                    "<infCons>" +
                                                    "<xServ>CONS-CAD</xServ>" +
                                                    "<UF>{Estado}</UF>" +
                                                    "<CNPJ>{CNPJ}</CNPJ>" +
                                                    "</infCons></ConsCad>" + vbNewLine

        Return Strxmlcontecao.Replace("{Estado}", Estado).Replace("{Ambiente}", Ambiente).Replace("{CNPJ}", Cnpj)

    End Function

    Public Function GeraXML_Evento(Estado As String, Ambiente As Integer, Cnpj As String, ChaveAcesso As String, CodigoEvento As String,
                                   NumeroEvento As Integer, ProtocoloMDFe As String, EstadoEncerramento As String, CodEBGEMunicipio As String, NomeEvento As String, DataEncerramento As String) As String
        ' The event Id is "ID", then the event code, the access key and the sequence number padded
        ' to two digits: sequence 1 ends in "01", and a sequence of 123 keeps only "23".
        Dim ChaveEvento = "ID" & CodigoEvento & ChaveAcesso & Right("00" & NumeroEvento, 2)
        Cnpj = Cnpj.Replace(".", "").Replace("-", "").Replace("/", "")
        ' The offset is -02:00 under daylight saving, otherwise -03:00.
        Dim Agora As Date = Date.Now
        Dim Dataevento As String = Format(Agora, "yyyy-MM-dd") + "T" + Format(Agora, "HH:mm:ss") + If(HorariodeVerao(), "-02:00", "-03:00")

        ' An unset environment (0) is sent as 1.
        If Ambiente = 0 Then Ambiente = 1

        Dim strEvento = "<?xml version=""1.0"" encoding=""utf-8""?>" +
                        "<eventoMDFe versao=""3.00"" xmlns=""http://www.portalfiscal.inf.br/mdfe"">" +
                        "<infEvento Id=""{ChaveEvento}"">" +
                        "<cOrgao>{Estado}</cOrgao>" +
                        "<tpAmb>{Ambiente}</tpAmb>" +
                        "<CNPJ>{CNPJ}</CNPJ>" +
                        "<chMDFe>{ChaveAcesso}</chMDFe>" +
                        "<dhEvento>{DataEvento}</dhEvento>" +
                        "<tpEvento>{CodigoEvento}</tpEvento>" +
                        "<nSeqEvento>{NumeroEvento}</nSeqEvento>" +
                        "<detEvento versaoEvento=""3.00"">" +
                        "<evEncMDFe>" +
                        "<descEvento>{NomeEvento}</descEvento>" +
                        "<nProt>{ProtocoloMDFe}</nProt>" +
                        "<dtEnc>{DataEncerramento}</dtEnc>" +
                        "<cUF>{EstadoEncerramento}</cUF>" +
                        "<cMun>{CodEBGEMunicipio}</cMun>" +
                        "</evEncMDFe>" +
                        "</detEvento>" +
                        "</infEvento>" +
                        "</eventoMDFe>"
        ' None of these values is escaped for XML before insertion.
        strEvento = strEvento.Replace("{Estado}", Estado).Replace("{ChaveEvento}", ChaveEvento).Replace("{Ambiente}", Ambiente).Replace("{CNPJ}", Cnpj).Replace("{ChaveAcesso}", ChaveAcesso).Replace("{DataEvento}", Dataevento).Replace("{CodigoEvento}", CodigoEvento).Replace("{NumeroEvento}", NumeroEvento).Replace("{NomeEvento}", NomeEvento).Replace("{ProtocoloMDFe}", ProtocoloMDFe)

        ' CDate parses the closing date with the current culture and only yyyy-MM-dd is kept; an
        ' unparseable value throws to the caller, since this method has no handler.
        Dim DataEncerramento_Str As String = Format(CDate(DataEncerramento), "yyyy-MM-dd")

        Return strEvento.Replace("{DataEncerramento}", DataEncerramento_Str).Replace("{EstadoEncerramento}", EstadoEncerramento).Replace("{CodEBGEMunicipio}", CodEBGEMunicipio)

    End Function

    ''' <summary>
    ''' No XML declaration is written here. Justificativa is escaped for XML; the other values are
    ''' inserted without escaping, so callers must pass XML-safe text.
    ''' </summary>
    Public Function GeraXML_Cancelamento(Estado As String, Ambiente As Integer, Cnpj As String, ChaveAcesso As String, CodigoEvento As String, NumeroEvento As Integer, ProtocoloMDF As String, NomeEvento As String, Justificativa As String) As String
        ' The Id follows the same rule as in GeraXML_Evento: "ID", event code, key and a two-digit
        ' sequence.
        Dim ChaveEvento = "ID" & CodigoEvento & ChaveAcesso & Right("00" & NumeroEvento, 2)
        Cnpj = Cnpj.Replace(".", "").Replace("-", "").Replace("/", "")
        Dim Agora As Date = Date.Now
        ' Unlike GeraXML_Evento, the offset here is always -03:00, regardless of daylight saving.
        Dim DataEvento = Format(Agora, "yyyy-MM-dd") + "T" + Format(Agora, "HH:mm:ss") + "-03:00"
        If Ambiente = 0 Then Ambiente = 1
        Dim StrEvento = "<eventoMDFe versao=""3.00"" xmlns=""http://www.portalfiscal.inf.br/mdfe"">" +
            "<infEvento Id=""{ChaveEvento}"">" +
            "<cOrgao>{Estado}</cOrgao>" +
            "<tpAmb>{Ambiente}</tpAmb>" +
            "<CNPJ>{CNPJ}</CNPJ>" +
            "<chMDFe>{ChaveAcesso}</chMDFe>" +
            "<dhEvento>{DataEvento}</dhEvento>" +
            "<tpEvento>{CodigoEvento}</tpEvento>" +
            "<nSeqEvento>{NumeroEvento}</nSeqEvento>" +
            "<detEvento versaoEvento=""3.00"">" +
            "<evCancMDFe>" +
            "<descEvento>Cancelamento</descEvento>" +
            "<nProt>{ProtocoloMDFe}</nProt>" +
            "<xJust>{xJust}</xJust>" +
            "</evCancMDFe>" +
            "</detEvento>" +
            "</infEvento>" +
            "</eventoMDFe>"

        Return StrEvento.Replace("{Estado}", Estado).Replace("{ChaveEvento}", ChaveEvento).Replace("{Ambiente}", Ambiente).Replace("{CNPJ}", Cnpj).Replace("{ChaveAcesso}", ChaveAcesso).Replace("{DataEvento}", DataEvento).Replace("{CodigoEvento}", CodigoEvento).Replace("{NumeroEvento}", NumeroEvento).Replace("{NomeEvento}", NomeEvento).Replace("{ProtocoloMDFe}", ProtocoloMDF).Replace("{xJust}", AcertaLetraScape(Justificativa))

    End Function

    Private Sub RecuperaConfiguracao()
        Try
            ' Only the first configuration record is read; Homologacao True gives 2, and anything
            ' else gives 1.
            Dim lsConfiguracao = New AdoConfiguracao(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado, "").RecuperaConfiguracao

            If lsConfiguracao.Count > 0 Then
                If lsConfiguracao(0).Homologacao = True Then
                    Ambiente = 2
                Else
                    Ambiente = 1
                End If

            Else
                ' This exception is caught below, so with no configuration rows Ambiente stays 0
                ' and construction still completes.
                Throw New Exception("Configuração do Sistema Não Realizada, configure o Sistema antes de Consultar o Status do SEFAZ")

            End If

        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "RecuperaConfiguracao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The key is built from these parts in order: the first two digits of the emitter IBGE code,
    ''' the year and month of the emission date, the CNPJ digits, the model, the series
    ''' padded to 3, the number padded to 9, the emission type and an 8-digit random code. One check
    ''' digit is then appended. A non-digit anywhere makes CInt throw, and the key comes back empty.
    ''' </summary>
    Private Function GeraChave_MDF() As String
        Dim Resultado As String = ""

        Try
            Dim pos As Integer
            Dim lnBaseMultiplicadora As Integer
            Dim lnSoma As Integer
            Dim lnResultado As Integer
            Dim lnDigito As Integer


            Dim Chave As String = Mid(Lista_MDFe.Emitente.IBGE_Municipio, 1, 2)
            Chave &= Format(Lista_MDFe.Emissao, "yyMM")
            Chave &= Lista_MDFe.Emitente.CNPJ.Replace(".", "").Replace("/", "").Replace("-", "").Trim
            ' The model in the key is fixed at 58 rather than read from Lista_MDFe.Modelo.
            Chave &= "58"
            Chave &= Right("000" & Lista_MDFe.Serie, 3)
            Chave &= Right("000000000" & Lista_MDFe.NumeroNF, 9)
            Chave &= Lista_MDFe.TipoEmissao
            ' A new random code is drawn and stored on every call, so regenerating the key also
            ' changes cMDF.
            Lista_MDFe.NumeroAleatorio = Gera_Numero_Aleatorio()
            Chave &= Lista_MDFe.NumeroAleatorio
            lnBaseMultiplicadora = 2
            lnSoma = 0
            ' Mod-11 check digit: digits are weighted 2 to 9 from the right, restarting at 2 after
            ' 9. For "123": 3×2 + 2×3 + 1×4 = 16, 16 mod 11 = 5, so the digit is 11 − 5 = 6.
            For pos = Len(Chave) To 1 Step -1
                lnResultado = lnBaseMultiplicadora * CInt(Mid(Chave, pos, 1))
                lnSoma += lnResultado
                If lnBaseMultiplicadora = 9 Then
                    lnBaseMultiplicadora = 2
                Else
                    lnBaseMultiplicadora += 1
                End If
            Next
            lnResultado = lnSoma Mod 11
            ' Remainders 0 and 1 give digit 0, so the check digit is always a single character.
            If lnResultado = 0 Or lnResultado = 1 Then
                lnDigito = 0
            Else
                lnDigito = 11 - lnResultado
            End If
            ' Stored so that Grupo_B_MDFe can write it as cDV.
            Lista_MDFe.DAC = lnDigito

            Chave &= lnDigito



            Resultado = Chave
        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "GeraChave_MDF")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try

        Return Resultado
    End Function

    ''' <summary>
    ''' Returns the SHA-1 of the ASCII bytes as 40 lowercase hex characters; characters outside
    ''' ASCII are encoded as "?" before hashing.
    ''' </summary>
    Private Function getSHA1Hash(ByVal strToHash As String) As String

        Dim sha1Obj As New System.Security.Cryptography.SHA1CryptoServiceProvider
        Dim bytesToHash() As Byte = System.Text.Encoding.ASCII.GetBytes(strToHash)
        bytesToHash = sha1Obj.ComputeHash(bytesToHash)
        Dim strResult = ""
        For Each b As Byte In bytesToHash
            strResult &= b.ToString("x2")
        Next
        Return strResult
    End Function

    ''' <summary>
    ''' Uses the local machine's time zone for the current moment, so the offsets in dhEmi and in
    ''' event dates follow the server's settings; on error it returns False.
    ''' </summary>
    Private Function HorariodeVerao() As Boolean
        Dim Resultado = False
        Try
            If TimeZone.CurrentTimeZone.IsDaylightSavingTime(DateTime.Now) Then
                Resultado = True
            End If

        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "HorariodeVerao")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try
        Return Resultado
    End Function
    Private Function Gera_Numero_Aleatorio() As String
        Dim Resultado As String = ""
        Try
            ' Four random bytes form a UInt32, and its remainder by 100000000 is left-padded to
            ' eight digits: 42 gives "00000042" and 4294967295 gives "94967295".
            Dim Bytes(3) As Byte
            Using Gerador As New System.Security.Cryptography.RNGCryptoServiceProvider
                Gerador.GetBytes(Bytes)
            End Using
            Dim numeroSorteado As String = CStr(BitConverter.ToUInt32(Bytes, 0) Mod 100000000UI)
            Resultado = Right("00000000" & numeroSorteado, 8)
        Catch ex As Exception
            Dim erro As New ControleErro
            erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_MDFe", ex.Message, "", "Gera_Numero_Aleatorio")
            RaiseEvent ErroOcorrido(ex.Message)
        End Try

        Return Resultado
    End Function
End Class
