' Builds the later NF-e groups from the note held in the context: additional information,
' technical responsible, transport, billing with its installments, payment and export. Each public
' method appends only its own group to the builder it receives, so the caller decides the order,
' except that GerarCobranca always follows cobr with pag. Free text passes through FormatadorXML
' before it is written.
Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' Writes the NF-e groups after the totals: transp and pag always, the others only when their
''' source data is present.
''' </summary>
Public Class GeradorComplementoNFe

    Private ReadOnly _logger As ILogger

    Public Sub New(logger As ILogger)
        _logger = logger
    End Sub

    Public Sub GerarInformacoesComplementares(construtor As ConstrutorXMLNFe, contexto As ContextoNFe)
        _logger.LogInfo("Gerando informações complementares")

        Dim nota = contexto.Dados.Nota
        ' infAdic is left out entirely when the note has no complementary text.
        If Not String.IsNullOrEmpty(nota.InformacoesComplementares) Then
            construtor.AbrirTag("infAdic")
            construtor.AdicionarElemento("infCpl", FormatadorXML.LimparTexto(nota.InformacoesComplementares))
            construtor.FecharTag("infAdic")
        End If
    End Sub

    Public Sub GerarResponsavelTecnico(construtor As ConstrutorXMLNFe, responsavel As ResponsavelTecnico)
        _logger.LogInfo("Gerando responsável técnico")

        ' A Nothing responsible writes nothing, not even an empty infRespTec.
        If responsavel IsNot Nothing Then
            construtor.AbrirTag("infRespTec")
            construtor.AdicionarElemento("CNPJ", FormatadorXML.FormatarDocumento(responsavel.Cnpj))
            construtor.AdicionarElemento("xContato", FormatadorXML.LimparTexto(responsavel.Responsavel))
            construtor.AdicionarElemento("email", FormatadorXML.LimparTexto(responsavel.Email))
            construtor.AdicionarElemento("fone", FormatadorXML.FormatarTelefone(responsavel.Telefone))
            construtor.FecharTag("infRespTec")
        End If

    End Sub

    Public Sub GerarTransporte(construtor As ConstrutorXMLNFe, contexto As ContextoNFe)
        _logger.LogInfo("Gerando informações de transporte")

        Dim nota = contexto.Dados.Nota
        ' transp is required; with no freight type and no carrier it carries modFrete 9 alone.
        construtor.AbrirTag("transp")

        ' Only the first character of TipoTrans is used, so a value of "1 - ..." gives modFrete 1
        ' and an empty value gives 9.
        Dim modalidade = Left(nota.TipoTrans, 1)
        construtor.AdicionarElemento("modFrete", If(String.IsNullOrEmpty(modalidade), "9", modalidade))

        ' The carrier group depends only on a name; the document, IE and address fields inside it
        ' are each optional.
        If Not String.IsNullOrEmpty(nota.Transportadora) Then
            construtor.AbrirTag("transporta")

            ' A formatted document of 14 characters goes out as CNPJ, any other non-empty one as
            ' CPF; a carrier without a document gets neither.
            Dim cnpj = FormatadorXML.FormatarDocumento(nota.CNPJTrans)
            If cnpj.Length = 14 Then
                construtor.AdicionarElemento("CNPJ", cnpj)
            ElseIf cnpj.Length > 0 Then
                ' This formats the same CNPJTrans value again, because the carrier has one
                ' document field for both kinds.
                Dim cpf = FormatadorXML.FormatarDocumento(nota.CNPJTrans)
                construtor.AdicionarElemento("CPF", cpf)
            End If

            construtor.AdicionarElemento("xNome", FormatadorXML.LimparTexto(nota.Transportadora))

            If Not String.IsNullOrEmpty(nota.InscricaoTransp) Then
                construtor.AdicionarElemento("IE", FormatadorXML.LimparTexto(nota.InscricaoTransp))
            End If

            If Not String.IsNullOrEmpty(nota.EndTrans) Then
                construtor.AdicionarElemento("xEnder", FormatadorXML.LimparTexto(nota.EndTrans))
            End If

            If Not String.IsNullOrEmpty(nota.MunicipioTrans) Then
                construtor.AdicionarElemento("xMun", FormatadorXML.LimparTexto(nota.MunicipioTrans))
            End If

            If Not String.IsNullOrEmpty(nota.UFTrans) Then
                construtor.AdicionarElemento("UF", nota.UFTrans)
            End If

            construtor.FecharTag("transporta")
        End If

        If Not String.IsNullOrEmpty(nota.PlacaTrans) Then
            construtor.AbrirTag("veicTransp")
            ' Hyphens are stripped before cleaning, so a plate of ABC-1234 becomes ABC1234.
            construtor.AdicionarElemento("placa", FormatadorXML.LimparTexto(nota.PlacaTrans.Replace("-", "")))

            If Not String.IsNullOrEmpty(nota.UFVeiculo) Then
                construtor.AdicionarElemento("UF", nota.UFVeiculo)
            End If

            If Not String.IsNullOrEmpty(nota.RNTC) Then
                construtor.AdicionarElemento("RNTC", FormatadorXML.LimparTexto(nota.RNTC))
            End If

            construtor.FecharTag("veicTransp")
        End If

        ' vol is written if either volume or weight is present. esp is written only
        ' together with qVol, when there is one.
        If Not String.IsNullOrEmpty(nota.Volume) OrElse Not String.IsNullOrEmpty(nota.Peso) Then
            construtor.AbrirTag("vol")

            If Not String.IsNullOrEmpty(nota.Volume) Then
                ' Decimal commas become points, so 2,5 is sent as 2.5; otherwise the value is
                ' passed on as typed.
                construtor.AdicionarElemento("qVol", nota.Volume.Replace(",", "."))
                If Not String.IsNullOrEmpty(nota.Especie) Then construtor.AdicionarElemento("esp", nota.Especie)
            End If

            If Not String.IsNullOrEmpty(nota.Peso) Then
                ' Net and gross weight both come from the single Peso value, converted by CDec
                ' under the current culture and written with three decimals. Text that CDec cannot
                ' convert makes it throw.
                construtor.AdicionarElementoDecimal("pesoL", CDec(nota.Peso), 3)
                construtor.AdicionarElementoDecimal("pesoB", CDec(nota.Peso), 3)
            End If

            construtor.FecharTag("vol")
        End If
        construtor.FecharTag("transp")

    End Sub

    Public Sub GerarCobranca(construtor As ConstrutorXMLNFe, contexto As ContextoNFe)
        _logger.LogInfo("Gerando informações de cobrança")
        Dim nota = contexto.Dados.Nota

        ' cobr is written only when there is at least one installment and the first one has a
        ' value. The invoice gives ValorNota as both the original and the net amount, with a zero
        ' discount.
        If nota.QuantidadeParcela > 0 AndAlso nota.ValorPromissoria1 > 0 Then
            construtor.AbrirTag("cobr")
            construtor.AbrirTag("fat")
            construtor.AdicionarElemento("nFat", nota.NumeroNota)
            construtor.AdicionarElementoDecimal("vOrig", nota.ValorNota, 2)
            construtor.AdicionarElementoDecimal("vDesc", 0D, 2)
            construtor.AdicionarElementoDecimal("vLiq", nota.ValorNota, 2)
            construtor.FecharTag("fat")
            GerarDuplicatas(construtor, nota)
            construtor.FecharTag("cobr")
        End If

        ' pag follows cobr and is required: the note's value in one payment, by the means whose
        ' two-digit code opens FormaPagamanto, "01" when it names none.
        Dim meio = Left(nota.FormaPagamanto, 2)
        ' detPag holds a single payment of ValorNota, whatever the installments add up to.
        construtor.AbrirTag("pag")
        construtor.AbrirTag("detPag")
        ' indPag is written only when the condition starts with 0 or 1; any other value leaves it
        ' out.
        If Left(nota.Condicao_Pagamento, 1) = "0" OrElse Left(nota.Condicao_Pagamento, 1) = "1" Then
            construtor.AdicionarElemento("indPag", Left(nota.Condicao_Pagamento, 1))
        End If
        ' Like "##" accepts exactly two digits, so "03 ..." gives tPag 03, while "Cash" or an
        ' empty value gives 01.
        construtor.AdicionarElemento("tPag", If(meio Like "##", meio, "01"))
        construtor.AdicionarElementoDecimal("vPag", nota.ValorNota, 2)
        construtor.FecharTag("detPag")
        construtor.FecharTag("pag")
    End Sub

    Private Sub GerarDuplicatas(construtor As ConstrutorXMLNFe, nota As NotaFiscal)
        ' A date is converted only in a slot that is used; unused slots hold no date.
        Dim vencimentos() As String = {
            nota.Vencimento1, nota.Vencimento2, nota.Vencimento3, nota.Vencimento4, nota.Vencimento5,
            nota.Vencimento6, nota.Vencimento7, nota.Vencimento8, nota.Vencimento9, nota.Vencimento10
        }
        ' Slots match by index, so installment n pairs Vencimento n with ValorPromissoria n.
        Dim valores() As Decimal = {
            nota.ValorPromissoria1, nota.ValorPromissoria2, nota.ValorPromissoria3, nota.ValorPromissoria4, nota.ValorPromissoria5,
            nota.ValorPromissoria6, nota.ValorPromissoria7, nota.ValorPromissoria8, nota.ValorPromissoria9, nota.ValorPromissoria10
        }

        ' The loop covers at most ten slots. QuantidadeParcela 3 gives indexes 0 to 2 and nDup 001
        ' to 003, and a count of 12 is capped at index 9. A slot with no value is skipped without
        ' reading its date. A used slot needs text that CDate can parse, and one that converts to
        ' the default Date is skipped.
        For nI As Decimal = 0 To Math.Min(nota.QuantidadeParcela - 1, 9D)
            If valores(CInt(nI)) > 0 AndAlso CDate(vencimentos(CInt(nI))) <> Nothing Then
                construtor.AbrirTag("dup")
                construtor.AdicionarElemento("nDup", (nI + 1).ToString("000"))
                construtor.AdicionarElemento("dVenc", CDate(vencimentos(CInt(nI))).ToString("yyyy-MM-dd"))
                construtor.AdicionarElementoDecimal("vDup", valores(CInt(nI)), 2)
                construtor.FecharTag("dup")
            End If
        Next
    End Sub

    Public Sub GerarExportacao(construtor As ConstrutorXMLNFe, contexto As ContextoNFe)
        _logger.LogInfo("Gerando informações de exportação")

        Dim nota = contexto.Dados.Nota

        ' exporta appears when either boarding field is present, and LocalEmbarque fills both the
        ' export place and the dispatch place.
        If Not String.IsNullOrEmpty(nota.UfEmbarque) OrElse Not String.IsNullOrEmpty(nota.LocalEmbarque) Then
            construtor.AbrirTag("exporta")

            If Not String.IsNullOrEmpty(nota.UfEmbarque) Then
                ' The boarding state is uppercased, so sp becomes SP.
                construtor.AdicionarElemento("UFSaidaPais", nota.UfEmbarque.ToUpper())
            End If

            If Not String.IsNullOrEmpty(nota.LocalEmbarque) Then
                construtor.AdicionarElemento("xLocExporta", FormatadorXML.LimparTexto(nota.LocalEmbarque))
                construtor.AdicionarElemento("xLocDespacho", FormatadorXML.LimparTexto(nota.LocalEmbarque))
            End If

            construtor.FecharTag("exporta")
        End If

    End Sub

End Class
