Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' Check digits of the "nosso número" of the Bradesco and Itau slips.
''' </summary>
Public Class BoletoNossoNumeroTests

    ''' <summary>
    ''' Bradesco: modulo 11 with weights 2 to 7 over carteira and number. 19/00000000002 sums to 69,
    ''' remainder 3, digit 11 - 3 = 8; 09/00000000002 leaves remainder 1 ("P"), 09/00000000007
    ''' remainder 0 ("0").
    ''' </summary>
    <Theory>
    <InlineData("1900000000002", "8")>
    <InlineData("0900000000002", "P")>
    <InlineData("0900000000007", "0")>
    Public Sub Bradesco_digito_do_nosso_numero(nossoNumero As String, digito As String)
        Assert.Equal(digito, New BoletosBancario().GeraDigitoNossoNumero(nossoNumero, "Bradesco"))
    End Sub

    ''' <summary>
    ''' Itau: the DAC is modulo 10 of agency, account, carteira and number, and stands in the barcode
    ''' right after carteira (3) and number (8). For 0057/12345, 110/12345678 the products
    ''' (weights 2,1,... from the right, digits summed) add up to 72, so the DAC is 10 - 2 = 8.
    ''' </summary>
    <Fact>
    Public Sub Itau_dac_do_nosso_numero_no_codigo_de_barras()
        Dim Boleto As New Boleto_Net.ControlaBoleto
        Boleto.BoletodoBanco = "Itau"
        Boleto.Agencia = "0057"
        Boleto.Conta = "12345"
        Boleto.ContaDigito = "7"
        Boleto.Carteira = "110"
        Boleto.NossoNumero = "12345678"
        Boleto.Valor = 100D
        Boleto.Vencimento = New Date(2025, 3, 10)
        Boleto.So_Exportar = True
        Boleto.GeraBoleto(Boleto_Net.ControlaBoleto.Impressora.visualizar)

        Dim Barra As String = Boleto.CodigoBarra
        Assert.Equal("341", Barra.Substring(0, 3))
        Assert.Equal("110" & "12345678" & "8", Barra.Substring(19, 12))
    End Sub

End Class
