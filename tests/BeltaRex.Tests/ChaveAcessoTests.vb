Imports System.IO
Imports Xunit
Imports BeltaRex

''' <summary>
''' The NF-e access key (UtilNFe.GeraChave): cUF, AAMM, CNPJ, model, series, number, emission
''' type and cNF, closed by the modulo-11 check digit. The UF comes from ConfiguracaoSoma.txt
''' beside the program.
''' </summary>
Public Class ChaveAcessoTests

    Private Const Cnpj As String = "12345678000195"

    Public Sub New()
        File.WriteAllText(Path.Combine(Application.StartupPath, "ConfiguracaoSoma.txt"), "FederacaoEmitente=35-SP" & vbCrLf)
    End Sub

    ' Weights 2..9 from the rightmost digit, repeating; remainders 0 and 1 give 0.
    Private Shared Function DigitoModulo11(corpo As String) As Integer
        Dim soma As Integer = 0
        Dim peso As Integer = 2
        For i As Integer = corpo.Length - 1 To 0 Step -1
            soma += CInt(corpo(i).ToString) * peso
            peso = If(peso = 9, 2, peso + 1)
        Next
        Dim resto As Integer = soma Mod 11
        Return If(resto < 2, 0, 11 - resto)
    End Function

    <Fact>
    Public Sub Chave_tem_os_campos_do_leiaute_e_o_digito_modulo_11()
        Dim cNF As String = "", DV As String = ""
        Dim chave As String = UtilNFe.GeraChave("123", 1, "2024-03-15", "55", "1", Cnpj, cNF, DV)

        Dim corpo As String = "35" & "2403" & Cnpj & "55" & "001" & "000000123" & "1" & cNF
        Assert.Equal(8, cNF.Length)
        Assert.Equal(44, chave.Length)
        Assert.Equal(corpo & DV, chave)
        Assert.Equal(DigitoModulo11(corpo), CInt(DV))
    End Sub

    <Fact>
    Public Sub Contingencia_SCAN_usa_a_serie_900()
        Dim cNF As String = "", DV As String = ""
        Dim chave As String = UtilNFe.GeraChave("7", 3, "2024-03-15", "55", "1", Cnpj, cNF, DV)

        Assert.Equal("900", chave.Substring(22, 3))
        Assert.Equal("3", chave.Substring(34, 1))
        Assert.Equal(DigitoModulo11(chave.Substring(0, 43)), CInt(DV))
    End Sub

End Class
