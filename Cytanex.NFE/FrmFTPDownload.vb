Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' Downloads an update file, named by the Versao text, from an FTP server into PastaDestino or the
''' application folder, and shows progress before the form closes itself. The Activated handler
''' starts AtualizaSistema once, guarded by LcCarregado, so the form is on screen before the
''' transfer begins on the UI thread. AtualizaSistema first sends a SIZE request to learn the total
''' byte count. It then retrieves the file in 2 KB blocks and updates ProgressBar1 and
''' LabelPercentual from the bytes received against that total. Any error is shown in a message box
''' and the form closes.
''' </summary>
Public Class FrmFTPDownload

    ''' <summary>
    ''' Set on the first activation so that later activations, such as after a message box or a
    ''' focus change, don't start a second download.
    ''' </summary>
    Private LcCarregado As Boolean = False
    ''' <summary>
    ''' Empty or whitespace means the application's startup folder is used instead.
    ''' </summary>
    Public Property PastaDestino As String = ""

    Private Sub FrmFTPDownload_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Width = 470
            Me.Height = 173
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Esta função é resposável por identificar na url da atualização as versões disponíveis
    ''' para download.
    ''' </summary>
    ''' <remarks>Realiza download de atualização. Formato url: /Atualizacao/2.1.-2018</remarks>
    ''' <date>04/01/2018</date>
    Public Sub AtualizaSistema()
        Try

            Dim LcFTPOrigem As String = ""
            ' The remote path is the update folder plus the version text, and the same text is
            ' used as the local file name.
            LcFTPOrigem = "/Atualizacao/" & Versao.Text


            Dim LcFTPDestino As String = ""

            Application.DoEvents()
            '------------------------PASTA DE DESTINO --------------------------
            If String.IsNullOrWhiteSpace(PastaDestino) Then
                LcFTPDestino = Application.StartupPath
            Else
                LcFTPDestino = PastaDestino
            End If


            '-------------Deletar arquivo caso exista---------------------
            If IO.File.Exists(LcFTPDestino & "\" & Versao.Text) Then
                Application.DoEvents()
                IO.File.Delete(LcFTPDestino & "\" & Versao.Text)
            End If


            Dim localFile As String = LcFTPDestino & "\" & Versao.Text
            Dim URLFTP As String = "ftp://ftp.atualizacao.example:21" & LcFTPOrigem
            Dim LcTamanhoDownload As Long = 0


            Dim requisicao As FtpWebRequest
            Dim respostaResquest As FtpWebResponse
            'usuario e senha do FTP vem do ini do sistema, secao [AtualizacaoFTP]
            Dim Ini As New AcessoDados.ProcessaArquivosIni
            Dim Credencial As New NetworkCredential(Ini.Leini(AcessoDados.Utilitarios.NomeArquivoIni, "AtualizacaoFTP", "Usuario", True),
                                                   Ini.Leini(AcessoDados.Utilitarios.NomeArquivoIni, "AtualizacaoFTP", "Senha", True))

            requisicao = CType(WebRequest.Create(URLFTP), FtpWebRequest)
            Application.DoEvents()
            requisicao.Credentials = Credencial
            requisicao.KeepAlive = False
            requisicao.UseBinary = True 'usando imagem
            ' A separate SIZE request gives the total length used as the divisor for the
            ' percentage, and its response is closed before the RETR request is made.
            requisicao.Method = "SIZE"  'obtendo tamanho
            respostaResquest = CType(requisicao.GetResponse, FtpWebResponse)
            LcTamanhoDownload = respostaResquest.ContentLength
            respostaResquest.Close()

            Dim requisicao2 As FtpWebRequest
            requisicao2 = CType(WebRequest.Create(URLFTP), FtpWebRequest)
            Application.DoEvents()
            requisicao2.Credentials = Credencial
            requisicao2.KeepAlive = False
            requisicao2.UseBinary = True 'usando imagem
            requisicao2.Method = "RETR" 'obtendo o arquivo
            Application.DoEvents()
            Application.DoEvents()


            Dim bufferSize As Integer = 2048
            Dim buffer() As Byte
            Dim contBytes As Long

            contBytes = 0


            Using resposta As FtpWebResponse = CType(requisicao2.GetResponse, FtpWebResponse)
                Using leitor As Stream = resposta.GetResponseStream
                    Application.DoEvents()
                    Using fileStream As New FileStream(localFile, FileMode.Create)
                        ReDim buffer(bufferSize - 1)

                        Dim tamanho As Long = 0


                        ' Read returns 0 at end of stream, so the last pass writes nothing but
                        ' still refreshes the bar. For example, with a 5,000-byte file, after the
                        ' first 2,048 bytes the bar shows Math.Round(204800 / 5000) = 41 %.
                        Do
                            ' The DoEvents calls keep the form repainting and responsive, because
                            ' the whole transfer blocks the UI thread.
                            Application.DoEvents()
                            tamanho = leitor.Read(buffer, 0, buffer.Length)
                            Application.DoEvents()
                            fileStream.Write(buffer, 0, CInt(tamanho))
                            contBytes += tamanho
                            ProgressBar1.Value = CInt(Math.Round((contBytes * 100) / LcTamanhoDownload))
                            LabelPercentual.Text = ProgressBar1.Value & " %"
                            Application.DoEvents()
                        Loop While tamanho <> 0
                        Application.DoEvents()
                        leitor.Close()

                        fileStream.Flush()
                        fileStream.Close()
                    End Using
                    Application.DoEvents()

                    leitor.Close()
                End Using
                Application.DoEvents()
                resposta.Close()
            End Using


            ' The pause leaves the final percentage visible briefly before the form closes.
            Thread.Sleep(2000)
            Me.Close()
        Catch ex As Exception

            MsgBox(ex.ToString)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Runs on Activated rather than Load, so the form is displayed before the blocking download
    ''' starts.
    ''' </summary>
    Private Sub FrmFTPDownload_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        Try

            If LcCarregado = True Then Exit Sub
            LcCarregado = True
            AtualizaSistema()

        Catch ex As Exception

        End Try
    End Sub
End Class
