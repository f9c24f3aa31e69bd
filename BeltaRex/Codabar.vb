Imports System.Drawing.Printing

''' <summary>
''' Prints Codigo as a Codabar bar code (start and stop character A) with Valor written under it,
''' one page per print (Barcode.Print hooks BeginPrint and PrintCode to the document).
''' </summary>
Public Class Codabar
    Private Shared ReadOnly Caracteres As String = "0123456789-$:/.+ABCD"
    ' Seven elements per character, bar and space alternating; 1 = wide.
    Private Shared ReadOnly Padroes As String() = {"0000011", "0000110", "0001001", "1100000", "0010010", "1000010", "0100001", "0100100", "0110000", "1001000",
                                                  "0001100", "0011000", "1000101", "1010001", "1010100", "0010101", "0011010", "0101001", "0001011", "0001110"}
    Private Const Estreita As Single = 1.5F
    Private Const Larga As Single = 4.0F
    Private Const Altura As Single = 50.0F

    Public Property Codigo As String
    Public Property Valor As Single

    Public Sub BeginPrint(sender As Object, e As PrintEventArgs)
        If Codigo Is Nothing Then Codigo = ""
    End Sub

    Public Sub PrintCode(sender As Object, e As PrintPageEventArgs)
        Dim Texto As String = "A" & Codigo.ToUpper & "A"
        Dim x As Single = e.MarginBounds.Left
        Dim y As Single = e.MarginBounds.Top
        For Each c As Char In Texto
            Dim Posicao As Integer = Caracteres.IndexOf(c)
            If Posicao < 0 Then Continue For
            Dim Padrao As String = Padroes(Posicao)
            For i As Integer = 0 To Padrao.Length - 1
                Dim w As Single = If(Padrao(i) = "1"c, Larga, Estreita)
                If i Mod 2 = 0 Then e.Graphics.FillRectangle(Brushes.Black, x, y, w, Altura)
                x += w
            Next
            x += Estreita
        Next
        Using Fonte As New Font("Arial", 10)
            e.Graphics.DrawString(Codigo & "   " & Format(Valor, "#,##0.00"), Fonte, Brushes.Black, e.MarginBounds.Left, y + Altura + 5)
        End Using
        e.HasMorePages = False
    End Sub
End Class
