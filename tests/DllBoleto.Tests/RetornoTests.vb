Imports System.IO
Imports DllBoleto
Imports Xunit

''' <summary>
''' A bank return file (CNAB 400: header "0", one record "1" per slip, trailer "9") read back into
''' DadosRetorno by both banks' classes.
''' </summary>
Public Class RetornoTests

    ''' <summary>
    ''' Builds a 400-column record with tipo in column 1 and blanks after it, then writes each
    ''' (column, text) pair from campos over it from that 1-based column; 395 with "000001" fills
    ''' columns 395 to 400. Campos must come in pairs, and text running past column 400 makes CopyTo
    ''' throw.
    ''' </summary>
    Private Shared Function Registro(tipo As String, ParamArray campos() As Object) As String
        Dim linha = (tipo & Space(399)).ToCharArray()
        For i = 0 To campos.Length - 1 Step 2
            Dim coluna = CInt(campos(i)), texto = CStr(campos(i + 1))
            texto.CopyTo(0, linha, coluna - 1, texto.Length)
        Next
        Return New String(linha)
    End Function

    Private Shared Function ArquivoRetorno(pasta As String) As String
        Dim caminho = Path.Combine(pasta, "RETORNO.RET")
        ' Amounts have two implied decimals: 0000000015050 at 153 and 254 is 150,50, 0000000000180
        ' at 176 is 1,80 and 0000000000050 at 267 is 0,50, the values ConfereRegistro expects.
        Dim linhas = {
            Registro("0", 2, "2RETORNO01COBRANCA", 95, "150525", 114, "160525", 395, "000001"),
            Registro("1", 38, "77", 63, "00000501", 109, "06", 111, "150525", 117, "1234/1", 147, "100525",
                     153, "0000000015050", 176, "0000000000180", 215, "0000000000000", 228, "0000000000000",
                     241, "0000000000000", 254, "0000000015050", 267, "0000000000050", 280, "0000000000000",
                     296, "160525", 325, "JOSE DA SILVA", 395, "000002"),
            Registro("9", 395, "000003")}
        ' Every line ends with CR LF, the last one included, and the path is returned for the
        ' reader.
        File.WriteAllText(caminho, String.Join(vbCrLf, linhas) & vbCrLf)
        Return caminho
    End Function

    ''' <summary>
    ''' Checks what both banks must read from the one detail: ddMMyy dates become dd/MM/yy, the due
    ''' date 100525 becomes 10/05/2025 under pt-BR, and occurrence 06 gets its description.
    ''' </summary>
    Private Shared Sub ConfereRegistro(lidos As List(Of DadosRetorno))
        Dim r = Assert.Single(lidos)
        Assert.Equal("06", r.CodOcorrencia)
        Assert.Equal("LIQUIDAÇÃO NORMAL", r.DecricaoOcorrencia)
        Assert.Equal("15/05/25", r.DataOcorrencia)
        Assert.Equal("16/05/25", r.DataCredito)
        Assert.Equal("1234/1", r.Documento)
        Assert.Equal("77", r.IDConta)
        Assert.Equal("00000501", r.NossoNumero)
        Assert.Equal(New Date(2025, 5, 10), r.Vencimento)
        Assert.Equal(150.5, r.Valor)
        Assert.Equal(1.8, r.TarifaCobranca)
        Assert.Equal(0.5, r.ValorJurosMora)
        Assert.Equal(150.5, r.ValorPrincipal)
        Assert.Equal("JOSE DA SILVA", r.NomeCliente)
    End Sub

    <Fact>
    Public Sub RetornoItau()
        UsaCulturaBrasileira()
        ' The return file is named straight through _NomeArquivo, and geracao and credito come
        ' back filled from header columns 95 and 114.
        Dim itau As New RemessaItau With {._NomeArquivo = ArquivoRetorno(PastaTemporaria())}
        Dim geracao = "", credito = ""

        ' Any window the reading opens is closed so that ProcessaRetorno returns.
        Using New FechaJanelas()
            ConfereRegistro(itau.ProcessaRetorno(geracao, credito))
        End Using
        Assert.Equal("15/05/25", geracao)
        Assert.Equal("16/05/25", credito)
    End Sub

    <Fact>
    Public Sub RetornoSicoob()
        ' RemessaSicoob reads the return file named in ArquivoRemessa of the slip it last worked on.
        UsaCulturaBrasileira()
        Dim pasta = PastaTemporaria()
        Dim boleto = Dados.Boleto(Cedente(pasta), Pagador("98.765.432/0001-10"), "501", 150.5D, "0-Isento", 0D)
        Dim sicoob As New RemessaSicoob
        sicoob.GeraRemessa(New List(Of PBoleto) From {boleto})
        boleto.Lista_Emitente.ArquivoRemessa = ArquivoRetorno(pasta)
        Dim geracao = "", credito = ""

        Using New FechaJanelas()
            ConfereRegistro(sicoob.ProcessaRetorno(geracao, credito))
        End Using
        Assert.Equal("15/05/25", geracao)
    End Sub

End Class
