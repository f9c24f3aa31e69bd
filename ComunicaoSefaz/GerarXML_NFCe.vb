' Builds NFC-e XML messages as strings: the full note for transmission, plus the requests for
' service status, cancellation, cancellation by substitution, number voiding (inutNFe) and
' situation query. For transmission, the note is stored in Dados_Nfe and each group is appended to
' the shared Texto field in a fixed order, so the group methods only work after Dados_Nfe is set
' and Texto is reset. The request builders do not read a note; they take the environment and the
' first emitter from Declaracoes. Events report the access key, progress and errors to the caller.
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Xml

Partial Friend Class GerarXML_NFCe

    Public Event onErroOcorrido_GerarXML_NFCe As onErroOcorrido_GerarXML_NFCeEventHandler
    ''' <summary>
    ''' Holds the note being serialized; Gera_XML_Transmissao replaces it on each call, and every
    ''' group method reads from it rather than taking the note as a parameter.
    ''' </summary>
    Private Dados_Nfe As New BeltaRex.Percistencia.NotaFiscal
    ' Esse evento é disparado quando iniciar a execução de um comando no WebService 
    Public Event onAcao_GerarXML_NFCe As onAcao_GerarXML_NFCeEventHandler
    ''' <summary>
    ''' Raised with the access key after it is reused or generated, before any XML text is built.
    ''' </summary>
    Public Event OnChave_Acesso_GerarXML_NFCe As OnChave_Acesso_GerarXML_NFCeEventHandler
    Public Event OnQrCode_GerarXML_NFCe As OnQrCode_GerarXML_NFCeEventHandler
    ' Texto Que vai Receber o Xml
    Private Texto As String = ""
    ' Essa Variavel Sera usada Para Saber se é para imprimir ou não a Data de saida Quando Material For Devolucao
    Private Naoimprimedatasaida As Boolean = False
    Private Total_Base_Calculo_Consumidor_Final As Decimal = 0
    Private Total_Icms_Consumidor_Final As Decimal = 0
    ''' <summary>
    ''' Reset at the start of each transmission build and set when at least one product is flagged
    ''' as a service.
    ''' </summary>
    Private Lc_NFCe_Conjugada_ICMS_ISSQN As Boolean = False

    ''' <summary>
    ''' A double-quote character, used to wrap every attribute value in the hand-built XML.
    ''' </summary>
    Const Aspas As String = Chr(34)

    '--- Variaveis para Nota Conjugada

    '-----------Começar agrupando todos em uma unica variavel mesmo
    Private _ImpostoNovoAliquotas As New BeltaRex.Imposto
    Private _ImpostoNovoCST As New BeltaRex.CSTNovoRegime
    Private _ImpostoNovoCClas As New BeltaRex.cClass

    'Variaveis funcao Grupo_xNovosTotais
    'Variaveis totalizacao RTC
    Private Lc_ValorTotal_IS As Decimal = 0
    ''' <summary>
    ''' The IBS and CBS totals are zeroed at the start of GeraProdutos, so they hold sums for the
    ''' current note only.
    ''' </summary>
    Private Lc_ValorTotal_IBS As Decimal = 0
    Private Lc_ValorTotal_CBS As Decimal = 0
    Private Lc_ValorTotal_IBS_Mun As Decimal = 0
    Private Lc_ValorTotal_Diferimento_CBS As Decimal = 0
    Private Lc_ValorTotal_Diferimento_IBS As Decimal = 0
    Private Lc_ValorTotal_Diferimento_Mun As Decimal = 0
    Private Lc_ValorTotal_Devolucao_Mun As Decimal = 0
    Private Lc_ValorTotal_Devolucao_CBS As Decimal = 0
    Private Lc_ValorTotal_Devolucao_IBS As Decimal = 0
    Private Lc_ValorBase_IBS_CBS_Total As Decimal = 0

    ''' <summary>
    ''' Produces the signed-ready NFe text by concatenation: ide, emit, optional dest, det items,
    ''' totals and the later groups inside infNFe, then infNFeSupl with the QR code and the query
    ''' address. On any exception it logs, raises the error event and returns an empty string.
    ''' </summary>
    Public Function Gera_XML_Transmissao(nota As BeltaRex.Percistencia.NotaFiscal, ByRef LinkQrCode As String, Optional TransmirNota As Boolean = True, Optional RecriandoXML As Boolean = False) As String
        Dim Msg = ""

        Try
            ' Scans until the first service product; for example, with products [goods, service,
            ' goods] the loop stops at index 1 with the flag true.
            Lc_NFCe_Conjugada_ICMS_ISSQN = False
            For LcContador As Integer = 0 To nota.Produtos.Count - 1
                If nota.Produtos(LcContador).Servico = True Then
                    Lc_NFCe_Conjugada_ICMS_ISSQN = True
                    Exit For
                End If
            Next

            ' Indica se o grupo do destinatario sera gerado
            Dim GerandoNfe As Boolean = True


            Dim LCTotalProduto As Decimal
            Dim LcTotalServicos As Decimal
            Dim LcTotal_IBS As Decimal
            Dim LcTotal_CBS As Decimal

            ' A key is generated only when the note has none or an empty one, so an existing key
            ' is kept when the XML is rebuilt.
            If nota.ChaveAcesso IsNot Nothing Then
                If nota.ChaveAcesso.Length = 0 Then
                    nota.ChaveAcesso = GeraChave_NFCe(nota)
                End If
            Else
                nota.ChaveAcesso = GeraChave_NFCe(nota)
            End If

            RaiseEvent OnChave_Acesso_GerarXML_NFCe(nota.ChaveAcesso)

            ' Texto must be cleared and Dados_Nfe assigned before the header, because every group
            ' method appends to Texto and reads Dados_Nfe.
            Texto = ""
            Dados_Nfe = nota
            Cabecalho_NFe_400()

            Texto = Texto + "<ide>"
            Grupo_B_V400()
            Texto = Texto + "</ide>"


            Texto = Texto + "<emit>"
            Grupo_C()
            Texto = Texto + "</emit>"

            ' The dest group is written only for a recipient with a non-empty name and at least
            ' one of CPF or CNPJ filled; otherwise the note goes out without a recipient.
            If Dados_Nfe.Destinatario Is Nothing Then
                GerandoNfe = False
            Else
                If (Dados_Nfe.Destinatario.Nome.Length = 0 Or (Dados_Nfe.Destinatario.CPF.Length = 0 And Dados_Nfe.Destinatario.CNPJ.Length = 0)) Then
                    GerandoNfe = False
                End If

            End If
            If GerandoNfe = True Then
                Texto = Texto + "<dest>"
                Grupo_E()
                Texto = Texto + "</dest>"
            End If

            '' Agora Aqui Vai Colocar Uma Logica Para Somar Os produtos com icms Antes de Realizar o Pedido
            LCTotalProduto = 0
            ' These locals are passed ByRef, so GeraProdutos fills them item by item and Grupo_W
            ' then receives the finished sums.
            LcTotalServicos = 0
            LcTotal_IBS = 0
            LcTotal_CBS = 0

            GeraProdutos(LCTotalProduto, LcTotalServicos, LcTotal_IBS, LcTotal_CBS)
            ' Grupo_W gets the product and service totals, but the IBS and CBS sums are not passed
            ' on to it.
            Grupo_W(LCTotalProduto, LcTotalServicos)
            Grupo_X()
            Grupo_Cobranca_400()
            Grupo_Z()
            GrupoExportacao()


            '' --- Parte De Lei que Vai Finalizar o Xml ----
            Texto = Texto + "</infNFe>"

            ' infNFeSupl is opened only after infNFe is closed, so the QR code and query address
            ' sit outside the block covered by the Id.
            Texto = Texto + "<infNFeSupl>"
            ' The link is written to the caller's ByRef variable and also inserted into the XML,
            ' so both hold the same text.
            LinkQrCode = GeraLinkQrCode()

            Texto = Texto + "<qrCode>" + LinkQrCode + "</qrCode>"


            ' The portal address is chosen by the note's own TipoAmbiente, not by
            ' Declaracoes.Ambiente.
            If Dados_Nfe.TipoAmbiente = 2 Then
                Texto = Texto + "<urlChave>https://hportalsped.fazenda.mg.gov.br/portalnfce</urlChave>"
            Else
                Texto = Texto + "<urlChave>https://portalsped.fazenda.mg.gov.br/portalnfce</urlChave>"
            End If
            Texto = Texto + "</infNFeSupl>"

            Texto = Texto + "</NFe>"

            Msg = Texto
        Catch ex As Exception
            ' Msg is set only after the last closing tag, so a failure at any step leaves it as
            ' the empty string it started with.
            Dim C As New DecisaoControleErros.ControleErro
            C.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "GeraArquivoXMLNFCe")
            RaiseEvent onErroOcorrido_GerarXML_NFCe(ex.Message)
        End Try

        Return Msg
    End Function

    ''' <summary>
    ''' With the default -1 the current Declaracoes.Ambiente is used; any value of 0 or more
    ''' overwrites that shared setting, which then applies to later requests too.
    ''' </summary>
    Public Function Gerar_XML_Status_Servico(Optional LcAmbiente As Integer = -1) As String
        Dim Xml As String = ""
        Try
            'consStatServ   

            If LcAmbiente > -1 Then Declaracoes.Ambiente = LcAmbiente
            Xml = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & "?>" &
            "<consStatServ versao=" & Aspas & "4.00" & Aspas & " xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & ">"

            ' cUF comes from the first emitter in Declaracoes.ListaEmitente, so that list must
            ' contain at least one entry.
            Xml = Xml +
                  "<tpAmb>" & Declaracoes.Ambiente & "</tpAmb>" +
                  "<cUF>" & Declaracoes.ListaEmitente(0).CodEstado.ToString & "</cUF>"

            Xml += "<xServ>STATUS</xServ>"
            Xml += "</consStatServ>"
        Catch ex As Exception
            Dim C As New DecisaoControleErros.ControleErro
            C.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "GerarStatus")
            ' Unlike Gera_XML_Transmissao, this raises the action event instead of the error
            ' event, and it returns whatever text was built before the failure.
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try

        Return Xml
    End Function

    ''' <summary>
    ''' Builds a one-event envEvento batch with a fixed idLote; the same event code appears in the
    ''' Id attribute and in tpEvento.
    ''' </summary>
    Public Function Gera_Xml_Cancelamento(Chave As String, Protocolo As String, motivo As String, Optional NumeroEvento As Integer = 1,
                                          Optional LcDataEmissao As String = "") As String
        Dim Texto As String = ""

        Texto = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & "?>"
        Texto = Texto & "<envEvento versao=" & Aspas & "1.00" & Aspas & " xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & ">"
        Texto = Texto & ("<idLote>000000000000001</idLote>")

        Texto = Texto & "<evento versao=" & Aspas & "1.00" & Aspas & " xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & ">"

        ' The sequence is padded to two digits: NumeroEvento 1 gives " 001", and Right keeps "01";
        ' 12 gives " 0012", and Right keeps "12". A value of 100 or more keeps only its last two
        ' digits.
        Texto = Texto & "<infEvento Id=" & Aspas & "ID" & "110111" &
        Chave & Right(" 00" & NumeroEvento, 2) & Aspas & ">"
        Texto = Texto & "<cOrgao>" & Declaracoes.ListaEmitente(0).CodEstado & "</cOrgao>"
        'Estava Faltando
        Texto = Texto & "<tpAmb>" & Declaracoes.Ambiente & "</tpAmb>" +
        "<CNPJ>" & Utilitarios.Remove_Mascaras(Declaracoes.ListaEmitente(0).CNPJ) & "</CNPJ>"
        'Estava Faltando

        Texto = Texto + "<chNFe>" & Chave & "</chNFe>"

        ' When a date is supplied, only its date part is used, the time comes from the clock, and
        ' the offset is fixed at -02:00; CDate throws if the text is not a date.
        If LcDataEmissao.Length > 0 Then
            Texto = Texto + "<dhEvento>" & Format(CDate(LcDataEmissao), "yyyy-MM-dd") & "T" & Format(DateTime.Now, "HH:mm:ss") & "-02:00</dhEvento>"
        Else
            Dim Agora As DateTime = DateTime.Now
            ' Without a supplied date, the offset is -02:00 or -03:00 depending on
            ' Utilitarios.HorariodeVerao.
            If Utilitarios.HorariodeVerao = True Then
                Texto = Texto + "<dhEvento>" & Format(Agora, "yyyy-MM-dd") & "T" & Format(Agora, "HH:mm:ss") & "-02:00</dhEvento>"
            Else
                Texto = Texto + "<dhEvento>" & Format(Agora, "yyyy-MM-dd") & "T" & Format(Agora, "HH:mm:ss") & "-03:00</dhEvento>"
            End If
        End If


        Texto = Texto + "<tpEvento>110111</tpEvento>"
        Texto = Texto & "<nSeqEvento>" & NumeroEvento & "</nSeqEvento>"
        Texto = Texto + "<verEvento>1.00</verEvento>"
        Texto = Texto & "<detEvento versao=" & Aspas & "1.00" & Aspas & ">"

        Texto = Texto + "<descEvento>Cancelamento</descEvento>"
        Texto = Texto & "<nProt>" & Protocolo & "</nProt>"
        ' The justification goes through Utilitarios.RetiraCaracteres before insertion, and no
        ' length check is done here.
        Texto = Texto & "<xJust>" & Utilitarios.RetiraCaracteres(motivo) & "</xJust>"
        Texto = Texto + "</detEvento>"
        Texto = Texto + "</infEvento>"
        Texto = Texto + "</evento>"
        Texto = Texto + "</envEvento>"

        Return Texto
    End Function

    ''' <summary>
    ''' Follows the same layout and date rules as Gera_Xml_Cancelamento, but uses its own event code
    ''' and adds author, application version and the referenced key to detEvento.
    ''' </summary>
    Public Function Gera_Xml_Cancelamento_PorSubstituicao(Chave As String, ChaveReferenciada As String, Protocolo As String, motivo As String,
                                                          Optional NumeroEvento As Integer = 1, Optional LcDataEmissao As String = "") As String
        Dim Texto As String = ""

        Texto = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & "?>"
        Texto = Texto & "<envEvento versao=" & Aspas & "1.00" & Aspas & " xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & ">"
        Texto = Texto & ("<idLote>000000000000001</idLote>")

        Texto = Texto & "<evento versao=" & Aspas & "1.00" & Aspas & " xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & ">"

        Texto = Texto + "<infEvento Id=" & Aspas & "ID" & "110112" &
        Chave & Right(" 00" & NumeroEvento, 2) & Aspas & ">"

        Texto = Texto & "<cOrgao>" & Declaracoes.ListaEmitente(0).CodEstado & "</cOrgao>"
        'Estava Faltando
        Texto = Texto & "<tpAmb>" & Declaracoes.Ambiente & "</tpAmb>"
        Texto = Texto & "<CNPJ>" & Utilitarios.Remove_Mascaras(Declaracoes.ListaEmitente(0).CNPJ) & "</CNPJ>"
        'Estava Faltando

        Texto = Texto + "<chNFe>" & Chave & "</chNFe>"

        If LcDataEmissao.Length > 0 Then
            Texto = Texto + "<dhEvento>" & Format(CDate(LcDataEmissao), "yyyy-MM-dd") & "T" & Format(DateTime.Now, "HH:mm:ss") & "-02:00</dhEvento>"
        Else
            Dim Agora As DateTime = DateTime.Now
            If Utilitarios.HorariodeVerao = True Then
                Texto = Texto + "<dhEvento>" & Format(Agora, "yyyy-MM-dd") & "T" & Format(Agora, "HH:mm:ss") & "-02:00</dhEvento>"
            Else
                Texto = Texto + "<dhEvento>" & Format(Agora, "yyyy-MM-dd") & "T" & Format(Agora, "HH:mm:ss") & "-03:00</dhEvento>"
            End If
        End If


        Texto = Texto + "<tpEvento>110112</tpEvento>"
        Texto = Texto & "<nSeqEvento>" & NumeroEvento & "</nSeqEvento>"
        Texto = Texto + "<verEvento>1.00</verEvento>"
        Texto = Texto & "<detEvento versao=" & Aspas & "1.00" & Aspas & ">"

        Texto = Texto + "<descEvento>Cancelamento por substituicao</descEvento>"
        ' The author organ code is the same emitter state code used for cOrgao.
        Texto = Texto + "<cOrgaoAutor>" & Declaracoes.ListaEmitente(0).CodEstado & "</cOrgaoAutor>"
        Texto = Texto + "<tpAutor>1</tpAutor>"
        Texto = Texto + "<verAplic>1.00</verAplic>"
        Texto = Texto & "<nProt>" & Protocolo & "</nProt>"
        Texto = Texto & "<xJust>" & Utilitarios.RetiraCaracteres(motivo) & "</xJust>"

        ' ChaveReferenciada is inserted as given, with no length or format check.
        Texto = Texto + "<chNFeRef>" & ChaveReferenciada & "</chNFeRef>"
        Texto = Texto + "</detEvento>"
        Texto = Texto + "</infEvento>"
        Texto = Texto + "</evento>"
        Texto = Texto + "</envEvento>"

        Return Texto


    End Function

    ''' <summary>
    ''' ChaveInutilizacao is ByRef, so the caller gets back the Id that was used in infInut.
    ''' </summary>
    Public Function Gera_Xml_Inutilizacao(ByRef ChaveInutilizacao As String, Modelo As String, Serie As String, Inicio As String, Final As String, Justificativa As String, Optional LcData_Recriar_Inutilizada As String = "") As String
        Dim Texto As String = ""
        ' An empty key is generated from the range, model and series.
        If ChaveInutilizacao.Length = 0 Then
            ChaveInutilizacao = GeraChave_Inutilizacao(Inicio, Final, Modelo, Serie)
        End If


        ' A 44-character key is also replaced by a newly generated one; keys of any other non-zero
        ' length are kept as given.
        If ChaveInutilizacao.Length = 44 Then
            ChaveInutilizacao = GeraChave_Inutilizacao(Inicio, Final, Modelo, Serie)
        End If


        Texto = "<?xml version=" & Aspas & "1.0" & Aspas & "?>" &
        "<inutNFe xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & " versao=" & Aspas & "4.00" & Aspas & ">"

        Texto = Texto &
        "<infInut Id=" & Aspas & "ID" & ChaveInutilizacao & Aspas & ">" &
        "<tpAmb>" & Declaracoes.Ambiente & "</tpAmb>" +
        "<xServ>INUTILIZAR</xServ>" +
        "<cUF>" & Declaracoes.ListaEmitente(0).CodEstado & "</cUF>"


        ' The two-digit year comes from the supplied date when one is given (for example
        ' 2019-05-10 gives "19"); otherwise it comes from the current date.
        If LcData_Recriar_Inutilizada.Length > 0 Then
            'Usa o ano da data informada para recriar o xml
            Texto = Texto & "<ano>" & Format(CDate(LcData_Recriar_Inutilizada), "yy") & "</ano>"
        Else
            Texto = Texto & "<ano>" & Format(DateTime.Now, "yy") & "</ano>"
        End If

        ' Inicio, Final, Modelo and Serie are inserted as strings without padding or validation,
        ' so they must already be in the required form.
        Texto = Texto & "<CNPJ>" & Utilitarios.Remove_Mascaras(Declaracoes.ListaEmitente(0).CNPJ) & "</CNPJ>" +
        "<mod>" & Modelo & "</mod>" +
        "<serie>" & Serie & "</serie>" +
        "<nNFIni>" & Inicio & "</nNFIni>" +
        "<nNFFin>" & Final & "</nNFFin>" +
        "<xJust>" & Utilitarios.AcertaLetraScape(Justificativa.Trim) & "</xJust>"

        Texto = Texto &
        "</infInut>"

        Texto = Texto & "</inutNFe>"
        Return Texto
    End Function
    ''' <summary>
    ''' Chave must have at least 35 characters, or Substring throws ArgumentOutOfRangeException
    ''' before any XML is built.
    ''' </summary>
    Public Function Gera_Xml_Consulta(Chave As String) As String
        Dim T As String = Chave.Substring(34, 1)

        Dim Texto As String
        Texto = "<?xml version=" & Aspas & "1.0" & Aspas & " encoding=" & Aspas & "UTF-8" & Aspas & "?>" +
        "<consSitNFe xmlns=" & Aspas & "http://www.portalfiscal.inf.br/nfe" & Aspas & " versao=" & Aspas & "4.00" & Aspas & ">" +
         "<tpAmb>" & Declaracoes.Ambiente & "</tpAmb>" +
         "<xServ>CONSULTAR</xServ>" +
         "<chNFe>" & Chave & "</chNFe>" +
         "</consSitNFe>"

        Return Texto
    End Function

    ''' <summary>
    ''' Appends one det element per product to Texto and accumulates totals through the ByRef
    ''' parameters; it must run after the emitter and recipient groups and before Grupo_W.
    ''' </summary>
    Private Sub GeraProdutos(ByRef LcTotal_Produto As Decimal, ByRef LcTotal_Servicos As Decimal,
                             ByRef LcTotal_IBS As Decimal, ByRef LcTotal_CBS As Decimal)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio Gerando Produtos")
        Try

            With Dados_Nfe
                Lc_ValorTotal_IBS = 0
                Lc_ValorTotal_CBS = 0
                ' Products are written in list order, but nItem comes from each product's Item
                ' property, not from the loop index.
                For CtrProduto As Integer = 0 To .Produtos.Count - 1

                    Texto = Texto + "<det nItem=" & Aspas & (.Produtos(CtrProduto).Item) & Aspas & ">"
                    Texto = Texto + "<prod>"
                    ' Grupo_I receives the running product and service totals and adds this item's
                    ' value to one of them.
                    Grupo_I(CtrProduto, LcTotal_Produto, LcTotal_Servicos)
                    Texto = Texto + "</prod>"
                    '
                    Texto = Texto + "<imposto>"

                    Dim LcCofins As Decimal = .Produtos(CtrProduto).Cofins.ValorCofins

                    Dim LcPIS As Decimal = .Produtos(CtrProduto).PIS.ValorPis

                    Dim LCIcms As Decimal = 0

                    ' When the NCM is filled, TotalTributo is overwritten with the ICMS value;
                    ' with an empty NCM the existing TotalTributo is kept and the additions below
                    ' stack onto it.
                    If .Produtos(CtrProduto).NCM.Length > 0 Then
                        .Produtos(CtrProduto).TotalTributo = .Produtos(CtrProduto).ICMS.ValorICMS

                    End If

                    ' For example, ICMS 10.00, PIS 1.65 and Cofins 7.60 give TotalTributo 19.25;
                    ' LCIcms is zero, so it adds nothing.
                    .Produtos(CtrProduto).TotalTributo += LcPIS + LcCofins + LCIcms
                    If .Produtos(CtrProduto).TotalTributo > 0 Then
                        Dim Imposto As String
                        Imposto = .Produtos(CtrProduto).TotalTributo
                        ' Two decimals are forced; the separators then depend on the current
                        ' culture.
                        Imposto = FormatNumber(Imposto, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                        ' Under a culture that formats 1234.5 as "1.234,50", removing dots and
                        ' swapping the comma yields "1234.50".
                        Imposto = Imposto.Replace(".", "").Replace(",", ".")
                        Texto = Texto + "<vTotTrib>" & Imposto & "</vTotTrib>"

                    End If
                    ' ICMS, PIS and COFINS for the item are written inside the same imposto
                    ' element before the optional IBS/CBS group.
                    Gera_Imposto_Item(CtrProduto)
                    ' The IBS/CBS group is added only when the first emitter has
                    ' UsarReformaTributaria set, and it receives the item's ICMS CST along with
                    ' the running IBS and CBS totals.
                    If Declaracoes.ListaEmitente(0).UsarReformaTributaria _
                        Then Grupo_IBS_CBS(Me.Dados_Nfe.Produtos(CtrProduto).ICMS.CST, CtrProduto, LcTotal_IBS, LcTotal_CBS)

                    Texto = Texto + "</imposto>"

                    Texto = Texto + "</det>"
                Next
            End With

        Catch ex As Exception
            ' The exception is rethrown, so the caller stops and returns no partial document.
            Dim C As New DecisaoControleErros.ControleErro
            C.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "GeraProdutos")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            Throw

        End Try


        ' This event fires only when no error occurred.
        RaiseEvent onAcao_GerarXML_NFCe("Fim Gerando Produtos")

    End Sub

End Class
