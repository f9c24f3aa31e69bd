' Builds the NFS-e report. The first record's QR text becomes a 270 by 200 bitmap and its national
' access key a barcode file, both next to the executable. The issuer's IBGE codes and a municipal
' crest image are looked up from its state and city. Four data sources then feed a Crystal report
' shown modally. The QR bitmap comes from a print run whose PrintPage handler saves the scaled
' image and cancels the job; if printing fails and no file exists, GeraImagemQRCode writes the
' same image directly. URL_QRCode carries the QR text to both QR routines.
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports BeltaRex.Percistencia
Imports MessagingToolkit.QRCode.Codec


Namespace Relatorio
Public Class Gera_Danfe_NFSe


    WithEvents printDoc As PrintDocument = New PrintDocument()
    Dim URL_QRCode As String = ""
    Dim QRCODImage As New PictureBox
    Dim CaminhoImagemQRCode As String = AppDomain.CurrentDomain.BaseDirectory & "QRCodeImageNFSe.bmp"
    Dim CaminhoBarCode As String = AppDomain.CurrentDomain.BaseDirectory & "BarCodeImageNFSe.bmp"
    Dim CaminhoBrasaoMunicipio As String = ""
    Public Sub Gera_Danfe_NFSe(Lista As List(Of NFSe))
        Try

            ' The QR text must be captured before QrCode is replaced by the image path two lines
            ' below, since both QR routines encode URL_QRCode.
            URL_QRCode = Lista(0).QrCode
            If File.Exists(CaminhoImagemQRCode) Then File.Delete(CaminhoImagemQRCode)
            Lista(0).QrCode = CaminhoImagemQRCode
            ImprimeQRCode()
            Lista(0).TextoCRCod = CaminhoImagemQRCode
            GeraImagemBarra(Lista(0).ChaveAcesso_Nacional)
            Lista(0).CodBarraChave = CaminhoBarCode
            Dim Report As New CryDanfe_NFSe
            Dim Tela As New ExibeRel


            Dim Lista_Emitente As New List(Of Emitente)
            Lista_Emitente.Add(Lista(0).Emitente)
            Dim TempCidade As New List(Of Cidade)
            Dim daoCidade As New BeltaRex.ADO.DAOCidades(Gl_NomeProjeto, Gl_SistemaImplementado)
            ' The lookup uses the issuer's state and city; when nothing matches, the issuer's IBGE
            ' codes stay as they were and no crest path is set.
            TempCidade = daoCidade.Pesquisa_Cidades(0, Lista_Emitente(0).Estado, Lista_Emitente(0).Cidade)
            If TempCidade.Count > 0 Then
                Lista_Emitente(0).CodEstado = TempCidade(0).IBGEEstado
                Lista_Emitente(0).IBGE_Municipio = TempCidade(0).IBGECidade
                ' The crest file is named after the municipal IBGE code, so a code of 1234567
                ' gives the base directory plus "1234567.jpg". It is used only if that file
                ' exists.
                CaminhoBrasaoMunicipio = AppDomain.CurrentDomain.BaseDirectory & Lista_Emitente(0).IBGE_Municipio & ".jpg"
                If File.Exists(CaminhoBrasaoMunicipio) Then Lista_Emitente(0).TextoCRCod = CaminhoBrasaoMunicipio
            End If
            ' Table order matters: table 0 takes the issuer, table 1 the full list, table 2 the
            ' first record's services, and table 3 its client wrapped in a one-item list.
            Report.Database.Tables(0).SetDataSource(Lista_Emitente)


            Report.Database.Tables(1).SetDataSource(Lista)


            Report.Database.Tables(2).SetDataSource(Lista(0).Lista_Servico)
            Dim Lista_Cliente As New List(Of Cliente)
            Lista_Cliente.Add(Lista(0).Lista_Cliente)
            Report.Database.Tables(3).SetDataSource(Lista_Cliente)
            Tela.Crystal.ReportSource = Report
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
            printDoc.Print()
        Catch ex As Exception
            Try
                ' The existence check keeps an image left by a print run that saved the file
                ' before failing; any older file was deleted by the entry method.
                If Not File.Exists(CaminhoImagemQRCode) Then GeraImagemQRCode()
            Catch
            End Try
        End Try

    End Sub

    Private Sub GeraImagemQRCode()
        Dim encoder As New QRCodeEncoder()
        ' The encoded QR is stretched to exactly 270 by 200 pixels with bicubic interpolation. The
        ' Using blocks dispose both bitmaps even if Save throws.
        Using qrcode As Bitmap = encoder.Encode(URL_QRCode), newImage As New Bitmap(270, 200)
            Using gr = Graphics.FromImage(newImage)
                gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                gr.DrawImage(qrcode, 0, 0, 270, 200)
            End Using
            newImage.Save(CaminhoImagemQRCode, Imaging.ImageFormat.Bmp)
        End Using
    End Sub

    Private Sub PrintImage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles printDoc.PrintPage
        Try
            Dim encoder As New MessagingToolkit.QRCode.Codec.QRCodeEncoder()
            Dim qrcode As Bitmap = encoder.Encode(URL_QRCode)
            'Aumentando o tamanho do QRCode

            Dim width = 270
            Dim height = 200

            'Creação do Bitmap que aumenta o tamnho
            Dim newImage = New Bitmap(width, height)
            Using gr = Graphics.FromImage(newImage)
                gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                gr.DrawImage(qrcode, 0, 0, width, height)
            End Using

            If File.Exists(CaminhoImagemQRCode) Then File.Delete(CaminhoImagemQRCode)
            newImage.Save(CaminhoImagemQRCode, Imaging.ImageFormat.Bmp)

            ' Draws the enlarged image at x = 100, y = 0, then cancels the job so nothing is
            ' printed. Any error is swallowed.
            Dim m_Rectangle As Rectangle = New Rectangle(100, 0, width, height) 'Sets X & Y Co-ordinates of the image along with its height and width.
            e.Graphics.DrawImage(newImage, m_Rectangle)
            e.Cancel = True
            qrcode.Dispose()
            newImage.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub GeraImagemBarra(codigo As String)
        ' The delete sits outside the Try, so a locked file throws to Gera_Danfe_NFSe, whose
        ' handler shows the message and skips the report.
        If File.Exists(CaminhoBarCode) Then File.Delete(CaminhoBarCode)
        Try
            'https://barcodelib.codeplex.com/documentation

            'Create the object
            Dim b As New C2of5i(codigo, 1, 50, codigo.Length)
            Dim img As Image = b.ToBitmap()
            img.Save(CaminhoBarCode)

        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
