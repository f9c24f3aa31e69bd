' Loads and saves the configuration screen for the electronic-invoice module. On load it fills the
' form from several data-access classes (installed printers, general settings, invoice series,
' web-service addresses, certificates) and from a per-user printer file. The two save handlers
' write settings and web-service entries back. Every loader reads the project and system names
' from the shared `UtilNFe` globals, so those globals must be set before the form loads. Most
' steps catch and ignore exceptions, leaving the affected controls empty.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia
Partial Public Class FrmConfiguracao
    Inherits System.Windows.Forms.Form


    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the shared global unchanged. The backing field is then re-read
            ' from the global, so the form and `UtilNFe` stay in sync.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado As String
        Get
            Return SistemaImplementado
        End Get
        Set(value As String)
            ' Same pattern as `NomeProjeto`: only a non-blank value overwrites the shared global,
            ' and the field always mirrors it afterwards.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_SistemaImplementado = value
            End If
            SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    Public Sub carregaNomeCertificado()
        ' Fills the name dropdown with every certificate's name. There is no Try here, so a
        ' failure reaches the caller, which is the Load handler's catch.
        Dim lista As List(Of Certificado) = New AdoCertificado(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "").Lista("", "", "", False)
        CboNome.Items.Clear()
        For i As Integer = 0 To lista.Count - 1
            CboNome.Items.Add(lista(i).Nome)
        Next
    End Sub

    Private Sub FrmConfiguracao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order matters: `CarregaCertificado` fills `Vencimento` before the days-left
        ' calculation at the end. The single empty catch means one failing loader silently skips
        ' all the loaders after it.
        Try
            CarregaImpressorasWindows()
            CarregaConfig()
            CarregaSerieNF()
            CarregaWS()
            CarregaCertificado()
            carregaNomeCertificado()
            CarregaConfiguracaoNFC()
            CarregaConfiguracao_MDFe()
            CarregaConfiguracao_NFSe()
            BuscaImpressorasNFC()
            If IsDate(Vencimento.Text) Then
                CalculaDias()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub BuscaImpressorasNFC()
        Try
            ListaI = New List(Of ConfImpressora)
            ' The file name includes the Windows user name, so each user keeps a separate printer
            ' list beside the executable.
            If File.Exists(Application.StartupPath & "\ConfigImpressoraNFC" & Environment.UserName & ".ini") Then
                Dim campos As String()
                Dim arquivo As Integer = FreeFile()
                FileOpen(arquivo, Application.StartupPath & "\ConfigImpressoraNFC" & Environment.UserName & ".ini", OpenMode.Input)
                While Not EOF(arquivo)
                    ' Each line holds pipe-separated fields: printer, config, port, default flag
                    ' and an optional column count. For example, `Termica|cfg|USB001|True|48`
                    ' gives 48 columns, while `Termica|cfg|USB001|False` gives 62.
                    campos = Split(LineInput(arquivo), "|")
                    ' Lines with an empty first field are skipped. A line with fewer than four
                    ' fields throws, and the outer catch ends the whole read.
                    If campos(0).Length > 0 Then
                        Dim config As New ConfImpressora()
                        config.Impressora = campos(0)
                        config.ImpressoraConfig = campos(1)
                        config.ImpressoraPorta = campos(2)
                        ' Only the exact text `True` marks the printer as the default; any other
                        ' text means False.
                        config.ImpressoraPadrao = CBool(IIf(campos(3) = "True", True, False))
                        If campos.Length = 5 Then
                            If IsNumeric(campos(4)) Then
                                config.Colunas = CInt(campos(4))
                            Else
                                config.Colunas = 62
                            End If
                        Else
                            config.Colunas = 62
                        End If
                        ListaI.Add(config)
                    End If
                End While
                FileClose(arquivo)
                Grid.AutoGenerateColumns = False
                Grid.DataSource = ListaI
                Grid.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CarregaImpressorasWindows()
        Try
            LNome.Items.Clear()
            ' Adds each installed Windows printer name, so the list reflects the machine's current
            ' printers.
            For Each impressora As Object In PrinterSettings.InstalledPrinters
                LNome.Items.Add(impressora)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CarregaConfig()
        Try
            Dim ado As New AdoConfiguracao(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            ListaConfig = ado.RecuperaConfiguracao()
            ' Only the first stored configuration record is shown.
            If ListaConfig.Count > 0 Then
                AtivarHomologacao.Checked = ListaConfig(0).Homologacao
                GravaArquivoXmlLocal.Checked = ListaConfig(0).GravaArquivoXmlLocal
                AtivarHomologacao.Checked = ListaConfig(0).Homologacao
                LocalArquivoSchema.Text = ListaConfig(0).LocalArquivoSchema
                LocalArquivoXML.Text = ListaConfig(0).LocalArquivoXML
                EnderecoSchema.Text = ListaConfig(0).EnderecoSchema
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CarregaSerieNF()
        Try
            Dim ado As New AdoSerie(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            ListaSerie = ado.RecuperaNumeroNF("", "")
            ' The grid is bound only if it exists, but the series dropdown is always rebuilt from
            ' the same list.
            If GridSerie IsNot Nothing Then
                GridSerie.AutoGenerateColumns = False
                GridSerie.DataSource = ListaSerie
                GridSerie.Refresh()
            End If
            SerieTerminal.Items.Clear()
            For i As Integer = 0 To ListaSerie.Count - 1
                SerieTerminal.Items.Add(ListaSerie(i).Serie)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CarregaWS()
        Try
            Dim ado As New AdoWebService(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            ' The web-service list is fetched with empty text, False flags and -1 cast to
            ' `TipoServico`. This is the same call that refreshes the grid after an insert.
            ListaWS = ado.Lista("", False, False, False, CType(-1, TipoServico))
            If GridWS IsNot Nothing Then
                GridWS.AutoGenerateColumns = False
                GridWS.DataSource = ListaWS
                GridWS.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub CarregaCertificado()
        Try
            Dim ado As New AdoCertificado(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            ListaCertificado = ado.Lista("", "", "", False)
            ' Only the first certificate fills the detail fields.
            If ListaCertificado.Count > 0 Then
                CNPJ.Text = ListaCertificado(0).CNPJ
                Hora.Text = ListaCertificado(0).Hora
                CboNome.Text = ListaCertificado(0).Nome
                SerieCertificado.Text = ListaCertificado(0).Serie
                ' The expiry date is written as `dd/MM/yyyy`. `CalculaDias` parses it back with
                ' `CDate`, which uses the current culture.
                Vencimento.Text = Format(ListaCertificado(0).Vencimento, "dd/MM/yyyy")
                CSC.Text = ListaCertificado(0).CSC
                Token.Text = ListaCertificado(0).Token
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmdSalvaConfig_Click(sender As Object, e As EventArgs) Handles CmdSalvaConfig.Click
        Try
            Dim config As New Configuracao()
            config.EnderecoSchema = EnderecoSchema.Text
            config.GravaArquivoXmlLocal = GravaArquivoXmlLocal.Checked
            config.Homologacao = AtivarHomologacao.Checked
            config.LocalArquivoSchema = LocalArquivoSchema.Text
            config.LocalArquivoXML = LocalArquivoXML.Text
            ' Turning on homologation mode needs a password typed by the user; turning it off does
            ' not.
            If config.Homologacao Then
                ' The expected password is built from the current day and hour, each plus 30, so
                ' it changes every hour. For example, day 5 at 14:00 gives `Suporte3544`.
                Dim senha As String = "Suporte" & CStr(Int(Now.Day) + 30) & CStr(Int(Now.Hour) + 30)
                If SenhaHomologacao.Text = senha Then
                    If MsgBox("Confirmar Modo Homologação ?", MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.No Then
                        Exit Sub
                    End If
                Else
                    MsgBox("Sem Permissão para ativar o Modo Homologacao.", MsgBoxStyle.Information, "Atenção")
                    Exit Sub
                End If
            End If
            ' SalvaConfiguracao logs its own errors and returns False, so a False result is
            ' reported as a failed save.
            If New AdoConfiguracao(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "").SalvaConfiguracao(config) Then
                MsgBox("Salvo com sucesso!", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("Erro ao salvar a configuração.", MsgBoxStyle.Critical, "Erro")
            End If
        Catch ex As Exception
            MsgBox("Erro ao salvar a configuração: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub

    Public Sub CalculaDias()
        ' Shows the whole-day difference from now to the expiry date, plus one.
        Dias.Text = CStr(DateDiff(DateInterval.Day, Now, CDate(Vencimento.Text)) + 1L)
    End Sub

    Private Sub CmdSalvaWS_Click(sender As Object, e As EventArgs) Handles CmdSalvaWS.Click
        Dim ws As WebService
        Try
            ' These three checks stop the save and put focus on the first empty field.
            If Estado.Text.Length = 0 Then
                MsgBox("Estado de inválido.", MsgBoxStyle.Information, "Aviso")
                Estado.Focus()
                Exit Sub
            End If
            If Servico.Text.Length = 0 Then
                MsgBox("Serviço inválido.", MsgBoxStyle.Information, "Aviso")
                Servico.Focus()
                Exit Sub
            End If
            If EnderecoWS.Text.Length = 0 Then
                MsgBox("Endereço WEB inválido.", MsgBoxStyle.Information, "Aviso")
                EnderecoWS.Focus()
                Exit Sub
            End If
            ' Only the first two characters of the state entry are stored. An entry shorter than
            ' two characters throws, and the catch shows the error message.
            ws.Estado = Estado.Text.Substring(0, 2)
            ws.Endereco = EnderecoWS.Text
            ws.Producao = Producao.Checked
            ws.Homologacao = Homologacao.Checked
            ' The dropdown's selected index is cast straight to `TipoServico`, so the order of its
            ' items must match the enum values.
            ws.Servico = CType(Servico.SelectedIndex, TipoServico)
            If New AdoWebService(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "").Incluir(ws) Then
                ' After a successful insert the grid is reloaded, so the new entry appears.
                CarregaWS()
                MsgBox("Salvo com sucesso!", MsgBoxStyle.Information, "Aviso")
            Else
                MsgBox("Erro ao salvar a configuração.", MsgBoxStyle.Critical, "Erro")
            End If
        Catch ex As Exception
            MsgBox("Erro ao salvar a configuração: " & ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub
End Class
