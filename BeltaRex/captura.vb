''' <summary>
''' Screen shot attached to the error window (TratamentoErro.GeraImagem).
''' </summary>
Public Class captura
    Public Shared Function capturaTela() As Image
        Dim area As Rectangle = Screen.PrimaryScreen.Bounds
        Dim imagem As New Bitmap(area.Width, area.Height)
        Using g As Graphics = Graphics.FromImage(imagem)
            g.CopyFromScreen(area.Location, Point.Empty, area.Size)
        End Using
        Return imagem
    End Function
End Class
