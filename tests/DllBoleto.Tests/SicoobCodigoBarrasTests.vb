Imports DllBoleto
Imports Xunit

' The slip tests open windows (the preview), and WinForms under Mono is not thread-safe: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A Sicoob slip due after 22/02/2025: its barcode keeps 44 digits, with the due-date factor
''' counted again from 1000 at that date; its general check digit is never 0.
''' </summary>
Public Class SicoobCodigoBarrasTests

    <Fact>
    Public Sub CodigoDeBarrasCom44DigitosEFatorReiniciado()
        UsaCulturaBrasileira()
        Dim cedente = Dados.Cedente(PastaTemporaria())
        cedente.Agencia = "3069"
        Dim boleto = Dados.Boleto(cedente, Pagador("98.765.432/0001-10"), "1234", 150.25D, "0-Isento", 0D)
        boleto.Vencimento = CStr(New Date(2026, 12, 15))
        Dim gerador As New BoletoSicoob

        Using New FechaJanelas()
            gerador.GeraBoleto(New List(Of PBoleto) From {boleto})
        End Using

        Dim barra = Assert.Single(gerador.Lista_de_Boleto).Barra
        Dim fator = (New Date(2026, 12, 15) - New Date(2025, 2, 22)).Days + 1000
        Assert.Equal(44, barra.Length)
        Assert.Equal("7569" & fator & Dados.Valor(150.25D, 10), barra.Remove(4, 1).Substring(0, 18))
    End Sub

    ''' <summary>
    ''' The weighted sum of this barcode leaves remainder 0, whose digit is 1 (as Itau's), in the
    ''' barcode's fifth position and in the linha digitável's field 4 that repeats it.
    ''' </summary>
    <Fact>
    Public Sub DigitoGeralDeRestoZeroE1()
        UsaCulturaBrasileira()
        Dim cedente = Dados.Cedente(PastaTemporaria())
        cedente.Agencia = "0057"
        Dim boleto = Dados.Boleto(cedente, Pagador("98.765.432/0001-10"), "123", 150.25D, "0-Isento", 0D)
        boleto.Vencimento = CStr(New Date(2027, 1, 15))
        Dim gerador As New BoletoSicoob

        Using New FechaJanelas()
            gerador.GeraBoleto(New List(Of PBoleto) From {boleto})
        End Using

        Dim gerado = Assert.Single(gerador.Lista_de_Boleto)
        Assert.Equal("75691169200000150251005701123456700001234001", gerado.Barra)
        Assert.Equal("1", gerado.LinhaDigitavel.Split(" "c)(3))
    End Sub

    ''' <summary>
    ''' An account with a first instruction and no second: the first stays in slot 1 and the third,
    ''' when there is one, takes the free slot 2.
    ''' </summary>
    <Theory>
    <InlineData(Nothing)>
    <InlineData("PROTESTAR APOS 5 DIAS")>
    Public Sub PrimeiraInstrucaoMantidaComATerceira(Terceira As String)
        UsaCulturaBrasileira()
        Dim cedente = Dados.Cedente(PastaTemporaria())
        cedente.CodInstrucao1 = "1-Valor por dia"
        cedente.Instrucao1 = "01-COBRAR JUROS"
        cedente.ValorInstrucao1 = 0.5D
        cedente.Instrucao3 = Terceira
        Dim gerador As New BoletoSicoob

        Using New FechaJanelas()
            gerador.GeraBoleto(New List(Of PBoleto) From {Dados.Boleto(cedente, Pagador("98.765.432/0001-10"), "1234", 150.25D, "1-Valor por dia", 0.5D)})
        End Using

        Dim gerado = Assert.Single(gerador.Lista_de_Boleto)
        Assert.Equal("COBRAR JUROS - Valor ao dia  R$ 0,50", gerado.Instrucao1)
        Assert.Equal(Terceira, gerado.Instrucao2)
    End Sub

End Class
