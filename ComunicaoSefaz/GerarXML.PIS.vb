' Writes the PIS group of one NF-e item into the shared Texto string, choosing the PISAliq,
' PISQtde, PISNT or PISOutr subgroup from the item's PIS CST. Gera_Q takes every value from the
' item's PIS data. Gera_Q_ISS takes the base from the item's ISS data and, for PISQtde, the
' quantity from the product, and may also change the item's PIS data. Both raise Acao before and
' after the group, and on an exception they log it, raise ErroOcorrido and then still raise the
' closing Acao. The index i must be valid in Dados_Nfe.Produtos, because even the catch blocks
' read that entry.
Imports BeltaRex.Percistencia
Imports System.Web.Services.Description

Partial Friend Class GerarXML

    ''' <summary>
    ''' Matches the CST as exact text, so "1" does not match "01" and falls through to the catch-all
    ''' PISOutr branch.
    ''' </summary>
    Private Sub Gera_Q(ByVal i As Short)
        RaiseEvent Acao("Inicio PIS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            Dim Pis As DadosPIS
            Pis = Dados_Nfe.Produtos(i).PIS
            ' Tags are appended straight to Texto, so if an exception is thrown partway through,
            ' the tags written so far stay in Texto.
            Texto = Texto & "<PIS>"
            Select Case Pis.CST
                Case "01", "02" 'PISAliq
                    Texto = Texto & "<PISAliq>"
                    Texto = Texto & "<CST>" & Pis.CST & "</CST>"
                    ' AcertarNumero is given 2 for money amounts and 4 for rates and quantities.
                    ' This follows the N 13v2 and 3v4 layouts noted in Gera_Q_ISS.
                    Texto = Texto & "<vBC>" & Utilitarios.AcertarNumero(Pis.BaseCalculo, 2) & "</vBC>"
                    Texto = Texto & "<pPIS>" & Utilitarios.AcertarNumero(Pis.AliquotaPis, 4) & "</pPIS>"
                    Texto = Texto & "<vPIS>" & Utilitarios.AcertarNumero(Pis.ValorPis, 2) & "</vPIS>"
                    Texto = Texto & "</PISAliq>"
                Case "03"
                    Texto = Texto & "<PISQtde>"
                    Texto = Texto & "<CST>" & Pis.CST & "</CST>"
                    Texto = Texto & "<qBCProd>" & Utilitarios.AcertarNumero(Pis.QuantidadeVendida, 4) & "</qBCProd>"
                    Texto = Texto & "<vAliqProd>" & Utilitarios.AcertarNumero(Pis.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Texto = Texto & "<vPIS>" & Utilitarios.AcertarNumero(Pis.ValorPis, 2) & "</vPIS>"
                    Texto = Texto & "</PISQtde>"
                Case "04", "05", "06", "07", "08", "09" 'PISNT
                    Texto = Texto & "<PISNT>"
                    Texto = Texto & "<CST>" & Pis.CST & "</CST>"
                    Texto = Texto & "</PISNT>"
                Case "49", "50", "51", "52", "53", "54", "55", "56", "60", "61", "62", "63", "64", "65", "66", "67", "70", "71", "72", "73", "74", "75", "98", "99"  'PISOutr
                    Texto = Texto & "<PISOutr>"
                    Texto = Texto & "<CST>" & Pis.CST & "</CST>"
                    ' A positive per-unit rate selects the quantity form. For example,
                    ' AliquotaPorUnidade 0.5 writes qBCProd and vAliqProd, while 0 writes vBC and
                    ' pPIS. vPIS is written in both cases.
                    If Pis.AliquotaPorUnidade > 0 Then
                        Texto = Texto & "<qBCProd>" & Utilitarios.AcertarNumero(Pis.QuantidadeVendida, 4) & "</qBCProd>"
                        Texto = Texto & "<vAliqProd>" & Utilitarios.AcertarNumero(Pis.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Else
                        Texto = Texto & "<vBC>" & Utilitarios.AcertarNumero(Pis.BaseCalculo, 2) & "</vBC>"
                        Texto = Texto & "<pPIS>" & Utilitarios.AcertarNumero(Pis.AliquotaPis, 4) & "</pPIS>"
                    End If
                    Texto = Texto & "<vPIS>" & Utilitarios.AcertarNumero(Pis.ValorPis, 2) & "</vPIS>"
                    Texto = Texto & "</PISOutr>"
                ' Any unlisted or empty CST is written as PISOutr with CST 99 and zero quantity,
                ' rate and value, whatever values the item holds.
                Case Else
                    Texto = Texto & "<PISOutr>"
                    Texto = Texto & "<CST>" & "99" & "</CST>"
                    Texto = Texto & "<qBCProd>" & "0.0000" & "</qBCProd>"
                    Texto = Texto & "<vAliqProd>" & "0.0000" & "</vAliqProd>"
                    Texto = Texto & "<vPIS>" & "0.00" & "</vPIS>"
                    Texto = Texto & "</PISOutr>"
            End Select
            Texto = Texto & "</PIS>"
            ' This only clears the local reference; the item's PIS data is left untouched.
            Pis = Nothing
        Catch ex As Exception
            Dim LogDados As New DecisaoControleErros.ControleErro
            LogDados.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_Q")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try
        ' This is outside the Try, so the closing message is raised after both success and a
        ' handled error.
        RaiseEvent Acao("Fim PIS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub

    ''' <summary>
    ''' The group is built in the local Txt and added to Texto only once it is complete, so a
    ''' failure adds nothing to Texto.
    ''' </summary>
    Private Sub Gera_Q_ISS(ByVal i As Short)
        RaiseEvent Acao("Inicio PIS " & Dados_Nfe.Produtos(i).PIS.CST & " item " & Dados_Nfe.Produtos(i).Item)
        Try
            Dim Txt As String = ""
            ' An empty CST is written back into the item as "07". The item then produces PISNT
            ' here, and any later code reading this item sees "07".
            If Dados_Nfe.Produtos(i).PIS.CST.Length = 0 Then
                Dados_Nfe.Produtos(i).PIS.CST = "07"
            End If

            'Grupo PIS
            Txt = "<PIS>"

            ' CInt accepts "1" and "01" alike, and the CST tag is written with two digits. A
            ' non-numeric code throws and is handled below. A number that is not a listed code
            ' matches no case and leaves an empty PIS element.
            Select Case CInt(Dados_Nfe.Produtos(i).PIS.CST)
                Case 1, 2   '"01", "02" 'PISAliq
                    'vBC = Valor do produto
                    '  CST  Tributação do PIS     N 2 - [01], [02]
                    '  vBC  Valor da Base de Cálculo do PIS   N 13v2     [01], [02]
                    '  pPIS Alíquota do PIS(em percentual)     N 3v4     [01], [02]
                    '  vPIS  Valor do PIS     N 13v2     [01], [02]

                    Txt &= "<PISAliq>"
                    ' Formatting with "00" pads the parsed code, so a stored "1" is written as
                    ' "01".
                    Txt &= "<CST>" & CInt(Dados_Nfe.Produtos(i).PIS.CST).ToString("00") & "</CST>"
                    ' The PIS base is taken from the item's ISS base, not from the PIS data.
                    Txt &= "<vBC>" & AcertarNumero(Dados_Nfe.Produtos(i).ISS.BaseCalculo, 2) & "</vBC>"
                    Txt &= "<pPIS>" & AcertarNumero(Dados_Nfe.Produtos(i).PIS.AliquotaPis, 4) & "</pPIS>"
                    Txt &= "<vPIS>" & AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2) & "</vPIS>"
                    Txt &= "</PISAliq>"
                Case 3   '"03"
                    Txt &= "<PISQtde>"
                    Txt &= "<CST>" & CInt(Dados_Nfe.Produtos(i).PIS.CST).ToString("00") & "</CST>"
                    ' Quantity is the product quantity, and the rate written here is AliquotaPorUnidade.
                    Txt &= "<qBCProd>" & AcertarNumero(Dados_Nfe.Produtos(i).Quantidade, 4) & "</qBCProd>"
                    Txt &= "<vAliqProd>" & AcertarNumero(Dados_Nfe.Produtos(i).PIS.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Txt &= "<vPIS>" & AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2) & "</vPIS>"
                    Txt &= "</PISQtde>"

                    'Sub-grupo PISNT
                    'Grupo para PIS não tributado
                Case 4, 5, 6, 7, 8, 9
                    ' For non-taxed codes the item's PIS rate and value are set to zero in the
                    ' shared data, not only in the output.
                    Dados_Nfe.Produtos(i).PIS.AliquotaPis = 0
                    Dados_Nfe.Produtos(i).PIS.ValorPis = 0
                    'PISNT     Grupo PIS NT
                    '  CST  Tributação do PIS     C 2 - [04], [05], [06], [07], [08], [09]

                    Txt &= "<PISNT>"
                    Txt &= "<CST>" & CInt(Dados_Nfe.Produtos(i).PIS.CST).ToString("00") & "</CST>"
                    Txt &= "</PISNT>"

                ' These ranges cover the same codes that Gera_Q lists as strings. For example, 49
                ' To 56 matches 49, 50, …, 56, but 57 to 59 fall outside the ranges.
                Case 49 To 56, 60 To 67, 70 To 75, 98, 99   'PISOutr
                    Txt &= "<PISOutr>"
                    Txt &= "<CST>" & CInt(Dados_Nfe.Produtos(i).PIS.CST).ToString("00") & "</CST>"
                    ' The rule is the same as in Gera_Q: a positive per-unit rate selects quantity
                    ' and per-unit rate, and otherwise the ISS base and the percentage rate are
                    ' written.
                    If Dados_Nfe.Produtos(i).PIS.AliquotaPorUnidade > 0 Then
                        Txt &= "<qBCProd>" & AcertarNumero(Dados_Nfe.Produtos(i).PIS.QuantidadeVendida, 4) & "</qBCProd>"
                        Txt &= "<vAliqProd>" & AcertarNumero(Dados_Nfe.Produtos(i).PIS.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Else
                        Txt &= "<vBC>" & AcertarNumero(Dados_Nfe.Produtos(i).ISS.BaseCalculo, 2) & "</vBC>"
                        Txt &= "<pPIS>" & AcertarNumero(Dados_Nfe.Produtos(i).PIS.AliquotaPis, 4) & "</pPIS>"
                    End If
                    Txt &= "<vPIS>" & AcertarNumero(Dados_Nfe.Produtos(i).PIS.ValorPis, 2) & "</vPIS>"
                    Txt &= "</PISOutr>"

            End Select

            Txt &= "</PIS>"
            ' Texto is extended only here, after the whole group has been built without error.
            Texto = Texto & Txt

        Catch ex As Exception

            Dim LogDados As New DecisaoControleErros.ControleErro
            LogDados.ErroOcorrido("ComunicacaoSefaz", "GerarXML", ex.Message, "", "Gera_Q")
            RaiseEvent ErroOcorrido(ex.Message)
            RaiseEvent Acao("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)

        End Try
        RaiseEvent Acao("Fim PIS " & Dados_Nfe.Produtos(i).ICMS.CST & " item " & Dados_Nfe.Produtos(i).Item)
    End Sub
End Class
