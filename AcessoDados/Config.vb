''' <summary>
''' Lets the user choose a database type and its connection settings, saves them as keys of the
''' ConfigBanco section of an ini file through ProcessaArquivosIni, and loads them back when the
''' form opens. Both GrvaIni and LeDados copy NomeProjeto into Utilitarios before taking the file
''' name from Utilitarios.NomeArquivoIni, so NomeProjeto should be set before the form loads or
''' saves. Each option's CheckedChanged handler enables, disables or shows the fields that type
''' uses, and the SQL Server handler also fills default values. The DESCRIPTOGRAFADO key is always
''' written and read with True as its last argument, while every other key passes the OptDescrip
''' state.
''' </summary>
Public Class Config
    Private ClUtil As New Utilitarios
    ''' <summary>
    ''' Only copied into Utilitarios.NomeProjeto at the start of GrvaIni and LeDados; the form
    ''' itself never sets it.
    ''' </summary>
    Private varNomeProjeto As String
    Private ClIni As New ProcessaArquivosIni


    Property NomeProjeto() As String
        Get
            Return varNomeProjeto
        End Get
        Set(ByVal Value As String)
            varNomeProjeto = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the ini helper used by GrvaIni and LeDados; assigning a new instance changes which
    ''' one both of them call.
    ''' </summary>
    Public Property ProcessaArquivosIni() As ProcessaArquivosIni
        Get
            Return ClIni
        End Get
        Set(ByVal Value As ProcessaArquivosIni)
            ClIni = Value
        End Set
    End Property

    Public Property Utilitarios() As Utilitarios
        Get
            Return ClUtil
        End Get
        Set(ByVal Value As Utilitarios)
            ClUtil = Value
        End Set
    End Property

    Private Sub CmdSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSalvar.Click

        ' The write comes first, so an exception in GrvaIni ends the handler before the message
        ' and before the form closes.
        Call GrvaIni()
        MsgBox("Configuração Salva com Sucesso!", MsgBoxStyle.Information, "Aviso")
        Me.Close()

    End Sub

    Private Sub GrvaIni()

        ' Must come before NomeArquivoIni is read, as in LeDados.
        Utilitarios.NomeProjeto = varNomeProjeto

        Dim varNomeArquivo As String

        varNomeArquivo = Utilitarios.NomeArquivoIni

        ' The checks run in order and a later checked option overwrites an earlier one; if none is
        ' checked, an empty TipoBanco is written, which LeDados later turns into SQL Server.
        Dim TipoBanco As String = ""

        If OptAccess.Checked = True Then
            TipoBanco = "ACCESS"
        End If

        If OptMySql.Checked = True Then
            TipoBanco = "MYSQL"
        End If


        If OptSqlServer.Checked Then
            TipoBanco = "SQLSERVER"
        End If

        If OptPAradox.Checked Then
            TipoBanco = "PARADOX"
        End If

        If OptFirebird.Checked Then
            TipoBanco = "FIREBIRD"
        End If

        ' The flag is stored as "S" or "N" with a fixed True, so LeDados can read it before it
        ' knows the flag's own value.
        ClIni.GravaIni("ConfigBanco", "DESCRIPTOGRAFADO", CStr(IIf((OptDescrip.Checked = True), "S", "N")), varNomeArquivo, True)

        ClIni.GravaIni("ConfigBanco", "Servidor", Servidor.Text, varNomeArquivo, OptDescrip.Checked)

        ClIni.GravaIni("ConfigBanco", "TipoBanco", TipoBanco, varNomeArquivo, OptDescrip.Checked)
        ClIni.GravaIni("ConfigBanco", "Usuario", Usuario.Text, varNomeArquivo, OptDescrip.Checked)
        ClIni.GravaIni("ConfigBanco", "Senha", Senha.Text, varNomeArquivo, OptDescrip.Checked)
        ClIni.GravaIni("ConfigBanco", "BancoDados", BancoDados.Text, varNomeArquivo, OptDescrip.Checked)
        ClIni.GravaIni("ConfigBanco", "Porta", Porta.Text, varNomeArquivo, OptDescrip.Checked)

    End Sub

    Private Sub LeDados()
        Utilitarios.NomeProjeto = varNomeProjeto
        Dim TipoBanco As String
        Dim varNomeArquivo As String

        varNomeArquivo = Utilitarios.NomeArquivoIni

        ' The flag is read plain, as GrvaIni writes it; anything but "S" leaves eDescriptog False,
        ' and every key below is read with that flag.
        Dim eDescriptog As Boolean = ClIni.Leini(varNomeArquivo, "ConfigBanco", "DESCRIPTOGRAFADO", True) = "S"
        OptDescrip.Checked = eDescriptog

        ' The other keys are read with the flag found above, matching how GrvaIni wrote them.
        TipoBanco = ClIni.Leini(varNomeArquivo, "ConfigBanco", "TipoBanco", eDescriptog)

        ' ToUpper makes the match case-insensitive, so "mysql" checks OptMySql; any value outside
        ' the five cases leaves every option as it was.
        Select Case TipoBanco.ToUpper

            Case "ACCESS"
                OptAccess.Checked = True
            Case "MYSQL"
                OptMySql.Checked = True
            Case "SQLSERVER"
                OptSqlServer.Checked = True
            Case "PARADOX"
                OptPAradox.Checked = True
            Case "FIREBIRD"
                OptFirebird.Checked = True


        End Select

        ' The fields are read after the choice above, whose CheckedChanged handlers would otherwise
        ' write over them (OptSqlServer's with its defaults).
        Servidor.Text = ClIni.Leini(varNomeArquivo, "ConfigBanco", "Servidor", eDescriptog)
        Porta.Text = ClIni.Leini(varNomeArquivo, "ConfigBanco", "Porta", eDescriptog)
        Usuario.Text = ClIni.Leini(varNomeArquivo, "ConfigBanco", "Usuario", eDescriptog)
        Senha.Text = ClIni.Leini(varNomeArquivo, "ConfigBanco", "Senha", eDescriptog)
        BancoDados.Text = ClIni.Leini(varNomeArquivo, "ConfigBanco", "BancoDados", eDescriptog)

        ' An empty type is treated as SQL Server. Checking OptSqlServer here runs its
        ' CheckedChanged handler, which fills the fields with its defaults.
        If TipoBanco.Length = 0 Then

            TipoBanco = "SQLSERVER"
            OptSqlServer.Checked = True

        End If

    End Sub

    Private Sub Config_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LeDados()
    End Sub

    Private Sub CmdFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFechar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Access and Paradox turn off server, user and password and turn on CmdLocaliza, which can put
    ''' a chosen file path into BancoDados; the field values are kept, and the empty Catch hides any
    ''' error.
    ''' </summary>
    Private Sub OptAccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptAccess.CheckedChanged

        Try

            Label6.Visible = False
            MSFB.Visible = False
            Servidor.Enabled = False
            Usuario.Enabled = False
            Senha.Enabled = False
            Label1.Enabled = False
            Label3.Enabled = False
            Label4.Enabled = False

            BancoDados.Enabled = True
            Label2.Enabled = True
            CmdLocaliza.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' MySQL enables the server, user and password fields but not CmdLocaliza, and leaves their
    ''' contents unchanged.
    ''' </summary>
    Private Sub OptMySql_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMySql.CheckedChanged
        Try

            Label6.Visible = False
            MSFB.Visible = False
            Servidor.Enabled = True
            Usuario.Enabled = True
            Senha.Enabled = True
            Label1.Enabled = True
            Label3.Enabled = True
            Label4.Enabled = True

            BancoDados.Enabled = True
            Label2.Enabled = True
            CmdLocaliza.Enabled = False

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck; only selecting SQL Server resets the fields
    ''' to these defaults, and leaving it keeps what they hold.
    ''' </summary>
    Private Sub OptSqlServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSqlServer.CheckedChanged
        Try
            Label6.Visible = False
            MSFB.Visible = False
            Servidor.Enabled = True
            Usuario.Enabled = True
            Senha.Enabled = True
            Label1.Enabled = True
            Label3.Enabled = True
            Label4.Enabled = True

            BancoDados.Enabled = True
            Label2.Enabled = True
            CmdLocaliza.Enabled = False


            ' The enabling above runs on both check and uncheck; this guard stops the defaults
            ' from being written when the option is being cleared.
            If Not OptSqlServer.Checked Then Exit Sub
            BancoDados.Text = "FENRAVAN"
            Servidor.Text = "."
            Porta.Text = "1433"
            Usuario.Text = "sa"
            Senha.Text = "<SENHA>"

        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Same field states as OptAccess_CheckedChanged.
    ''' </summary>
    Private Sub OptPAradox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptPAradox.CheckedChanged
        Try

            Label6.Visible = False
            MSFB.Visible = False
            Servidor.Enabled = False
            Usuario.Enabled = False
            Senha.Enabled = False
            Label1.Enabled = False
            Label3.Enabled = False
            Label4.Enabled = False

            BancoDados.Enabled = True
            Label2.Enabled = True
            CmdLocaliza.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CmdLocaliza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdLocaliza.Click
        Try
            Dim arquivo As String

            ' The dialog result is not checked; only a non-empty FileName replaces BancoDados, so
            ' an empty one keeps the current text.
            Me.Localizar.ShowDialog()

            arquivo = Localizar.FileName
            If arquivo.Length > 0 Then

                BancoDados.Text = arquivo

            End If

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Firebird is the only type that makes Label6 and MSFB visible; every other handler hides them
    ''' again, and it enables both the server fields and CmdLocaliza.
    ''' </summary>
    Private Sub OptFirebird_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFirebird.CheckedChanged
        Try

            Label6.Visible = True
            MSFB.Visible = True
            Servidor.Enabled = True
            Usuario.Enabled = True
            Senha.Enabled = True
            Label1.Enabled = True
            Label3.Enabled = True
            Label4.Enabled = True

            BancoDados.Enabled = True
            Label2.Enabled = True
            CmdLocaliza.Enabled = True

        Catch ex As Exception

        End Try

    End Sub
End Class
