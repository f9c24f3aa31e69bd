Imports DecisaoControleErros.ErroComum

''' <summary>
''' Collects error details, captures the screen, numbers the occurrence and records it as a text
''' log, a bitmap and an e-mail; callers get the shared instance from IniciaControleErro, fill the
''' public properties, then call ProcessaErro.
''' </summary>
Public Class TratamentoErro

#Region "Variaveis Privadas"
    ''' <summary>
    ''' Shared instance handed out by IniciaControleErro; together with iniciado it decides whether
    ''' a new one is built.
    ''' </summary>
    Public Shared instancia As TratamentoErro
    Public Shared iniciado As Boolean
    Private _NumeroErro As Long
    Private _DescricaoErro As String
    Private _LinhaErro As Integer
    Private _Metodo As String
    ''' <summary>
    ''' Sequence number kept in NumeroImagem.ini, set by GeraNumeroImagem and used in the .txt and
    ''' .Bmp file names.
    ''' </summary>
    Private _NumeroImagem As Long
    ''' <summary>
    ''' Created lazily by FormErro; its Erro control holds the captured screenshot between
    ''' GeraImagem and GravaImagem.
    ''' </summary>
    Private _FormErro As ImagemErro
    'Aqui começa a fato da brincadeira
    Private _DadosEmail As DadosEmail 'aidi do email onde chega o erro

    ''' <summary>
    ''' Starts as the current directory and becomes the full path of Configemai.ini in
    ''' IniciaControleErro.
    ''' </summary>
    Private LcCaminho As String
    ''' <summary>
    ''' Path of the last text log, set by GravaLogTXT even when writing it failed.
    ''' </summary>
    Private _Arquivo_Erro As String

#End Region

#Region "Propriedades Privadas"
    Private ReadOnly Property FormErro As ImagemErro
        Get
            If _FormErro Is Nothing Then
                _FormErro = New ImagemErro
            End If
            Return _FormErro
        End Get
    End Property
#End Region
#Region "Propriedades Publicas"
    Public Property NumeroErro As Long
        Get
            Return _NumeroErro
        End Get
        Set(value As Long)
            _NumeroErro = value
        End Set
    End Property

    Public Property Arquivo_Erro As String
        Get
            Return _Arquivo_Erro

        End Get
        Set(value As String)
            _Arquivo_Erro = value
        End Set
    End Property

    Public Property DescricaoErro As String
        Get
            Return _DescricaoErro
        End Get
        Set(value As String)
            _DescricaoErro = value
        End Set
    End Property

    Public Property LinhaErro As Integer
        Get
            Return _LinhaErro
        End Get
        Set(value As Integer)
            _LinhaErro = value
        End Set
    End Property
    Public Property Metodo As String
        Get
            Return _Metodo
        End Get
        Set(value As String)
            _Metodo = value
        End Set
    End Property
    ''' <summary>
    ''' Untyped, so it is Object: reads return the boxed Long, and the setter converts with CType,
    ''' throwing InvalidCastException for values that cannot become a Long.
    ''' </summary>
    Public Property NumeroImagem
        Get
            Return _NumeroImagem
        End Get
        Set(value)
            _NumeroImagem = CType(value, Long)
        End Set
    End Property

#End Region

