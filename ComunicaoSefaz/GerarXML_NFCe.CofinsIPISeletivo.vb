' Appends the tax groups for one NFC-e product line (COFINS, IPI and IS) to the shared Texto
' string, reading the item by index from Dados_Nfe.Produtos. Progress and failures go out through
' the onAcao_GerarXML_NFCe event, and errors are logged through ControleErro. Gera_S and Gera_O
' rethrow after logging, while Gera_S_ISS, the three Carrega_ loaders and Grupo_IS log and carry
' on. The loaders fill the rate, class and CST fields that Grupo_IS reads, so they must run before
' it. Each group lands in Texto in the order the caller invokes these methods.
Imports BeltaRex.Percistencia

Partial Class GerarXML_NFCe

#Region "Atividade S"

    ''' <summary>
    ''' Writes the COFINS group for goods item i straight into Texto. The CST is matched as text, so
    ''' it must already be two digits: "1" or " 01" match no listed code and fall to the fixed CST
    ''' 99 group.
    ''' </summary>
    Private Sub Gera_S(i As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio COFINS " + Dados_Nfe.Produtos(i).ICMS.CST + " item " & Dados_Nfe.Produtos(i).Item)

        Try
            ' The Cofins object is read as is and never changed here, unlike in Gera_S_ISS.
            Dim _Cofins As DadosCofins = Dados_Nfe.Produtos(i).Cofins
            Dim CST As String = _Cofins.CST

            Texto += "<COFINS>"

            Select Case CST
                Case "01", "02"

                    Texto += "<COFINSAliq>"
                    Texto += "<CST>" & CST & "</CST>"

                    ' Monetary fields are written with two decimals and rates with four, through
                    ' AcertarNumero.
                    Texto += "<vBC>" & Utilitarios.AcertarNumero(_Cofins.BaseCalculo, 2) & "</vBC>"

                    Texto += "<pCOFINS>" & Utilitarios.AcertarNumero(_Cofins.AliquotaCofins, 4) & "</pCOFINS>"
                    Texto += "<vCOFINS>" & Utilitarios.AcertarNumero(_Cofins.ValorCofins, 2) & "</vCOFINS>"
                    Texto += "</COFINSAliq>"
                Case "03"
                    Texto += "<COFINSQtde>"
                    Texto += "<CST>" & CST & "</CST>"
                    Texto += "<qBCProd>" & Utilitarios.AcertarNumero(_Cofins.QuantidadeVendida, 4) & "</qBCProd>"
                    Texto += "<vAliqProd>" & Utilitarios.AcertarNumero(_Cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Texto += "<vCOFINS>" & Utilitarios.AcertarNumero(_Cofins.ValorCofins, 2) & "</vCOFINS>"
                    Texto += "</COFINSQtde>"
                Case "04", "05", "06", "07", "08", "09"
                    Texto += "<COFINSNT>"
                    Texto += "<CST>" & CST & "</CST>"
                    Texto += "</COFINSNT>"
                Case "49", "50", "51", "52", "53", "54", "55", "56", "60", "61", "62", "63", "64", "65", "66", "67", "70", "71", "72", "73", "74", "75", "98", "99"
                    Texto += "<COFINSOutr>"
                    Texto += "<CST>" & CST & "</CST>"

                    ' A per-unit rate above zero writes the quantity-based fields; otherwise the
                    ' value-based fields are written.
                    If _Cofins.AliquotaPorUnidade <= 0 Then
                        Texto += "<vBC>" & Utilitarios.AcertarNumero(_Cofins.BaseCalculo, 2) & "</vBC>"
                        Texto += "<pCOFINS>" & Utilitarios.AcertarNumero(_Cofins.AliquotaCofins, 4) & "</pCOFINS>"
                    Else
                        Texto += "<qBCProd>" & Utilitarios.AcertarNumero(_Cofins.QuantidadeVendida, 2) & "</qBCProd>"
                        Texto += "<vAliqProd>" & Utilitarios.AcertarNumero(_Cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    End If
                    Texto += "<vCOFINS>" & Utilitarios.AcertarNumero(_Cofins.ValorCofins, 2) & "</vCOFINS>"
                    Texto += "</COFINSOutr>"
                ' Every field of _Cofins is ignored here, so a product whose CST is empty or
                ' unlisted always gets zero quantity, rate and value.
                Case Else
                    'Defini que se vazio ou nulo de outro ipi é 99
                    Texto += "<COFINSOutr>"
                    Texto += "<CST>99</CST>"
                    Texto += "<qBCProd>0.0000</qBCProd>"
                    Texto += "<vAliqProd>0.0000</vAliqProd>"

                    Texto += "<vCOFINS>0.00</vCOFINS>"
                    Texto += "</COFINSOutr>"
            End Select
            Texto += "</COFINS>"
            _Cofins = Nothing
        Catch ex As Exception
            Dim _Erro As New DecisaoControleErros.ControleErro
            _Erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_S")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
            ' The failure reaches the caller and the closing "Fim COFINS" event is not raised.
            Throw
        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim COFINS " + Dados_Nfe.Produtos(i).ICMS.CST + " item " & Dados_Nfe.Produtos(i).Item)

    End Sub

    ''' <summary>
    ''' Writes the COFINS group for a service item. In the value-based branches the base comes from
    ''' the item's ISS.BaseCalculo rather than from the Cofins data.
    ''' </summary>
    Private Sub Gera_S_ISS(i As Short)

        RaiseEvent onAcao_GerarXML_NFCe("Inicio COFINS " + Dados_Nfe.Produtos(i).Cofins.CST + " item " & Dados_Nfe.Produtos(i).Item)

        Try
            ' The group is built in a local string and added to Texto only once it is complete, so
            ' a failure leaves Texto without a partial COFINS group.
            Dim Msg_COFINS As String = ""

            ' The default "07" is written back into the product, so later code reading this item
            ' sees the CST it was sent with.
            If Dados_Nfe.Produtos(i).Cofins.CST.Length = 0 Then Dados_Nfe.Produtos(i).Cofins.CST = "07"

            Msg_COFINS += "<COFINS>"

            ' Codes are compared as numbers, so "1" and "01" both match. Any other value writes
            ' the COFINSOutr group.
            Select Case CInt(Dados_Nfe.Produtos(i).Cofins.CST)
                Case 1, 2
                    Msg_COFINS += "<COFINSAliq>"
                    ' The number is reformatted with two digits, so a stored "7" is written as
                    ' <CST>07</CST>.
                    Msg_COFINS += "<CST>" & CInt(Dados_Nfe.Produtos(i).Cofins.CST).ToString("00") & "</CST>"
                    Msg_COFINS += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).ISS.BaseCalculo, 2) & "</vBC>"
                    Msg_COFINS += "<pCOFINS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Cofins.AliquotaCofins, 4) & "</pCOFINS>"
                    Msg_COFINS += "<vCOFINS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2) & "</vCOFINS>"
                    Msg_COFINS += "</COFINSAliq>"
                Case 3
                    Msg_COFINS += "<COFINSQtde>"
                    Msg_COFINS += "<CST>" & CInt(Dados_Nfe.Produtos(i).Cofins.CST).ToString("00") & "</CST>"
                    ' The quantity comes from the product line, not from Cofins.QuantidadeVendida
                    ' as in Gera_S.
                    Msg_COFINS += "<qBCProd>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Quantidade, 4) & "</qBCProd>"
                    Msg_COFINS += "<vAliqProd>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Msg_COFINS += "<vCOFINS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2) & "</vCOFINS>"
                    Msg_COFINS += "</COFINSQtde>"
                Case 4, 5, 6, 7, 8, 9
                    ' The rate and value are reset on the product itself, so totals computed later
                    ' from this item count no COFINS for non-taxed codes.
                    Dados_Nfe.Produtos(i).Cofins.AliquotaCofins = 0
                    Dados_Nfe.Produtos(i).Cofins.ValorCofins = 0
                    Msg_COFINS += "<COFINSNT>"
                    Msg_COFINS += "<CST>" & CInt(Dados_Nfe.Produtos(i).Cofins.CST).ToString("00") & "</CST>"
                    Msg_COFINS += "</COFINSNT>"
                Case Else
                    Msg_COFINS += "<COFINSOutr>"
                    Msg_COFINS += "<CST>" & CInt(Dados_Nfe.Produtos(i).Cofins.CST).ToString("00") & "</CST>"
                    If Dados_Nfe.Produtos(i).Cofins.AliquotaPorUnidade > 0 Then
                        Msg_COFINS += "<qBCProd>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Quantidade, 4) & "</qBCProd>"
                        Msg_COFINS += "<vAliqProd>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Cofins.AliquotaPorUnidade, 4) & "</vAliqProd>"
                    Else
                        Msg_COFINS += "<vBC>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).ISS.BaseCalculo, 2) & "</vBC>"
                        Msg_COFINS += "<pCOFINS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Cofins.AliquotaCofins, 4) & "</pCOFINS>"
                    End If
                    Msg_COFINS += "<vCOFINS>" & Utilitarios.AcertarNumero(Dados_Nfe.Produtos(i).Cofins.ValorCofins, 2) & "</vCOFINS>"
                    Msg_COFINS += "</COFINSOutr>"
            End Select

            Msg_COFINS += "</COFINS>"

            Texto += Msg_COFINS
        Catch ex As Exception
            ' The exception is not rethrown. A CST that CInt cannot convert, such as "A1", lands
            ' here, and the item ends with no COFINS group while generation continues.
            Dim _Erro As New DecisaoControleErros.ControleErro
            _Erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_S")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim COFINS " + Dados_Nfe.Produtos(i).ICMS.CST + " item " & Dados_Nfe.Produtos(i).Item)

    End Sub

#End Region

#Region "Atividade O"
    ''' <summary>
    ''' Writes the IPI group for item i. Nothing is written when the item has no IPI_Aliquota or
    ''' when CodigoEnquadramento is zero or less.
    ''' </summary>
    Private Sub Gera_O(ByVal i As Short)
        RaiseEvent onAcao_GerarXML_NFCe("Inicio IPI - item " & Dados_Nfe.Produtos(i).Item)

        Try
            With Dados_Nfe
                If Not (IsNothing(.Produtos(i).IPI_Aliquota)) Then
                    RaiseEvent onAcao_GerarXML_NFCe("CST IPI " & .Produtos(i).IPI_Aliquota.CST)


                    Dim CST As String = .Produtos(i).IPI_Aliquota.CST
                    Dim CodigoEnquadramento As Int32 = .Produtos(i).IPI_Aliquota.CodigoEnquadramento
                    Dim CodigoSelo As String = .Produtos(i).IPI_Aliquota.CodigoSelo
                    Dim QuantidadeSelo As Int32 = .Produtos(i).IPI_Aliquota.QuantidadeSelo
                    Dim CNPJProd As String = .Produtos(i).IPI_Aliquota.CNPJProd

                    ' Value and base are held as strings and handed to AcertarNumero for
                    ' formatting.
                    Dim ColIPIVLR As String = .Produtos(i).IPI_Aliquota.ValorIPI
                    Dim ColBaseCalculoIPI As String = .Produtos(i).IPI_Aliquota.BaseCalculoIPI
                    ' A missing CST is treated as 99 before padding.
                    If CST Is Nothing Then CST = "99"


                    If CodigoEnquadramento > 0 Then

                        Texto += "<IPI>"
                        ' CNPJProd and cSelo are written only when non-empty, and qSelo only when
                        ' above zero. cEnq always follows them.
                        If Not String.IsNullOrEmpty(CNPJProd) Then Texto += "<CNPJProd>" & CNPJProd & "</CNPJProd>"
                        If Not String.IsNullOrEmpty(CodigoSelo) Then Texto += "<cSelo>" & CodigoSelo & "</cSelo>"
                        If QuantidadeSelo > 0 Then Texto += "<qSelo>" & QuantidadeSelo & "</qSelo>"
                        ' Right keeps the last two characters of "00" plus the code. "5" becomes
                        ' "05" and "0" becomes "00", while "123" becomes "23".
                        Texto += "<cEnq>" & CodigoEnquadramento & "</cEnq>"

                        '--------------- Quando tributado pelo IPI ------------------
                        '------ Utilizado para IPI Tributado ----------------------

                        CST = Strings.Right("00" + CST, 2)

                        ' CST was padded to two digits just above, so "0" becomes "00" and matches
                        ' here. Codes 00, 49, 50 and 99 write IPITrib; 01 to 05 and 51 to 55 write
                        ' IPINT.
                        If CST = "99" Then
                            Texto += "<IPITrib>"
                            If CST.Length = 0 Then CST = "99"
                            Texto += "<CST>" & CST & "</CST>"
                            ' Base and value use two decimals, and the IPI rate uses four.
                            Texto += "<vBC>" & Utilitarios.AcertarNumero(ColBaseCalculoIPI, 2) & "</vBC>"
                            Texto += "<pIPI>" & Utilitarios.AcertarNumero(.Produtos(i).IPI_Aliquota.AliquotaIPI, 4) & "</pIPI>"
                            Texto += "<vIPI>" & Utilitarios.AcertarNumero(ColIPIVLR, 2) & "</vIPI>"
                            Texto += "</IPITrib>"
                        End If

                        '-------------------------------------------------------
                        '--------------- Quando não tributado pelo IPI ------------------

                        If CST = "00" Or CST = "49" Or CST = "50" Then
                            Texto += "<IPITrib>"
                            If CST.Length = 0 Then CST = "99"

                            Texto += "<CST>" & CST & "</CST>"
                            Texto += "<vBC>" & Utilitarios.AcertarNumero(ColBaseCalculoIPI, 2) & "</vBC>"
                            Texto += "<pIPI>" & Utilitarios.AcertarNumero(.Produtos(i).IPI_Aliquota.AliquotaIPI, 4) & "</pIPI>"
                            Texto += "<vIPI>" & Utilitarios.AcertarNumero(ColIPIVLR, 2) & "</vIPI>"
                            Texto += "</IPITrib>"
                        End If
                        ' GrupoIPINT gets the padded CST for every code, and whatever it returns
                        ' is placed after any IPITrib group and before the closing IPI tag.
                        Texto += Utilitarios.GrupoIPINT(CST)
                        Texto += "</IPI>"

                        '-------------------------------------------------------

                    End If

                End If

            End With
        Catch ex As Exception
            Dim _Erro As New DecisaoControleErros.ControleErro
            _Erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Gera_O")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
            RaiseEvent onAcao_GerarXML_NFCe("Erro do item " & Dados_Nfe.Produtos(i).Item & vbCr & ex.ToString)
            ' As in Gera_S, the error reaches the caller and the closing event is skipped.
            Throw
        End Try

        RaiseEvent onAcao_GerarXML_NFCe("Fim IPI - item " & Dados_Nfe.Produtos(i).Item)

    End Sub
#End Region

    ''' <summary>
    ''' Loads the tax rates for the given state into _ImpostoNovoAliquotas, which Grupo_IS reads.
    ''' </summary>
    Private Sub Carrega_Novo_Imposto(Estado As String)
        Try

            Dim _Imposto As New BeltaRex.AdoImpostosNovo(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            Dim Lista As List(Of BeltaRex.Imposto) = _Imposto.ListaImposto(Estado)

            ' An empty list leaves _ImpostoNovoAliquotas as it was, so a value loaded for an
            ' earlier call stays in use.
            If Lista.Count = 0 Then Exit Sub

            ' Only the first row is kept when the query returns several.
            _ImpostoNovoAliquotas = Lista(0)

        Catch ex As Exception
            Dim _Erro As New DecisaoControleErros.ControleErro
            _Erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Carrega_Novo_Imposto")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills _ImpostoNovoCClas for the given CST. Grupo_IS writes its cClassTrib as cClassTribIS. A
    ''' failure is only logged, and the field keeps whatever it held before.
    ''' </summary>
    Private Sub Carrega_Novo_cClass(CST As String)
        Try

            Dim _Imposto As New BeltaRex.AdoNovoRegimeCclass()
            _ImpostoNovoCClas = _Imposto.ObterPorCST(CST)

        Catch ex As Exception
            Dim _Erro As New DecisaoControleErros.ControleErro
            _Erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Carrega_Novo_cClass")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills _ImpostoNovoCST for the given CST. Grupo_IS writes its CSTIBSCBS as CSTIS. As with the
    ''' other loaders, errors are logged and swallowed.
    ''' </summary>
    Private Sub Carrega_Novo_CST(CST As String)
        Try

            Dim _Imposto As New BeltaRex.AdoNovoCFOP()
            _ImpostoNovoCST = _Imposto.ObterPorCST(CST)

        Catch ex As Exception
            Dim _Erro As New DecisaoControleErros.ControleErro
            _Erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Carrega_Novo_CST")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the IS group for product index Item and adds its value to Lc_ValorTotal_IS.
    ''' </summary>
    Private Sub Grupo_IS(Item As Integer)
        Try

            ' The IS group is written only when the loaded rate is numeric and converts to a
            ' number above zero. Otherwise nothing is appended and the running total is
            ' unchanged. If any of the three Carrega_ fields is still Nothing, the exception is
            ' logged and this item gets no IS group.
            If IsNumeric(_ImpostoNovoAliquotas.IS_) Then
                If Convert.ToDecimal(_ImpostoNovoAliquotas.IS_) > 0 Then

                    ' FormatNumber rounds to two decimals as a culture-formatted string, which is
                    ' then converted back to Decimal, so 12.345 is stored as 12.35.
                    Dim Valor_is As Decimal = FormatNumber(Dados_Nfe.Produtos(Item).Valor_IS, 2)
                    ' The rounded value, not the raw Valor_IS, is added to the running total, so
                    ' the total matches the sum of the vIS values written.
                    Lc_ValorTotal_IS += Valor_is

                    ' The format string is a multi-line literal, so its line breaks and
                    ' indentation are appended to Texto between the IS elements.
                    Texto += String.Format("<IS>
                            <CSTIS>{0}</CSTIS>
                            <cClassTribIS>{1}</cClassTribIS>
                            <vBCIS>{2}</vBCIS>
                            <pIS>{3}</pIS>
                            <vIS>{4}</vIS>
                            </IS>",
                               _ImpostoNovoCST.CSTIBSCBS,
                               _ImpostoNovoCClas.cClassTrib,
                               Dados_Nfe.Produtos(Item).ValorTotal.ToString.Replace(",", "."),
                               _ImpostoNovoAliquotas.IS_.ToString.Replace(",", "."),
                               Valor_is.ToString.Replace(",", "."))


                End If
            End If

        Catch ex As Exception
            Dim _Erro As New DecisaoControleErros.ControleErro
            _Erro.ErroOcorrido("ComunicacaoSefaz", "GerarXML_NFCe", ex.Message, "", "Grupo_IS")
            RaiseEvent onAcao_GerarXML_NFCe(ex.Message)
        End Try
    End Sub
End Class
