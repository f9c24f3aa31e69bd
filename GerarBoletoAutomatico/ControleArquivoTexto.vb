''' <summary>
''' The small text file beside the program that keeps the chosen boleto folder (LocalBoletos.txt).
''' </summary>
Public Class ControleArquivoTexto
    Public Shared Function ArquivoExiste(Caminho As String) As Boolean
        Return IO.File.Exists(Caminho)
    End Function

    Public Shared Function PastaExiste(Caminho As String) As Boolean
        Return IO.Directory.Exists(Caminho)
    End Function

    Public Shared Function LerArquivoTexto(Caminho As String) As String
        Return IO.File.ReadAllText(Caminho)
    End Function

    Public Shared Sub EscreverArquivoTexto(Caminho As String, Texto As String)
        IO.File.WriteAllText(Caminho, Texto)
    End Sub
End Class
