Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports MessagingToolkit.QRCode.Codec

Module Barcode
    Public Sub Print(lcCodigo As String, Valor As Single)
        Dim pcinves As New PrintDocument
        Dim printPreview As New PrintPreviewDialog
        Dim codigo As New Codabar()
        AddHandler pcinves.PrintPage, AddressOf codigo.PrintCode
        AddHandler pcinves.BeginPrint, AddressOf codigo.BeginPrint
        codigo.Codigo = lcCodigo
        codigo.Valor = Valor

        printPreview.Document = pcinves
        printPreview.ShowDialog()
    End Sub

End Module
