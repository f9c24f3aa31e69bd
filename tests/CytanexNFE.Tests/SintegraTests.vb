Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' The SINTEGRA register 50 of an outgoing note as ProcessaSintegra builds it
''' (GeraSaidaRegistro50) and writes it (Escreve50), under the pt-BR culture the program runs on.
''' </summary>
Public Class SintegraTests

    Private Shared Function Chama(alvo As ProcessaSintegra, metodo As String, ParamArray args() As Object) As Object
        Return GetType(ProcessaSintegra).GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(alvo, args)
    End Function

    ''' <summary>
    ''' Group of CFOP 5102 worth 1000.50 at ICMS 12.5%, note discount share 25%: total
    ''' 1000.50 - 250.125 = 750.375, written with two implied decimals and the rest cut
    ''' ("0000000075037"); ICMS base 1000.50; ICMS 125.0625 ("0000000012506"); rate "1250".
    ''' Fields: 50, CNPJ(14), IE(14), date(8), UF(2), model(2), series(3), number(6), CFOP(4),
    ''' issuer(1), five values(13 each), rate(4), situation(1) = 126 characters.
    ''' </summary>
    <Fact>
    Public Sub Registro50_da_nota_de_saida()
        Dim Cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Try
            Dim Sintegra As New ProcessaSintegra
            Dim Nota As New notaFiscalParaSintegra With {
                .Cnpj = "12.345.678/0001-90", .Inscricao = "123.456.789", .Data = New Date(2024, 3, 5),
                .Estado = "SP", .Modelo = "55", .Serie = "1", .NumeroNF = "123"}
            Dim Grupo As New NotaFiscalDadosParaSintegraCFOP With {.CFOP = "5102", .Valor = 1000.5F, .Icms = 12.5F}

            Assert.True(CBool(Chama(Sintegra, "GeraSaidaRegistro50", Nota, Grupo, 0.25F)))

            Dim Memoria As New MemoryStream()
            Dim Escritor As New StreamWriter(Memoria)
            GetType(ProcessaSintegra).GetField("FileSintegra", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Sintegra, Escritor)
            Chama(Sintegra, "Escreve50")
            Escritor.Flush()
            Dim Linha As String = Encoding.UTF8.GetString(Memoria.ToArray()).TrimEnd(ChrW(13), ChrW(10))

            Assert.Equal("50" & "12345678000190" & "123456789     " & "20240305" & "SP" & "55" & "001" & "000123" &
                         "5102" & "P" & "0000000075037" & "0000000100050" & "0000000012506" & "0000000000000" &
                         "0000000000000" & "1250" & "N", Linha)
            Assert.Equal(126, Linha.Length)
        Finally
            Thread.CurrentThread.CurrentCulture = Cultura
        End Try
    End Sub

End Class
