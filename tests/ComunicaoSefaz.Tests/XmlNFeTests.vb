Imports System.Reflection
Imports System.Xml
Imports BeltaRex
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' The NF-e 4.00 XML built for a note by the pieces Gera_Arquivo_NFe_XML.GerarNFe chains
''' (strategy header, ide, emit, dest, det, total, transp/cobr/exporta), checked against the
''' note's own items.
''' </summary>
Public Class XmlNFeTests

    ''' <summary>
    ''' Access key handed to the header generator; the expected infNFe Id is "NFe" followed by this
    ''' key.
    ''' </summary>
    Private Const Chave As String = "35250111222333000181550010000012341000012344"

    ''' <summary>
    ''' The total is quantity × unit price and serves as ICMS base; the value is rounded to two
    ''' decimals. For example, 2 × 50 = 100 at 18% gives 18.00 and 1 × 150 at 18% gives 27.00.
    ''' </summary>
    Private Shared Function Item(codigo As Long, nome As String, quantidade As Decimal, unitario As Decimal, aliquota As Decimal) As NotaFiscalDados
        Dim total = quantidade * unitario
        Return New NotaFiscalDados With {
            .CodProduto = codigo, .NomeProduto = nome, .ClassificacaoFiscal = "84713012", .CFOP = "5102", .CST = "00",
            .Unidade = "UN", .Quantidade = quantidade, .ValorUnitario = unitario, .ValorTotal = total,
            .BaseIcms = total, .Icms = aliquota, .ValorIcms = Math.Round(total * aliquota / 100D, 2),
            .CstPis = "07", .CstCofins = "07"}
    End Function

    ' Note from an SP issuer to an SP client with two plain items; each Fact changes what it needs.
    Private Shared Function NotaPadrao(estrategia As EstrategiaNFe400) As ContextoNFe
        ' ValorProduto 250 equals the item totals 100 + 150; frete 10 and Desconto 5 feed the
        ' expected vNF.
        Dim contexto As New ContextoNFe With {.Estrategia = estrategia}
        contexto.Dados.Nota = New Percistencia.NotaFiscal With {
            .NumeroNota = "1234", .Modelo = "55", .Natureza = "VENDA", .Emissao = New Date(2025, 1, 10),
            .TipoOperacao = "1 - Saida", .FomaEmissao = "1-Normal", .FinalidadeEmissao = "1", .ConsumidorFinal = "0",
            .ValorProduto = 250D, .frete = 10D, .Desconto = 5D}
        contexto.Dados.Itens = New List(Of NotaFiscalDados) From {
            Item(1, "TECLADO", 2D, 50D, 18D),
            Item(2, "MONITOR", 1D, 150D, 18D)}
        contexto.Dados.Emitente = New Percistencia.Emitente With {
            .CNPJ = "11.222.333/0001-81", .Nome = "EMPRESA TESTE", .Endereco = "RUA A", .Numero = "10",
            .Bairro = "CENTRO", .CEP = "01001-000", .Estado = "SP", .InscricaoEstaduas = "110042490114"}
        contexto.Dados.Cliente = New Percistencia.Cliente With {
            .CNPJ = "45.997.418/0001-53", .Nome = "CLIENTE TESTE", .Endereco = "RUA B", .Numero = "20",
            .Bairro = "CENTRO", .CEP = "01002-000", .Pais = "BRASIL", .Estado = "SP"}
        contexto.Dados.CidadeEmitente = New Percistencia.Cidade With {.Nome = "SAO PAULO", .Estado = "SP", .IBGECidade = "3550308"}
        ' Client and issuer share one Cidade object, so changing a field of one changes the other.
        ' Tests replace the objects instead of mutating them.
        contexto.Dados.CidadeCliente = contexto.Dados.CidadeEmitente
        contexto.Dados.ChaveAcesso = Chave
        Return contexto
    End Function

    ' Runs the generators in GerarNFe's order and loads the result.
    Private Shared Function GerarXml(contexto As ContextoNFe, estrategia As EstrategiaNFe400) As XmlDocument
        ' BancoLocal.Prepara runs before any generator or DAO is built.
        BancoLocal.Prepara()
        Dim logger As New LoggerConsole()
        ' Call is needed to use a method on a New expression as a statement.
        Call New CalculadorTotalizadores(logger, estrategia).Calcular(contexto)
        Dim construtor = New GeradorCabecalhoNFe(estrategia, logger).GerarCabecalhoNFe(Chave)
        Call New GeradorIdentificacaoNFe(logger, estrategia).Gerar(construtor, contexto)
        Call New GeradorEmitenteNFe(logger).Gerar(construtor, contexto.Dados.Emitente, contexto.Dados.CidadeEmitente)
        Call New GeradorDestinatarioNFe(logger).Gerar(construtor, contexto.Dados.Cliente, contexto.Dados.CidadeCliente)
        ' The item generator also takes the product and NCM DAOs.
        Call New GeradorItensNFe(logger, New DAOProduto(), New DAONcm(), estrategia).GerrarTodosItens(construtor, contexto)
        Call New GeradorTotalizadoresNFe(logger, estrategia).Gerar(construtor, contexto)
        Dim complemento As New GeradorComplementoNFe(logger)
        complemento.GerarTransporte(construtor, contexto)
        complemento.GerarCobranca(construtor, contexto)
        complemento.GerarExportacao(construtor, contexto)
        ' The header opened NFe and infNFe, so they close inner first. LoadXml fails if any
        ' generator left a tag open or wrote ill-formed text.
        construtor.FecharTag("infNFe").FecharTag("NFe")

        Dim documento As New XmlDocument()
        documento.LoadXml(construtor.Obter())
        Return documento
    End Function

    ''' <summary>
    ''' XPath 1.0 has no default namespace, so NF-e elements are matched only through a prefix bound
    ''' to the NF-e namespace.
    ''' </summary>
    Private Shared Function Espacos(documento As XmlDocument) As XmlNamespaceManager
        Dim ns As New XmlNamespaceManager(documento.NameTable)
        ns.AddNamespace("n", "http://www.portalfiscal.inf.br/nfe")
        Return ns
    End Function

    <Fact>
    Public Sub NotaGeraOsGruposEOsTotaisDosItens()
        Dim estrategia As New EstrategiaNFe400()
        Dim contexto = NotaPadrao(estrategia)
        Dim documento = GerarXml(contexto, estrategia)
        Dim ns = Espacos(documento)
        ' The ?. returns Nothing for a missing node, so the assertion fails on the value instead
        ' of throwing NullReferenceException.
        Dim valor = Function(caminho As String) documento.SelectSingleNode(caminho, ns)?.InnerText

        Assert.Equal("NFe" & Chave, documento.SelectSingleNode("/n:NFe/n:infNFe/@Id", ns).Value)
        ' The CNPJ is written as digits only, without the mask of "11.222.333/0001-81".
        Assert.Equal("11222333000181", valor("/n:NFe/n:infNFe/n:emit/n:CNPJ"))
        Assert.Equal("45997418000153", valor("/n:NFe/n:infNFe/n:dest/n:CNPJ"))
        Dim itens = documento.SelectNodes("/n:NFe/n:infNFe/n:det", ns)
        Assert.Equal(2, itens.Count)
        ' XmlNodeList is zero-based, so itens(1) is the second det, while nItem counts from 1.
        Assert.Equal("2", itens(1).Attributes("nItem").Value)
        Assert.Equal("MONITOR", itens(1).SelectSingleNode("n:prod/n:xProd", ns).InnerText)

        ' Totals are what the items sum to, written with two decimals and a dot.
        Dim icms = contexto.Dados.Itens.Sum(Function(i) i.ValorIcms)
        ' The expected vICMS is 18.00 + 27.00 = 45.00, formatted invariantly as "45.00".
        Assert.Equal(icms.ToString("F2", Globalization.CultureInfo.InvariantCulture), valor("/n:NFe/n:infNFe/n:total/n:ICMSTot/n:vICMS"))
        Assert.Equal("250.00", valor("/n:NFe/n:infNFe/n:total/n:ICMSTot/n:vProd"))
        ' vNF is products plus freight minus discount: 250 + 10 - 5 = 255, giving "255.00".
        Assert.Equal((250D + 10D - 5D).ToString("F2", Globalization.CultureInfo.InvariantCulture), valor("/n:NFe/n:infNFe/n:total/n:ICMSTot/n:vNF"))
    End Sub

    <Fact>
    Public Sub EmitenteDeSantaCatarinaParaClienteNoExterior()
        Dim estrategia As New EstrategiaNFe400()
        Dim contexto = NotaPadrao(estrategia)
        ' The issuer's Estado is changed on the same Emitente object. The city and client are
        ' replaced by new objects, so the shared Cidade of NotaPadrao is not touched.
        contexto.Dados.Emitente.Estado = "SC"
        contexto.Dados.CidadeEmitente = New Percistencia.Cidade With {.Nome = "FLORIANOPOLIS", .Estado = "SC", .IBGECidade = "4205407"}
        contexto.Dados.Cliente = New Percistencia.Cliente With {
            .Nome = "CLIENTE EXTERIOR", .Endereco = "AV CORRIENTES", .Numero = "100", .Bairro = "CENTRO",
            .Pais = "ARGENTINA", .CodigoIBGEPais = "0639", .rg = "AR123"}
        ' A client without CNPJ or CEP whose city carries state "EX".
        contexto.Dados.CidadeCliente = New Percistencia.Cidade With {.Nome = "EXTERIOR", .Estado = "EX", .IBGECidade = "9999999"}
        Dim documento = GerarXml(contexto, estrategia)
        Dim ns = Espacos(documento)

        ' The state and municipality of the taxable event are the issuer's.
        Assert.Equal("42", documento.SelectSingleNode("/n:NFe/n:infNFe/n:ide/n:cUF", ns)?.InnerText)
        Assert.Equal("4205407", documento.SelectSingleNode("/n:NFe/n:infNFe/n:ide/n:cMunFG", ns)?.InnerText)
        ' A recipient abroad still gets the mandatory indIEDest, right after enderDest.
        Assert.Equal("9", documento.SelectSingleNode("/n:NFe/n:infNFe/n:dest/n:enderDest/following-sibling::*[1][local-name()='indIEDest']", ns)?.InnerText)
    End Sub

    <Fact>
    Public Sub ItensComIpiEComIcmsNaoTributado()
        Dim estrategia As New EstrategiaNFe400()
        Dim contexto = NotaPadrao(estrategia)
        ' Itens(0) is the object the context holds, so changing it changes the generated note. A
        ' base of 100 with IPI value 10 gives the expected rate 10.00.
        Dim comIpi = contexto.Dados.Itens(0)
        comIpi.CST = "00-IPI"
        comIpi.BaseCalculoIPI = 100D
        comIpi.ValorIPi = 10D
        ' Item 2 becomes CST 41 with zero ICMS base, rate and value.
        Dim naoTributado = contexto.Dados.Itens(1)
        naoTributado.CST = "41"
        naoTributado.BaseIcms = 0D
        naoTributado.Icms = 0D
        naoTributado.ValorIcms = 0D
        Dim documento = GerarXml(contexto, estrategia)
        Dim ns = Espacos(documento)

        ' The schema orders imposto as ICMS, IPI, PIS, COFINS; pIPI is the item's own rate.
        Dim impostos = documento.SelectNodes("/n:NFe/n:infNFe/n:det[1]/n:imposto/*", ns).Cast(Of XmlNode)().Select(Function(n) n.LocalName)
        ' Child elements of the first item's imposto are compared by local name and in document
        ' order.
        Assert.Equal(New String() {"ICMS", "IPI", "PIS", "COFINS"}, impostos.ToArray())
        Assert.Equal("10.00", documento.SelectSingleNode("/n:NFe/n:infNFe/n:det[1]/n:imposto/n:IPI/n:IPITrib/n:pIPI", ns)?.InnerText)
        ' CST 41 keeps its own code in the shared ICMS40 group.
        Assert.Equal("41", documento.SelectSingleNode("/n:NFe/n:infNFe/n:det[2]/n:imposto/n:ICMS/n:ICMS40/n:CST", ns)?.InnerText)
    End Sub

    ' The Texto-built generators (GerarXML for NF-e, GerarXML_NFCe for NFC-e, GerarXMLCTe for CT-e) are
    ' Friend: a group method is run by name on a note holding the one item, and the text it appended is
    ' returned.
    Private Shared Function Grupo(classe As String, metodo As String, nota As Percistencia.NotaFiscal, ParamArray argumentos As Object()) As String
        ' The generator type is found by name in ContextoNFe's assembly, then given the note
        ' through its non-public Dados_Nfe field. Its non-public method is run, and the Texto
        ' field it appends to is read back.
        Dim tipo = GetType(ContextoNFe).Assembly.GetType("ComunicaoSefaz." & classe)
        BancoLocal.Prepara()
        Dim construtor = tipo.GetConstructors(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)(0)
        ' Each parameter's DefaultValue is passed, which suits a constructor whose parameters all
        ' have defaults.
        Dim gerador = construtor.Invoke(construtor.GetParameters().Select(Function(p) p.DefaultValue).ToArray())
        tipo.GetField("Dados_Nfe", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(gerador, nota)
        ' Invoke converts arguments only by widening, so callers pass exact types such as
        ' CShort(0) for a Short parameter.
        tipo.GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(gerador, argumentos)
        Return CStr(tipo.GetField("Texto", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(gerador))
    End Function

    Private Shared Function NotaDeUmItem(icms As Percistencia.DadosICMS) As Percistencia.NotaFiscal
        ' A NotaFiscalCTE with one product holding the given ICMS. Its ISS, PIS, Cofins and totals
        ' are new empty objects.
        Return New NotaFiscalCTE With {
            .TotaisNotaFiscal = New Percistencia.DadosTotalizacaoNota,
            .Produtos = New List(Of Percistencia.DadosProdutos) From {New Percistencia.DadosProdutos With {
                .ICMS = icms, .ISS = New Percistencia.DadosISS, .PIS = New Percistencia.DadosPIS, .Cofins = New Percistencia.DadosCofins}}}
    End Function

    <Fact>
    Public Sub Cst60ComFcpRetidoLevaAliquotaEValorDoItem()
        ' pt-BR has a comma as decimal separator, so the dotted values below show the output does
        ' not follow the thread culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Dim nota = NotaDeUmItem(New Percistencia.DadosICMS With {.CST = "60", .BaseCalculoFCP = 100D, .AliquotaFCP = 2D, .ValorFCP = 2D})
        nota.TotaisNotaFiscal.TotalFCPSTRetido = 2D
        For Each classe In {"GerarXML", "GerarXML_NFCe", "GerarXMLCTe"}
            ' All three generators must write the item's retained FCP base 100, rate 2 and value 2
            ' with two decimals; CShort(0) is the item index.
            Assert.Contains("<vBCFCPSTRet>100.00</vBCFCPSTRet><pFCPSTRet>2.00</pFCPSTRet><vFCPSTRet>2.00</vFCPSTRet>", Grupo(classe, "Gera_CST_60", nota, CShort(0)))
        Next
        ' The note's total is the note's retained FCP, not a fixed zero.
        Assert.Contains("<vFCPSTRet>2.00</vFCPSTRet>", Grupo("GerarXML", "Grupo_W", nota, 100D, 0D))
    End Sub

    <Fact>
    Public Sub Cst00DaNotaConjugadaLevaOCstDoIcms()
        Dim nota = NotaDeUmItem(New Percistencia.DadosICMS With {.CST = "00"})
        ' In the NF-e generator, the ICMS CST "00" must appear in the group written for the note.
        Assert.Contains("<CST>00</CST>", Grupo("GerarXML", "Gera_CST_00_ISS", nota, CShort(0)))
    End Sub

    <Fact>
    Public Sub TotaisDoDifalSomamOsValoresDosItens()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' 0.5 must come out as "0.50", two decimals.
        Dim nota = NotaDeUmItem(New Percistencia.DadosICMS With {.ValorFCP = 12.34D, .ValorIcmsUFDestino = 33.33D, .ValorIcmsUFRemetente = 0.5D})
        For Each classe In {"GerarXML", "GerarXML_NFCe", "GerarXMLCTe"}
            ' Assert.Equal compares the whole Texto, so each generator, fresh from Grupo, appends
            ' exactly these four elements and nothing more, with vFCP written as a literal "0".
            Assert.Equal("<vFCPUFDest>12.34</vFCPUFDest><vICMSUFDest>33.33</vICMSUFDest><vICMSUFRemet>0.50</vICMSUFRemet><vFCP>0</vFCP>", Grupo(classe, "Tota_ST_InsterEstadual", nota))
        Next
    End Sub

End Class
