Imports System.IO
Imports DllBoleto
Imports Xunit

''' <summary>
''' The remittance files the bank receives: Itau's CNAB 400 (header, one type-1 record per slip,
''' trailer) and Sicoob's CNAB 240 (file and lot headers, segments P/Q/R per slip, trailers).
''' </summary>
Public Class RemessaTests

    ''' <summary>
    ''' Two slips for the same cedente cover both interest codes and both payer kinds: a CNPJ payer
    ''' with a daily amount and a CPF payer with a monthly rate.
    ''' </summary>
    <Fact>
    Public Sub RemessaItau400Colunas()
        UsaCulturaBrasileira()
        Dim pasta = PastaTemporaria()
        Dim cedente = Dados.Cedente(pasta)
        Dim lista As New List(Of PBoleto) From {
            Boleto(cedente, Pagador("98.765.432/0001-10"), "501", 150.5D, "1-Valor por dia", 0.5D),
            Boleto(cedente, Pagador("123.456.789-09"), "502", 1500D, "2-Taxa Mensal", 2D)}

        ' GeraRemessa writes Remessa.txt into the cedente's ArquivoRemessa folder, which
        ' PastaTemporaria has just created, so no earlier run's file can be read here.
        Call New RemessaItau().GeraRemessa(lista)

        Dim linhas = File.ReadAllLines(Path.Combine(pasta, "Remessa.txt"))
        ' The file holds a header, one detail per slip and a trailer, which gives 1 + 2 + 1 = 4
        ' records, each exactly 400 columns wide.
        Assert.Equal(4, linhas.Length)
        Assert.All(linhas, Sub(l) Assert.Equal(400, l.Length))
        ' The header numbers itself 000001 in its last six columns, and its date is the day of the
        ' run, so the expected text builds that date the same way.
        Assert.Equal("01REMESSA01COBRANCA       " & "0123" & "00" & "12345" & "6" & Space(8) & Texto("Padaria São João Ltda", 30) &
                     "341" & "BANCO ITAU SA  " & Date.Now.ToString("ddMMyy") & Space(294) & "000001", linhas(0))
        ' The trailer's sequence, 000004, equals the number of records.
        Assert.Equal("9" & Space(393) & "000004", linhas(3))

        ' Daily interest: the amount as given; monthly rate: value x rate / 100 / 30 (1500 x 2% = 1,00 a day).
        Dim moras = {0.5D, 1D}
        ' Each entry is the inscription type followed by 14 digits without punctuation: the CNPJ
        ' gives 02 and its own digits, and the 11-digit CPF gives 01, zero-padded on the left to
        ' 00012345678909.
        Dim inscricoes = {"02" & "98765432000110", "01" & "00012345678909"}
        For i = 0 To 1
            Dim d = linhas(i + 1)
            Assert.Equal("1", Campo(d, 1, 1))
            ' The cedente's CNPJ digits come first, then agency 0123, two zeros, account 12345 and
            ' account digit 6, all as set in Dados.Cedente.
            Assert.Equal("12345678000195" & "0123" & "00" & "12345" & "6", Campo(d, 4, 29))
            ' This is IdContasReceber 77 from Dados.Boleto, left-aligned and blank-padded to 25
            ' columns.
            Assert.Equal("77".PadRight(25), Campo(d, 38, 62))
            ' Nosso numero 501 and 502, zero-padded to eight digits.
            Assert.Equal(CStr(501 + i).PadLeft(8, "0"c), Campo(d, 63, 70))
            Assert.Equal("109", Campo(d, 84, 86))
            ' The due date 10/05/2025 and the document date 10/04/2025 appear as ddMMyy, and
            ' 150,50 becomes 0000000015050 through Valor with 13 digits.
            Assert.Equal("I" & "01" & "1234/1    " & "100525" & Valor(CDec(lista(i).ValorDocumento), 13) & "341" & "00000" & "01" & "N" & "100425",
                         Campo(d, 108, 156))
            ' The slip's interest amount in 13 digits with two implied decimals, followed by the
            ' due date again.
            Assert.Equal("44" & "03" & Valor(moras(i), 13) & "100525", Campo(d, 157, 179))
            Assert.Equal(inscricoes(i) & Texto("José da Silva", 30), Campo(d, 219, 264))
            Assert.Equal(Texto("Rua das Flores, 10", 40) & Texto("Centro", 12) & "01310100" & Texto("São Paulo", 15) & "SP",
                         Campo(d, 275, 351))
            Assert.Equal("100525", Campo(d, 386, 391))
            ' Details are numbered right after the header, so they carry 000002 and 000003.
            Assert.Equal(CStr(i + 2).PadLeft(6, "0"c), Campo(d, 395, 400))
        Next
    End Sub

    <Fact>
    Public Sub RemessaSicoob240ColunasComSegmentosPQR()
        UsaCulturaBrasileira()
        Dim pasta = PastaTemporaria()
        Dim cedente = Dados.Cedente(pasta)
        ' Sicoob's agency and account replace Itau's, which shows the padded widths: 3069 becomes
        ' 03069, and account 123456 takes twelve digits plus digit 7.
        cedente.Agencia = "3069" : cedente.Conta = "123456" : cedente.DigitoConta = "7"
        Dim boleto = Dados.Boleto(cedente, Pagador("98.765.432/0001-10"), "501", 150.5D, "2-Taxa Mensal", 2D)
        ' Especie 02 comes back at columns 107-108, and NumeroDoc 1234 is blank-padded to 15 from
        ' column 63.
        boleto.Especie = "02" : boleto.NumeroDoc = "1234"

        Call New RemessaSicoob().GeraRemessa(New List(Of PBoleto) From {boleto})

        Dim linhas = File.ReadAllLines(Path.Combine(pasta, "Remessa.txt"))
        ' One slip gives a file header, a lot header, P, Q and R, a lot trailer and a file
        ' trailer: seven records.
        Assert.Equal(7, linhas.Length)
        Assert.All(linhas, Sub(l) Assert.Equal(240, l.Length))
        Assert.All(linhas, Sub(l) Assert.Equal("756", Campo(l, 1, 3)))
        ' Column 8 holds each record's type, in file order.
        Assert.Equal({"0", "1", "3", "3", "3", "5", "9"}, linhas.Select(Function(l) Campo(l, 8, 8)).ToArray())

        Dim header = linhas(0)
        Assert.Equal("2" & "12345678000195", Campo(header, 18, 32))
        Assert.Equal("03069", Campo(header, 53, 57))
        Assert.Equal("000000123456" & "7", Campo(header, 59, 71))
        Assert.Equal(Texto("Padaria São João Ltda", 30) & Texto("SICOOB", 30), Campo(header, 73, 132))
        Assert.Equal("1" & Date.Now.ToString("ddMMyyyy"), Campo(header, 143, 151))

        ' Segment records: lot 0001, sequence within the lot, segment letter.
        Dim p = linhas(2), q = linhas(3), r = linhas(4)
        Assert.Equal("0001" & "3" & "00001" & "P", Campo(p, 4, 14))
        Assert.Equal("0001" & "3" & "00002" & "Q", Campo(q, 4, 14))
        Assert.Equal("0001" & "3" & "00003" & "R", Campo(r, 4, 14))

        Assert.Equal("03069", Campo(p, 18, 22))
        Assert.Equal("000000123456" & "7", Campo(p, 24, 36))
        Assert.Equal("0000000501" & "01" & "01" & "4" & Space(5), Campo(p, 38, 57))
        ' Sicoob writes the due date as ddMMyyyy, not Itau's ddMMyy, and writes 150,50 in 15
        ' digits.
        Assert.Equal(Texto("1234", 15) & "10052025" & Valor(150.5D, 15), Campo(p, 63, 100))
        Assert.Equal("02" & "N", Campo(p, 107, 109))
        ' Monthly rate from the day after the due date.
        Assert.Equal("2" & "11052025" & Valor(2D, 15), Campo(p, 118, 141))

        ' The payer's 14 CNPJ digits are zero-padded to 15 (098765432000110), then name, address,
        ' district and city are cut or padded to 40, 40, 15 and 15.
        Assert.Equal("2" & "098765432000110" & Texto("José da Silva", 40) & Texto("Rua das Flores, 10", 40) &
                     Texto("Centro", 15) & "01310100" & Texto("São Paulo", 15) & "SP", Campo(q, 18, 153))

        ' Lot trailer: records in the lot (lot header, P, Q, R, trailer) and the total value.
        Assert.Equal("000005", Campo(linhas(5), 18, 23))
        ' The lot total is 150,50 in 17 digits: 00000000000015050.
        Assert.Equal(Valor(150.5D, 17), Campo(linhas(5), 30, 46))
        ' File trailer: one lot, seven records.
        Assert.Equal("9999" & "9", Campo(linhas(6), 4, 8))
        Assert.Equal("000001" & "000007", Campo(linhas(6), 18, 29))
    End Sub

    ''' <summary>
    ''' Each row runs one bank: True,False builds ClassBoleto for Itau, and False,True builds it for
    ''' Sicoob.
    ''' </summary>
    <Theory>
    <InlineData(True, False)>
    <InlineData(False, True)>
    Public Sub RemessaEmPastaInexistenteFalhaParaQuemChama(itau As Boolean, sicoob As Boolean)
        UsaCulturaBrasileira()
        Dim pasta = PastaTemporaria()
        Dim cedente = Dados.Cedente(pasta)
        Dim boleto = Dados.Boleto(cedente, Pagador("98.765.432/0001-10"), "501", 150.5D, "2-Taxa Mensal", 2D)
        If sicoob Then
            ' The Sicoob case gets the same agency, account and slip fields as the Sicoob layout
            ' test.
            cedente.Agencia = "3069" : cedente.Conta = "123456" : cedente.DigitoConta = "7"
            boleto.Especie = "02" : boleto.NumeroDoc = "1234"
        End If
        Dim lista As New List(Of PBoleto) From {boleto}

        ' The same slip goes through when its folder exists, so only the write can fail below.
        Assert.True(New ClassBoleto(itau, sicoob, False, False).Gera_Boleto_Remessa(True, False, lista))
        Assert.True(File.Exists(Path.Combine(pasta, "Remessa.txt")))

        ' The boleto holds this same cedente object, so repointing its folder redirects the next
        ' write.
        cedente.ArquivoRemessa = Path.Combine(pasta, "NaoExiste")
        ' Writing into the missing folder fails, and the caller gets False back; an exception
        ' escaping here would fail the test instead.
        Assert.False(New ClassBoleto(itau, sicoob, False, False).Gera_Boleto_Remessa(True, False, lista))
    End Sub

End Class
