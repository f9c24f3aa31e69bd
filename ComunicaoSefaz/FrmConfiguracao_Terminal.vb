' Edits the TEF settings for one terminal in a form that grows and shrinks. Choosing a terminal
' expands the form and loads that terminal's stored settings through AdoTEF_Clisitef into the
' controls. Saving copies the controls into a PTef_Config and stores it. It then deletes
' CONFITLS.INI and CliSiTef.ini from the application base directory and has Class_SITEF rebuild
' them. Both database calls take the project name and implemented system from shared UtilNFe
' globals, read through the two properties. Loading and saving fill empty fields with the same
' defaults.
Imports System.IO
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia
Imports BeltaRex
Public Class FrmConfiguracao_Terminal

    Dim LocalConfig As String = ""
    ''' <summary>
    ''' Only the Sistema_Implementado setter writes this field, copying the global into it. The
    ''' getter reads the global, not this field.
    ''' </summary>
    Dim SistemaImplementado As String = ""
    Dim GlNomeProjeto As String = ""

    ''' <summary>
    ''' The getter returns the shared UtilNFe global, so every user of UtilNFe sees a change. The
    ''' setter ignores null or empty input. For example, setting "" keeps the previous global, and
    ''' the field still copies that kept value.
    ''' </summary>
    Public Property Sistema_Implementado As String
        Get
            Return UtilNFe.Gl_SistemaImplementado
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then
                UtilNFe.Gl_SistemaImplementado = value
            End If
            SistemaImplementado = UtilNFe.Gl_SistemaImplementado
        End Set
    End Property

    ''' <summary>
    ''' Works like Sistema_Implementado: an empty value keeps the current UtilNFe.Gl_NomeProjeto.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return UtilNFe.Gl_NomeProjeto
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Private Sub FrmConfiguracao_Terminal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form opens collapsed to 103 pixels. Terminal_SelectedIndexChanged grows it to
            ' 679 once a terminal is chosen.
            Me.Height = 103
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmdSalvaConfig_Click(sender As Object, e As EventArgs) Handles CmdSalvaConfig.Click

        Try
            ' Salva_Config shows its own error box, so only success is reported here. Anything
            ' thrown past it is swallowed without a message.
            If Salva_Config() Then
                MsgBox("Salvo com sucesso!", MsgBoxStyle.Information, "Aviso")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Before reading, empty fields get the defaults written into the controls themselves. The user
    ''' therefore sees the values that were saved.
    ''' </summary>
    Private Function Salva_Config() As Boolean
        Dim _Result As Boolean = False
        Try
            ' These defaults must stay identical to those in Busca_Config_Terminal. Otherwise a
            ' new terminal would load with one value and save with another.
            If CboTipoPinpad.Text.Length = 0 Then CboTipoPinpad.Text = "Compartilhado"
            If PortaPinPad.Text.Length = 0 Then PortaPinPad.Text = "AUTO_USB"
            If TimeOutConexao.Text.Length = 0 Then TimeOutConexao.Text = "10"
            If TransacoesHabilitadas.Text.Length = 0 Then TransacoesHabilitadas.Text = "7;8;16;26;27;"
            If CboRecargaCelular.Text.Length = 0 Then CboRecargaCelular.Text = "0-Nao Solicita"
            If TipoComunicacaoExterna.Text.Length = 0 Then TipoComunicacaoExterna.Text = "TLSGWP"
            If URLTLS.Text.Length = 0 Then URLTLS.Text = "tls-prod.fiservapp.com"
            Dim _TEF_Config As New PTef_Config
            ' The terminal text is the key that Busca_Config_Terminal later uses to look the row
            ' up again.
            _TEF_Config.Tef_Terminal = Terminal.Text
            _TEF_Config.Tef_CodLoja = TxtCodLoja.Text
            _TEF_Config.Tef_EmpresaCnpj = CNPJEmpresa.Text
            _TEF_Config.Tef_SoftwareHouseCnpj = CNPJSoftwareHouse.Text
            _TEF_Config.Tef_PinPadMensagem = MensagemPinPad.Text
            _TEF_Config.Tef_PinPadTipo = CboTipoPinpad.Text
            _TEF_Config.Tef_PinPadPorta = PortaPinPad.Text
            ' Check box states are stored as booleans and restored into Checked when the terminal
            ' is loaded.
            _TEF_Config.Tef_QRCodeColetarPeloPinPad = OptCDColetarPeloPinPad.Checked
            _TEF_Config.Tef_MantemConexaoAtiva = OptConexaoAtiva.Checked
            ' A non-numeric timeout makes CInt throw. The catch then shows the error and returns
            ' False, and both files are left as they were.
            _TEF_Config.Tef_TimeOutConexao = CInt(TimeOutConexao.Text)
            _TEF_Config.Tef_Ambiente_Teste = OptAmbienteTeste.Checked
            ' The start date is stored as the control's raw text. Loading puts it back unchanged.
            _TEF_Config.Tef_Inicio_Ambiente_Teste = DataInicioTeste.Text
            _TEF_Config.Tef_TransacoesHabilitadas = TransacoesHabilitadas.Text
            _TEF_Config.Tef_HabilitarCodBarra = OptHabilitarCodBarra.Checked
            _TEF_Config.Tef_DescontoSemAlterarPDV = OptDescontoSemAlterarPDV.Checked
            _TEF_Config.Tef_Recarga_TipoConfirmacao = CboRecargaCelular.Text
            _TEF_Config.Tef_RecargaMulticoncessionaria = OptRecargaMulti.Checked
            _TEF_Config.Tef_TipoComunicacaoExterna = TipoComunicacaoExterna.Text
            _TEF_Config.Tef_TipoProxy = TipoProxy.Text
            _TEF_Config.Tef_EnderecoProxy = EnderecoProxy.Text
            _TEF_Config.Tef_Token = Token.Text
            _TEF_Config.Tef_URLTLS = URLTLS.Text

            ' NomeProjeto and Sistema_Implementado both read the shared globals.
            Dim objSitef As New AdoTEF_Clisitef(NomeProjeto, Sistema_Implementado)
            _Result = objSitef.Incluir_Terminal(_TEF_Config)

            ' _Result is True only when both the database insert and the configuration-file
            ' check succeed.
            If _Result Then
                ' Both configuration files are deleted only now that the terminal is stored, so a
                ' failed save keeps them. Verifica_Arquivo_Configuracao_Clisitef writes each file
                ' only when it is missing, so both are written again from these values.
                Dim CaminhoArquivo As String = AppDomain.CurrentDomain.BaseDirectory & "CONFITLS.INI"
                If File.Exists(CaminhoArquivo) Then
                    File.Delete(CaminhoArquivo)
                End If
                CaminhoArquivo = AppDomain.CurrentDomain.BaseDirectory & "CliSiTef.ini"
                If File.Exists(CaminhoArquivo) Then
                    File.Delete(CaminhoArquivo)
                End If
                Dim objClisitef As New Class_SITEF
                _Result = objClisitef.Verifica_Arquivo_Configuracao_Clisitef(_TEF_Config)
            End If

        Catch ex As Exception
            ' _Result keeps the value it had when the exception was raised. It is False if
            ' Incluir_Terminal or an earlier step threw. It is True if deleting or rebuilding the
            ' files threw after a successful store, and then the caller also shows the success
            ' message.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Aviso")
        End Try
        Return _Result
    End Function


    Private Sub Terminal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Terminal.SelectedIndexChanged
        Try
            ' An empty terminal collapses the form back to 103 pixels and loads nothing. Any
            ' exception from loading is swallowed and leaves the controls partly filled.
            If Terminal.Text.Length = 0 Then
                Me.Height = 103
            Else
                Me.Height = 679
                Busca_Config_Terminal()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the controls from the stored configuration of the terminal named in Terminal.Text, or
    ''' resets them when none exists.
    ''' </summary>
    Private Sub Busca_Config_Terminal()
        Try
            Dim _TEF_Config As New List(Of PTef_Config)
            Dim objSitef As New AdoTEF_Clisitef(NomeProjeto, Sistema_Implementado)
            _TEF_Config = objSitef.Pesquisa_Configuracao_Terminal(Terminal.Text)
            ' These defaults fill only empty fields. When no row is found, the Else branch resets
            ' the remaining fields and sets these defaults again.
            If CboTipoPinpad.Text.Length = 0 Then CboTipoPinpad.Text = "Compartilhado"
            If PortaPinPad.Text.Length = 0 Then PortaPinPad.Text = "AUTO_USB"
            If TimeOutConexao.Text.Length = 0 Then TimeOutConexao.Text = "10"
            If TransacoesHabilitadas.Text.Length = 0 Then TransacoesHabilitadas.Text = "7;8;16;26;27;"
            If CboRecargaCelular.Text.Length = 0 Then CboRecargaCelular.Text = "0-Nao Solicita"
            If TipoComunicacaoExterna.Text.Length = 0 Then TipoComunicacaoExterna.Text = "TLSGWP"
            If URLTLS.Text.Length = 0 Then URLTLS.Text = "tls-prod.fiservapp.com"
            ' If the lookup returns several rows, only the first is used.
            If _TEF_Config.Count > 0 Then
                TxtCodLoja.Text = _TEF_Config(0).Tef_CodLoja
                CNPJEmpresa.Text = _TEF_Config(0).Tef_EmpresaCnpj
                CNPJSoftwareHouse.Text = _TEF_Config(0).Tef_SoftwareHouseCnpj
                MensagemPinPad.Text = _TEF_Config(0).Tef_PinPadMensagem
                CboTipoPinpad.Text = _TEF_Config(0).Tef_PinPadTipo
                PortaPinPad.Text = _TEF_Config(0).Tef_PinPadPorta
                OptCDColetarPeloPinPad.Checked = _TEF_Config(0).Tef_QRCodeColetarPeloPinPad
                OptConexaoAtiva.Checked = _TEF_Config(0).Tef_MantemConexaoAtiva
                ' The integer timeout becomes text again, so Salva_Config's CInt can parse it
                ' back.
                TimeOutConexao.Text = CStr(_TEF_Config(0).Tef_TimeOutConexao)
                OptAmbienteTeste.Checked = _TEF_Config(0).Tef_Ambiente_Teste
                DataInicioTeste.Text = _TEF_Config(0).Tef_Inicio_Ambiente_Teste
                TransacoesHabilitadas.Text = _TEF_Config(0).Tef_TransacoesHabilitadas
                OptHabilitarCodBarra.Checked = _TEF_Config(0).Tef_HabilitarCodBarra
                OptDescontoSemAlterarPDV.Checked = _TEF_Config(0).Tef_DescontoSemAlterarPDV
                CboRecargaCelular.Text = _TEF_Config(0).Tef_Recarga_TipoConfirmacao
                OptRecargaMulti.Checked = _TEF_Config(0).Tef_RecargaMulticoncessionaria
                TipoComunicacaoExterna.Text = _TEF_Config(0).Tef_TipoComunicacaoExterna
                TipoProxy.Text = _TEF_Config(0).Tef_TipoProxy
                EnderecoProxy.Text = _TEF_Config(0).Tef_EnderecoProxy
                Token.Text = _TEF_Config(0).Tef_Token
                URLTLS.Text = _TEF_Config(0).Tef_URLTLS


            Else
                ' With no stored row, every field is reset so that values from the previously
                ' chosen terminal do not carry over to a new one.
                TxtCodLoja.Text = ""
                CNPJEmpresa.Text = ""
                CNPJSoftwareHouse.Text = ""
                MensagemPinPad.Text = ""
                OptCDColetarPeloPinPad.Checked = False
                OptConexaoAtiva.Checked = False
                OptAmbienteTeste.Checked = False
                DataInicioTeste.Text = ""
                OptHabilitarCodBarra.Checked = False
                ' Unlike the other check boxes, this option defaults to checked for a new
                ' terminal.
                OptDescontoSemAlterarPDV.Checked = True
                OptRecargaMulti.Checked = False
                TipoProxy.Text = ""
                EnderecoProxy.Text = ""
                Token.Text = ""
                CboTipoPinpad.Text = "Compartilhado"
                PortaPinPad.Text = "AUTO_USB"
                TimeOutConexao.Text = "10"
                TransacoesHabilitadas.Text = "7;8;16;26;27;"
                CboRecargaCelular.Text = "0-Nao Solicita"
                TipoComunicacaoExterna.Text = "TLSGWP"
                URLTLS.Text = "tls-prod.fiservapp.com"
            End If
        Catch ex As Exception

        End Try

    End Sub


End Class
