' Records error reports in a daily text log per client and system inside an Erros folder beside
' the executable, and later mails all pending logs as attachments. ErroOcorrido fills the shared
' fields and then calls GravaLog, which builds the file name and the entry from those fields, so
' they must be set before it runs. EnviaEmail sends every .EDI log in one SMTP message and renames
' them to .ENV only after a successful send, so the next call skips them. Failures are caught
' inside the class and are not passed to the caller.
Imports System.Windows.Forms
Imports System.IO
Public Class ControleErro
    Private _Cliente As String = ""
    Private _DescricaoErro As String = ""
    Private _EmailDestino As String = "erros@suporte.example"
    Private _EmailEnviar As String = "envio@suporte.example"
    Private _Maquina As String = ""
    Private _Modulo As String = ""
    Private _Operacao As String = ""
    Private _Porta As String = "587"
    Private _Senha As String = ""
    Private _ServidorSMPT As String = "mail.suporte.example"
    Private _Sistema As String = ""
    Private _Sql As String = ""
    Private _UsuarioWindows As String = ""

    ''' <summary>
    ''' When no .EDI log exists, this returns before reading the password or connecting. Otherwise
    ''' one message carries every pending log, and the subject and body hold only the client name.
    ''' </summary>
    Public Sub EnviaEmail()
        Try
            Dim fileAnexo As New List(Of String)
            Dim EnvioEmailOk As Boolean = False
            fileAnexo = RecuperarArquivo()
            If fileAnexo.Count = 0 Then
                Return
            End If
            ' The SMTP password is the [EmailErro] Senha setting of the program's ini, read only when a
            ' message is sent.
            _Senha = New ProcessaArquivosIni().Leini(Utilitarios.NomeArquivoIni, "EmailErro", "Senha", True)
            Dim credenciais As New System.Net.NetworkCredential(_EmailEnviar, _Senha)
            Dim mensagemMail As New System.Net.Mail.MailMessage()
            mensagemMail.From = New System.Net.Mail.MailAddress(_EmailEnviar)
            mensagemMail.[To].Add(New System.Net.Mail.MailAddress(_EmailDestino))
            mensagemMail.Subject = _Cliente
            mensagemMail.Body = "Erro " & _Cliente
            mensagemMail.IsBodyHtml = False
            mensagemMail.Priority = System.Net.Mail.MailPriority.Normal
            For nArq As Integer = 0 To fileAnexo.Count - 1
                mensagemMail.Attachments.Add(New System.Net.Mail.Attachment(fileAnexo(nArq)))
            Next

            Dim servidorSMTP As New System.Net.Mail.SmtpClient(_ServidorSMPT, CInt(_Porta))
            servidorSMTP.UseDefaultCredentials = False
            servidorSMTP.Credentials = credenciais
            ' A failed send leaves EnvioEmailOk False, so the logs keep their .EDI extension and
            ' are sent again on the next call.
            Try
                servidorSMTP.Send(mensagemMail)
                EnvioEmailOk = True
            Catch ex As Exception
            Finally
                ' Disposing the message also disposes its attachments, which releases the open log
                ' files before RenomearArquivo copies and deletes them.
                servidorSMTP.Dispose()
                mensagemMail.Dispose()
            End Try
            If EnvioEmailOk Then
                RenomearArquivo()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' RecuperaNomeCliente must run before GravaLog because the log file name starts with the
    ''' client name. If EMPRESA.txt is missing, the name from an earlier call is used, or an empty
    ''' string on the first call. Retorno is never changed, so the result is always False.
    ''' </summary>
    Public Function ErroOcorrido(Sistema As String, Modulo As String, DescricaoErro As String, Optional Sql As String = "", Optional Operacao As String = "") As Boolean
        Dim Retorno As Boolean = False
        _Sistema = Sistema
        _Modulo = Modulo
        _DescricaoErro = DescricaoErro
        _Sql = Sql
        _Operacao = Operacao

        RecuperaNomeMaquina()
        RecuperaNomeUsuarioWindows()
        RecuperaNomeCliente()
        GravaLog()

        Return Retorno
    End Function

    ''' <summary>
    ''' Appends one entry by reading the whole existing file, if there is one, and rewriting it with
    ''' the new text added at the end. Each field line ends with a carriage return alone, and a row
    ''' of 150 equals signs closes the entry.
    ''' </summary>
    Private Sub GravaLog()
        Try
            Dim NomeArquivo As String = RecuperaNomeArquvo()
            If Not System.IO.Directory.Exists(Application.StartupPath & "\Erros") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\Erros")
            End If
            ' The file name is used as the search pattern, so this only tests whether today's log
            ' already exists.
            Dim allfiles As String() = Directory.GetFiles(Application.StartupPath & "\Erros", NomeArquivo)
            Dim ArquivoExiste As Boolean = False
            For Each row In allfiles
                ArquivoExiste = True
                Exit For
            Next
            Dim TextoErro As String
            TextoErro = "DATA-HORA = " & Format(Date.Now, "dd-MM-yyyy HH:mm:ss") & Chr(13)
            TextoErro &= "MAQUINA = " & _Maquina & Chr(13)
            TextoErro &= "USUARIO WINDOWS = " & _UsuarioWindows & Chr(13)
            TextoErro &= "MODULO = " & _Modulo & Chr(13)
            TextoErro &= "OPERACAO = " & _Operacao & Chr(13)
            TextoErro &= "SQL = " & _Sql & Chr(13)
            TextoErro &= "DESCRICAO = " & _DescricaoErro & Chr(13)
            TextoErro &= StrDup(150, "=") & Chr(13)
            Dim Arquivo As String = Application.StartupPath & "\Erros\" & NomeArquivo
            Dim ConteudoArquivo As String = ""
            If ArquivoExiste Then
                Using fs As New FileStream(Arquivo, FileMode.Open)
                    Using leitor As New StreamReader(fs)
                        ConteudoArquivo = leitor.ReadToEnd
                        leitor.Close()
                    End Using
                End Using
            End If
            ConteudoArquivo = ConteudoArquivo + TextoErro
            Using writer As New StreamWriter(Arquivo)
                writer.Write(ConteudoArquivo)
                writer.Flush()
                writer.Close()
            End Using
        Catch ex As Exception

        End Try

    End Sub

    Private Function RecuperaNomeArquvo() As String
        Dim Retorno As String = ""
        Try
            ' The system name is followed directly by the day, month and four-digit year. Client
            ' LOJA and system PDV give LOJA-PDV, then eight digits, then .EDI. With no client
            ' name, the file name begins with a hyphen.
            Retorno = _Cliente & "-" & _Sistema & Format(Date.Today, "ddMMyyyy") & ".EDI"
        Catch ex As Exception

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Only the first line of EMPRESA.txt is read. For an empty file, Peek returns -1 at once and
    ''' _Cliente keeps its previous value.
    ''' </summary>
    Private Sub RecuperaNomeCliente()
        Try
            Dim Arquivo As String = Application.StartupPath & "\EMPRESA.txt"
            If System.IO.File.Exists(Arquivo) Then
                Using reader As StreamReader = New StreamReader(Arquivo)
                    Do While reader.Peek() <> -1
                        _Cliente = reader.ReadLine()
                        Exit Do
                    Loop
                    reader.Close()
                End Using
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RecuperaNomeMaquina()
        Try
            _Maquina = System.Environment.MachineName
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RecuperaNomeUsuarioWindows()
        Try
            _UsuarioWindows = System.Environment.UserName
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the full paths of all .EDI logs for any client, system or day. The list is empty
    ''' when the folder is missing or cannot be read.
    ''' </summary>
    Private Function RecuperarArquivo() As List(Of String)
        Dim Retorno As New List(Of String)
        Try
            If System.IO.Directory.Exists(Application.StartupPath & "\Erros") Then
                Dim allfiles As String() = Directory.GetFiles(Application.StartupPath & "\Erros", "*.EDI")
                For Each row In allfiles
                    Retorno.Add(row)
                Next
            End If
        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Renames each file by copying it to the .ENV name, overwriting any file already there, and
    ''' then deleting the original. The first failure ends the loop and returns False, and
    ''' EnviaEmail does not read the result.
    ''' </summary>
    Private Function RenomearArquivo() As Boolean
        Dim Retorno As Boolean = True
        Try
            If System.IO.Directory.Exists(Application.StartupPath & "\Erros") Then
                Dim allfiles As String() = Directory.GetFiles(Application.StartupPath & "\Erros", "*.EDI")
                For Each row In allfiles
                    Dim Arquivo As String = row
                    Dim NovoArquivo As String() = Split(Arquivo, "\")
                    Dim Arq As String = NovoArquivo(NovoArquivo.Length - 1)
                    Arq = Arq.Replace("EDI", "ENV")
                    File.Copy(Arquivo, Application.StartupPath & "\Erros\" & Arq, True)
                    File.Delete(Arquivo)
                Next
            End If
        Catch ex As Exception
            Retorno = False
        End Try
        Return Retorno
    End Function

End Class
