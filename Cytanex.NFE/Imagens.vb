Imports System.Drawing
Imports System.IO

Public Class Imagens

    ''' Retorna bytes da imagem
    Public Shared Function ImageToByteArray(ByVal img As Image) As Byte()
        ' The image is always encoded as PNG, whatever its original format.
        Using ms As New MemoryStream()
            'Salvar a imagem para o memory stream
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            'converte para byte[]
            Return ms.ToArray()
        End Using
    End Function

    Public Shared Function ImageToBase64(ByVal img As Image) As String
        Return Convert.ToBase64String(ImageToByteArray(img))
    End Function


    ''' Retorna image da array de bytes
    Public Shared Function ByteArrayToImage(ByVal data As Byte()) As Image
        ' The stream must stay open for the lifetime of the image.
        Dim ms As New MemoryStream(data)
        'converte para image
        Return Image.FromStream(ms)
    End Function

    ''' <summary>
    ''' Convert.FromBase64String throws FormatException when the text is not valid Base64.
    ''' </summary>
    Public Shared Function Base64ToImage(ByVal text As String) As Image
        Return ByteArrayToImage(Convert.FromBase64String(text))
    End Function

End Class
