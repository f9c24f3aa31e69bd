''' <summary>
''' Interleaved 2 of 5 bar code of a digit string, drawn as a bitmap (the bar code images of the
''' DAMDFE/DANFSe). Bars and spaces are Largura pixels wide when narrow and three times that when
''' wide; a string shorter than Digitos, or of odd length, gets leading zeros.
''' </summary>
Public Class C2of5i
    Private Shared ReadOnly Padroes As String() = {"nnwwn", "wnnnw", "nwnnw", "wwnnn", "nnwnw", "wnwnn", "nwwnn", "nnnww", "wnnwn", "nwnwn"}
    Private ReadOnly _Codigo As String
    Private ReadOnly _Largura As Integer
    Private ReadOnly _Altura As Integer

    Public Sub New(Codigo As String, Largura As Integer, Altura As Integer, Digitos As Integer)
        _Codigo = Codigo.PadLeft(Math.Max(Digitos, Codigo.Length), "0"c)
        If _Codigo.Length Mod 2 = 1 Then _Codigo = "0" & _Codigo
        _Largura = Largura
        _Altura = Altura
    End Sub

    ''' <summary>
    ''' Start (narrow bar, space, bar, space), the digit pairs (first digit in the bars, second in
    ''' the spaces), stop (wide bar, narrow space, narrow bar).
    ''' </summary>
    Public Function ToBitmap() As Bitmap
        Dim Elementos As New Text.StringBuilder("nnnn")
        For i As Integer = 0 To _Codigo.Length - 1 Step 2
            Dim Barras As String = Padroes(CInt(_Codigo.Substring(i, 1)))
            Dim Espacos As String = Padroes(CInt(_Codigo.Substring(i + 1, 1)))
            For j As Integer = 0 To 4
                Elementos.Append(Barras(j)).Append(Espacos(j))
            Next
        Next
        Elementos.Append("wnn")
        Dim Largura As Integer = 0
        For Each e As Char In Elementos.ToString
            Largura += If(e = "w"c, 3 * _Largura, _Largura)
        Next
        Dim Imagem As New Bitmap(Largura, _Altura)
        Using g As Graphics = Graphics.FromImage(Imagem)
            g.Clear(Color.White)
            Dim x As Integer = 0
            For i As Integer = 0 To Elementos.Length - 1
                Dim w As Integer = If(Elementos(i) = "w"c, 3 * _Largura, _Largura)
                If i Mod 2 = 0 Then g.FillRectangle(Brushes.Black, x, 0, w, _Altura)
                x += w
            Next
        End Using
        Return Imagem
    End Function
End Class
