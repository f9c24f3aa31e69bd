' Builds the PIS tax group of one NFC-e item by appending XML tag strings to the shared Texto
' buffer, choosing the child element (PISAliq, PISQtde, PISNT or PISOutr) from the item's PIS CST.
' Gera_Q reads the base and quantity from the PIS record and rethrows after reporting an error.
' Gera_Q_ISS takes the base from the item's ISS record and the quantity from the product, and
' keeps going after reporting an error. Both raise onAcao_GerarXML_NFCe progress messages around
' the work for item Dados_Nfe.Produtos(i).
Imports System.Xml
Imports BeltaRex.Percistencia
Imports System.Xml.XPath
Partial Friend Class GerarXML_NFCe

    Private Sub Gera_Q(i As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio PIS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            With Dados_Nfe.Produtos(i).PIS
                Texto += "<PIS>"
                ' The match is on the exact string, so a CST such as "1" without its leading zero
                ' does not hit the "01" case and falls through to Case Else.
                Select Case .CST
                    Case "01", "02" 'PIS tributado (alíquota normal)
                        'Inicia a construção do XML
                        Texto += "<PISAliq>"
                        Texto += "<CST>" & .CST & "</CST>"
                        ' Monetary values are passed to AcertarNumero with 2 and rates or
                        ' quantities with 4.
                        Texto += "<vBC>" & Utilitarios.AcertarNumero(.BaseCalculo, 2) & "</vBC>"
                        Texto += "<pPIS>" & Utilitarios.AcertarNumero(.AliquotaPis, 4) & "</pPIS>"
                        Texto += "<vPIS>" & Utilitarios.AcertarNumero(.ValorPis, 2) & "</vPIS>"
                        Texto += "</PISAliq>"

                    Case "03" 'PIS Tributado (alíquota por unidade de produto)
                        Texto += "<PISQtde>"
                        Texto += "<CST>" & .CST & "</CST>"
                        Texto += "<qBCProd>" & Utilitarios.AcertarNumero(.QuantidadeVendida, 4) & "</qBCProd>"
                        Texto += "<vAliqProd>" & Utilitarios.AcertarNumero(.AliquotaPorUnidade, 4) & "</vAliqProd>"
                        Texto += "<vPIS>" & Utilitarios.AcertarNumero(.ValorPis, 2) & "</vPIS>"
                        Texto += "</PISQtde>"

                    Case "04", "05", "06", "07", "08", "09" 'PIS não tributado
                        Texto += "<PISNT>"
                        Texto += "<CST>" & .CST & "</CST>"
                        Texto += "</PISNT>"

                    Case "49", "50", "51", "52", "53", "54", "55", "56", "60", "61", "62", "63", "64", "65", "66", "67", "70", "71", "72", "73", "74", "75", "98", "99" 'PIs Outros
                        Texto += "<PISOutr>"
                        Texto += "<CST>" & .CST & "</CST>"
                        ' A positive per-unit rate selects the quantity form. For example,
                        ' AliquotaPorUnidade 0.15 writes qBCProd and vAliqProd and omits vBC and
                        ' pPIS. A rate of zero writes the base-and-percentage form instead.
                        If .AliquotaPorUnidade > 0 Then
                            Texto += "<qBCProd>" & Utilitarios.AcertarNumero(.QuantidadeVendida, 4) & "</qBCProd>"
                            Texto += "<vAliqProd>" & Utilitarios.AcertarNumero(.AliquotaPorUnidade, 4) & "</vAliqProd>"
                        Else
                            Texto += "<vBC>" & Utilitarios.AcertarNumero(.BaseCalculo, 2) & "</vBC>"
                            Texto += "<pPIS>" & Utilitarios.AcertarNumero(.AliquotaPis, 4) & "</pPIS>"
                        End If


                        Texto += "<vPIS>" & Utilitarios.AcertarNumero(.ValorPis, 2) & "</vPIS>"
                        Texto += "</PISOutr>"

                    ' Any unlisted or empty CST writes a fixed CST 99 group with zero values,
                    ' whatever the record holds.
                    Case Else 'PIS Outros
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
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_Q")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
            ' The rethrow ends the method, so the closing "Fim" message is not raised. Whatever
            ' was already appended to Texto for this group stays there.
            Throw
        End Try
        ' Raised only when no error occurred.
        RaiseEvent onAcao_GerarXML_NFCe("Fim PIS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    Private Sub Gera_Q_ISS(i As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio PIS " & Dados_Nfe.Produtos(i).PIS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            ' The group is built in a local string so that Texto only receives a complete PIS
            ' element.
            Dim textoPis As String = ""
            ' An empty CST is written back to the record as "07", so later readers of the product
            ' see the defaulted value.
            If Dados_Nfe.Produtos(i).PIS.CST.Length = 0 Then
                Dados_Nfe.Produtos(i).PIS.CST = "07"
            End If

            textoPis = "<PIS>"
            ' CInt parses the CST numerically, so "1" and "01" both reach Case 1. A non-numeric
            ' CST throws, the catch below handles it, and nothing is appended.
            Select Case CInt(Dados_Nfe.Produtos(i).PIS.CST)
                Case 1, 2
                    textoPis += "<PISAliq>"
                    ' Formatting with "00" pads the parsed number back to two digits, turning "1"
                    ' into "01".
                    textoPis += "<CST>" & CInt(Dados_Nfe.Produtos(i).PIS.CST).ToString("00") & "</CST>"
                    ' The base comes from the ISS record, not from PIS.BaseCalculo as in Gera_Q.
                    textoPis += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).ISS.BaseCalculo, 2) & "</vBC>"
                    textoPis += "<pPIS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).PIS.AliquotaPis, 4) & "</pPIS>"
                    textoPis += "<vPIS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2) & "</vPIS>"
                    textoPis += "</PISAliq>"
                Case 3
                    textoPis += "<PISQtde>"
                    textoPis += "<CST>" & CInt(Dados_Nfe.Produtos(i).PIS.CST).ToString("00") & "</CST>"
                    textoPis += "<qBCProd>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Quantidade, 4) & "</qBCProd>"
                    textoPis += "<vAliqProd>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).PIS.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    textoPis += "<vPIS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2) & "</vPIS>"
                    textoPis += "</PISQtde>"
                ' The record's rate and value are zeroed here, which changes the shared product
                ' data and not just the XML.
                Case 4 To 9 'Isento, Nao Tributado
                    Dados_Nfe.Produtos(i).PIS.AliquotaPis = 0
                    Dados_Nfe.Produtos(i).PIS.ValorPis = 0
                    textoPis += "<PISNT>"
                    textoPis += "<CST>" & CInt(Dados_Nfe.Produtos(i).PIS.CST).ToString("00") & "</CST>"
                    textoPis += "</PISNT>"
                ' Every number outside 1 to 9 lands here, including values such as 10 or 48 that
                ' Gera_Q's lists would route to its fixed CST 99 default.
                Case Else 'PIS Outros
                    textoPis += "<PISOutr>"
                    textoPis += "<CST>" & CInt(Dados_Nfe.Produtos(i).PIS.CST).ToString("00") & "</CST>"
                    ' The same choice as in Gera_Q: a positive per-unit rate gives the quantity
                    ' form, otherwise the base and percentage form.
                    If Dados_Nfe.Produtos(i).PIS.AliquotaPorUnidade > 0 Then
                        textoPis += "<qBCProd>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Quantidade, 4) & "</qBCProd>"
                        textoPis += "<vAliqProd>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).PIS.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Else
                        textoPis += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).ISS.BaseCalculo, 2) & "</vBC>"
                        textoPis += "<pPIS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).PIS.AliquotaPis, 4) & "</pPIS>"
                    End If
                    textoPis += "<vPIS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2) & "</vPIS>"
                    textoPis += "</PISOutr>"
            End Select
            textoPis += "</PIS>"
            ' This line is reached only if every step above succeeded, so a failure leaves Texto
            ' without any PIS group for the item.
            Texto += textoPis
        Catch ex As Exception
            ' The exception is reported but not rethrown. The caller carries on and the "Fim"
            ' message below is still raised.
            Call New DecisaoControleErros.ControleErro().ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_Q")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        RaiseEvent onAcao_GerarXML_NFCe("Fim PIS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub
End Class
