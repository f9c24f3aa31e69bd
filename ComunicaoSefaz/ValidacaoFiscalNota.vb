''' <summary>
''' Checks an outgoing invoice's fiscal data and returns every problem found as a list of
''' AchadoFiscal entries, each an error or warning tied to an item number (0 for note-level
''' findings) and a field label. Validar is the single entry point: it checks the recipient once,
''' runs the tax-registration, CFOP, CST/CSOSN, ICMS, DIFAL, NCM/CEST and PIS/COFINS checks for each
''' item, then checks the PIS/COFINS totals. Every check appends to one shared list through
''' Acrescenta. The only state is a per-call cache of registration lookups. Suggestions from the
''' registration are added afterwards to an item's errors, matched by field label.
''' </summary>
Public NotInheritable Class ValidacaoFiscalNota

#Region "Constantes de validação"

    ''' <summary>
    ''' Public two-cent and one-cent margins; the checks below compare against the same amounts
    ''' written as literals, 0.02 for most comparisons and 0.01 for the SEFAZ DIFAL check.
    ''' </summary>
    Public Const Tolerancia As Decimal = 0.02D
    Public Const ToleranciaSefaz As Decimal = 0.01D

    ''' <summary>
    ''' Two-digit ICMS codes accepted when the issuer is in CRT 3; item codes are compared only
    ''' after CstIcms drops the leading digit of a three-digit code.
    ''' </summary>
    Private Shared ReadOnly CstIcmsValidos() As String = {
        "00", "10", "20", "30", "40", "41", "50", "51", "60", "70", "90"
    }

    ''' <summary>
    ''' Three-digit codes accepted for any CRT other than 3. In CRT 3 they are also used to flag an
    ''' item that carries a Simples Nacional code.
    ''' </summary>
    Private Shared ReadOnly CsosnValidos() As String = {
        "101", "102", "103", "201", "202", "203", "300", "400", "500", "900"
    }

    ''' <summary>
    ''' Codes that make an item count as substitution (deSt) in ValidarNcmCest. The CST list is
    ''' compared with the two-digit form and the CSOSN list with the raw digits.
    ''' </summary>
    Private Shared ReadOnly CstIcmsDeSt() As String = {"10", "30", "60", "70"}
    Private Shared ReadOnly CsosnDeSt() As String = {"201", "202", "203", "500"}
    Private Shared ReadOnly CstIcmsSemTributo() As String = {"40", "41", "50"}

    ''' <summary>
    ''' CFOPs that ValidarNcmCest reports as errors whenever the item's code is not in the
    ''' substitution lists above.
    ''' </summary>
    Private Shared ReadOnly CfopDeSt() As String = {
        "5401", "5402", "5403", "5405", "6401", "6402", "6403", "6404"
    }

    ''' <summary>
    ''' Subset of CFOPs that require CST 60 in CRT 3, or CSOSN 500 otherwise.
    ''' </summary>
    Private Shared ReadOnly CfopStJaRetido() As String = {"5405", "6404"}

    ''' <summary>
    ''' CFOPs reported as errors when the client's contributor type starts with "1".
    ''' </summary>
    Private Shared ReadOnly CfopNaoContribuinte() As String = {"6107", "6108"}

    ''' <summary>
    ''' CFOPs reported as errors when the contributor type starts with "9" or "2".
    ''' </summary>
    Private Shared ReadOnly CfopContribuinteVenda() As String = {
        "6101", "6102", "6103", "6104", "6105", "6106", "6109", "6110", "6111", "6112",
        "6113", "6114", "6115", "6116", "6117", "6118", "6119", "6120", "6122", "6123"
    }

    ''' <summary>
    ''' PIS/COFINS CSTs that must carry no value. A CST in neither this list nor the one below only
    ''' gets the blank-code check in ValidarContribuicao.
    ''' </summary>
    Private Shared ReadOnly CstPisCofinsSemValor() As String = {"04", "05", "06", "07", "08", "09"}
    Private Shared ReadOnly CstPisCofinsComAliquota() As String = {"01", "02"}
    ''' <summary>
    ''' Usual rates, as percentages. An item rate outside these only produces a warning, never an
    ''' error.
    ''' </summary>
    Private Shared ReadOnly AliquotasPis() As Decimal = {0.65D, 1.65D}
    Private Shared ReadOnly AliquotasCofins() As Decimal = {3D, 7.6D}

#End Region

    ''' <summary>
    ''' A private constructor, so the class can't be instantiated and only its shared members are
    ''' used.
    ''' </summary>
    Private Sub New()
    End Sub

