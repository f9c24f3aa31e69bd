Imports ZXing
Imports ZXing.QrCode

''' <summary>
''' Funções de apoio das telas do TEF.
''' </summary>
Friend Class Functions

    ''' <summary>
    ''' A imagem do QR Code de <paramref name="texto"/> no tamanho pedido (ZXing.Net).
    ''' </summary>
    Public Shared Function Gerar_QRCode(ByVal largura As Integer, ByVal altura As Integer, ByVal texto As String) As Image
        Dim escritor As New BarcodeWriter With {
            .Format = BarcodeFormat.QR_CODE,
            .Options = New QrCodeEncodingOptions With {.Width = largura, .Height = altura, .Margin = 1}
        }
        Return escritor.Write(texto)
    End Function

End Class
