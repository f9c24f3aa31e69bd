' Builds COFINS and IPI tax blocks for one product, plus complete cancellation event requests, all
' by string concatenation. The Gera_ methods take an index into Dados_Nfe.Produtos and append to
' the shared Texto field, so callers must invoke them in the order the tags should appear. Each
' Gera_ method raises Acao at start and end and, on failure, logs through ControleErro and raises
' ErroOcorrido instead of rethrowing. The two cancellation functions build a separate local string
' and return it, reading the emitter's state code, environment and CNPJ from class members.
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Net.NetworkInformation
Imports BeltaRex
Imports System.Text
Imports DecisaoControleErros
Imports System.Security.Cryptography.Xml

Partial Friend Class GerarXML

    ''' <summary>
    ''' Appends the COFINS group for product i directly to Texto, choosing the child element by the
    ''' product's COFINS CST string. Because Texto is appended step by step, an exception midway
    ''' leaves the tags already written in place.
    ''' </summary>
    Private Sub Gera_S(i As Int16)
        ' This runs before the Try, so an index outside Produtos throws out to the caller without
        ' being logged.
        RaiseEvent Acao("Inicio COFINS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe.Produtos(i).Cofins
                Dim LcCST As String = .CST
                Texto += "<COFINS>"
                ' Matching is on the exact string, so the CST must already be two characters. For
                ' example, "1" matches no listed case and falls to Case Else, which writes CST 99
                ' with zero values.
                Select Case LcCST
                    Case "01", "02"
                        Texto += "<COFINSAliq>"
                        Texto += "<CST>" & LcCST & "</CST>"
                        ' Monetary values get 2 as the second argument and rates or quantities get
                        ' 4, and this split holds in every branch.
                        Texto += "<vBC>" & AcertarNumero(.BaseCalculo, 2) & "</vBC>"
                        Texto += "<pCOFINS>" & AcertarNumero(.AliquotaCofins, 4) & "</pCOFINS>"
                        Texto += "<vCOFINS>" & AcertarNumero(.ValorCofins, 2) & "</vCOFINS>"
                        Texto += "</COFINSAliq>"
                    Case "03"
                        Texto += "<COFINSQtde>"
                        Texto += "<CST>" & LcCST & "</CST>"
                        Texto += "<qBCProd>" & AcertarNumero(.QuantidadeVendida, 4) & "</qBCProd>"
                        Texto += "<vAliqProd>" & AcertarNumero(.AliquotaPorUnidade, 4) & "</vAliqProd>"
                        Texto += "<vCOFINS>" & AcertarNumero(.ValorCofins, 2) & "</vCOFINS>"
                        Texto += "</COFINSQtde>"
                    Case "04", "05", "06", "07", "08", "09"
                        Texto += "<COFINSNT>"
                        Texto += "<CST>" & LcCST & "</CST>"
                        Texto += "</COFINSNT>"
                    Case "49", "50", "51", "52", "53", "54", "55", "56", "60", "61", "62", "63", "64", "65", "66", "67", "70", "71", "72", "73", "74", "75", "98", "99"
                        Texto += "<COFINSOutr>"
                        Texto += "<CST>" & LcCST & "</CST>"
                        ' A per-unit rate above zero switches the group to the quantity-based
                        ' pair. Zero or negative keeps the base-and-percentage pair, and vCOFINS
                        ' follows either way.
                        If .AliquotaPorUnidade <= 0 Then
                            Texto += "<vBC>" & AcertarNumero(.BaseCalculo, 2) & "</vBC>"
                            Texto += "<pCOFINS>" & AcertarNumero(.AliquotaCofins, 4) & "</pCOFINS>"
                        Else
                            Texto += "<qBCProd>" & AcertarNumero(.QuantidadeVendida, 4) & "</qBCProd>"
                            Texto += "<vAliqProd>" & AcertarNumero(.AliquotaPorUnidade, 4) & "</vAliqProd>"
                        End If
                        Texto += "<vCOFINS>" & AcertarNumero(.ValorCofins, 2) & "</vCOFINS>"
                        Texto += "</COFINSOutr>"
                    ' Ignores the product's own values and writes fixed zero quantity and rate
                    ' figures under CST 99.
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
            ' After logging, the method still reaches the closing Acao event below, because that
            ' call sits outside the Try.
            Dim L As New ControleErro
            L.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_S")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim COFINS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)

    End Sub
    ''' <summary>
    ''' A COFINS variant that parses the CST as an integer, so "1" and "01" both match case 1. It
    ''' takes the value base from the ISS data instead of the COFINS data.
    ''' </summary>
    Private Sub Gera_S_ISS(I As Int16)
        RaiseEvent Acao("Inicio COFINS " & Dados_Nfe.Produtos(i).Cofins.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            ' The block is built in a local string and added to Texto only at the end, so a
            ' failure adds nothing to Texto.
            Dim LcTexto As String = ""
            ' An empty CST is replaced with "07" on the product itself, so later readers of
            ' Dados_Nfe see "07" too.
            If Dados_Nfe.Produtos(i).Cofins.CST.Length = 0 Then Dados_Nfe.Produtos(i).Cofins.CST = "07"

            LcTexto += "<COFINS>"
            ' CInt throws on a non-numeric CST, and the Catch handles it. Codes outside 1 to 9
            ' are written as COFINSOutr.
            Select Case CInt(Dados_Nfe.Produtos(i).Cofins.CST)
                Case 1, 2
                    LcTexto += "<COFINSAliq>"
                    ' ToString("00") restores the two-digit form. For example, CST "7" is written
                    ' as <CST>07</CST>.
                    LcTexto += "<CST>" & CInt(Dados_Nfe.Produtos(i).Cofins.CST).ToString("00") & "</CST>"
                    LcTexto += "<vBC>" & AcertarNumero(Dados_Nfe.Produtos(i).ISS.BaseCalculo, 2) & "</vBC>"
                    LcTexto += "<pCOFINS>" & AcertarNumero(Dados_Nfe.Produtos(i).Cofins.AliquotaCofins, 4) & "</pCOFINS>"
                    LcTexto += "<vCOFINS>" & AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2) & "</vCOFINS>"
                    LcTexto += "</COFINSAliq>"
                Case 3
                    LcTexto += "<COFINSQtde>"
                    LcTexto += "<CST>" & CInt(Dados_Nfe.Produtos(i).Cofins.CST).ToString("00") & "</CST>"
                    ' The quantity comes from the product's general Quantidade, while the
                    ' COFINSOutr branch below uses Cofins.QuantidadeVendida.
                    LcTexto += "<qBCProd>" & AcertarNumero(Dados_Nfe.Produtos(i).Quantidade, 4) & "</qBCProd>"
                    LcTexto += "<vAliqProd>" & AcertarNumero(Dados_Nfe.Produtos(i).Cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    LcTexto += "<vCOFINS>" & AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2) & "</vCOFINS>"
                    LcTexto += "</COFINSQtde>"
                Case 4, 5, 6, 7, 8, 9
                    ' Zeroing the rate and value here changes the product data permanently, not
                    ' just the output.
                    Dados_Nfe.Produtos(i).Cofins.AliquotaCofins = 0
                    Dados_Nfe.Produtos(i).Cofins.ValorCofins = 0
                    LcTexto += "<COFINSNT>"
                    LcTexto += "<CST>" & CInt(Dados_Nfe.Produtos(i).Cofins.CST).ToString("00") & "</CST>"
                    LcTexto += "</COFINSNT>"
                Case Else
                    LcTexto += "<COFINSOutr>"
                    LcTexto += "<CST>" & CInt(Dados_Nfe.Produtos(i).Cofins.CST).ToString("00") & "</CST>"
                    If Dados_Nfe.Produtos(i).Cofins.AliquotaPorUnidade > 0 Then
                        LcTexto += "<qBCProd>" & AcertarNumero(Dados_Nfe.Produtos(i).Cofins.QuantidadeVendida, 4) & "</qBCProd>"
                        LcTexto += "<vAliqProd>" & AcertarNumero(Dados_Nfe.Produtos(i).Cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Else
                        LcTexto += "<vBC>" & AcertarNumero(Dados_Nfe.Produtos(i).ISS.BaseCalculo, 2) & "</vBC>"
                        LcTexto += "<pCOFINS>" & AcertarNumero(Dados_Nfe.Produtos(i).Cofins.AliquotaCofins, 4) & "</pCOFINS>"
                    End If
                    LcTexto += "<vCOFINS>" & AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2) & "</vCOFINS>"
                    LcTexto += "</COFINSOutr>"
            End Select
            LcTexto += "</COFINS>"

            Texto += LcTexto
        Catch ex As Exception
            Dim L As New ControleErro
            L.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_S")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim COFINS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)

    End Sub
    ''' <summary>
    ''' Appends the IPI group for product i to Texto. Nothing is written when the product has no
    ''' IPI_Aliquota object or when its CodigoEnquadramento is zero or less.
    ''' </summary>
    Private Sub Gera_O(i As Int16)
        RaiseEvent Acao("Inicio IPI - item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe
                If Not IsNothing(.Produtos(i).IPI_Aliquota) Then
                    RaiseEvent Acao("IPI CST " & .Produtos(i).IPI_Aliquota.CST)

                    Dim LcCST As String = .Produtos(i).IPI_Aliquota.CST
                    Dim LcCodigoEnquadramento As Integer = .Produtos(i).IPI_Aliquota.CodigoEnquadramento
                    Dim LcCodigoSelo As String = .Produtos(i).IPI_Aliquota.CodigoSelo
                    Dim LcQuantidadeSelo As Integer = .Produtos(i).IPI_Aliquota.QuantidadeSelo
                    Dim LcCNPJProd As String = .Produtos(i).IPI_Aliquota.CNPJProd
                    Dim LcValorIPI As String = .Produtos(i).IPI_Aliquota.ValorIPI
                    Dim LcBaseCalculo As String = .Produtos(i).IPI_Aliquota.BaseCalculoIPI
                    ' A missing CST is treated as 99, so it takes the IPITrib path below.
                    If LcCST Is Nothing Then LcCST = "99"

                    If LcCodigoEnquadramento > 0 Then
                        Texto += "<IPI>"
                        ' Optional elements are written only when they carry a value: a non-empty
                        ' CNPJ or seal code, or a seal quantity above zero. cEnq is always
                        ' written, without padding.
                        If Not String.IsNullOrEmpty(LcCNPJProd) Then Texto += "<CNPJProd>" & LcCNPJProd & "</CNPJProd>"
                        If Not String.IsNullOrEmpty(LcCodigoSelo) Then Texto += "<cSelo>" & LcCodigoSelo & "</cSelo>"
                        If LcQuantidadeSelo > 0 Then Texto += "<qSelo>" & LcQuantidadeSelo & "</qSelo>"
                        Texto += "<cEnq>" & LcCodigoEnquadramento & "</cEnq>"
                        ' Left-pads single-digit codes. For example, "5" becomes "05" and "50"
                        ' stays "50", so the string comparisons below see two-digit codes.
                        LcCST = Right("00" & LcCST, 2)
                        ' Only CST 99, 00, 49 and 50 produce an IPITrib block. CST 01 to 05 and
                        ' 51 to 55 produce an IPINT block.
                        If LcCST = "99" Then
                            Texto += "<IPITrib>"
                            If LcCST.Length = 0 Then LcCST = "99"
                            Texto += "<CST>" & LcCST & "</CST>"
                            Texto += "<vBC>" & AcertarNumero(LcBaseCalculo, 2) & "</vBC>"
                            Texto += "<pIPI>" & AcertarNumero(.Produtos(i).IPI_Aliquota.AliquotaIPI, 4) & "</pIPI>"
                            Texto += "<vIPI>" & AcertarNumero(LcValorIPI, 2) & "</vIPI>"
                            Texto += "</IPITrib>"
                        End If
                        ' This test and the "99" test above exclude each other, so at most one
                        ' IPITrib block is written.
                        If LcCST = "00" Or LcCST = "49" Or LcCST = "50" Then
                            Texto += "<IPITrib>"
                            If LcCST.Length = 0 Then LcCST = "99"
                            Texto += "<CST>" & LcCST & "</CST>"
                            Texto += "<vBC>" & AcertarNumero(LcBaseCalculo, 2) & "</vBC>"
                            Texto += "<pIPI>" & AcertarNumero(AcertarNumero(.Produtos(i).IPI_Aliquota.AliquotaIPI, 4), 4) & "</pIPI>"
                            Texto += "<vIPI>" & AcertarNumero(LcValorIPI, 2) & "</vIPI>"
                            Texto += "</IPITrib>"
                        End If
                        ' GrupoIPINT is called for every CST, and its result is appended after any
                        ' IPITrib block, just before </IPI>.
                        Texto += GrupoIPINT(LcCST)
                        Texto += "</IPI>"
                    End If
                End If
            End With
        Catch ex As Exception
            Dim L As New ControleErro
            L.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_O")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent Acao("Fim IPI - item " & Dados_Nfe.Produtos(i).Item)

    End Sub
    ''' <summary>
    ''' Returns an unsigned cancellation event request for access key Chave and protocol Protocolo.
    ''' Errors are not caught here, so a bad LcDataEmissao makes CDate throw to the caller.
    ''' </summary>
    Public Function GeraXmlCancelamento(ByVal Chave As String, ByVal Protocolo As String, ByVal motivo As String, Optional ByVal NumeroEvento As Integer = 1, Optional LcDataEmissao As String = "") As String
        Dim Texto As String = ""
        Texto = "<?xml version=""1.0"" encoding=""UTF-8""?>"
        Texto += "<envEvento versao=""1.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">"
        ' The batch id is fixed, so every request built here carries the same idLote.
        Texto += "<idLote>000000000000001</idLote>"
        Texto += "<evento versao=""1.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">"
        ' The Id is "ID", then the event type, then the key, then a two-digit sequence.
        ' NumeroEvento 1 gives " 001", whose last two characters are "01". Values of 100 or more
        ' keep only their last two digits, for example 123 gives "23".
        Texto += "<infEvento Id=""ID110111" & Chave & Right(" 00" & NumeroEvento, 2) & """>"
        Texto += "<cOrgao>" & CodEstadoEmitente & "</cOrgao>"
        Texto += "<tpAmb>" & Ambiente & "</tpAmb>"
        Texto += "<CNPJ>" & CNPJ_Emitente & "</CNPJ>"
        Texto += "<chNFe>" & Chave & "</chNFe>"

        ' With LcDataEmissao given, the date comes from that value but the time comes from the
        ' current clock, always with a -02:00 offset.
        If LcDataEmissao.Length > 0 Then
            Texto += "<dhEvento>" & Format(CDate(LcDataEmissao), "yyyy-MM-dd") &
         "T" &
         Format(Date.Now, "HH:mm:ss") &
         "-02:00</dhEvento>"
        Else
            Dim DataEvento As Date = Date.Now
            ' Without a supplied date, HorariodeVerao picks the offset: -02:00 when it returns
            ' True, -03:00 otherwise.
            If HorariodeVerao() = True Then
                Texto += "<dhEvento>" & Format(DataEvento, "yyyy-MM-dd") &
         "T" &
         Format(DataEvento, "HH:mm:ss") &
         "-02:00</dhEvento>"
            Else
                Texto += "<dhEvento>" & Format(DataEvento, "yyyy-MM-dd") &
         "T" &
         Format(DataEvento, "HH:mm:ss") &
         "-03:00</dhEvento>"
            End If

        End If

        Texto += "<tpEvento>110111</tpEvento>"
        ' Written without padding, so sequence 3 appears here as "3" but inside the Id as "03".
        Texto += "<nSeqEvento>" & NumeroEvento & "</nSeqEvento>"
        Texto += "<verEvento>1.00</verEvento>"
        Texto += "<detEvento versao=""1.00"">"
        Texto += "<descEvento>Cancelamento</descEvento>"
        Texto += "<nProt>" & Protocolo & "</nProt>"
        ' Only the justification passes through RetiraCaracteres. Key, protocol and the other
        ' values are inserted as given.
        Texto += "<xJust>" & RetiraCaracteres(motivo) & "</xJust>"
        Texto += "</detEvento>"
        Texto += "</infEvento>"
        Texto += "</evento>"
        Texto += "</envEvento>"

        Return Texto
    End Function
    ''' <summary>
    ''' Builds the same request for a cancellation by substitution. It differs in the event type
    ''' inside both the Id and tpEvento, and in extra detail elements that name the author and the
    ''' replacing key ChaveReferenciada.
    ''' </summary>
    Public Function GeraXmlCancelamento_PorSubstituicao(ByVal Chave As String, ByVal ChaveReferenciada As String, ByVal Protocolo As String, ByVal motivo As String, Optional ByVal NumeroEvento As Integer = 1, Optional LcDataEmissao As String = "") As String
        Dim Texto As String = ""
        Texto = "<?xml version=""1.0"" encoding=""UTF-8""?>"
        Texto += "<envEvento versao=""1.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">"
        Texto += "<idLote>000000000000001</idLote>"
        Texto += "<evento versao=""1.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">"
        Texto += "<infEvento Id=""ID110112" & Chave & Right(" 00" & NumeroEvento, 2) & """>"
        Texto += "<cOrgao>" & CodEstadoEmitente & "</cOrgao>"
        Texto += "<tpAmb>" & Ambiente & "</tpAmb>"
        Texto += "<CNPJ>" & CNPJ_Emitente & "</CNPJ>"
        Texto += "<chNFe>" & Chave & "</chNFe>"

        If LcDataEmissao.Length > 0 Then
            Texto += "<dhEvento>" & Format(CDate(LcDataEmissao), "yyyy-MM-dd") &
         "T" &
         Format(Date.Now, "HH:mm:ss") &
         "-02:00</dhEvento>"
        Else
            Dim DataEvento As Date = Date.Now
            If HorariodeVerao() = True Then
                Texto += "<dhEvento>" & Format(DataEvento, "yyyy-MM-dd") &
         "T" &
         Format(DataEvento, "HH:mm:ss") &
         "-02:00</dhEvento>"
            Else
                Texto += "<dhEvento>" & Format(DataEvento, "yyyy-MM-dd") &
         "T" &
         Format(DataEvento, "HH:mm:ss") &
         "-03:00</dhEvento>"
            End If

        End If

        Texto += "<tpEvento>110112</tpEvento>"
        Texto += "<nSeqEvento>" & NumeroEvento & "</nSeqEvento>"
        Texto += "<verEvento>1.00</verEvento>"
        Texto += "<detEvento versao=""1.00"">"
        Texto += "<descEvento>Cancelamento por substituicao</descEvento>"
        ' The author state repeats CodEstadoEmitente, the same value as cOrgao, and tpAutor is
        ' fixed at 1.
        Texto += "<cOrgaoAutor>" & CodEstadoEmitente & "</cOrgaoAutor>"
        Texto += "<tpAutor>1</tpAutor>"
        Texto += "<verAplic>1.00</verAplic>"
        Texto += "<nProt>" & Protocolo & "</nProt>"
        Texto += "<xJust>" & RetiraCaracteres(motivo) & "</xJust>"
        ' The referenced key comes after xJust. Moving it changes the element order in the output.
        Texto += "<chNFeRef>" & ChaveReferenciada & "</chNFeRef>"
        Texto += "</detEvento>"
        Texto += "</infEvento>"
        Texto += "</evento>"
        Texto += "</envEvento>"

        Return Texto
    End Function

End Class