#Region "Ponto de entrada"

    ''' <summary>
    ''' Faz a validação completa da nota, juntando os achados em uma única lista.
    ''' </summary>
    ''' <param name="consulta">Consulta de NCM/CEST; pode ser Nothing para pular essa parte.</param>
    ''' <param name="impostos">Consulta de imposto cadastrado; com ela cada item é conferido contra o
    ''' cadastro de imposto do produto, da UF e do CFOP do item, e as faltas viram erros com instruções
    ''' de correção; Nothing pula essa etapa.</param>
    Public Shared Function Validar(dados As DadosValidacaoFiscal, consulta As IConsultaNcmCest, Optional impostos As IConsultaImposto = Nothing) As List(Of AchadoFiscal)
        ' The list is returned even when empty, so callers never receive Nothing.
        Dim achados As New List(Of AchadoFiscal)()
        ' With no data or no items there is nothing to check, and the note-level checks are
        ' skipped as well.
        If dados Is Nothing OrElse dados.Itens Is Nothing OrElse dados.Itens.Count = 0 Then Return achados

        ValidarDestinatario(dados, achados)
        ValidarCadastroCliente(dados, achados)

        ' The cache lives only for this call. Items sharing a tax code, product, UF and CFOP reuse
        ' one lookup, including a lookup that found nothing.
        Dim cadastroICMS As New Dictionary(Of String, ImpostoCadastrado)()
        For i As Integer = 0 To dados.Itens.Count - 1
            Dim item As BeltaRex.NotaFiscalDados = dados.Itens(i)
            ' Falls back to the item's position, counted from 1, when the item has no number of
            ' its own. For example, the third item with Item = 0 is reported as 3.
            Dim numero As Integer = If(item.Item > 0, item.Item, i + 1)

            ' Marks where this item's findings begin, so the suggestion loop below only touches
            ' findings raised for this item.
            Dim antesDoCadastro As Integer = achados.Count

            Dim cadastro As ImpostoCadastrado = Nothing
            Dim cadastroBuscado As Boolean = False
            ' The lookup needs a non-blank destination UF and a four-digit CFOP because both are
            ' part of the key. Without them no registration errors or suggestions are produced for
            ' the item.
            If impostos IsNot Nothing AndAlso If(dados.UfDestinatario, "").Trim().Length > 0 _
                    AndAlso SoDigitos(item.CFOP).Length = 4 Then
                cadastro = BuscarCadastro(impostos, cadastroICMS, item, dados.UfDestinatario)
                cadastroBuscado = True
                ValidarCadastroImposto(impostos, cadastro, item, dados.UfDestinatario, numero, achados)
            End If

            ValidarCfop(dados, item, numero, achados)
            ValidarCstRegime(dados, item, numero, achados)
            ValidarValoresIcms(dados, item, numero, achados)
            ValidarDifalItem(dados, item, numero, achados)
            ValidarNcmCest(dados, item, numero, consulta, achados)
            ValidarPisCofinsItem(item, numero, achados)

            ' Runs after all item checks, so their errors can be completed with what the
            ' registration holds. The "Cadastro de imposto" findings fall into
            ' SugestaoDoCadastro's Case Else and get nothing added.
            If cadastroBuscado AndAlso cadastro IsNot Nothing Then
                For indice As Integer = antesDoCadastro To achados.Count - 1
                    If achados(indice).EhErro Then
                        ' The match uses the Campo label. A check that changes its label text
                        ' loses its suggestion unless SugestaoDoCadastro changes with it.
                        Dim sugestao As String = SugestaoDoCadastro(achados(indice).Campo, cadastro)
                        If sugestao.Length > 0 Then achados(indice).Mensagem &= " " & sugestao & OrigemDoImposto(cadastro)
                    End If
                Next
            End If
        Next

        ' Runs after the loop because it compares sums over all items with the note totals.
        ValidarTotaisPisCofins(dados, achados)

        Return achados
    End Function

    ''' <summary>Busca o cadastro de imposto do item pela chave (imposto, produto, UF e CFOP),
    ''' reaproveitando a consulta já feita para a mesma chave.</summary>
    Private Shared Function BuscarCadastro(impostos As IConsultaImposto, guardados As Dictionary(Of String, ImpostoCadastrado), item As BeltaRex.NotaFiscalDados, uf As String) As ImpostoCadastrado
        ' The key joins tax code, product, trimmed upper-case UF and CFOP digits. For example, tax
        ' 12, product 345, UF " sp" and CFOP "6.102" give "12|345|SP|6102".
        Dim chave As String = CStr(item.CodigoImposto) & "|" & CStr(item.CodProduto) & "|" & uf.Trim().ToUpperInvariant() & "|" & SoDigitos(item.CFOP)
        Dim cadastro As ImpostoCadastrado = Nothing
        If guardados.TryGetValue(chave, cadastro) Then Return cadastro

        cadastro = impostos.Buscar(item.CodigoImposto, item.CodProduto, uf.Trim().ToUpperInvariant(), SoDigitos(item.CFOP))
        ' The result is stored even when it is Nothing, so a missing registration is not looked up
        ' again for the same key.
        guardados(chave) = cadastro
        Return cadastro
    End Function

    ''' <summary>Acusa a falta de cadastro de imposto para o item ou, se o cadastro existe,
    ''' um erro por campo essencial em branco, indicando de onde veio o imposto.</summary>
    Private Shared Sub ValidarCadastroImposto(impostos As IConsultaImposto, cadastro As ImpostoCadastrado, item As BeltaRex.NotaFiscalDados, uf As String, numero As Integer, achados As List(Of AchadoFiscal))
        ' The same description feeds both the "missing registration" and the "blank field"
        ' messages.
        Dim descricao As String = "para o produto " & CStr(item.CodProduto) & " na UF " & uf.Trim().ToUpperInvariant() & " com o CFOP " & SoDigitos(item.CFOP)
        If cadastro Is Nothing Then
            ' When nothing matched, lists what the product does have registered, to help locate a
            ' mistyped CFOP or UF.
            Dim cadastrados As List(Of String) = impostos.CadastradosDoProduto(item.CodProduto)
            ' Shows at most eight entries and appends " e outros." when there are more. An empty
            ' or Nothing list gives the "no tax at all" message.
            Dim dica As String = If(cadastrados IsNot Nothing AndAlso cadastrados.Count > 0,
                "Este produto tem imposto cadastrado para: " & String.Join(", ", cadastrados.Take(8)) & If(cadastrados.Count > 8, " e outros.", "."),
                "Este produto não tem nenhum imposto cadastrado.")
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Cadastro de imposto",
                "Não há imposto " & descricao & ". A busca segue esta ordem: 1) cadastro do produto (CFOP de dentro ou de fora do estado); 2) imposto geral (UF do cliente, depois dentro ou fora do estado); 3) natureza de operação. " & dica &
                " Cadastre no produto, no imposto geral ou na natureza, ou confira o CFOP e a UF do cliente.")
            ' With no registration there are no fields to check, so the blank-field checks are
            ' skipped.
            Exit Sub
        End If

        ' Registrations that came from the UF's default CFOP/DIFAL setup are named as such instead
        ' of by product, UF and CFOP.
        Dim descCadastro As String = If(cadastro.VeioDoDifalPadrao, "O cadastro de CFOP e DIFAL padrão da UF", "O cadastro de imposto " & descricao)
        ' The three checks are independent, so one registration can produce up to three errors for
        ' the item.
        If String.IsNullOrWhiteSpace(cadastro.Cst) Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Cadastro de imposto",
                descCadastro & " não tem CST definido." & OrigemDoImposto(cadastro))
        End If
        If String.IsNullOrWhiteSpace(cadastro.SituacaoPis) Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Cadastro de imposto",
                descCadastro & " não tem o CST do PIS definido." & OrigemDoImposto(cadastro))
        End If
        If String.IsNullOrWhiteSpace(cadastro.SituacaoCofins) Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Cadastro de imposto",
                descCadastro & " não tem o CST do COFINS definido." & OrigemDoImposto(cadastro))
        End If
    End Sub

    ''' <summary>A frase que diz de onde veio o imposto validado, caso a origem esteja preenchida.</summary>
    Private Shared Function OrigemDoImposto(cadastro As ImpostoCadastrado) As String
        ' Returns an empty string rather than Nothing, so callers can concatenate it directly.
        If cadastro Is Nothing OrElse String.IsNullOrWhiteSpace(cadastro.Origem) Then Return ""
        Return " Origem do imposto: " & cadastro.Origem.Trim() & "."
    End Function

    ''' <summary>A parte final do erro quando o cadastro foi encontrado, mas a classificação
    ''' essencial está em branco: aponta a correção no campo que está vazio, ou manda lançar o
    ''' item de novo para trazer a classificação quando o cadastro também está vazio no campo.</summary>
    Private Shared Function SugestaoDoCadastro(campo As String, cadastro As ImpostoCadastrado) As String
        ' Each Case label must equal the Campo text used by the checks below, for example
        ' "Alíquota do ICMS" in ValidarValoresIcms. Any other label adds nothing.
        Select Case campo
            Case "CST"
                Return SeTem(cadastro.Cst.Trim().Length > 0, "CST " & cadastro.Cst.Trim(), "CST")
            Case "Alíquota do ICMS"
                ' Example: with AliquotaIcms 18 this returns "O cadastro de imposto tem alíquota
                ' de ICMS de 18%: lance o item de novo para trazê-lo."; with 0 it says the
                ' registration is also missing it.
                Return SeTem(cadastro.AliquotaIcms > 0, "alíquota de ICMS de " & Percentual(cadastro.AliquotaIcms), "alíquota de ICMS")
            Case "Redução da base"
                Return SeTem(cadastro.ReducaoBase > 0, "redução de base de " & Percentual(cadastro.ReducaoBase), "redução de base")
            Case "CST do PIS"
                Return SeTem(cadastro.SituacaoPis.Trim().Length > 0, "CST do PIS " & cadastro.SituacaoPis.Trim(), "CST do PIS")
            Case "CST do COFINS"
                Return SeTem(cadastro.SituacaoCofins.Trim().Length > 0, "CST do COFINS " & cadastro.SituacaoCofins.Trim(), "CST do COFINS")
            Case "Alíquota do PIS"
                Return SeTem(cadastro.AliquotaPis > 0, "alíquota de PIS de " & Percentual(cadastro.AliquotaPis), "alíquota de PIS")
            Case "Alíquota do COFINS"
                Return SeTem(cadastro.AliquotaCofins > 0, "alíquota de COFINS de " & Percentual(cadastro.AliquotaCofins), "alíquota de COFINS")
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' When the registration has the value, the item is out of date and re-entering it brings the
    ''' value in. When it lacks the value, the registration itself must be filled.
    ''' </summary>
    Private Shared Function SeTem(tem As Boolean, valor As String, nome As String) As String
        If tem Then Return "O cadastro de imposto tem " & valor & ": lance o item de novo para trazê-lo."
        Return "O cadastro de imposto também está sem " & nome & ": preencha lá."
    End Function

#End Region

#Region "Consistências do destinatário"

    Private Shared Sub ValidarDestinatario(dados As DadosValidacaoFiscal, achados As List(Of AchadoFiscal))
        ' Only the first character of the trimmed type is used, so "1 - Contribuinte ICMS" counts
        ' as "1".
        Dim tipo As String = PrimeiroDigito(dados.TipoContribuinte)
        Dim ie As String = If(dados.InscricaoEstadual, "").Trim()
        ' A state registration containing "ISENTO" anywhere, in any case, is treated the same as a
        ' blank one.
        Dim ieVazia As Boolean = (ie.Length = 0) OrElse
                                 ie.ToUpperInvariant().Contains("ISENTO")

        ' These checks are independent, not exclusive. A client can get several note-level
        ' findings at once, for example a blank type together with a wrong operation destination.
        If tipo = "1" Then
            If ieVazia Then
                Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "Inscrição estadual",
                    "O cliente está cadastrado como '1 - Contribuinte ICMS' mas não tem inscrição estadual. " &
                    "A nota sai com indIEDest 9 (não contribuinte) e o ICMS fica errado. Corrija a inscrição ou o tipo de contribuinte.")
            End If
        End If

        ' Only a warning, because the invoice still goes out, just with the registration and
        ' indIEDest 1.
        If tipo = "9" AndAlso Not ieVazia Then
            Acrescenta(achados, GravidadeFiscal.Aviso, 0, "", "Inscrição estadual",
                "O cliente está como '9 - Não Contribuinte' mas tem inscrição estadual (" & ie & "). " &
                "Confira o cadastro: a nota vai sair com a inscrição e indIEDest 1.")
        End If

        If tipo.Length = 0 Then
            Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "Tipo de contribuinte",
                "O cliente não tem o tipo de contribuinte definido no cadastro. Ele decide o DIFAL e o indIEDest da nota.")
        End If

        ' Only a warning; the combination is allowed but flagged for review.
        If dados.ConsumidorFinal AndAlso tipo = "1" Then
            Acrescenta(achados, GravidadeFiscal.Aviso, 0, "", "Consumidor final",
                "A nota está marcada como consumidor final, mas o cliente é contribuinte de ICMS. Confira a operação.")
        End If

        ' DestinoOperacao 2 is the interstate case. A match of emitter and recipient UF, ignoring
        ' case and spaces, contradicts it.
        If dados.DestinoOperacao = 2 AndAlso EhMesmaUf(dados) Then
            Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "Destino da operação",
                "A operação está como interestadual, mas emitente e destinatário são do mesmo estado (" &
                dados.UfEmitente & ").")
        End If

        ' DestinoOperacao 1 is the internal case. A blank recipient UF is left alone here because
        ' it can't prove the states differ.
        If dados.DestinoOperacao = 1 AndAlso Not EhMesmaUf(dados) AndAlso dados.UfDestinatario.Trim().Length > 0 Then
            Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "Destino da operação",
                "A operação está como interna, mas o destinatário é de outro estado (" &
                dados.UfEmitente & " para " & dados.UfDestinatario & ").")
        End If
    End Sub

    ''' <summary>Confere o documento do destinatário (CNPJ/CPF com o dígito verificador certo)
    ''' e os campos obrigatórios de endereço.</summary>
    Private Shared Sub ValidarCadastroCliente(dados As DadosValidacaoFiscal, achados As List(Of AchadoFiscal))
        ' Foreign clients skip the document check entirely, as well as the CEP and IBGE checks
        ' further down.
        If Not dados.ClienteExterior Then
            Dim cnpj As String = BeltaRex.ValidadorCNPJAlfanumerico.Extrair(dados.CnpjDestinatario)
            Dim cpf As String = SoDigitos(dados.CpfDestinatario)
            ' A CNPJ takes precedence: when one can be extracted, the CPF is never checked, even
            ' if it is filled.
            If cnpj.Length > 0 Then
                If Not BeltaRex.ValidadorCNPJAlfanumerico.ValidarDigitoVerificador(dados.CnpjDestinatario) Then
                    Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "CNPJ",
                        "O CNPJ do cliente está com o dígito verificador inválido.")
                End If
            ElseIf cpf.Length > 0 Then
                If Not BeltaRex.ValidadorCPF.Valido(dados.CpfDestinatario) Then
                    Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "CPF",
                        "O CPF do cliente está com o dígito verificador inválido.")
                End If
            Else
                Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "Documento",
                    "O cliente não tem CNPJ nem CPF preenchido no cadastro.")
            End If
        End If

        ' These four address fields are required for every client, foreign or not. Each blank one
        ' adds its own error.
        AcrescentaSeVazio(achados, dados.EnderecoDestinatario, "Endereço")
        AcrescentaSeVazio(achados, dados.NumeroDestinatario, "Número")
        AcrescentaSeVazio(achados, dados.BairroDestinatario, "Bairro")
        AcrescentaSeVazio(achados, dados.CidadeDestinatario, "Cidade")
        If Not dados.ClienteExterior Then
            AcrescentaSeVazio(achados, dados.CepDestinatario, "CEP")
            ' Cidade do cadastro sem código IBGE na tabela de cidades do sistema:
            ' corrige no cadastro do cliente.
            If dados.CidadeDestinatario.Trim().Length > 0 AndAlso dados.UfDestinatario.Trim().Length > 0 _
                    AndAlso dados.CodigoIbgeMunicipioDestinatario.Trim().Length = 0 Then
                Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "Código IBGE do município",
                    "A cidade do cadastro (" & dados.CidadeDestinatario.Trim() & " · " & dados.UfDestinatario.Trim() & ") não bate com nenhuma da tabela de cidades do sistema. Corrija a cidade no cadastro do cliente.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Nothing value counts as blank, the same as an empty or whitespace-only string.
    ''' </summary>
    Private Shared Sub AcrescentaSeVazio(achados As List(Of AchadoFiscal), valor As String, campo As String)
        If If(valor, "").Trim().Length = 0 Then
            Acrescenta(achados, GravidadeFiscal.Erro, 0, "", campo, "O cliente não tem " & DescricaoDoCampo(campo) & " no cadastro.")
        End If
    End Sub

    ''' <summary>
    ''' Gives the lower-case wording used inside the message; unknown labels are simply lower-cased.
    ''' </summary>
    Private Shared Function DescricaoDoCampo(campo As String) As String
        Select Case campo
            Case "Endereço" : Return "endereço"
            Case "Número" : Return "número"
            Case "Bairro" : Return "bairro"
            Case "Cidade" : Return "cidade"
            Case "CEP" : Return "CEP"
            Case Else : Return campo.ToLowerInvariant()
        End Select
    End Function

#End Region

#Region "Consistências de CFOP, CST e regime"

    Private Shared Sub ValidarCfop(dados As DadosValidacaoFiscal, item As BeltaRex.NotaFiscalDados, numero As Integer, achados As List(Of AchadoFiscal))
        ' Punctuation is ignored, so "5.102" and "5102" are the same CFOP.
        Dim cfop As String = SoDigitos(item.CFOP)

        If cfop.Length <> 4 Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                "CFOP inválido (" & item.CFOP & "). O CFOP de saída tem quatro dígitos.")
            ' The remaining checks index and compare the four digits, so they stop at a malformed
            ' code.
            Exit Sub
        End If

        Dim classe As Char = cfop.Chars(0)
        ' The first digit must be 5, 6 or 7. For example, 1102 or 2102 stops here with an error.
        If classe <> "5"c AndAlso classe <> "6"c AndAlso classe <> "7"c Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                "CFOP " & cfop & " não é de saída. Saída começa com 5 (mesmo estado), 6 (outro estado) ou 7 (exterior).")
            Exit Sub
        End If

        ' Destination 3 needs 7. Otherwise the UFs decide: same UF needs 5, different UFs need 6.
        ' A blank recipient UF with a filled emitter UF counts as different, so 6 is required.
        If dados.DestinoOperacao = 3 Then
            If classe <> "7"c Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                    "Operação com o exterior exige CFOP começando com 7; está " & cfop & ".")
            End If
        ElseIf EhMesmaUf(dados) Then
            If classe <> "5"c Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                    "Destinatário do mesmo estado (" & dados.UfEmitente & ") exige CFOP começando com 5; está " & cfop & ".")
            End If
        Else
            If classe <> "6"c Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                    "Destinatário de outro estado (" & dados.UfDestinatario & ") exige CFOP começando com 6; está " & cfop & ".")
            End If
        End If

        Dim tipo As String = PrimeiroDigito(dados.TipoContribuinte)
        ' Contributor type "1" may not use the non-contributor CFOPs 6107/6108.
        If CfopNaoContribuinte.Contains(cfop) AndAlso tipo = "1" Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                "CFOP " & cfop & " é de venda a não contribuinte, mas o cliente é contribuinte de ICMS. " &
                "Use 6101 (produção própria) ou 6102 (revenda).")
        End If

        ' Types "9" and "2" may not use the contributor sale CFOPs. The message shows the type
        ' exactly as registered.
        If CfopContribuinteVenda.Contains(cfop) AndAlso (tipo = "9" OrElse tipo = "2") Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                "CFOP " & cfop & " é de venda a contribuinte, mas o cliente é '" & dados.TipoContribuinte.Trim() &
                "'. Use 6107 (produção própria) ou 6108 (revenda).")
        End If

        ' Finalidade 4 is the return purpose. A return note with a non-return CFOP is an error,
        ' while a return CFOP on another purpose is only a warning.
        If dados.Finalidade = 4 AndAlso Not EhCfopDevolucao(cfop) Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                "A nota é de devolução ou retorno, mas o CFOP " & cfop & " não é de devolução.")
        End If

        If dados.Finalidade <> 4 AndAlso EhCfopDevolucao(cfop) Then
            Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "CFOP",
                "O CFOP " & cfop & " é de devolução ou retorno, mas a finalidade da nota não é devolução.")
        End If
    End Sub

    Private Shared Sub ValidarCstRegime(dados As DadosValidacaoFiscal, item As BeltaRex.NotaFiscalDados, numero As Integer, achados As List(Of AchadoFiscal))
        ' Used for both CST and CSOSN. Which table applies depends only on the issuer's CRT.
        Dim cst As String = SoDigitos(item.CST)

        If cst.Length = 0 Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CST",
                "O item não tem CST nem CSOSN. Confira o cadastro de imposto do produto.")
            ' A missing code is reported once and the table checks are skipped.
            Exit Sub
        End If

        ' In CRT 3 a three-digit code has its leading digit dropped first. For example, "102"
        ' becomes "02", which fails the CST table, and "102" also matches the CSOSN list, so two
        ' errors are raised.
        If dados.CrtEmitente = 3 Then
            Dim codigo As String = CstIcms(cst)
            If Not CstIcmsValidos.Contains(codigo) Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CST",
                    "CST " & cst & " não existe na tabela B do ICMS. A empresa está no Regime Normal (CRT 3) e usa CST de dois dígitos.")
            End If
            If CsosnValidos.Contains(cst) Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CST",
                    "O item está com CSOSN " & cst & ", que é do Simples Nacional, mas a empresa está no Regime Normal (CRT 3).")
            End If
        Else
            ' Any CRT other than 3 is treated as Simples Nacional and compared by the raw digits.
            If Not CsosnValidos.Contains(cst) Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CST",
                    "CSOSN " & cst & " não existe. A empresa está no Simples Nacional (CRT " & dados.CrtEmitente & ") e usa CSOSN de três dígitos.")
            End If
        End If
    End Sub

    Private Shared Sub ValidarValoresIcms(dados As DadosValidacaoFiscal, item As BeltaRex.NotaFiscalDados, numero As Integer, achados As List(Of AchadoFiscal))
        ' The value checks only apply to the normal regime's CSTs. Simples issuers return here.
        If dados.CrtEmitente <> 3 Then Exit Sub

        Dim cst As String = CstIcms(SoDigitos(item.CST))
        If cst.Length = 0 Then Exit Sub

        ' Codes without a Case here, such as 30, 51 or 90, get no value checks.
        Select Case cst
            Case "00"
                ' Each Exit Select ends only this case: a missing rate or base stops the value
                ' comparison, which would be meaningless without them.
                If item.Icms <= 0D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Alíquota do ICMS",
                        "CST 00 (tributada integralmente) exige alíquota de ICMS maior que zero.")
                    Exit Select
                End If
                If item.BaseIcms <= 0D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Base do ICMS",
                        "CST 00 (tributada integralmente) exige base de cálculo maior que zero.")
                    Exit Select
                End If
                ' Example: base 1000.00 at 18% gives 180.00; an item value of 180.03 differs by
                ' 0.03, above the 0.02 margin, and is reported.
                Dim calculado As Decimal = Arredonda(item.BaseIcms * item.Icms / 100D)
                If Math.Abs(calculado - item.ValorIcms) > 0.02D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Valor do ICMS",
                        "O ICMS do item está " & Moeda(item.ValorIcms) & " e a conta dá " & Moeda(calculado) &
                        " (base " & Moeda(item.BaseIcms) & " x " & Percentual(item.Icms) & ").")
                End If
                ' Only a warning: a base above the item value by more than two cents is unusual
                ' but not rejected here.
                If item.BaseIcms > item.ValorTotal + 0.02D Then
                    Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "Base do ICMS",
                        "A base do ICMS (" & Moeda(item.BaseIcms) & ") é maior que o valor do item (" & Moeda(item.ValorTotal) & ").")
                End If

            Case "20"
                If item.ReducaoBase <= 0D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Redução da base",
                        "CST 20 (base reduzida) exige o percentual de redução no cadastro de imposto.")
                    Exit Select
                End If
                ' A base within two cents of the item value is treated as not reduced. Items with
                ' a zero total are skipped.
                If item.BaseIcms >= item.ValorTotal - 0.02D AndAlso item.ValorTotal > 0D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Base do ICMS",
                        "CST 20 (base reduzida) mas a base (" & Moeda(item.BaseIcms) & ") não está reduzida em relação ao valor do item (" & Moeda(item.ValorTotal) & ").")
                End If

            Case "40", "41", "50"
                ' The value must be zero; the base is only a warning.
                If item.ValorIcms > 0.02D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Valor do ICMS",
                        "CST " & cst & " (" & NomeCst(cst) & ") exige ICMS zerado; está " & Moeda(item.ValorIcms) & ".")
                End If
                If item.BaseIcms > 0.02D Then
                    Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "Base do ICMS",
                        "CST " & cst & " (" & NomeCst(cst) & ") não destaca base de cálculo; está " & Moeda(item.BaseIcms) & ".")
                End If

            Case "60"
                If item.ValorIcms > 0.02D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Valor do ICMS",
                        "CST 60 (ICMS já retido por substituição) não destaca ICMS próprio; está " & Moeda(item.ValorIcms) & ".")
                End If

            Case "10", "70"
                ' Both missing fields are reported. Only a missing ST value stops the calculation
                ' below.
                If item.BaseCalculoICMSST <= 0D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Base do ICMS ST",
                        "CST " & cst & " (com substituição tributária) exige base de cálculo do ICMS ST.")
                End If
                If item.ValorIcmsST <= 0D Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "Valor do ICMS ST",
                        "CST " & cst & " (com substituição tributária) exige valor do ICMS ST.")
                    Exit Select
                End If
                If item.BaseCalculoICMSST > 0D AndAlso item.AliquotaICMSST > 0D Then
                    ' ST value is the ST base times the ST rate, minus the item's own ICMS.
                    ' Example: 1300.00 at 18% is 234.00, minus 180.00 gives 54.00.
                    Dim calculado As Decimal = Arredonda(item.BaseCalculoICMSST * item.AliquotaICMSST / 100D - item.ValorIcms)
                    ' A result of zero or less is not compared, and a mismatch is only a warning.
                    If calculado > 0D AndAlso Math.Abs(calculado - item.ValorIcmsST) > 0.02D Then
                        Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "Valor do ICMS ST",
                            "O ICMS ST está " & Moeda(item.ValorIcmsST) & " e a conta dá " & Moeda(calculado) &
                            " (base ST " & Moeda(item.BaseCalculoICMSST) & " x " & Percentual(item.AliquotaICMSST) & " menos o ICMS próprio).")
                    End If
                End If

        End Select
    End Sub

#End Region

#Region "Consistências do DIFAL"

    Private Shared Sub ValidarDifalItem(dados As DadosValidacaoFiscal, item As BeltaRex.NotaFiscalDados, numero As Integer, achados As List(Of AchadoFiscal))
        Dim tipo As String = PrimeiroDigito(dados.TipoContribuinte)
        ' DIFAL is expected only when it is enabled, the issuer is CRT 3, the operation is
        ' interstate (2), the purpose is 1, and the client type starts with "9" or "2". Every
        ' condition is required.
        Dim deveTerDifal As Boolean =
            dados.CalculaDifal AndAlso
            dados.CrtEmitente = 3 AndAlso
            dados.DestinoOperacao = 2 AndAlso
            dados.Finalidade = 1 AndAlso
            (tipo = "9" OrElse tipo = "2")

        If deveTerDifal Then
            If item.AliquotaInternaDestino <= 0D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "DIFAL",
                    "Venda interestadual para não contribuinte exige a alíquota interna do estado de destino (" &
                    dados.UfDestinatario & "). Confira o cadastro de CFOP e DIFAL padrão.")
                ' Without the destination's internal rate the calculation is impossible, so the
                ' item's other DIFAL checks are skipped.
                Exit Sub
            End If

            ' The interstate rate arrives as text, so ParaDecimal turns it into a number. Blank or
            ' unreadable text becomes 0 and is reported here.
            Dim aliquotaInter As Decimal = ParaDecimal(item.pICMSInter)
            If aliquotaInter <= 0D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "DIFAL",
                    "Venda interestadual para não contribuinte exige a alíquota interestadual do item.")
                Exit Sub
            End If

            Dim porDentro As Boolean = dados.DifalPorDentro
            ' Calculated in the mode the note itself uses. The result supplies Difal and Fcp for
            ' the comparisons below.
            Dim calculo As ResultadoCalculoDifal = CalculoDifal.Calcular(item.ValorTotal, aliquotaInter, item.AliquotaInternaDestino, item.pFCPUFDest, porDentro)

            ' Quando a nota não está por dentro, mas a configuração pede o cálculo por dentro,
            ' confere também nesse modo para não acusar divergência onde o valor segue a configuração.
            Dim conferido As ResultadoCalculoDifal = calculo
            Dim porDentroConferido As Boolean = porDentro
            ' When the note uses the outside method but the configuration asks for the inside one,
            ' the inside result is adopted only if its DIFAL is within two cents of the item's.
            If Not porDentro AndAlso dados.DifalPorDentroPorConfiguracao Then
                Dim porDentroCadastro As ResultadoCalculoDifal =
                    CalculoDifal.Calcular(item.ValorTotal, aliquotaInter, item.AliquotaInternaDestino, item.pFCPUFDest, True)
                If Math.Abs(porDentroCadastro.Difal - item.VIcmsDestino) <= 0.02D Then
                    conferido = porDentroCadastro
                    porDentroConferido = True
                End If
            End If

            Dim modoExato As String = If(porDentro, "por dentro", "por fora")
            ' The registration remark is added only for the outside mode.
            Dim notaNoCadastro As String = If(porDentro, "", ", como está no cadastro de CFOP e DIFAL padrão da UF")
            ' Compared against the accepted result, so a value that matches the configured inside
            ' method raises no error.
            If Math.Abs(conferido.Difal - item.VIcmsDestino) > 0.02D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "DIFAL",
                    "O DIFAL está " & Moeda(item.VIcmsDestino) & " e a conta " & modoExato & notaNoCadastro & " dá " & Moeda(calculo.Difal) &
                    " (item " & Moeda(item.ValorTotal) & ", interestadual " & Percentual(aliquotaInter) &
                    ", interna " & Percentual(item.AliquotaInternaDestino) & ", FCP " & Percentual(item.pFCPUFDest) & ").")
            End If

            ' FCP is checked only when the item has an FCP rate. The message names whichever mode
            ' was accepted.
            If item.pFCPUFDest > 0D AndAlso Math.Abs(conferido.Fcp - item.VIcmsFCPDestino) > 0.02D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "FCP",
                    "O FCP está " & Moeda(item.VIcmsFCPDestino) & " e a conta " & If(porDentroConferido, "por dentro", "por fora") & " dá " & Moeda(conferido.Fcp) & ".")
            End If

            ' A SEFAZ confere o DIFAL numa conta só: base informada x (alíquota interna - interestadual).
            Dim baseDoDifal As Decimal = If(item.BaseFCP > 0D, item.BaseFCP, item.BaseIcms)
            ' Example: base 1000.00, internal 18%, interstate 12% gives 1000 × 6 / 100 = 60.00. An
            ' item DIFAL of 60.02 is off by more than the one-cent margin and is reported.
            Dim difalSefaz As Decimal = Arredonda(baseDoDifal * (item.AliquotaInternaDestino - aliquotaInter) / 100D)
            ' Uses a one-cent margin instead of two. This check runs even when the calculation
            ' above passed, because it compares against the reported base.
            If Math.Abs(difalSefaz - item.VIcmsDestino) > 0.01D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "DIFAL na SEFAZ",
                    "A SEFAZ confere o DIFAL como a base informada x (interna - interestadual): " & Moeda(baseDoDifal) & " x " &
                    Percentual(item.AliquotaInternaDestino - aliquotaInter) & " = " & Moeda(difalSefaz) & ", e o item traz " & Moeda(item.VIcmsDestino) &
                    ". A base e o valor do DIFAL precisam ser da mesma conta; a nota seria rejeitada.")
            End If

        ElseIf item.VIcmsDestino > 0.02D Then
            Dim motivo As String
            ' The reasons are tried in order: the CRT first, then the DIFAL setting. The remaining
            ' case covers the operation, purpose or client type.
            If dados.CrtEmitente <> 3 Then
                motivo = "o emitente é do Simples Nacional e a nota não calcula DIFAL"
            ElseIf Not dados.CalculaDifal Then
                motivo = "a natureza de operação (ou a configuração) está marcada para não calcular DIFAL"
            Else
                motivo = "a operação não é venda interestadual para consumidor final não contribuinte"
            End If
            Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "DIFAL",
                "O item tem DIFAL de " & Moeda(item.VIcmsDestino) & ", mas " & motivo & ".")
        End If
    End Sub

#End Region

#Region "Consistências de NCM e CEST"

    Private Shared Sub ValidarNcmCest(dados As DadosValidacaoFiscal, item As BeltaRex.NotaFiscalDados, numero As Integer,
                                      consulta As IConsultaNcmCest, achados As List(Of AchadoFiscal))
        Dim ncm As String = SoDigitos(item.ClassificacaoFiscal)
        Dim cst As String = SoDigitos(item.CST)
        ' In CRT 3 the two-digit form is used for the code comparisons below; Simples codes are
        ' kept as they are.
        Dim codigoIcms As String = If(dados.CrtEmitente = 3, CstIcms(cst), cst)
        Dim cfop As String = SoDigitos(item.CFOP)
        Dim cest As String = SoDigitos(item.CEST)

        ' Only one NCM finding is raised, the first in this chain. The table lookup only happens
        ' for eight non-zero digits and when a lookup service was given.
        If ncm.Length = 0 Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "NCM", "O produto não tem NCM no cadastro.")
        ElseIf ncm.Length <> 8 Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "NCM",
                "NCM " & ncm & " tem " & ncm.Length & " dígitos; o correto são oito.")
        ElseIf ncm = "00000000" Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "NCM",
                "NCM 00000000 só vale para item de serviço ou nota sem mercadoria.")
        ElseIf consulta IsNot Nothing Then
            If Not consulta.ExisteNcm(ncm) Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "NCM",
                    "NCM " & ncm & " não existe na tabela do sistema. Atualize a tabela de NCM ou corrija o cadastro do produto.")
            Else
                Dim vigenciaFim As Date? = consulta.VigenciaFimNcm(ncm)
                ' An end date before today means the table has expired; this is only a warning.
                If vigenciaFim.HasValue AndAlso vigenciaFim.Value < Date.Today Then
                    ' As alíquotas da Lei da Transparência do NCM vêm da tabela de NCM:
                    ' venceu, as do item não podem ser calculadas direito.
                    Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "NCM",
                        "A tabela de NCM venceu em " & Format(vigenciaFim.Value, "dd/MM/yyyy") &
                        ". Atualize a tabela para as alíquotas da Lei da Transparência ficarem certas.")
                End If
            End If
        End If

        ' Decides whether the item is treated as substitution. This drives the CEST and CFOP
        ' checks below.
        Dim deSt As Boolean = If(dados.CrtEmitente = 3, CstIcmsDeSt.Contains(codigoIcms), CsosnDeSt.Contains(cst))

        ' A blank CEST is allowed here and handled by the next check.
        If cest.Length > 0 AndAlso cest.Length <> 7 Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CEST",
                "CEST " & cest & " tem " & cest.Length & " dígitos; o correto são sete.")
        End If

        ' A substitution item must have a CEST.
        If deSt AndAlso cest.Length = 0 Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CEST",
                "A operação é de substituição tributária (" & If(dados.CrtEmitente = 3, "CST ", "CSOSN ") & cst &
                ") e o item não tem CEST. A SEFAZ rejeita com o código 806.")
        End If

        ' Needs a complete CEST and NCM plus the lookup. When the NCM has CESTs, the item's CEST
        ' must be one of them, compared by digits only.
        If cest.Length = 7 AndAlso ncm.Length = 8 AndAlso consulta IsNot Nothing Then
            Dim cestsDoNcm As List(Of String) = consulta.CestsDoNcm(ncm)
            ' An NCM with no CESTs gives a warning either way. The text depends on whether the
            ' operation is marked as substitution.
            If cestsDoNcm IsNot Nothing AndAlso cestsDoNcm.Count > 0 Then
                If Not cestsDoNcm.Any(Function(c) SoDigitos(c) = cest) Then
                    Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CEST",
                        "O CEST " & cest & " não é da lista do NCM " & ncm & " no Convênio ICMS 142/2018. " &
                        "Para esse NCM vale: " & String.Join(", ", cestsDoNcm.Take(5)) & If(cestsDoNcm.Count > 5, " e outros.", "."))
                End If
            ElseIf deSt Then
                Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "CEST",
                    "O NCM " & ncm & " não está na tabela do Convênio ICMS 142/2018, mas a operação está marcada como substituição tributária.")
            Else
                Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "CEST",
                    "O item vai sair com CEST " & cest & ", mas o NCM " & ncm & " não é de substituição tributária e a operação também não é. Confira o CEST do produto.")
            End If
        End If

        If Not deSt AndAlso cest.Length = 7 AndAlso ncm.Length <> 8 Then
            Acrescenta(achados, GravidadeFiscal.Aviso, numero, item.NomeProduto, "CEST",
                "O item tem CEST mas a operação não é de substituição tributária.")
        End If

        ' Substitution CFOPs need a substitution code: for example CFOP 5405 with CST 00 is
        ' reported here.
        If cfop.Length = 4 AndAlso CfopDeSt.Contains(cfop) AndAlso Not deSt Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                "O CFOP " & cfop & " é de substituição tributária, mas o " & If(dados.CrtEmitente = 3, "CST ", "CSOSN ") &
                cst & " não é.")
        End If

        ' In CRT 3 the two-digit form is compared. For example, CST "060" becomes "60" and passes,
        ' while CSOSN "102" under Simples fails against "500".
        If cfop.Length = 4 AndAlso CfopStJaRetido.Contains(cfop) Then
            Dim esperado As String = If(dados.CrtEmitente = 3, "60", "500")
            Dim atual As String = If(dados.CrtEmitente = 3, codigoIcms, cst)
            If atual <> esperado Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, item.NomeProduto, "CFOP",
                    "O CFOP " & cfop & " é de mercadoria com ICMS já retido por substituição e pede " &
                    If(dados.CrtEmitente = 3, "CST 60", "CSOSN 500") & "; está " & atual & ".")
            End If
        End If
    End Sub

#End Region

#Region "Consistências de PIS e COFINS"

    ''' <summary>
    ''' PIS and COFINS go through the same rules, each with its own CST, base, rate, value and usual
    ''' rates.
    ''' </summary>
    Private Shared Sub ValidarPisCofinsItem(item As BeltaRex.NotaFiscalDados, numero As Integer, achados As List(Of AchadoFiscal))
        ValidarContribuicao(achados, numero, item.NomeProduto, "PIS", SoDigitos(item.CstPis),
                            item.BasePis, item.Pis, item.ValorPis, AliquotasPis)
        ValidarContribuicao(achados, numero, item.NomeProduto, "COFINS", SoDigitos(item.CstCofins),
                            item.BaseCofins, item.confins, item.ValorCofins, AliquotasCofins)
    End Sub

    Private Shared Sub ValidarContribuicao(achados As List(Of AchadoFiscal), numero As Integer, produto As String,
                                           nome As String, cst As String, base As Decimal, aliquota As Decimal,
                                           valor As Decimal, padrao() As Decimal)
        ' A blank CST is reported and nothing else is checked for this contribution.
        If cst.Length = 0 Then
            Acrescenta(achados, GravidadeFiscal.Erro, numero, produto, "CST do " & nome,
                "O item não tem CST de " & nome & ". Confira o cadastro de imposto do produto.")
            Exit Sub
        End If

        If CstPisCofinsComAliquota.Contains(cst) Then
            ' Operação tributável: alíquota maior que zero, base maior que zero, e o
            ' valor do PIS ou COFINS bate com base x alíquota; fora dos valores usuais,
            ' apenas avisa, pois pode ser um regime especial.
            If aliquota <= 0D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, produto, "Alíquota do " & nome,
                    "CST " & cst & " de " & nome & " é operação tributável e exige alíquota maior que zero.")
                Exit Sub
            End If
            If base <= 0D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, produto, "Base do " & nome,
                    "CST " & cst & " de " & nome & " exige base de cálculo maior que zero.")
                Exit Sub
            End If
            ' Example: PIS base 1000.00 at 1.65% gives 16.50. A value of 16.60 differs by 0.10 and
            ' is reported.
            Dim calculado As Decimal = Arredonda(base * aliquota / 100D)
            If Math.Abs(calculado - valor) > 0.02D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, produto, "Valor do " & nome,
                    "O " & nome & " do item está " & Moeda(valor) & " e a conta dá " & Moeda(calculado) &
                    " (base " & Moeda(base) & " x " & Percentual(aliquota) & ").")
            End If
            ' The comparison uses a small margin so that stored rates like 7.60 still match 7.6.
            If Not padrao.Any(Function(a) Math.Abs(a - aliquota) < 0.001D) Then
                Acrescenta(achados, GravidadeFiscal.Aviso, numero, produto, "Alíquota do " & nome,
                    "A alíquota de " & nome & " está " & Percentual(aliquota) & ", fora das usuais (" &
                    String.Join(" ou ", padrao.Select(Function(p) Percentual(p))) & ").")
            End If
        ElseIf CstPisCofinsSemValor.Contains(cst) Then
            ' Codes that carry no value: any value above two cents is an error, while a nonzero
            ' rate is only a warning.
            If valor > 0.02D Then
                Acrescenta(achados, GravidadeFiscal.Erro, numero, produto, "Valor do " & nome,
                    "CST " & cst & " de " & nome & " (" & NomeCstPisCofins(cst) & ") exige valor zerado; está " & Moeda(valor) & ".")
            End If
            If aliquota > 0D Then
                Acrescenta(achados, GravidadeFiscal.Aviso, numero, produto, "Alíquota do " & nome,
                    "CST " & cst & " de " & nome & " (" & NomeCstPisCofins(cst) & ") não tem alíquota; está " & Percentual(aliquota) & ".")
            End If
        End If
    End Sub

    Private Shared Sub ValidarTotaisPisCofins(dados As DadosValidacaoFiscal, achados As List(Of AchadoFiscal))
        ' Each sum is rounded once after adding the item values as stored.
        Dim totalPis As Decimal = Arredonda(dados.Itens.Sum(Function(i) i.ValorPis))
        Dim totalCofins As Decimal = Arredonda(dados.Itens.Sum(Function(i) i.ValorCofins))
        ' The margin grows by two cents per item, to allow for rounding in each item. For example,
        ' five items allow 0.10.
        Dim margem As Decimal = 0.02D * dados.Itens.Count

        If Math.Abs(totalPis - dados.TotalPisNota) > margem Then
            Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "Total do PIS",
                "O total de PIS da nota está " & Moeda(dados.TotalPisNota) & " e a soma dos itens dá " & Moeda(totalPis) & ".")
        End If

        If Math.Abs(totalCofins - dados.TotalCofinsNota) > margem Then
            Acrescenta(achados, GravidadeFiscal.Erro, 0, "", "Total do COFINS",
                "O total de COFINS da nota está " & Moeda(dados.TotalCofinsNota) & " e a soma dos itens dá " & Moeda(totalCofins) & ".")
        End If
    End Sub

#End Region

#Region "Auxiliares"

    Private Shared Sub Acrescenta(achados As List(Of AchadoFiscal), gravidade As GravidadeFiscal, item As Integer, produto As String, campo As String, mensagem As String)
        ' Item 0 and an empty product mark note-level findings. A Nothing product is stored as an
        ' empty string.
        achados.Add(New AchadoFiscal() With {
            .Gravidade = gravidade,
            .Item = item,
            .Produto = If(produto, ""),
            .Campo = campo,
            .Mensagem = mensagem
        })
    End Sub

    Private Shared Function EhMesmaUf(dados As DadosValidacaoFiscal) As Boolean
        ' Compares trimmed UFs without regard to case, with Nothing treated as empty. Two blank
        ' UFs therefore count as the same state.
        Return String.Equals(If(dados.UfEmitente, "").Trim(), If(dados.UfDestinatario, "").Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function EhCfopDevolucao(cfop As String) As Boolean
        ' A CFOP counts as a return if either of the two lookups says so.
        Return TabelaCfop.EhDevolucao(cfop) OrElse CompatibilidadeNatureza.EhCfopDevolucao(cfop)
    End Function

    ''' <summary>Tira o primeiro dígito do código de 3 dígitos para ficar no código de 2 dígitos do ICMS.</summary>
    Private Shared Function CstIcms(cst As String) As String
        ' Any other length is returned unchanged. For example, "060" becomes "60", while "00"
        ' stays as it is.
        If cst.Length = 3 Then Return cst.Substring(1)
        Return cst
    End Function

    Private Shared Function PrimeiroDigito(texto As String) As String
        Dim t As String = If(texto, "").Trim()
        ' Empty for Nothing or blank input; callers treat "" as "type not defined".
        If t.Length = 0 Then Return ""
        Return t.Substring(0, 1)
    End Function

    Private Shared Function SoDigitos(texto As String) As String
        ' Keeps only digit characters; Nothing gives an empty string.
        Return New String((If(texto, "")).Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

    ''' <summary>Converte o percentual vindo do grid em decimal, aguentando o símbolo junto e a
    ''' vírgula ou o ponto nas casas decimais; valor em branco ou inválido vira zero.</summary>
    Private Shared Function ParaDecimal(texto As String) As Decimal
        ' Example: "12,5 %" loses the sign and spaces, then the comma becomes a dot, giving 12.5.
        Dim t As String = If(texto, "").Replace("%", "").Trim()
        If t.Length = 0 Then Return 0D
        Dim v As Decimal
        ' A comma is taken as the decimal separator, the same as a dot, and parsed with the
        ' invariant culture so the thread culture does not matter.
        t = t.Replace(",", ".")
        If Decimal.TryParse(t, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, v) Then Return v
        Return 0D
    End Function

    Private Shared Function Arredonda(valor As Decimal) As Decimal
        ' Rounds to cents with halves away from zero, so 0.125 becomes 0.13 and -0.125 becomes
        ' -0.13.
        Return Math.Round(valor, 2, MidpointRounding.AwayFromZero)
    End Function

    Private Shared Function Moeda(valor As Decimal) As String
        ' Always two decimals with digit grouping, prefixed by the real sign.
        Return "R$ " & Format(valor, "#,##0.00")
    End Function

    Private Shared Function Percentual(valor As Decimal) As String
        ' Up to two decimals with trailing zeros dropped: 3 gives "3%" and 7.6 gives "7.6%".
        Return Format(valor, "0.##") & "%"
    End Function

    ''' <summary>
    ''' Unlisted codes come back unchanged, so the message just repeats the code.
    ''' </summary>
    Private Shared Function NomeCst(cst As String) As String
        Select Case cst
            Case "40" : Return "isenta"
            Case "41" : Return "não tributada"
            Case "50" : Return "suspensão"
            Case Else : Return cst
        End Select
    End Function

    ''' <summary>
    ''' Same fallback as NomeCst: an unknown code is returned as it is.
    ''' </summary>
    Private Shared Function NomeCstPisCofins(cst As String) As String
        Select Case cst
            Case "04" : Return "monofásica, alíquota zero"
            Case "05" : Return "substituição tributária"
            Case "06" : Return "alíquota zero"
            Case "07" : Return "isenta"
            Case "08" : Return "sem incidência"
            Case "09" : Return "suspensão"
            Case Else : Return cst
        End Select
    End Function

#End Region

End Class
