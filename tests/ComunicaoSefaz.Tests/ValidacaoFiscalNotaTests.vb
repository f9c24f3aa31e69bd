Imports BeltaRex
Imports ComunicaoSefaz
Imports Xunit

''' <summary>
''' ValidacaoFiscalNota's findings for an interstate note from SP to a contributor in MG: a clean
''' item gets none, a wrong one gets one error per broken rule.
''' </summary>
Public Class ValidacaoFiscalNotaTests

    ''' <summary>
    ''' Stub lookup: only NCM 84713012 exists, any NCM's validity ends one year from today so it is
    ''' always in the future, and no NCM has CEST codes.
    ''' </summary>
    Private Class NcmTabela
        Implements IConsultaNcmCest
        Public Function ExisteNcm(ncm As String) As Boolean Implements IConsultaNcmCest.ExisteNcm
            Return ncm = "84713012"
        End Function
        Public Function VigenciaFimNcm(ncm As String) As Date? Implements IConsultaNcmCest.VigenciaFimNcm
            Return Date.Today.AddYears(1)
        End Function
        Public Function CestsDoNcm(ncm As String) As List(Of String) Implements IConsultaNcmCest.CestsDoNcm
            Return New List(Of String)
        End Function
    End Class

    ''' <summary>
    ''' Every item has value and ICMS base 100 at rate 12, so the consistent ICMS value is 100 × 12%
    ''' = 12. Passing any other valorIcms makes the value disagree with base times rate.
    ''' </summary>
    Private Shared Function Item(numero As Short, cfop As String, ncm As String, valorIcms As Decimal) As NotaFiscalDados
        Return New NotaFiscalDados With {
            .Item = numero, .NomeProduto = "ITEM " & numero, .CFOP = cfop, .CST = "00", .ClassificacaoFiscal = ncm,
            .ValorTotal = 100D, .BaseIcms = 100D, .Icms = 12D, .ValorIcms = valorIcms,
            .CstPis = "07", .CstCofins = "07"}
    End Function

    <Fact>
    Public Sub ItemErradoGanhaUmErroPorRegra()
        ' Recipient data are complete: contributor with state registration, CNPJ, full address and
        ' IBGE code. Only the items can then produce errors.
        Dim dados As New DadosValidacaoFiscal With {
            .UfEmitente = "SP", .UfDestinatario = "MG", .DestinoOperacao = 2, .CrtEmitente = 3,
            .TipoContribuinte = "1 - Contribuinte ICMS", .InscricaoEstadual = "0620000000000",
            .CnpjDestinatario = "11.222.333/0001-81", .EnderecoDestinatario = "RUA A", .NumeroDestinatario = "10",
            .BairroDestinatario = "CENTRO", .CidadeDestinatario = "BELO HORIZONTE", .CepDestinatario = "30110000",
            .CodigoIbgeMunicipioDestinatario = "3106200"}
        dados.Itens.Add(Item(1, "6102", "84713012", 12D))
        ' Item 2 breaks three rules at once. Its CFOP 5102 is flagged where item 1's 6102 is not,
        ' its NCM 99999999 is missing from NcmTabela, and its ICMS value 20 is not 100 × 12% = 12.
        dados.Itens.Add(Item(2, "5102", "99999999", 20D))

        Dim achados = ValidacaoFiscalNota.Validar(dados, New NcmTabela())

        ' Item 1 must have no error at all. Item 2's error fields are sorted so the comparison
        ' ignores order, and a second error on the same field would also fail the equality.
        Assert.DoesNotContain(achados, Function(a) a.EhErro AndAlso a.Item <> 2)
        Dim campos = achados.Where(Function(a) a.EhErro AndAlso a.Item = 2).Select(Function(a) a.Campo).OrderBy(Function(c) c).ToList()
        Assert.Equal(New List(Of String) From {"CFOP", "NCM", "Valor do ICMS"}, campos)
    End Sub

    <Fact>
    Public Sub AliquotaInterestadualComPontoNaCulturaBrasileira()
        ' Non-contributor individual (CPF, FisicoDestinatario) with DifalPorDentro off, so the
        ' item's DIFAL values are what the validator checks.
        Dim dados As New DadosValidacaoFiscal With {
            .UfEmitente = "SP", .UfDestinatario = "MG", .DestinoOperacao = 2, .CrtEmitente = 3,
            .TipoContribuinte = "9 - Não Contribuinte", .DifalPorDentro = False,
            .CpfDestinatario = "123.456.789-09", .FisicoDestinatario = True, .EnderecoDestinatario = "RUA A",
            .NumeroDestinatario = "10", .BairroDestinatario = "CENTRO", .CidadeDestinatario = "BELO HORIZONTE",
            .CepDestinatario = "30110000", .CodigoIbgeMunicipioDestinatario = "3106200"}
        Dim venda = Item(1, "6108", "84713012", 12D)
        ' 100.00 x (18 - 12) = 6.00, with the interstate rate written with a dot.
        venda.pICMSInter = "12.00"
        venda.AliquotaInternaDestino = 18D
        venda.VIcmsDestino = 6D
        dados.Itens.Add(venda)

        ' The thread culture is saved and restored in Finally so later tests on this thread do not
        ' run under pt-BR.
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' pt-BR uses a comma as decimal separator, so the dotted "12.00" tests that the
            ' interstate rate is read the same under this culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
            Dim achados = ValidacaoFiscalNota.Validar(dados, New NcmTabela())

            ' No DIFAL error means the expected 6.00 from 18 - 12 matched the item's VIcmsDestino.
            Assert.DoesNotContain(achados, Function(a) a.EhErro AndAlso a.Campo.StartsWith("DIFAL"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

End Class
