' Windows form that emails an XML file, an optional PDF and a list of boleto PDFs to the addresses
' typed into its fields. On load it reads the SMTP port and message body from stored settings. It
' also fills the boleto list from a month folder, filtered by the invoice number field.
' CmdEnviaEmail_Click calls EnviaEmail, which checks the form and loads the email settings. It
' then hands off to Enviar_Email_Gmail when the server is smtp.gmail.com, or otherwise builds and
' sends a System.Net.Mail message itself. Two flags keep Load from refilling the list and keep the
' send button from sending twice.
Imports System.Net.Mail
Imports System.IO
Public Class FRMEnviarEmail

    ''' <summary>
    ''' Set to True only after a successful send in CmdEnviaEmail_Click, after which further clicks
    ''' do nothing; Load resets it to False.
    ''' </summary>
    Private E_Mail_Enviado As Boolean = False
    ''' <summary>
    ''' Becomes True at the end of the first Load, so any later Load skips rereading settings and
    ''' appending the same boleto paths again.
    ''' </summary>
    Private Selecionando_Boleto As Boolean = False

    ''' <summary>
    ''' Lets the user pick the XML attachment, starting in the "Autorizados" folder under the
    ''' configured storage location.
    ''' </summary>
    Private Sub CmdBuscaArquivo_Click(sender As Object, e As EventArgs) Handles CmdBuscaArquivo.Click
        Try
            Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()

            Dim Diretorio As String = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento

            ' Adds a trailing backslash only when missing, so "D:\Notas" and "D:\Notas\" both lead
            ' to "D:\Notas\Autorizados\".
            If Microsoft.VisualBasic.Right(Diretorio, 1) <> "\" Then
                Diretorio = Diretorio & "\"
            End If
            Diretorio = Diretorio & "Autorizados\"
            AbrirArquivo.InitialDirectory = Diretorio
            AbrirArquivo.Title = "Buscar o Arquivo XML"
            AbrirArquivo.Filter = "Arquivos XML | *.xml"

            If AbrirArquivo.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

            Dim Arquivos As String = AbrirArquivo.FileName

            If Arquivos.Length > 0 Then
                If Arquivos <> "*.xml" Then
                    Arquivo.Text = Arquivos
                End If
            End If
        Catch ex As Exception
            ' Clearing the field on error makes EnviaEmail refuse to send until a file is picked
            ' again.
            MsgBox("Ocorreu o seguinte erro Buscando o Arquivo:" & Chr(13) & ex.ToString, MsgBoxStyle.Information, "Aviso")
            Arquivo.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the message is sent, or whatever Enviar_Email_Gmail returns for a Gmail
    ''' server. Any exception is shown in a message box and gives False.
    ''' </summary>
    Function EnviaEmail() As Boolean
        Dim Conectou As Boolean = True
        Dim message As System.Net.Mail.MailMessage = Nothing
        Dim mailClient As SmtpClient = Nothing
        Try

            ' Exit Function leaves the function's own return value unset, so these checks return
            ' False and the caller reports an error. Finally still runs with both objects still
            ' Nothing.
            If Para.Text.Length = 0 Then
                MsgBox("Informe o email do destinatario.", MsgBoxStyle.Information, "Aviso")
                Para.Focus()
                Exit Function
            End If
            If Arquivo.Text.Length = 0 Then
                MsgBox("O Arquivo XML não foi selecionado.", MsgBoxStyle.Information, "Aviso")
                Arquivo.Focus()
                Exit Function
            End If
            Dim DAOConfiguracoes As New BeltaRex.DAOConfiguracoes
            Dim ConfiguracoesEmail As New BeltaRex.configuracoesEmail
            ConfiguracoesEmail = BeltaRex.DAOConfiguracoes.BuscaConfiguracoesEmail
            ' The error thrown here is caught below, so missing settings show a message and return
            ' False instead of crashing the form.
            If ConfiguracoesEmail Is Nothing OrElse ConfiguracoesEmail.ServidorSMPT Is Nothing Then Throw New Exception("Os dados para emissão do email não esta configurado, configure antes de enviar os emails.")
            ' The case-insensitive match sends Gmail through the other method, which takes its
            ' port from the settings instead of the Porta field.
            If ConfiguracoesEmail.ServidorSMPT.ToLower = "smtp.gmail.com" Then
                Return Enviar_Email_Gmail()
            End If
            Dim myCredential As New Net.NetworkCredential(ConfiguracoesEmail.UsuarioEmail, ConfiguracoesEmail.SenhaEmail)

            message = New System.Net.Mail.MailMessage

            message.From = New MailAddress(ConfiguracoesEmail.EmailEnvio)

            ' Each non-empty piece becomes a MailAddress. Empty pieces, such as one after a
            ' trailing ";", are dropped.
            Dim Enviar() As String = Para.Text.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

            For i As Integer = 0 To Enviar.Length - 1
                ' MailAddress throws on a malformed piece. The catch below then fails the whole
                ' send, so no partial delivery happens.
                message.To.Add(New MailAddress(Enviar(i)))
            Next

            ' Accounting and finance addresses are added as plain To recipients here, whereas the
            ' Gmail path puts them in Cc and Bcc.
            If EmailContabilidade.Text.Trim.Length > 0 Then

                Dim EnviarContabilidade() As String = EmailContabilidade.Text.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

                For i As Integer = 0 To EnviarContabilidade.Length - 1
                    message.To.Add(New MailAddress(EnviarContabilidade(i)))
                Next
            End If

            If EmailFinanceiro.Text.Trim.Length > 0 Then

                Dim EnviarFinanceiro() As String = EmailFinanceiro.Text.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

                For i As Integer = 0 To EnviarFinanceiro.Length - 1
                    message.To.Add(New MailAddress(EnviarFinanceiro(i)))
                Next
            End If


            message.Subject = Assunto.Text
            ' CR and LF are each replaced, so a Windows line break "a" CR LF "b" becomes
            ' "a<br><br>b", a blank line in the HTML body.
            message.Body = Corpo.Text.Replace(Chr(13), "<br>").Replace(Chr(10), "<br>")

            message.IsBodyHtml = True
            message.Priority = MailPriority.Normal

            ' The default is written back into the text box, so later sends see it too.
            ' Non-numeric text makes CInt throw, which is caught as a failed send.
            If Porta.Text.Length = 0 Then : Porta.Text = "587" : End If

            mailClient = New SmtpClient(ConfiguracoesEmail.ServidorSMPT, CInt(Porta.Text))
            mailClient.UseDefaultCredentials = False
            mailClient.Credentials = myCredential
            ' EnableSsl is only touched when the setting is True; otherwise the client keeps its
            ' default of no SSL.
            If ConfiguracoesEmail.SSl = True Then
                mailClient.EnableSsl = ConfiguracoesEmail.SSl
            End If

            ' The XML and PDF are skipped when their paths don't exist, but boleto paths below are
            ' added unchecked. A missing boleto makes Attachment throw and fails the send.
            If System.IO.File.Exists(Arquivo.Text) Then
                message.Attachments.Add(New Attachment(Arquivo.Text))
            End If

            If System.IO.File.Exists(ArquivoPDF.Text) Then
                message.Attachments.Add(New Attachment(ArquivoPDF.Text))
            End If

            For i As Integer = 0 To Boletos.Items.Count - 1
                message.Attachments.Add(New Attachment(CStr(Boletos.Items(i))))
            Next

            mailClient.Send(message)

        Catch ex As Exception
            Conectou = False
            MsgBox(ex.ToString)

        Finally
            ' Disposing the message also disposes its attachments, releasing the open files. This
            ' runs on success, failure and early exit alike.
            If message IsNot Nothing Then message.Dispose()
            If mailClient IsNot Nothing Then mailClient.Dispose()
        End Try
        Return Conectou

    End Function
    ''' <summary>
    ''' Sends the same content through EASendMail, joining recipients into semicolon-separated
    ''' strings. It relies on EnviaEmail having already checked the settings and the recipient
    ''' field. Returns True only after SendMail returns.
    ''' </summary>
    Public Function Enviar_Email_Gmail() As Boolean
        Dim Conectou As Boolean = False
        Try

            Dim DAOConfiguracoes As New BeltaRex.DAOConfiguracoes
            Dim ConfiguracoesEmail As New BeltaRex.configuracoesEmail
            ConfiguracoesEmail = BeltaRex.DAOConfiguracoes.BuscaConfiguracoesEmail

            Dim message As New EASendMail.SmtpMail("TryIt")

            message.From = ConfiguracoesEmail.EmailEnvio

            Dim Enviar() As String = Para.Text.Split(";")

            For i As Integer = 0 To Enviar.Length - 1
                message.To &= Enviar(i) & ";"
            Next

            If EmailContabilidade.Text.Trim.Length > 0 Then

                ' Accounting addresses go to Cc here and finance addresses to Bcc.
                Dim EnviarFinanceiro() As String = EmailContabilidade.Text.Split(";")

                For i As Integer = 0 To EnviarFinanceiro.Length - 1
                    message.Cc &= EnviarFinanceiro(i) & ";"
                Next
            End If

            If EmailFinanceiro.Text.Trim.Length > 0 Then

                Dim EnviarFinanceiro() As String = EmailFinanceiro.Text.Split(";")

                For i As Integer = 0 To EnviarFinanceiro.Length - 1
                    message.Bcc &= EnviarFinanceiro(i) & ";"
                Next
            End If


            message.Subject = Assunto.Text
            message.HtmlBody = Corpo.Text.Replace(Chr(13), "<br>").Replace(Chr(10), "<br>")

            If System.IO.File.Exists(Arquivo.Text) Then
                message.AddAttachment(Arquivo.Text)
            End If

            If System.IO.File.Exists(ArquivoPDF.Text) Then
                message.AddAttachment(ArquivoPDF.Text)
            End If

            For i As Integer = 0 To Boletos.Items.Count - 1
                message.AddAttachment(CStr(Boletos.Items(i)))
            Next

            Dim oServer As New EASendMail.SmtpServer(ConfiguracoesEmail.ServidorSMPT)
            ' User and password for ESMTP authentication
            oServer.User = ConfiguracoesEmail.UsuarioEmail
            oServer.Password = ConfiguracoesEmail.SenhaEmail
            ' The port comes from stored settings, not the Porta field; non-numeric text throws
            ' and is caught as a failure.
            oServer.Port = CInt(ConfiguracoesEmail.PortaSMTP)
            ' ConnectSSLAuto lets the library pick the SSL mode for the connection instead of
            ' forcing one.
            oServer.ConnectType = EASendMail.SmtpConnectType.ConnectSSLAuto

            Dim oSmtp As New EASendMail.SmtpClient
            oSmtp.SendMail(oServer, message)

            Conectou = True

        Catch ex As Exception
            Conectou = False
            MsgBox(ex.ToString)

        End Try
        Return Conectou
    End Function
    ''' <summary>
    ''' Sends only the boleto attachments to the finance addresses, using the Porta field for the
    ''' port. It returns False without sending when that field is empty or the list has no boletos.
    ''' The body is sent as typed, without line-break conversion.
    ''' </summary>
    Function EnviaEmailBoleto() As Boolean
        Dim Conectou As Boolean = True
        Dim message As System.Net.Mail.MailMessage = Nothing
        Dim mailClient As SmtpClient = Nothing
        Try

            If EmailFinanceiro.Text.Length = 0 Then
                Exit Function
            End If
            If Boletos.Items.Count = 0 Then
                Exit Function
            End If

            Dim DAOConfiguracoes As New BeltaRex.DAOConfiguracoes
            Dim ConfiguracoesEmail As New BeltaRex.configuracoesEmail
            ConfiguracoesEmail = BeltaRex.DAOConfiguracoes.BuscaConfiguracoesEmail
            Dim myCredential As New Net.NetworkCredential(ConfiguracoesEmail.UsuarioEmail, ConfiguracoesEmail.SenhaEmail)

            message = New System.Net.Mail.MailMessage

            message.From = New MailAddress(ConfiguracoesEmail.EmailEnvio)

            Dim Enviar() As String = EmailFinanceiro.Text.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

            For i As Integer = 0 To Enviar.Length - 1
                message.To.Add(New MailAddress(Enviar(i)))
            Next


            message.Subject = Assunto.Text
            message.Body = Corpo.Text

            message.IsBodyHtml = True
            message.Priority = MailPriority.Normal

            If Porta.Text.Length = 0 Then : Porta.Text = "587" : End If

            mailClient = New SmtpClient(ConfiguracoesEmail.ServidorSMPT, CInt(Porta.Text))
            mailClient.UseDefaultCredentials = False
            mailClient.Credentials = myCredential
            If ConfiguracoesEmail.SSl = True Then
                mailClient.EnableSsl = ConfiguracoesEmail.SSl
            End If

            For i As Integer = 0 To Boletos.Items.Count - 1
                message.Attachments.Add(New Attachment(CStr(Boletos.Items(i))))
            Next

            mailClient.Send(message)

        Catch ex As Exception
            Conectou = False
            MsgBox(ex.ToString)

        Finally
            If message IsNot Nothing Then message.Dispose()
            If mailClient IsNot Nothing Then mailClient.Dispose()
        End Try
        Return Conectou

    End Function

    Private Sub FRMEnviarEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Applies the screen layout before any control values are set below.
        LeiauteTela.Aplicar(Me, LeiauteEnviarEmail.Mapa)
        Dim DAOConfiguracoes As New BeltaRex.DAOConfiguracoes
        If Not Selecionando_Boleto Then
            Dim ConfiguracoesEmail As New BeltaRex.configuracoesEmail
            ConfiguracoesEmail = BeltaRex.DAOConfiguracoes.BuscaConfiguracoesEmail
            ' PortaSMTP fills the Porta field that EnviaEmail later reads and defaults to 587 when
            ' empty.
            Porta.Text = ConfiguracoesEmail.PortaSMTP
            PreencheCorpo()
            E_Mail_Enviado = False

            ' The comparison is upper-cased, so any casing of the configured system name keeps the
            ' boleto controls visible.
            If BeltaRex.UtilNFe.Gl_SistemaImplementado.ToUpper <> "SELVINIX" Then
                Label9.Visible = False
                EmailFinanceiro.Visible = False
                CmdBoleto.Visible = False
                Boletos.Visible = False
                Label8.Visible = False
            End If
            'Rotina pra preencher os Boletos

            Dim ListaBoletos As List(Of FileInfo) = recuperaBoletos()

            ' Only full path strings go into the list, which is the form both send methods convert
            ' back with CStr for attachments.
            For Each ITEM In ListaBoletos
                Dim Caminho As String = ITEM.FullName
                Me.Boletos.Items.Add(Caminho)
            Next
            Selecionando_Boleto = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the boleto folder from the first two segments of the configured send path, adds the
    ''' current month and year, and returns its PDFs. Returns an empty list when the folder is
    ''' missing.
    ''' </summary>
    Function recuperaBoletos() As List(Of FileInfo)
        Call BeltaRex.UtilNFe.LeXMLConfiguracao()
        Dim ArquivoXML() As String = BeltaRex.Variaveis.ConfiguracaoNFE.Caminhoenviar.Split("\")
        ' For "C:\Dados\Enviar", this gives "C:\Dados\Boleto\" plus a month-and-four-digit-year
        ' folder with no separator. A send path with fewer than two segments throws here.
        Dim Diretorio As String = ArquivoXML(0) & "\" & ArquivoXML(1) & "\Boleto\"
        Diretorio = Diretorio & Format(Date.Now, "MMyyyy")

        Dim filtro As String = "*.PDF"

        Dim arquivos As List(Of FileInfo) = New List(Of FileInfo)


        If Directory.Exists(Diretorio) Then


            ' The filter works out to "*.PDF". Only files whose full path contains the invoice
            ' number, ignoring case, are kept; an empty number field keeps all of them.
            arquivos = (From item In Directory.GetFiles(Diretorio, "*" + If(filtro.StartsWith("*"), filtro.Substring(1), filtro), SearchOption.TopDirectoryOnly) Where item.ToLower.Contains(N_Nfe.Text.ToLower)).Select(Function(item) New FileInfo(item)).ToList
        Else
            Return arquivos
        End If
        Return arquivos

    End Function
    Sub PreencheCorpo()

        Corpo.Text = BeltaRex.UtilNFe.LeCorpoEmail
    End Sub

    ''' <summary>
    ''' Once a send succeeds, the flag and the disabled button both block a second send from this
    ''' form.
    ''' </summary>
    Private Sub CmdEnviaEmail_Click(sender As Object, e As EventArgs) Handles CmdEnviaEmail.Click
        If Not E_Mail_Enviado Then
            If EnviaEmail() = True Then
                E_Mail_Enviado = True
                CmdEnviaEmail.Enabled = False
                MsgBox("Email enviado com sucesso.", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("Erro enviando email", MsgBoxStyle.Information, "Aviso")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the optional PDF attachment, starting from a fixed folder.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()

            Dim Diretorio As String = "c:\UNIFE\PDF"

            AbrirArquivo.InitialDirectory = Diretorio
            AbrirArquivo.Title = "Buscar o Arquivo PDF"
            AbrirArquivo.Filter = "Arquivos PDF | *.PDF"

            If AbrirArquivo.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

            Dim Arquivos As String = AbrirArquivo.FileName

            If Arquivos.Length > 0 Then
                If Arquivos <> "*.pdf" Then
                    ArquivoPDF.Text = Arquivos
                End If
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Buscando o Arquivo:" & Chr(13) & ex.ToString, MsgBoxStyle.Information, "Aviso")
            ArquivoPDF.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Appends each chosen PDF to the boleto list, so the same file can be added twice. No initial
    ''' directory is set, so the shared dialog keeps whatever folder the other choosers last set.
    ''' </summary>
    Private Sub CmdBoleto_Click(sender As Object, e As EventArgs) Handles CmdBoleto.Click
        Try
            Call BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
            AbrirArquivo.Title = "Buscar o Arquivo PDF do Boleto"
            AbrirArquivo.Filter = "Arquivos PDF | *.PDF"

            If AbrirArquivo.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

            Dim Arquivos As String = AbrirArquivo.FileName

            If Arquivos.Length > 0 Then
                If Arquivos <> "*.pdf" Then
                    Me.Boletos.Items.Add(Arquivos)
                End If
            End If
        Catch ex As Exception
            MsgBox("Ocorreu o seguinte erro Buscando o Arquivo:" & Chr(13) & ex.ToString, MsgBoxStyle.Information, "Aviso")
        End Try
    End Sub
End Class
