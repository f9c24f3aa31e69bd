Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports DllBoleto
Imports Xunit
Imports ZXing

''' <summary>
''' An Itau slip: its 44-digit barcode, the Interleaved 2 of 5 image written for it, and the slips
''' handed to the report shown in ExibeRel.
''' </summary>
Public Class BoletoImagemTests

    ''' <summary>Modulo 10 (weights 2,1 from the right, products summed by digit).</summary>
    Private Shared Function Modulo10(numero As String) As Integer
        Dim soma = 0, peso = 2
        For i = numero.Length - 1 To 0 Step -1
            Dim p = (AscW(numero(i)) - 48) * peso
            soma += p \ 10 + p Mod 10
            peso = 3 - peso
        Next
        Return (10 - soma Mod 10) Mod 10
    End Function

    ''' <summary>Barcode check digit: modulo 11, weights 2 to 9 from the right; 0, 10 and 11 give 1.</summary>
    Private Shared Function DigitoGeral(numero43 As String) As Integer
        Dim soma = 0, peso = 2
        For i = numero43.Length - 1 To 0 Step -1
            soma += (AscW(numero43(i)) - 48) * peso
            peso = If(peso = 9, 2, peso + 1)
        Next
        Dim dv = 11 - soma Mod 11
        Return If(dv = 0 OrElse dv > 9, 1, dv)
    End Function

    <Fact>
    Public Sub ImagemDoCodigoDeBarrasItau()
        UsaCulturaBrasileira()
        Dim boleto = Dados.Boleto(Cedente(PastaTemporaria()), Pagador("98.765.432/0001-10"), "501", 150.5D, "0-Isento", 0D)
        Dim gerador As New BoletoItau

        Dim janelas As New FechaJanelas()
        Using janelas
            gerador.GeraBoleto(New List(Of PBoleto) From {boleto})
        End Using

        ' Bank 341, currency 9, due factor (days from 22/02/2025, starting at 1000), value, carteira,
        ' nosso numero, its DAC over agency/account/carteira/number, agency, account, account digit, 000.
        Dim fator = (New Date(2025, 5, 10) - New Date(2025, 2, 22)).Days + 1000
        Dim dac = Modulo10("0123" & "12345" & "109" & "00000501")
        Dim semDigito = "3419" & fator & Valor(150.5D, 10) & "109" & "00000501" & dac & "0123" & "12345" & "6" & "000"
        Dim esperado = semDigito.Substring(0, 4) & DigitoGeral(semDigito) & semDigito.Substring(4)

        Dim slip = Assert.Single(gerador.Lista_de_Boleto)
        Assert.Equal(esperado, slip.Barra)
        Assert.Equal("00000501-" & dac, slip.NossoNumero)
        Assert.True(File.Exists(slip.LocalImagem), slip.LocalImagem)
        Using imagem As New Bitmap(slip.LocalImagem)
            Dim leitor As New BarcodeReader()
            leitor.Options.PossibleFormats = New List(Of BarcodeFormat) From {BarcodeFormat.ITF}
            Assert.Equal(esperado, leitor.Decode(imagem)?.Text)
        End Using

        ' The preview window was handed a report holding these slips.
        Dim tela = Assert.Single(janelas.Vistas.OfType(Of ExibeRel))
        Dim relatorio = Assert.IsType(Of CryItauBoleto)(tela.Crystal.ReportSource)
        Assert.Same(gerador.Lista_de_Boleto, relatorio.Database.Tables(0).DataSource)
    End Sub

    <Fact>
    Public Sub BoletoItauSoComTerceiraInstrucaoEBeneficiarioCpf()
        UsaCulturaBrasileira()
        ' No interest code and no second instruction, only the third; the issuer's CPF kept with punctuation.
        Dim cedente = Dados.Cedente(PastaTemporaria())
        cedente.CPF_CNPJ = "123.456.789-09"
        cedente.Instrucao3 = "NÃO RECEBER APÓS O VENCIMENTO"
        Dim boleto = Dados.Boleto(cedente, Pagador("98.765.432/0001-10"), "501", 150.5D, "0-Isento", 0D)
        Dim gerador As New BoletoItau

        Using New FechaJanelas()
            gerador.GeraBoleto(New List(Of PBoleto) From {boleto})
        End Using

        Assert.NotNull(gerador.Lista_de_Boleto)
        Dim slip = Assert.Single(gerador.Lista_de_Boleto)
        Assert.Equal("NÃO RECEBER APÓS O VENCIMENTO", slip.Instrucao1)
        Assert.Equal("CPF: 123.456.789-09", slip.CPFCNPJBeneficiario)
    End Sub

End Class
