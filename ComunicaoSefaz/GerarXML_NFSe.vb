' Builds NFS-e XML by string concatenation: a DPS for transmission and a cancellation event.
' Gera_XML_Transmissao stores its input in Lista_NFSe, computes the ChaveAcesso field, resets the
' shared Texto buffer with the XML declaration, then calls the section builders in a fixed order.
' Each builder appends to Texto, so call order decides element order. Provider data comes from
' ListaEmitente(0). Because Texto and ChaveAcesso are instance fields, one instance should build
' only one document at a time.
Imports DecisaoControleErros
Imports BeltaRex
Imports BeltaRex.Percistencia

Public Class GerarXML_NFSe


    Public Event onErroOcorrido_GerarXML_NFSe(ByVal Descricao As String)
    Public Event onAcao_GerarXML_NFSe(ByVal Descricao As String)
    Public Event OnChave_Acesso_GerarXML_NFSe(ByVal Chave As String)
    Public Event OnQrCode_GerarXML_NFSe(ByVal Qrcode As String)

    ''' <summary>
    ''' Replaced on every Gera_XML_Transmissao call; every private section builder reads the
    ''' document from here.
    ''' </summary>
    Private Lista_NFSe As New NFSe
    ''' <summary>
    ''' The double-quote character, used to wrap attribute values.
    ''' </summary>
    Private Const Aspas As String = ChrW(34)
    ''' <summary>
    ''' Shared output buffer. Both public functions reset it with the XML declaration before
    ''' anything is appended.
    ''' </summary>
    Private Texto As String = ""
    ''' <summary>
    ''' Filled by Gera_ChaveAcesso, written into the infDPS Id, and handed back through the ByRef
    ''' argument.
    ''' </summary>
    Private ChaveAcesso As String = ""

#Region "NFSe"

    ''' <summary>
    ''' Returns the finished DPS, or an empty string if an exception reaches this Catch. In that
    ''' case _ChaveAcesso is left unchanged. Most failures inside section builders are caught there,
    ''' so the returned text can still be produced.
    ''' </summary>
    Public Function Gera_XML_Transmissao(ByVal Lista As NFSe, ByRef _ChaveAcesso As String) As String
        Dim XML As String = ""
        Try
            Lista_NFSe = Lista
            ' Must run before the infDPS tag, because its Id is "DPS" followed by the key. If key
            ' generation fails, the field keeps whatever value it held before.
            Gera_ChaveAcesso()


            'campos Essenciais NFSE


            Texto = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & "?>"

            Texto += "<DPS xmlns=" & Aspas & "http://www.sped.fazenda.gov.br/nfse" & Aspas & " versao=" & Aspas & "1.01" & Aspas & ">"

            Texto += "<infDPS Id=" & Aspas & "DPS" & ChaveAcesso & Aspas & ">"

            Gera_Cabecalho_DPS()

            Gera_Prestador_DPS()

            Gera_Tomador_DPS()

            Gera_Servicos_DPS()

            Gera_Valores_DPS()

            Gera_Grupo_CBS_IBS()

            Texto += "</infDPS>"

            Texto += "</DPS>"

            XML = Texto

            _ChaveAcesso = ChaveAcesso

        Catch ex As Exception

        End Try
        Return XML
    End Function

    Private Sub Gera_Cabecalho_DPS()
        Try
            Texto += "<tpAmb>" & Lista_NFSe.TipoAmbiente & "</tpAmb>"
            ' The date comes from Emissao, but the time is the current clock minus two minutes,
            ' with a fixed -03:00 offset. A clock reading of 14:30:10 yields T14:28:10-03:00.
            Texto += "<dhEmi>" & Format(Lista_NFSe.Emissao, "yyyy-MM-dd") & "T" & Format(Date.Now.AddMinutes(-2), "HH:mm:ss") & "-03:00</dhEmi>"
            Texto += "<verAplic>1.0</verAplic>"
            Texto += "<serie>" & Lista_NFSe.Serie & "</serie>"
            Texto += "<nDPS>" & Lista_NFSe.Numero & "</nDPS>"
            Texto += "<dCompet>" & Format(Lista_NFSe.DataCompetencia, "yyyy-MM-dd") & "</dCompet>"
            Texto += "<tpEmit>1</tpEmit>"
            Texto += "<cLocEmi>" & Lista_NFSe.CodIBGEMunicipio & "</cLocEmi>"
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFSe", ex.Message, "", "Gera_Cabecalho_DPS")
        End Try
    End Sub

    Private Sub Gera_Prestador_DPS()
        Try
            Texto += "<prest>"
            Texto += "<CNPJ>" & Remove_Mascaras(ListaEmitente(0).CNPJ) & "</CNPJ>"
            Texto += "<fone>" & Remove_Mascaras(ListaEmitente(0).Telefone) & "</fone>"

            ' Appending "" turns a Nothing e-mail into an empty string, so the Length test below
            ' cannot throw.
            ListaEmitente(0).Email = ListaEmitente(0).Email & ""

            ' The e-mail element is omitted when the address is empty.
            If ListaEmitente(0).Email.Length > 0 Then
                Texto += "<email>" & AcertaLetraScape(ListaEmitente(0).Email).Trim & "</email>"
            End If

            Gera_Prestador_Tipo_Regime_Tributario()

            Texto += "</prest>"
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFSe", ex.Message, "", "Gera_Prestador_DPS")
        End Try
    End Sub

    Private Sub Gera_Prestador_Tipo_Regime_Tributario()
        Try

            Dim CNPJ0 = Remove_Mascaras(Me.Lista_NFSe.Lista_Cliente.CNPJ & "")

            Texto += "<regTrib>"
            ' The regime code is copied straight from the emitter's CRT with no translation.
            Texto += "<opSimpNac>" & Declaracoes.ListaEmitente(0).CRT & "</opSimpNac>"       ' <opSimpNac>2 - Optante pelo Simples Nacional</opSimpNac>
            ' regApTribSN and regEspTrib are fixed values, whatever the emitter or document holds.
            Texto += "<regApTribSN>1</regApTribSN>"
            Texto += "<regEspTrib>0</regEspTrib>"
            Texto += "</regTrib>"
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFSe", ex.Message, "", "Gera_Prestador_DPS")
        End Try
    End Sub

    Private Sub Gera_Tomador_DPS()
        Try
            ' The & "" guards against Nothing before Remove_Mascaras is called.
            Dim CNPJ As String = Remove_Mascaras(Lista_NFSe.Lista_Cliente.CNPJ & "")
            Dim CPF As String = Remove_Mascaras(Lista_NFSe.Lista_Cliente.CPF & "")
            Dim Complemento As String

            Texto += "<toma>"

            ' CNPJ wins whenever it has characters. Otherwise CPF is written, even if it too is
            ' empty.
            If CNPJ.Length > 0 Then
                Texto += "<CNPJ>" & CNPJ & "</CNPJ>"
            Else
                Texto += "<CPF>" & CPF & "</CPF>"
            End If
            Texto += "<xNome>" & AcertaLetraScape(Lista_NFSe.Lista_Cliente.Nome).Trim & "</xNome>"
            Texto += "<end>"
            Texto += "<endNac>"
            Texto += "<cMun>" & Lista_NFSe.Lista_Cliente.CodCidade & "</cMun>"
            Texto += "<CEP>" & Remove_Mascaras(Lista_NFSe.Lista_Cliente.CEP) & "</CEP>"
            Texto += "</endNac>"
            Texto += "<xLgr>" & AcertaLetraScape(Lista_NFSe.Lista_Cliente.Endereco).Trim & "</xLgr>"
            Texto += "<nro>" & AcertaLetraScape(Lista_NFSe.Lista_Cliente.Numero).Trim & "</nro>"

            Complemento = AcertaLetraScape(Lista_NFSe.Lista_Cliente.Complemento).Trim
            ' xCpl is emitted only when the escaped, trimmed complement is non-empty.
            If Complemento.Length > 0 Then
                Texto += "<xCpl>" & Complemento & "</xCpl>"
            End If
            Texto += "<xBairro>" & AcertaLetraScape(Lista_NFSe.Lista_Cliente.Bairro).Trim & "</xBairro>"
            Texto += "</end>"

            ' The phone is written only if something remains after Remove_Mascaras.
            If Remove_Mascaras(Lista_NFSe.Lista_Cliente.Fone1).Length > 0 Then
                Texto += "<fone>" & Remove_Mascaras(Lista_NFSe.Lista_Cliente.Fone1) & "</fone>"
            End If

            If (Lista_NFSe.Lista_Cliente.Email & "").Length > 0 Then
                Texto += "<email>" & AcertaLetraScape(Lista_NFSe.Lista_Cliente.Email).Trim & "</email>"
            End If
            Texto += "</toma>"

        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFSe", ex.Message, "", "Gera_Prestador_DPS")
        End Try
    End Sub

    Private Sub Gera_Servicos_DPS()
        Try
            ' One serv block is written per service item. The place of service is always the
            ' emitter's municipality, not anything on the item.
            For Each Serv In Lista_NFSe.Lista_Servico
                Texto += "<serv>"
                Texto += "<locPrest>"
                Texto += "<cLocPrestacao>" & ListaEmitente(0).IBGE_Municipio & "</cLocPrestacao>"
                Texto += "</locPrest>"
                Texto += "<cServ>"
                Texto += "<cTribNac>" & Serv.cTribNac & "</cTribNac>"
                Texto += "<xDescServ>" & AcertaLetraScape(Serv.Descricao).Trim & "</xDescServ>"
                Texto += "<cNBS>" & Serv.cNBS & "</cNBS>"
                Texto += "</cServ>"
                Texto += "</serv>"
            Next
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFSe", ex.Message, "", "Gera_Servicos_DPS")
        End Try
    End Sub
    Private Sub Gera_Valores_DPS()
        Try
            Texto += "<valores>"

            Texto += "<vServPrest>"
            ' Only the first service's value is used. An empty Lista_Servico throws here; the
            ' exception is reported, and the text appended before it stays in Texto.
            Texto += "<vServ>" & AcertarNumero(Lista_NFSe.Lista_Servico(0).ValorServicos, 2) & "</vServ>"
            Texto += "</vServPrest>"

            Texto += "<trib>"

            Texto += "<tribMun>"
            Texto += "<tribISSQN>1</tribISSQN>"
            ' IIf yields 2 when ISS is retained and 1 otherwise. For example, RetemISS = True
            ' writes <tpRetISSQN>2</tpRetISSQN>.
            Texto += "<tpRetISSQN>" & IIf(Lista_NFSe.RetemISS, 2, 1) & "</tpRetISSQN>"
            ' The rate is included only when ISS is retained.
            If Lista_NFSe.RetemISS Then Texto += "<pAliq>" & AcertarNumero(Lista_NFSe.AliqMunicipal, 2) & "</pAliq>"
            Texto += "</tribMun>"
            ' The tribFed group exists only for retained ISS and carries ValorISSRetido.
            If Lista_NFSe.RetemISS Then
                Texto += "<tribFed>"
                Texto += "<vRetCP>" & AcertarNumero(Lista_NFSe.ValorISSRetido, 2) & "</vRetCP>"
                Texto += "</tribFed>"
            End If

            Texto += "<totTrib>"


            ' Total_Trib is formatted with two decimals by AcertarNumero.
            Texto += "<pTotTribSN>" & AcertarNumero(Lista_NFSe.Total_Trib, 2) & "</pTotTribSN>"

            Texto += "</totTrib>"

            Texto += "</trib>"

            Texto += "</valores>"
        Catch ex As Exception
            Dim Controle As New DecisaoControleErros.ControleErro
            Controle.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFSe", ex.Message, "", "Gera_Valores_DPS")
        End Try
    End Sub

    ''' <summary>
    ''' Normalizes CST_IBS_CBS and cCLASS_TRIB on the first service in place. Because Lista_NFSe is
    ''' the caller's object, the caller sees these changes. Exceptions here are swallowed without
    ''' being reported.
    ''' </summary>
    Private Sub Gera_Grupo_CBS_IBS()
        Try

            Dim CNPJ0 = Remove_Mascaras(Me.Lista_NFSe.Lista_Cliente.CNPJ & "")
            Dim CPF0 = Remove_Mascaras(Me.Lista_NFSe.Lista_Cliente.CPF & "")

            Texto += "<IBSCBS>"
            Texto += "<finNFSe>0</finNFSe>"
            Texto += "<indFinal>0</indFinal>"
            ' These indicator codes are fixed for every document.
            Texto += "<cIndOp>050101</cIndOp>"
            Texto += "<indDest>0</indDest>"
            ' Turns Nothing into an empty string before Length is read.
            Lista_NFSe.Lista_Servico(0).CST_IBS_CBS = Lista_NFSe.Lista_Servico(0).CST_IBS_CBS & ""

            If Lista_NFSe.Lista_Servico(0).CST_IBS_CBS.Length = 0 Then Lista_NFSe.Lista_Servico(0).CST_IBS_CBS = "000"
            ' Pads to exactly three characters by keeping the rightmost three. An empty value
            ' becomes "000", "1" becomes "001", and "1234" becomes "234".
            Lista_NFSe.Lista_Servico(0).CST_IBS_CBS = (Right("000" & Lista_NFSe.Lista_Servico(0).CST_IBS_CBS, 3))

            Lista_NFSe.Lista_Servico(0).cCLASS_TRIB = Lista_NFSe.Lista_Servico(0).cCLASS_TRIB & ""
            ' When no class is given, the default class is used and CST is forced back to "000",
            ' overriding any CST set above.
            If Lista_NFSe.Lista_Servico(0).cCLASS_TRIB.Length = 0 Then
                Lista_NFSe.Lista_Servico(0).cCLASS_TRIB = "000001"
                Lista_NFSe.Lista_Servico(0).CST_IBS_CBS = "000"
            End If

            Texto += "<valores>"
            Texto += "<trib>"
            Texto += "<gIBSCBS>"
            Texto += "<CST>" & Lista_NFSe.Lista_Servico(0).CST_IBS_CBS & "</CST>"
            Texto += "<cClassTrib>" & Lista_NFSe.Lista_Servico(0).cCLASS_TRIB & "</cClassTrib>"
            Texto += "</gIBSCBS>"
            Texto += "</trib>"
            Texto += "</valores>"
            Texto += "</IBSCBS>"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The key is the emitter's municipality code, then "2", then the CNPJ digits, then Serie and
    ''' Numero. Serie is padded to 5 and Numero to 15 by keeping the rightmost characters. For
    ''' example, Serie "1" gives "00001", and Numero "123" gives twelve zeros followed by 123.
    ''' Longer values are cut to their last 5 or 15 characters.
    ''' </summary>
    Private Sub Gera_ChaveAcesso()
        Try
            ' This local shadows the field; the field is assigned only at the end.
            Dim ChaveAcesso As String = ListaEmitente(0).IBGE_Municipio

            ChaveAcesso += "2"

            ChaveAcesso += Remove_Mascaras(ListaEmitente(0).CNPJ)

            ChaveAcesso += Right("00000" & Me.Lista_NFSe.Serie, 5)

            ChaveAcesso += Right("000000000000000" & Me.Lista_NFSe.Numero, 15)

            ' Set only after every piece is appended, so a failure partway leaves the field's
            ' earlier value intact.
            Me.ChaveAcesso = ChaveAcesso

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Evento"

    ''' <summary>
    ''' Builds the cancellation event for an issued NFS-e. Substring throws if ChaveNfse is shorter
    ''' than 44 characters, and that exception is not caught here, so it reaches the caller.
    ''' </summary>
    Public Function Gera_XML_Cancelamento(ByVal Numero_NFSe As String, ByVal ChaveNfse As String, ByVal Justificativa As String, ByVal TipoAmbiente As String) As String
        Dim Chave As String = ChaveNfse.Substring(0, 44)
        Dim idEvento As String
        Dim idPedRegEvento As String
        Dim Pos As String = ChaveNfse.Substring(20, 2)

        ' Both Ids use the full ChaveNfse with fixed suffixes, so they change whenever the key
        ' does.
        idEvento = "EVT" & ChaveNfse & "101101001"
        idPedRegEvento = "PRE" & ChaveNfse & "101101"

        Texto = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & "?>"

        Texto += "<evento xmlns=" & Aspas & "http://www.sped.fazenda.gov.br/nfse" & Aspas & " versao=" & Aspas & "1.01" & Aspas & ">"

        Texto += "<infEvento Id=" & Aspas & idEvento & Aspas & ">"
        Texto += "<verAplic>1.0</verAplic>"
        ' ambGer is fixed at 2, while tpAmb below comes from the TipoAmbiente parameter.
        Texto += "<ambGer>2</ambGer>"
        Texto += "<nSeqEvento>001</nSeqEvento>"
        ' One timestamp, two minutes behind the clock, is shared by dhProc and dhEvento so the two
        ' always match.
        Dim DataEvento As Date = Date.Now.AddMinutes(-2)
        Texto += "<dhProc>" & Format(DataEvento, "yyyy-MM-dd") & "T" & Format(DataEvento, "HH:mm:ss") & "-03:00</dhProc>"

        Texto += "<nDFSe>" & Numero_NFSe & "</nDFSe>"

        Texto += "<pedRegEvento versao=" & Aspas & "1.01" & Aspas & ">"

        Texto += "<infPedReg Id=" & Aspas & idPedRegEvento & Aspas & ">"

        Texto += "<tpAmb>" & TipoAmbiente & "</tpAmb>"

        Texto += "<verAplic>1.0</verAplic>"

        Texto += "<dhEvento>" & Format(DataEvento, "yyyy-MM-dd") & "T" & Format(DataEvento, "HH:mm:ss") & "-03:00</dhEvento>"

        Texto += "<CNPJAutor>" & Remove_Mascaras(ListaEmitente(0).CNPJ) & "</CNPJAutor>"

        Texto += "<chNFSe>" & ChaveNfse & "</chNFSe>"

        Texto += "<e101101>"
        Texto += "<xDesc>Cancelamento de NFS-e</xDesc>"
        Texto += "<cMotivo>1</cMotivo>"
        ' Appending "" lets a Nothing justification become an empty xMotivo instead of throwing.
        Texto += "<xMotivo>" & AcertaLetraScape(Justificativa & "").Trim & "</xMotivo>"

        Texto += "</e101101>"
        Texto += "</infPedReg>"
        Texto += "</pedRegEvento>"
        Texto += "</infEvento>"
        Texto += "</evento>"

        Return Texto
    End Function

#End Region


End Class