#Region "Metodos Comuns "

    ''' <summary>
    ''' Private, so instances come only from IniciaControleErro; it uses the process current
    ''' directory, which can differ from the executable folder.
    ''' </summary>
    Private Sub New()
        LcCaminho = Environment.CurrentDirectory
    End Sub

    Public Shared Function IniciaControleErro() As TratamentoErro

        ' Reuses the existing instance once an earlier call has created one.
        If iniciado AndAlso (Not instancia Is Nothing) Then Return instancia

        Try
            instancia = New TratamentoErro
            ' Settings load first because GravaCOnfiguracaoLocal writes the _DadosEmail values
            ' filled here.
            instancia.BuscaConfiguracoes()
            'Pegar as configurações do local em que estiver

            If Right(instancia.LcCaminho, 1) <> "\" Then
                instancia.LcCaminho &= "\"
            End If
            ' The file name is appended after the trailing backslash check, so C:\App becomes
            ' C:\App\Configemai.ini.
            instancia.LcCaminho &= "Configemai.ini"
            instancia.GravaCOnfiguracaoLocal()
        Catch ex As Exception
            ' Only if construction itself failed is one more plain attempt made; a failure in a
            ' later step keeps the instance already built.
            If instancia Is Nothing Then
                Try
                    instancia = New TratamentoErro

                Catch
                End Try
            End If

        End Try
        ' iniciado follows whether an instance exists, so a call that ended with Nothing lets the
        ' next call try again.
        iniciado = Not instancia Is Nothing
        Return instancia
    End Function

    ''' <summary>
    ''' Overwrites LcCaminho with nine settings, one per line, in a fixed order; SenhaEmail and
    ''' Porta are not written, and any IO error is swallowed.
    ''' </summary>
    Private Sub GravaCOnfiguracaoLocal()
        Try
            Dim arq As IO.StreamWriter = IO.File.CreateText(LcCaminho)

            arq.WriteLine(_DadosEmail.EmailEnvio)
            arq.WriteLine(_DadosEmail.HoraProgramada)
            arq.WriteLine(_DadosEmail.LocalImagemLocal)
            arq.WriteLine(_DadosEmail.LocalIMagemServidor)
            arq.WriteLine(_DadosEmail.LocalTxTLocal)
            arq.WriteLine(_DadosEmail.LocalTXTServidor)
            arq.WriteLine(_DadosEmail.MaquinaAuto)
            arq.WriteLine(_DadosEmail.ServidorSMPT)
            arq.WriteLine(_DadosEmail.UsuarioEmail)


            arq.Close()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Order matters: the screenshot must exist before GravaImagem saves it, and the number must be
    ''' generated before the log and image names use it; the outer catch discards anything the steps
    ''' let escape.
    ''' </summary>
    Public Sub ProcessaErro()

        'aqui começa a brincadeira 
        Try
            GeraImagem()
            GeraNumeroImagem()
            GravaLogTXT()
            GravaImagem()
            EnviaEmail()
        Catch ex As Exception
            'para nada
        End Try
    End Sub

    ''' <summary>
    ''' Mail and storage settings copied from the database configuration by BuscaConfiguracoes,
    ''' where the path members get a trailing backslash.
    ''' </summary>
    Friend Structure DadosEmail
        Friend LocalTXTServidor As String 'onde grava o txt no servidor
        Friend LocalTxTLocal As String 'onde grava o TXT Local
        Friend LocalIMagemServidor As String 'onde grava a imagem no servidor
        Friend LocalImagemLocal As String 'Ondde grava a imagem localmente

        Friend EmailEnvio As String
        Friend ServidorSMPT As String
        Friend UsuarioEmail As String
        Friend MaquinaAuto As String
        Friend HoraProgramada As String
        Friend SenhaEmail As String
        Friend Porta As String

    End Structure

#End Region

#Region "Metodos Provados"
    ''' <summary>
    ''' Persistent counter: reads the first line of NumeroImagem.ini, adds one and writes it back; a
    ''' file holding 41 yields 42, while a missing file or a non-numeric line yields 1.
    ''' </summary>
    Private Sub GeraNumeroImagem()

        Try

            Dim RetornoValor As Long = 0
            Dim lcNumeroImagem As String = ""
            ' Local variable hiding the field of the same name, so the configuration file path is
            ' left untouched.
            Dim LcCaminho As String

            LcCaminho = Environment.CurrentDirectory

            If Right(LcCaminho, 1) <> "\" Then 'pro caso de o usuario colocar na configuração
                LcCaminho &= "\"
            End If

            LcCaminho &= "NumeroImagem.ini"

            If IO.File.Exists(LcCaminho) Then

                Dim lcArquivo As New IO.StreamReader(LcCaminho)
                lcNumeroImagem = lcArquivo.ReadLine
                lcArquivo.Close()
                If IsNumeric(lcNumeroImagem) Then
                    RetornoValor = CType(lcNumeroImagem, Long)
                Else
                    RetornoValor = 0
                End If
            Else
                RetornoValor = 0
            End If
            RetornoValor = RetornoValor + 1




            ' CreateText replaces the file, so it only ever holds the latest number.
            Dim arq As IO.StreamWriter = IO.File.CreateText(LcCaminho)
            arq.WriteLine(RetornoValor.ToString)
            arq.Close()
            ' Set only after the write succeeds; if any step throws, _NumeroImagem keeps its
            ' previous value.
            _NumeroImagem = RetornoValor
        Catch ex As Exception
        End Try

    End Sub

    Private Sub GeraImagem()
        Try
            ' Accessing FormErro creates the form on first use; a failed capture is ignored,
            ' leaving the previous image or Nothing.
            FormErro.Erro.Image = captura.capturaTela()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub GravaLogTXT()
        Dim LcNome As String
        ' Machine name followed by the sequence number, so number 42 on machine PC1 gives
        ' PC142.txt.
        LcNome = Variaveis.GlMaquina & CStr(_NumeroImagem) & ".txt"
        Dim LcCaminho As String

        LcCaminho = _DadosEmail.LocalTXTServidor
        ' Guards the Length check below against a missing setting.
        If LcCaminho Is Nothing Then LcCaminho = ""


        Try
            Dim lcDado As String = ""
            ' Falls back to c:\erros\ when no server log folder is configured; a configured path
            ' is used as given, relying on the trailing backslash added in BuscaConfiguracoes.
            If LcCaminho.Length = 0 Then LcCaminho = "c:\erros\"

            If Not IO.Directory.Exists(LcCaminho) Then
                IO.Directory.CreateDirectory(LcCaminho)
            End If

            Dim Arq As IO.StreamWriter = IO.File.CreateText(LcCaminho & LcNome)

            lcDado = "Numero erro:" & _NumeroErro
            Arq.WriteLine(lcDado)

            lcDado = "Descricao do erro:" & _DescricaoErro
            Arq.WriteLine(lcDado)

            lcDado = "Metodo :" & _Metodo
            Arq.WriteLine(lcDado)

            lcDado = "Linha :" & _LinhaErro
            Arq.WriteLine(lcDado)

            lcDado = "Imagem :" & _NumeroImagem
            Arq.WriteLine(lcDado)

            lcDado = "Data erro:" & Now.Date()
            Arq.WriteLine(lcDado)


            Arq.Close()

        Catch ex As Exception
        Finally
            ' Runs in Finally, so Arquivo_Erro names the intended file even when writing it
            ' failed.
            Me.Arquivo_Erro = LcCaminho & LcNome

        End Try
    End Sub

    Private Sub GravaImagem()
        Try

            Dim LcNome As String
            LcNome = Variaveis.GlMaquina & CStr(_NumeroImagem) & ".Bmp"
            Dim LcCaminho As String

            LcCaminho = _DadosEmail.LocalIMagemServidor
            If LcCaminho Is Nothing Then LcCaminho = ""

            If LcCaminho.Length = 0 Then LcCaminho = "c:\erros\"

            If Not IO.Directory.Exists(LcCaminho) Then
                IO.Directory.CreateDirectory(LcCaminho)
            End If

            ' Throws when GeraImagem captured nothing, because Image is then Nothing; the catch
            ' swallows it and no file is written.
            FormErro.Erro.Image.Save(LcCaminho & LcNome)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the .Bmp path GravaImagem used and mails the error details with that file attached;
    ''' it returns early when no server image folder is set.
    ''' </summary>
    Private Sub EnviaEmail()

        Try
            Dim LcCorpo As String
            Dim lcAssunto = "Erro no sistema: Nota Fiscal Eletronica - " & UtilNFe.Gl_NomeProjeto & " - Implantação: " & UtilNFe.Gl_SistemaImplementado

            Dim decisaoEmitente As ADO.DAOEmitente
            decisaoEmitente = New ADO.DAOEmitente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            Dim LcNome As String
            LcNome = Variaveis.GlMaquina & CStr(_NumeroImagem) & ".Bmp"
            Dim LcCaminho As String

            LcCaminho = _DadosEmail.LocalIMagemServidor

            ' Unlike GravaImagem, a Nothing path skips mailing entirely instead of falling back to
            ' c:\erros\.
            If LcCaminho Is Nothing Then Exit Sub
            Dim lcPorta = _DadosEmail.Porta

            Dim SenhaApp As New Net.NetworkCredential(_DadosEmail.UsuarioEmail, _DadosEmail.SenhaEmail)

            If LcCaminho.Length = 0 Then LcCaminho = "c:\erros\"

            If Not IO.Directory.Exists(LcCaminho) Then
                IO.Directory.CreateDirectory(LcCaminho)
            End If

            ' Ensures a separator before the file name, which GravaImagem does not add itself.
            If Right(LcCaminho, 1) <> "\" Then LcCaminho &= "\"
            LcNome = LcCaminho & LcNome

            LcCorpo = "Numero erro:" & _NumeroErro & "<br>"
            LcCorpo &= "Descricao do erro:" & _DescricaoErro & "<br>"
            LcCorpo &= "Metodo :" & _Metodo & "<br>"
            LcCorpo &= "Linha :" & _LinhaErro & "<br>"
            LcCorpo &= "Imagem :" & _NumeroImagem & "<br>"
            LcCorpo &= "Data erro:" & Now.Date() & "<br>"
            LcCorpo &= "Hora erro:" & Now.TimeOfDay.ToString() & "<br>"

            Using EmailMSG As New Net.Mail.MailMessage
            _DadosEmail.EmailEnvio = "atendimento@sistema.example"

            ' The sender is the SMTP login account, and the credentials built above replace the
            ' default Windows ones.
            EmailMSG.From = New Net.Mail.MailAddress(_DadosEmail.UsuarioEmail)
            EmailMSG.To.Add(New Net.Mail.MailAddress("notificacoes@sistema.example"))
            EmailMSG.Subject = lcAssunto
            EmailMSG.Body = LcCorpo
            EmailMSG.IsBodyHtml = True
            EmailMSG.Priority = Net.Mail.MailPriority.Normal
            ' Porta is a String that VB converts implicitly to the Integer port, throwing for
            ' non-numeric text, which the catch discards.
            Using cliente As New Net.Mail.SmtpClient(_DadosEmail.ServidorSMPT, lcPorta)
            cliente.UseDefaultCredentials = False

            cliente.Credentials = SenhaApp

            ' If the bitmap was never saved, the Attachment constructor throws and no mail is
            ' sent.
            EmailMSG.Attachments.Add(New Net.Mail.Attachment(LcNome))
            cliente.Send(EmailMSG)
            End Using
            End Using
        Catch ex As Exception
            'Aqui não faz nada pq é pra nada mesmo só utilizei o catch
        End Try
    End Sub

    ''' <summary>
    ''' Copies the database settings into _DadosEmail; if the settings object is Nothing, the first
    ''' field read throws and the catch leaves every field unset.
    ''' </summary>
    Private Sub BuscaConfiguracoes()
        Try


            Dim lcCOnfiguracoesEmail As configuracoesEmail
            'Buscar os dados do banco
            lcCOnfiguracoesEmail = DAOConfiguracoes.BuscaConfiguracoesEmail


            _DadosEmail.EmailEnvio = lcCOnfiguracoesEmail.EmailEnvio
            _DadosEmail.HoraProgramada = lcCOnfiguracoesEmail.HoraProgramada
            _DadosEmail.LocalImagemLocal = lcCOnfiguracoesEmail.LocalImagemLocal
            _DadosEmail.LocalIMagemServidor = lcCOnfiguracoesEmail.LocalImagemServidor
            _DadosEmail.LocalTxTLocal = lcCOnfiguracoesEmail.LocalTxtLocal
            _DadosEmail.LocalTXTServidor = lcCOnfiguracoesEmail.LocalTxtServidor
            _DadosEmail.MaquinaAuto = lcCOnfiguracoesEmail.MaquinaAuto
            _DadosEmail.ServidorSMPT = lcCOnfiguracoesEmail.ServidorSMPT
            _DadosEmail.UsuarioEmail = lcCOnfiguracoesEmail.UsuarioEmail
            _DadosEmail.SenhaEmail = lcCOnfiguracoesEmail.SenhaEmail
            _DadosEmail.Porta = lcCOnfiguracoesEmail.PortaSMTP

            ' Right returns an empty string for Nothing and VB concatenation treats Nothing as
            ' empty, so a missing folder becomes a lone backslash rather than staying Nothing.
            If Right(_DadosEmail.LocalTXTServidor, 1) <> "\" Then _DadosEmail.LocalTXTServidor &= "\"

            If Right(_DadosEmail.LocalTxTLocal, 1) <> "\" Then _DadosEmail.LocalTxTLocal &= "\"

            If Right(_DadosEmail.LocalIMagemServidor, 1) <> "\" Then _DadosEmail.LocalIMagemServidor &= "\"

            If Right(_DadosEmail.LocalImagemLocal, 1) <> "\" Then _DadosEmail.LocalImagemLocal &= "\"

        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class
