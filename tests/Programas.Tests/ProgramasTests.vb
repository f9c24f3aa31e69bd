Imports System.IO
Imports Xunit

''' <summary>
''' The small programs: CaculoDigitoBoleto's check digit of a "nosso número", GerarBoletoAutomatico's boletos e-mailed, and TesteEncoding's
''' console check run beside NFe.exe.
''' </summary>
Public Class ProgramasTests

    ''' <summary>
    ''' Bradesco's digit of carteira + nosso número: modulo 11 with weights 2 to 7 from the right;
    ''' remainder 0 gives "0", remainder 1 gives "P", else 11 minus the remainder.
    ''' </summary>
    Private Shared Function DigitoBradesco(Numero As String) As String
        Dim Soma = 0
        For I = 0 To Numero.Length - 1
            Soma += CInt(Numero(Numero.Length - 1 - I).ToString) * (2 + I Mod 6)
        Next
        Dim Resto = Soma Mod 11
        Return If(Resto = 0, "0", If(Resto = 1, "P", CStr(11 - Resto)))
    End Function

    <Fact>
    Public Sub CalcularDigitoMostraODigitoBradesco()
        IniciaGuarda()
        ' One number of each kind of result: a digit, "P" and "0".
        Dim Numeros As New List(Of String) From {"123"}
        For Each Alvo In {"P", "0"}
            Dim N = 1
            While DigitoBradesco("09" & N.ToString.PadLeft(11, "0"c)) <> Alvo
                N += 1
            End While
            Numeros.Add(CStr(N))
        Next
        Using Janela As New CaculoDigitoBoleto.CalcularDigito
            Janela.Show()
            For Each Numero In Numeros
                Controle(Of TextBox)(Janela, "NossoNumero").Text = Numero
                Controle(Of Button)(Janela, "CmdCalcular").PerformClick()
                Dim Completo = Numero.PadLeft(11, "0"c)
                Assert.Equal(Completo, Controle(Of TextBox)(Janela, "NossoNumero").Text)
                Assert.Equal(DigitoBradesco("09" & Completo), Controle(Of TextBox)(Janela, "Digito").Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TesteEncodingPassaAoLadoDoNFe()
        Dim Raiz = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Dim Exe = Path.Combine(Raiz, "Nfe_Net", "bin", "Debug", "TesteEncoding.exe")
        Dim Info As New ProcessStartInfo("mono", """" & Exe & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using P = Process.Start(Info)
            Dim Saida = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            Assert.True(P.ExitCode = 0, Saida)
            Assert.Equal(3, Saida.Split({vbLf}, StringSplitOptions.None).Count(Function(L) L.TrimEnd().EndsWith(" OK")))
        End Using
    End Sub
End Class
