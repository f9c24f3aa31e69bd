Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports MessagingToolkit.QRCode.Codec

Module Barcode
    ''' <summary>
    ''' Print builds a PrintDocument whose PrintPage and BeginPrint events are handled by a Codabar
    ''' instance, then shows it in a preview dialog.
    ''' </summary>
    Public Sub Print(lcCodigo As String, Valor As Single)
        Dim documento As New PrintDocument
        Dim printPreview As New PrintPreviewDialog
        Dim codigo As New Codabar()
        ' AddHandler only attaches the handlers and does not run them, so Codigo and Valor set
        ' below are in place before any page is drawn.
        AddHandler documento.PrintPage, AddressOf codigo.PrintCode
        AddHandler documento.BeginPrint, AddressOf codigo.BeginPrint
        codigo.Codigo = lcCodigo
        codigo.Valor = Valor

        printPreview.Document = documento
        printPreview.ShowDialog()
        ' ShowDialog blocks until the preview closes, so both objects are disposed only after the
        ' user is done.
        printPreview.Dispose()
        documento.Dispose()
    End Sub

End Module
