Imports BeltaRex
Imports BeltaRex.Percistencia

''' <summary>
''' Responsável por gerar os itens (produtos) da NFe
''' </summary>
Public Class GeradorItensNFe

    Private ReadOnly _logger As ILogger
    Private ReadOnly _daoProduto As DAOProduto
    Private ReadOnly _daoNcm As DAONcm
    Private ReadOnly _estrategia As IEstrategiaNFe

    Public Sub New(logger As ILogger, daoProduto As DAOProduto, daoNcm As DAONcm, estrategia As IEstrategiaNFe)
        _logger = logger
        _daoProduto = daoProduto
        _daoNcm = daoNcm
        _estrategia = estrategia
    End Sub

    ''' <summary>
    ''' Gera todos os itens da NFe
    ''' </summary>
    Public Sub GerrarTodosItens(construtor As ConstrutorXMLNFe, contexto As ContextoNFe)
        ' The count is guarded because this log line runs before the empty-list check below.
        _logger.LogInfo($"Gerando {If(contexto.Dados.Itens IsNot Nothing, contexto.Dados.Itens.Count, 0)} itens")

        ' A null or empty item list fails here, before any det tag is written, so the builder
        ' is left untouched.
        If contexto.Dados.Itens Is Nothing OrElse contexto.Dados.Itens.Count = 0 Then
            Throw New InvalidOperationException("Lista de itens está vazia")
        End If

        ' Items are written in list order, and nItem follows the list position.
        For i As Integer = 0 To contexto.Dados.Itens.Count - 1
            GerrarItem(construtor, contexto, i)
        Next
    End Sub

    ''' <summary>
    ''' Gera um item específico
    ''' </summary>
    Private Sub GerrarItem(construtor As ConstrutorXMLNFe, contexto As ContextoNFe, indice As Integer)
        Dim item As NotaFiscalDados = contexto.Dados.Itens(indice)
        ' nItem is 1-based, so the item at index 0 becomes nItem="1".
        Dim numeroItem As Integer = indice + 1

        ' Abre a tag det com atributo nItem
        construtor.AbrirTagComAtributos("det", New Dictionary(Of String, String) From {{"nItem", numeroItem.ToString()}})

        ' 1. GERA O PRODUTO (tag prod)
        construtor.AbrirTag("prod")
        ' The groups inside det are written in the order prod, imposto, impostoDevol; moving a
        ' call changes the element order in the XML.
        GerrarProduto(construtor, item)
        construtor.FecharTag("prod")

        ' 2. GERA OS IMPOSTOS (tag imposto)
        construtor.AbrirTag("imposto")
        GerrarImpostos(construtor, item, contexto)
        construtor.FecharTag("imposto")

        ' 3. GERA IPI DEVOLUÇÃO SE EXISTIR
        If item.IPI_Devolucao > 0 Then
            ' impostoDevol is added only for a positive IPI_Devolucao.
            ' CalcularTotalIPIDevolucao in the totals uses the same test, so the note total
            ' matches the sum of these per-item values.
            GerrarImpostoDevolucao(construtor, item)
        End If

        ' Fecha a tag det
        construtor.FecharTag("det")
    End Sub

    ''' <summary>
    ''' Gera a seção de produto do item
    ''' </summary>
    Private Sub GerrarProduto(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        _logger.LogInfo($"Gerando produto: {item.NomeProduto}")

        ' Código do produto
        Dim codigoProduto = If(Not String.IsNullOrEmpty(item.CodigoUsuario), item.CodigoUsuario, item.CodProduto)
        ' The user code wins when it is filled, but the EAN and CEST lookups below still
        ' search by CodProduto.
        construtor.AdicionarElemento("cProd", FormatadorXML.LimparTexto(codigoProduto))

        ' Código EAN
        Dim ean = ObterCodigoEAN(item)
        construtor.AdicionarElemento("cEAN", ean)

        ' Nome do produto (limitado a 120 caracteres)
        construtor.AdicionarElemento("xProd", FormatadorXML.LimparTexto(Left(item.NomeProduto, 120)))

        ' NCM (Classificação Fiscal)
        If Not String.IsNullOrEmpty(item.ClassificacaoFiscal) Then
            construtor.AdicionarElemento("NCM", FormatadorXML.LimparTexto(item.ClassificacaoFiscal))
        End If

        ' CEST
        Dim cest = ObterCodigoCEST(item)
        If Not String.IsNullOrEmpty(cest) Then
            ' CEST is left out entirely when no source yields a value.
            construtor.AdicionarElemento("CEST", cest)
        End If

        ' CFOP
        construtor.AdicionarElemento("CFOP", FormatadorXML.LimparTexto(item.CFOP))

        ' Unidade Comercial
        construtor.AdicionarElemento("uCom", FormatadorXML.LimparTexto(item.Unidade))

        ' Quantidade Comercial
        construtor.AdicionarElementoDecimal("qCom", item.Quantidade, 4)

        ' Valor unitário comercial
        Dim valorUnitario = If(item.Quantidade > 0, item.ValorTotal / item.Quantidade, 0)
        ' The unit value is derived from the total, e.g. 10.00 / 3 = 3.3333333333 at 10
        ' decimals. A zero or negative quantity gives 0 instead of dividing.
        construtor.AdicionarElementoDecimal("vUnCom", valorUnitario, 10)

        ' Valor total do produto
        construtor.AdicionarElementoDecimal("vProd", item.ValorTotal, 2)

        ' Código EAN tributável
        Dim eanTrib = ObterCodigoEANTributario(item)
        ' This always equals cEAN, since ObterCodigoEANTributario only passes on what
        ' ObterCodigoEAN returns.
        construtor.AdicionarElemento("cEANTrib", eanTrib)

        ' Unidade tributável
        construtor.AdicionarElemento("uTrib", FormatadorXML.LimparTexto(item.Unidade))

        ' Quantidade tributável (mesma que comercial)
        construtor.AdicionarElementoDecimal("qTrib", item.Quantidade, 4)

        ' Valor unitário tributável (mesmo que comercial)
        construtor.AdicionarElementoDecimal("vUnTrib", valorUnitario, 10)

        ' Totalizadores do item
        ' Frete
        If item.Frete > 0 Then
            ' Freight, insurance, discount and other expenses appear only when positive; a
            ' zero or negative value leaves the tag out.
            construtor.AdicionarElementoDecimal("vFrete", item.Frete, 2)
        End If

        ' Seguro
        If item.Seguro > 0 Then
            construtor.AdicionarElementoDecimal("vSeg", item.Seguro, 2)
        End If

        ' Desconto
        If item.Desconto > 0 Then
            construtor.AdicionarElementoDecimal("vDesc", item.Desconto, 2)
        End If

        ' Outras despesas
        If item.Outras > 0 Then
            construtor.AdicionarElementoDecimal("vOutro", item.Outras, 2)
        End If

        ' Indicador de total
        construtor.AdicionarElemento("indTot", "1")

        ' Ordem de compra (se aplicável)
        If Not String.IsNullOrEmpty(item.OrdemCompra) Then
            construtor.AdicionarElemento("xPed", item.OrdemCompra.Trim())
        End If

        ' Número do item na ordem de compra
        If Not String.IsNullOrEmpty(item.NumeroOrdemCompra) Then
            construtor.AdicionarElemento("nItemPed", item.NumeroOrdemCompra.Trim())
        End If

        ' Combustível (ANP) - se aplicável
        If Not String.IsNullOrEmpty(item.CodANP) Then
            construtor.AbrirTag("comb")
            construtor.AdicionarElemento("cProdANP", item.CodANP)
            construtor.AdicionarElemento("descANP", item.DescricaoANP)
            construtor.AdicionarElemento("UFCons", item.UFANP)
            construtor.FecharTag("comb")
        End If
    End Sub

    ''' <summary>
    ''' Gera os impostos do item
    ''' </summary>
    Private Sub GerrarImpostos(construtor As ConstrutorXMLNFe, item As NotaFiscalDados, contexto As ContextoNFe)
        _logger.LogInfo($"Gerando impostos para item: {item.NomeProduto}")

        ' ICMS
        construtor.AbrirTag("ICMS")
        GerrarICMS(construtor, item)
        construtor.FecharTag("ICMS")

        ' IPI (se aplicável)
        If Not String.IsNullOrEmpty(item.CST) AndAlso item.CST.Contains("IPI") Then
            ' The same CST text drives both the ICMS dispatch and this test. IPI is considered
            ' only when the text contains "IPI" in upper case, because Contains is
            ' case-sensitive.
            GerrarIPI(construtor, item)
        End If

        ' PIS
        GerrarPIS(construtor, item)

        ' COFINS
        GerrarCOFINS(construtor, item)
    End Sub

    ''' <summary>
    ''' Gera a seção ICMS do item
    ''' </summary>
    Private Sub GerrarICMS(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        ' ExtrairCST maps empty input to "00", so an item without a CST gets an ICMS00 group.
        Dim cst = ExtrairCST(item.CST)

        Select Case cst
            Case "00"
                GerrarICMS00(construtor, item)
            Case "10"
                GerrarICMS10(construtor, item)
            Case "20"
                GerrarICMS20(construtor, item)
            ' These three codes share the ICMS40 group, which carries only orig and CST.
            Case "40", "41", "50"
                GerrarICMS40(construtor, item)
            Case "51"
                GerrarICMS51(construtor, item)
            Case "60"
                GerrarICMS60(construtor, item)
            Case "90"
                GerrarICMS90(construtor, item)
            Case Else
                ' Any unrecognised code, including whatever text is left after stripping, goes
                ' into ICMS99 with just orig and CST.
                GerrarICMSGenerico(construtor, item, cst)
        End Select
    End Sub

    Private Sub GerrarICMS00(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        construtor.AbrirTag("ICMS00")
        construtor.AdicionarElemento("orig", ObterOrigemProduto(item))
        construtor.AdicionarElemento("CST", "00")

        ' ICMS Normal (00 obrigatoriamente é normal)
        construtor.AdicionarElemento("modBC", "3")
        construtor.AdicionarElementoDecimal("vBC", item.BaseIcms, 2)
        construtor.AdicionarElementoDecimal("pICMS", item.Icms, 2)
        construtor.AdicionarElementoDecimal("vICMS", item.ValorIcms, 2)

        construtor.FecharTag("ICMS00")
    End Sub

    Private Sub GerrarICMS10(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        construtor.AbrirTag("ICMS10")
        construtor.AdicionarElemento("orig", ObterOrigemProduto(item))
        construtor.AdicionarElemento("CST", "10")

        ' ICMS Normal
        construtor.AdicionarElemento("modBC", "3")
        construtor.AdicionarElementoDecimal("vBC", item.BaseIcms, 2)
        construtor.AdicionarElementoDecimal("pICMS", item.Icms, 2)
        construtor.AdicionarElementoDecimal("vICMS", item.ValorIcms, 2)

        ' ICMS ST
        construtor.AdicionarElemento("modBCST", "4")
        construtor.AdicionarElementoDecimal("vBCST", item.BaseCalculoICMSST, 2)
        construtor.AdicionarElementoDecimal("pICMSST", item.AliquotaICMSST, 2)
        construtor.AdicionarElementoDecimal("vICMSST", item.ValorIcmsST, 2)

        construtor.FecharTag("ICMS10")
    End Sub

    Private Sub GerrarICMS20(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        construtor.AbrirTag("ICMS20")
        construtor.AdicionarElemento("orig", ObterOrigemProduto(item))
        construtor.AdicionarElemento("CST", "20")

        ' ICMS Normal com redução de base de cálculo
        construtor.AdicionarElemento("modBC", "3")
        construtor.AdicionarElementoDecimal("pRedBC", item.ReducaoBase, 2)
        construtor.AdicionarElementoDecimal("vBC", item.BaseIcms, 2)
        construtor.AdicionarElementoDecimal("pICMS", item.Icms, 2)
        construtor.AdicionarElementoDecimal("vICMS", item.ValorIcms, 2)

        construtor.FecharTag("ICMS20")
    End Sub

    Private Sub GerrarICMS40(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        construtor.AbrirTag("ICMS40")
        construtor.AdicionarElemento("orig", ObterOrigemProduto(item))
        construtor.AdicionarElemento("CST", ExtrairCST(item.CST))

        ' ICMS Isento
        ' Normalmente não há informações adicionais para isento em modo padrão

        construtor.FecharTag("ICMS40")
    End Sub

    Private Sub GerrarICMS51(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        construtor.AbrirTag("ICMS51")
        construtor.AdicionarElemento("orig", ObterOrigemProduto(item))
        construtor.AdicionarElemento("CST", "51")

        ' ICMS Diferido
        construtor.AdicionarElemento("modBC", "3")
        construtor.AdicionarElementoDecimal("pRedBC", item.ReducaoBase, 2)
        construtor.AdicionarElementoDecimal("vBC", item.BaseIcms, 2)
        construtor.AdicionarElementoDecimal("pICMS", item.Icms, 2)

        construtor.FecharTag("ICMS51")
    End Sub

    ''' <summary>
    ''' Gera as informações de ICMS do item com CST 60 (Cobrado Anteriormente)
    ''' </summary>
    ''' <param name="construtor">Construtor responsável pela geração do XML da NF-e</param>
    ''' <param name="item">Objeto contendo os dados do item da nota fiscal</param>
    Private Sub GerrarICMS60(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)

        ' === INÍCIO DA TAG ICMS60 ===
        construtor.AbrirTag("ICMS60")

        ' Origem da mercadoria (Nacional = 0)
        construtor.AdicionarElemento("orig", ObterOrigemProduto(item))

        ' Situação Tributária CST = 60
        construtor.AdicionarElemento("CST", "60")

        ' === BASE DE CÁLCULO E VALORES DO ICMS-ST RETIDO ===
        ' Base de Cálculo do ICMS com Substituição Tributária Retida (em Reais)
        construtor.AdicionarElementoDecimal("vBCSTRet", item.vBCSTRet, 2)

        ' Parâmetro "pST" informa o percentual do ICMS com Substituição Tributária Retida
        construtor.AdicionarElementoDecimal("pST", item.pST, 2)

        ' ICMS próprio do substituto cobrado em operação anterior (em Reais)
        construtor.AdicionarElementoDecimal("vICMSSubstituto", item.vICMSSubstituto, 2)

        ' Valor do ICMS com Substituição Tributária Retido (em Reais)
        construtor.AdicionarElementoDecimal("vICMSSTRet", item.vICMSSTRet, 2)

        ' === FIM DA TAG ICMS60 ===
        construtor.FecharTag("ICMS60")
    End Sub

    Private Sub GerrarICMS90(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        construtor.AbrirTag("ICMS90")
        construtor.AdicionarElemento("orig", ObterOrigemProduto(item))
        construtor.AdicionarElemento("CST", "90")

        ' ICMS Normal
        construtor.AdicionarElemento("modBC", "3")
        construtor.AdicionarElementoDecimal("vBC", item.BaseIcms, 2)
        construtor.AdicionarElementoDecimal("pRedBC", item.ReducaoBase, 2)
        construtor.AdicionarElementoDecimal("pICMS", item.Icms, 2)
        construtor.AdicionarElementoDecimal("vICMS", item.ValorIcms, 2)

        ' ICMS ST (se houver)
        ' The ST values are written only when there is a positive ST base.
        If item.BaseCalculoICMSST > 0 Then
            construtor.AdicionarElemento("modBCST", "5")
            construtor.AdicionarElementoDecimal("vBCST", item.BaseCalculoICMSST, 2)
            construtor.AdicionarElementoDecimal("pICMSST", item.AliquotaICMSST, 2)
            construtor.AdicionarElementoDecimal("vICMSST", item.ValorIcmsST, 2)
        End If

        construtor.FecharTag("ICMS90")
    End Sub

    Private Sub GerrarICMSGenerico(construtor As ConstrutorXMLNFe, item As NotaFiscalDados, cst As String)
        construtor.AbrirTag("ICMS99")
        construtor.AdicionarElemento("orig", ObterOrigemProduto(item))
        construtor.AdicionarElemento("CST", cst)
        construtor.FecharTag("ICMS99")
    End Sub

    ''' <summary>
    ''' Gera a seção PIS do item (cód 01 - Alíquota Normal)
    ''' </summary>
    Private Sub GerrarPIS(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        ' Abre o grupo PIS
        construtor.AbrirTag("PIS")
        ' Abre o grupo PISAliq
        construtor.AbrirTag("PISAliq")
        ' Código de Situação Tributária do PIS
        ' 01 = Operação Tributável (alíquota normal)
        construtor.AdicionarElemento("CST", "01")
        ' Valores do PIS somente se base de cálculo for maior que zero
        If item.BasePis > 0 Then
            ' Valor da BC do PIS
            construtor.AdicionarElementoDecimal("vBC", item.BasePis, 2)
            ' Alíquota do PIS (em percentual com 2 casas decimais)
            construtor.AdicionarElementoDecimal("pPIS", item.Pis, 2)
            ' Valor do PIS
            construtor.AdicionarElementoDecimal("vPIS", item.ValorPis, 2)
        Else
            ' Se base é zero, coloca zero em todos os campos
            construtor.AdicionarElementoDecimal("vBC", 0, 2)
            ' The item's rate is dropped here too, so a zero or negative base yields all-zero
            ' PIS values.
            construtor.AdicionarElementoDecimal("pPIS", 0, 2)
            construtor.AdicionarElementoDecimal("vPIS", 0, 2)
        End If
        ' Fecha o grupo PISAliq
        construtor.FecharTag("PISAliq")
        ' Fecha o grupo PIS
        construtor.FecharTag("PIS")
    End Sub

    ''' <summary>
    ''' Gera a seção COFINS do item (cód 01 - Alíquota Normal)
    ''' </summary>
    Private Sub GerrarCOFINS(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        ' Abre o grupo COFINS
        construtor.AbrirTag("COFINS")
        ' Abre o grupo COFINSAliq (alíquota normal)
        construtor.AbrirTag("COFINSAliq")
        ' Código de Situação Tributária do COFINS
        ' 01 = Operação Tributável (alíquota normal)
        construtor.AdicionarElemento("CST", "01")
        ' Valores do COFINS somente se base de cálculo for maior que zero
        If item.BaseCofins > 0 Then
            ' Valor da BC do COFINS
            construtor.AdicionarElementoDecimal("vBC", item.BaseCofins, 2)
            ' Alíquota do COFINS (em percentual com 2 casas decimais)
            construtor.AdicionarElementoDecimal("pCOFINS", item.confins, 2)
            ' Valor do COFINS
            construtor.AdicionarElementoDecimal("vCOFINS", item.ValorCofins, 2)
        Else
            ' Se base é zero, coloca zero em todos os campos
            construtor.AdicionarElementoDecimal("vBC", 0, 2)
            ' The item's rate is dropped here too, so a zero or negative base yields all-zero
            ' COFINS values.
            construtor.AdicionarElementoDecimal("pCOFINS", 0, 2)
            construtor.AdicionarElementoDecimal("vCOFINS", 0, 2)
        End If
        ' Fecha o grupo COFINSAliq
        construtor.FecharTag("COFINSAliq")
        ' Fecha o grupo COFINS
        construtor.FecharTag("COFINS")
    End Sub

    ''' <summary>
    ''' Gera a seção IPI do item
    ''' </summary>
    Private Sub GerrarIPI(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        ' No IPI group is written when ValorIPi is zero or negative, even if the CST mentions
        ' IPI.
        If item.ValorIPi > 0 Then
            construtor.AbrirTag("IPI")
            construtor.AbrirTag("IPITrib")
            construtor.AdicionarElemento("CST", "00")
            construtor.AdicionarElementoDecimal("vBC", item.BaseCalculoIPI, 2)
            construtor.AdicionarElementoDecimal("pIPI", If(item.BaseCalculoIPI > 0, item.ValorIPi / item.BaseCalculoIPI * 100, 0), 2) ' Alíquota derivada de valor e base
            construtor.AdicionarElementoDecimal("vIPI", item.ValorIPi, 2)
            construtor.FecharTag("IPITrib")
            construtor.FecharTag("IPI")
        End If
    End Sub

    ''' <summary>
    ''' Gera impostoDevol para itens com IPI de devolução
    ''' </summary>
    ''' <remarks>
    ''' Estrutura gerada:
    ''' - <impostoDevol>
    '''     <pDevol>100.00</pDevol>
    '''     <IPI>
    '''       <vIPIDevol>35.00</vIPIDevol>
    '''     </IPI>
    '''   </impostoDevol>
    ''' </remarks>
    Private Sub GerrarImpostoDevolucao(construtor As ConstrutorXMLNFe, item As NotaFiscalDados)
        ' pDevol is written as the literal "100.00" rather than formatted from a number.
        construtor.AbrirTag("impostoDevol")
        ' Campo: pDevol - percentual de devolução (fixo 100.00)
        construtor.AdicionarElemento("pDevol", "100.00")
        construtor.AbrirTag("IPI")
        ' Campo: vIPIDevol - valor do IPI sendo devolvido
        construtor.AdicionarElementoDecimal("vIPIDevol", item.IPI_Devolucao, 2)
        construtor.FecharTag("IPI")
        construtor.FecharTag("impostoDevol")
    End Sub

    ''' <summary>
    ''' Extrai apenas o código CST numérico (2 dígitos)
    ''' </summary>
    ''' <param name="cstCompleto">CST completo como "ICMS60-SUBST. TRIBUTÁRIA" ou "60"</param>
    ''' <returns>Apenas o código numérico do CST (ex: "60")</returns>
    Private Function ExtrairCST(cstCompleto As String) As String
        ' Se não tem conteúdo, retorna CST padrão
        If String.IsNullOrEmpty(cstCompleto) Then
            ' Null or empty input maps to "00", which GerrarICMS routes to ICMS00.
            Return "00"
        End If

        ' Extrai apenas a parte numérica (ex: "ICMS60-descrição" -> "60")
        Dim partes = cstCompleto.Split("-"c)(0).Replace("ICMS", "").Trim()

        ' Se conseguiu extrair algo válido, retorna
        If Not String.IsNullOrEmpty(partes) Then
            ' Examples: "ICMS60-SUBST. TRIBUTÁRIA" gives "60", and "60" stays "60". "ICMS 30 -
            ' x" gives "30". "-x" leaves nothing and falls through to "00".
            Return partes
        End If

        ' Fallback para CST tributário padrão
        Return "00"
    End Function

    Private Function ObterOrigemProduto(item As NotaFiscalDados) As String
        ' Every ICMS group reports origin "0", whatever the item.
        Return "0" ' 0 = Nacional
    End Function

    ''' <summary>
    ''' Obtém o código EAN do produto
    ''' </summary>
    Private Function ObterCodigoEAN(item As NotaFiscalDados) As String
        ' Busca o produto pelo código para capturar o código EAN
        Dim produtos As List(Of Produto) = _daoProduto.PesquisaProdutos_Codigo(item.CodProduto)

        ' Only the first match is used; a null or empty result gives "SEM GTIN".
        If produtos IsNot Nothing AndAlso produtos.Count > 0 Then
            Dim primeiroProduto As Produto = produtos(0)

            Dim codigoBarras As String = primeiroProduto.Barra
            ' Barcodes of 8, 12, 13 or 14 characters are returned as they are. Other lengths
            ' give "SEM GTIN".
            If Not String.IsNullOrEmpty(codigoBarras) AndAlso Array.IndexOf(New Integer() {8, 12, 13, 14}, codigoBarras.Length) >= 0 Then
                Return codigoBarras
            End If
        End If

        Return "SEM GTIN"
    End Function

    ''' <summary>
    ''' Obtém o código EAN tributário
    ''' </summary>
    Private Function ObterCodigoEANTributario(item As NotaFiscalDados) As String
        Dim eanComercial = ObterCodigoEAN(item)

        ' Se tem EAN válido, usa o mesmo
        If eanComercial <> "SEM GTIN" Then
            Return eanComercial
        End If

        ' Se não tem EAN, retorna SEM GTIN
        Return "SEM GTIN"
    End Function

    ''' <summary>
    ''' CEST - Prioridade:
    ''' 1. CEST do produto
    ''' 2. CEST da NCM
    ''' 3. CEST do item
    ''' 4. omite
    ''' </summary>
    Private Function ObterCodigoCEST(item As NotaFiscalDados) As String
        ' 1. Busca o produto pelo código para capturar o CEST
        Dim produtos As List(Of Produto) = _daoProduto.PesquisaProdutos_Codigo(item.CodProduto)

        ' The product comes first, then the NCM, then the item. The first non-empty value wins
        ' and is trimmed.
        If produtos IsNot Nothing AndAlso produtos.Count > 0 Then
            Dim primeiroProduto As Produto = produtos(0)

            If Not String.IsNullOrEmpty(primeiroProduto.CEST) Then
                Return primeiroProduto.CEST.Trim()
            End If
        End If

        ' 2. Segundo: CEST da NCM
        If Not String.IsNullOrEmpty(item.ClassificacaoFiscal) Then
            ' Dots are removed before the lookup, e.g. "2203.00.00" becomes "22030000".
            Dim ncmEncontrado As NCM = _daoNcm.PesquisaNCM(item.ClassificacaoFiscal.Replace(".", ""))
            If ncmEncontrado IsNot Nothing AndAlso Not String.IsNullOrEmpty(ncmEncontrado.CEST) Then
                Return ncmEncontrado.CEST.Trim()
            End If
        End If

        ' 3. Terceiro: CEST do item da nota
        If Not String.IsNullOrEmpty(item.CEST) Then
            Return item.CEST.Trim()
        End If

        ' 4. Se não encontrou CEST em nenhum lugar, omite o campo
        Return String.Empty
    End Function

End Class
