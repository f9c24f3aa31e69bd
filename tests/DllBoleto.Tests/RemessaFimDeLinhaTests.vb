Imports System.IO
Imports System.Text
Imports DllBoleto
Imports Xunit

''' <summary>
''' The remittance files end every record with CR LF, as the banks' 400- and 240-column layouts
''' take them, on any system.
''' </summary>
Public Class RemessaFimDeLinhaTests

    <Theory>
    <InlineData(GetType(RemessaItau), 400)>
    <InlineData(GetType(RemessaSicoob), 240)>
    Public Sub LinhasTerminamEmCrLf(Banco As Type, Colunas As Integer)
        UsaCulturaBrasileira()
        Dim pasta = PastaTemporaria()
        Dim cedente = Dados.Cedente(pasta)
        cedente.Agencia = "3069"
        Dim Gerador As Object = Activator.CreateInstance(Banco)
        Gerador.GeraRemessa(New List(Of PBoleto) From {Boleto(cedente, Pagador("98.765.432/0001-10"), "501", 150.5D, "0-Isento", 0D)})

        Dim Texto = File.ReadAllText(Path.Combine(pasta, "Remessa.txt"), Encoding.ASCII)
        Assert.EndsWith(vbCrLf, Texto)
        Dim Registros = Texto.Substring(0, Texto.Length - 2).Split({vbCrLf}, StringSplitOptions.None)
        Assert.All(Registros, Sub(R) Assert.Equal(Colunas, R.Length))
    End Sub

End Class
