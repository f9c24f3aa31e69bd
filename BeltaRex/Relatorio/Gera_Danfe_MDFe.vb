' Builds the MDF-e DANFE report. The first record's QR text and access key become bitmap files
' next to the executable, and their paths are written back into that record. The list and its
' related data then feed a Crystal report shown in a modal viewer. The QR bitmap comes from a
' print run whose PrintPage handler saves the image and cancels the job, with direct encoding as
' the fallback. URL_QRCode carries the QR text from the entry method to both QR routines.
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports BeltaRex.Percistencia
Imports MessagingToolkit.QRCode.Codec


Namespace Relatorio
Public Class Gera_Danfe_MDFe


    WithEvents printDoc As PrintDocument = New PrintDocument()
    Dim URL_QRCode As String = ""
    Dim QRCODImage As New PictureBox
    Dim CaminhoImagemQRCode As String = AppDomain.CurrentDomain.BaseDirectory & "QRCodeImageMDFE.bmp"
    Dim CaminhoBarCode As String = AppDomain.CurrentDomain.BaseDirectory & "BarCodeImageMDFE.bmp"

    Sub Gera_Danfe_MDfe(Lista As List(Of NotaFiscal_MDFe))
        Try
            ' Only Lista(0) is read or changed; an empty list throws here and the error text is
            ' shown in the message box.
            URL_QRCode = Lista(0).TextoCRCod
            If File.Exists(CaminhoImagemQRCode) Then File.Delete(CaminhoImagemQRCode)
            Lista(0).TextoCRCod = CaminhoImagemQRCode
            ImprimeQRCode()
            Lista(0).TextoCRCod = CaminhoImagemQRCode
            GeraImagemBarra(Lista(0).ChaveAcesso)
            Lista(0).CodBarraChave = CaminhoBarCode
            Dim Report As New CryDanfe_MDFe
            Dim Tela As New ExibeRel



            ' Table order matters: table 0 takes the whole list, table 1 the first record's
            ' referenced NF-e list, and table 2 that record's issuer wrapped in a one-item list.
            Report.Database.Tables(0).SetDataSource(Lista)
            Report.Database.Tables(1).SetDataSource(Lista(0).Lista_NFe_Referenciadas)

            Dim Lista_Emitente As New List(Of Emitente)
            Lista_Emitente.Add(Lista(0).Emitente)
            Report.Database.Tables(2).SetDataSource(Lista_Emitente)

            Tela.Crystal.ReportSource = Report
            ' ShowDialog blocks until the viewer closes, so the report is disposed only after it
            ' is no longer displayed.
            Tela.ShowDialog()
            Tela.Dispose()
            Report.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
    Private Sub ImprimeQRCode()
        Try
            printDoc.PrinterSettings.PrinterName = Nothing
            ' Print raises PrintPage, which PrintImage handles. If Print throws, the QR text is
            ' encoded straight to the file, and any second failure is swallowed.
            printDoc.Print()
        Catch ex As Exception
            Try
                Dim qr As Bitmap = New QRCodeEncoder().Encode(URL_QRCode)
                qr.Save(CaminhoImagemQRCode, Imaging.ImageFormat.Bmp)
                qr.Dispose()
            Catch ex2 As Exception
            End Try

        End Try

    End Sub
    Private Sub PrintImage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles printDoc.PrintPage
        Try
            Dim encoder As New MessagingToolkit.QRCode.Codec.QRCodeEncoder()
            Dim qrcode As Bitmap = encoder.Encode(URL_QRCode)
            QRCODImage = New PictureBox
            QRCODImage.Height = 120
            QRCODImage.Width = 120
            QRCODImage.Image = qrcode

            If File.Exists(CaminhoImagemQRCode) Then File.Delete(CaminhoImagemQRCode)
            QRCODImage.Image.Save(CaminhoImagemQRCode, Imaging.ImageFormat.Bmp)

            ' Cancelling stops the job before anything reaches the printer; the bitmap file has
            ' already been saved above.
            e.Cancel = True

            ' Draws the 120 by 120 image with its left edge at x = 100 and top at y = 0.
            Dim m_Rectangle As Rectangle = New Rectangle(100, 0, QRCODImage.Width, QRCODImage.Height) 'Sets X & Y Co-ordinates of the image along with its height and width.
            e.Graphics.DrawImage(QRCODImage.Image, m_Rectangle)
            QRCODImage.Image = Nothing
            qrcode.Dispose()
            QRCODImage.Dispose()

        Catch ex As Exception

        End Try
    End Sub
    Public Sub GeraImagemBarra(codigo As String)
        Try
            If File.Exists(CaminhoBarCode) Then File.Delete(CaminhoBarCode)
            'https://barcodelib.codeplex.com/documentation

            'Create the object
            Dim b As New C2of5i(codigo, 1, 50, codigo.Length)
            ' Any failure here is swallowed, and because the old file was deleted first, no
            ' barcode file exists at CaminhoBarCode in that case.
            Dim img As Image = b.ToBitmap()
            img.Save(CaminhoBarCode)

        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
