' Sends an event on an MDF-e and records the authority's reply. On load the form reads the issuer
' and configuration, reads the city list unless a caller already supplied one, and fills the
' fields from the manifest held in Lista_Transmissao. The send button asks for confirmation based
' on the words in the event text. It may swap in the saved manifest that matches a typed number,
' then hands the data to a new TransmissaoMDFe. Replies come back through its onProtocolo and
' onRespostaSefaz events, whose handlers write by Lista_Transmissao.Id, so that field must hold
' the manifest actually sent.
Imports BeltaRex.Percistencia
Imports BeltaRex.ADO

''' <summary>
''' Sends closure (110112) or cancellation (110111) for the manifest in Lista_MDFe and stores the
''' response; errors while loading the issuer, sending or storing the response are shown to the user.
''' </summary>
Public Class FrmEventosMDF
    Private Lista_Emitente As List(Of Emitente)
    Private Lista_Configuracao As List(Of Configuracao)
    ''' <summary>
    ''' Starts as an empty manifest, so a form opened without one shows a blank key, number and
    ''' protocol.
    ''' </summary>
    Private Lista_Transmissao As New NotaFiscal_MDFe
    Private Lista_Cidade As New List(Of Cidade)
    ''' <summary>
    ''' Each send assigns a new instance, and the Handles clauses below follow whichever instance is
    ''' current.
    ''' </summary>
    Private WithEvents ClTransmite As TransmissaoMDFe

    'Projeto Implementado
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Property Lista_MDFe As NotaFiscal_MDFe
        Get
            Return Lista_Transmissao
        End Get
        Set(value As NotaFiscal_MDFe)
            Lista_Transmissao = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a non-empty list before the form loads skips the city query in Load.
    ''' </summary>
    Public Property _Lista_Cidade As List(Of Cidade)
        Get
            Return Lista_Cidade
        End Get
        Set(value As List(Of Cidade))
            Lista_Cidade = value
        End Set
    End Property

    Public Property NomeProjeto() As String
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal Value As String)
            ' A blank value keeps the shared UtilNFe name, which every data-access object in this
            ' form reads, so the field always mirrors that global rather than the raw input.
            If Not String.IsNullOrWhiteSpace(Value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = Value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Property Sistema_Implementado() As String
        Get
            Return SistemaImplementado
        End Get
        Set(ByVal Value As String)

            ' Same rule as NomeProjeto: blank input keeps the shared value.
            If Not String.IsNullOrWhiteSpace(Value) Then
                BeltaRex.UtilNFe.Gl_SistemaImplementado = Value
            End If
            SistemaImplementado = BeltaRex.UtilNFe.Gl_SistemaImplementado
        End Set

    End Property

    Private Sub Carrega_Emitente()
        Try

            Dim Ado_Emitente As New DAOEmitente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
            ' On failure the message is shown and Lista_Emitente keeps its previous value, Nothing
            ' on first load, so a later send fails.
            Lista_Emitente = Ado_Emitente.RecuperaDadosEmitente("", "")
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Aviso")
        End Try
    End Sub

    Private Sub RecuperaConfiguracao()
        ' Errors are dropped silently and Lista_Configuracao then stays Nothing.
        Try
            Dim ADO_Configuracao As New AdoConfiguracao(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado, "")
            Lista_Configuracao = ADO_Configuracao.RecuperaConfiguracao_MDFe()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Carrega_Cidade()

        Dim Ado_Cidades As New DAOCidades(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
        'Carrega Cidades
        Lista_Cidade = Ado_Cidades.Pesquisa_Cidades(0, "", "")

        ' Items are matched by Codigo, which the send step compares with SelectedValue to find the
        ' IBGE code, and are shown by Nome.
        CidadeEnc.DataSource = Lista_Cidade
        CidadeEnc.ValueMember = "Codigo"
        CidadeEnc.DisplayMember = "Nome"

    End Sub

    Private Sub FrmEventosMDF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any error here leaves the form open with only the fields filled so far, and no message
        ' is shown.
        Try

            Carrega_Emitente()
            RecuperaConfiguracao()
            If Lista_Cidade Is Nothing OrElse Lista_Cidade.Count = 0 Then
                Carrega_Cidade()
            End If

            ' The closure date defaults to today as year-month-day text, and it is sent as typed.
            DataEncerramento.Text = Format(Now, "yyyy-MM-dd")
            ChaveAcesso.Text = Lista_Transmissao.ChaveAcesso
            NumeroMDFe.Text = Lista_Transmissao.NumeroNF
            ProtocoloMDFe.Text = Lista_Transmissao.Protocolo
            CidadeEnc.DataSource = Lista_Cidade
            CidadeEnc.ValueMember = "Codigo"
            CidadeEnc.DisplayMember = "Nome"
            ' Clears the selection first; the manifest's destination city name is then written
            ' into the box's text.
            CidadeEnc.SelectedValue = 0
            UFEnc.Text = Lista_Transmissao.UFDestino
            CidadeEnc.Text = Lista_Transmissao.CidadeDestino

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmdEncerar_Click(sender As Object, e As EventArgs) Handles CmdEncerar.Click
        Try
            ' Starts at 7 (vbNo), so an event text that contains neither word asks nothing and
            ' sends nothing.
            Dim ResultadoRemessa As Integer = 7

            If Evento.Text.ToUpper Like "*ENCERRAMENTO*" Then
                ResultadoRemessa = MsgBox("Confirmar o Encerramento da MDF-e?", vbYesNo, "Atenção")
            End If

            ' If the text holds both words, the answer to this second question wins.
            If Evento.Text.ToUpper Like "*CANCELAMENTO*" Then
                ResultadoRemessa = MsgBox("Confirmar o Cancelamento da MDF-e?", vbYesNo, "Atenção")
            End If

            ' Confirmation goes by the words, but dispatch goes by the event codes, so a text with
            ' a word and no code is confirmed and then sends nothing.
            If ResultadoRemessa = vbYes Then
                ' Opened from the main menu the window has no manifest, and another number may be
                ' typed: the events go for the saved MDF-e of the number typed, with its key and protocol.
                If Val(Lista_Transmissao.NumeroNF) <> Val(NumeroMDFe.Text) Then
                    ' Numbers are compared with Val, so "0015" and "15" are both 15 and trigger no
                    ' lookup; with several matches the last wins, and with none the current
                    ' manifest and its key and protocol stay.
                    For Each Item As NotaFiscal_MDFe In New AdoMDFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado).Pesquisar_MDFe_Completo(0, Val(NumeroMDFe.Text), "", "").FindAll(Function(P As NotaFiscal_MDFe) Val(P.NumeroNF) = Val(NumeroMDFe.Text))
                        Lista_Transmissao = Item
                        ChaveAcesso.Text = Item.ChaveAcesso
                        ProtocoloMDFe.Text = Item.Protocolo
                    Next
                End If
                If Evento.Text.Contains("110112") Then

                    Dim CodigoCidade As String = ""
                    ' The last matching city supplies the IBGE code; with no match the code sent
                    ' is empty, and if no city list was loaded the exception is reported below.
                    For Each Item As Cidade In Lista_Cidade.FindAll(Function(P As Cidade) P.Codigo = CidadeEnc.SelectedValue())
                        CodigoCidade = Item.IBGECidade
                    Next

                    ClTransmite = New TransmissaoMDFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
                    ' Needs at least one issuer loaded; if the list is empty or Nothing, the
                    ' exception is reported below and nothing is transmitted.
                    ClTransmite.Encerra_MDFe(NumeroMDFe.Text, ChaveAcesso.Text, ProtocoloMDFe.Text, NumeroEvento.Text, Lista_Emitente(0).CNPJ, Lista_Emitente(0).Estado, UFEnc.Text, CodigoCidade, DataEncerramento.Text)
                ElseIf Evento.Text.Contains("110111") Then

                    ClTransmite = New TransmissaoMDFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
                    ' Cancellation passes the whole manifest object, so the issuer is attached to
                    ' it first, while closure takes its values straight from the text boxes.
                    Lista_Transmissao.Emitente = Lista_Emitente(0)
                    ClTransmite.Cancelar_MDFe(Lista_Transmissao, NumeroEvento.Text, Justificativa.Text)

                End If


            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Aviso")
        End Try
    End Sub

    Private Sub ClTransmite_Protocolo(_Protocolo As String) Handles ClTransmite.onProtocolo
        Try


            ' Only a non-empty protocol is stored, and any error while storing it is dropped
            ' without a message.
            Protocolo.Text = _Protocolo
            Dim Ado_MDFe As New BeltaRex.ADO.AdoMDFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)

            If Evento.Text.ToUpper Like "*ENCERRAMENTO*" AndAlso _Protocolo.Length > 0 Then
                ' Writes against Lista_Transmissao.Id, which is the manifest swapped in by a typed
                ' number if that happened.
                Ado_MDFe.Atualiza_Protocolo_Encerramento_MDFe(Lista_Transmissao.Id, _Protocolo)
            End If

            If Evento.Text.ToUpper Like "*CANCELAMENTO*" AndAlso _Protocolo.Length > 0 Then
                Ado_MDFe.Atualiza_Protocolo_Cancelamento_MDFe(Lista_Transmissao.Id, _Protocolo)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClTransmite_RespostaSefaz(CodigoSefaz As String, _Protocolo As String, _ChaveAcesso As String, _Motivo As String, _DataAutorizacao As String, _QrCode As String) Handles ClTransmite.onRespostaSefaz
        Try

            Protocolo.Text = _Protocolo
            Status.Text = _Motivo
            Dim Ado_MDFe As New BeltaRex.ADO.AdoMDFe(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)

            ' Only code 135 leads to storing; any other code just shows the reason in Status.
            If CodigoSefaz = "135" Then
                If Evento.Text.ToUpper Like "*ENCERRAMENTO*" Then
                    ' The update returns a Boolean; False means the authority accepted the event
                    ' but the local record was not updated, which the message tells the user.
                    If Ado_MDFe.Atualiza_Encerramento_MDFe(Lista_Transmissao.Id, _Protocolo, _DataAutorizacao) Then
                        MsgBox("MDF-e Encerrado com sucesso!", vbInformation + vbOKOnly, "Aviso")
                    Else
                        MsgBox("MDF-e Encerrado na SEFAZ, mas ocorreu um erro gravando o encerramento.", vbCritical, "Aviso")
                    End If
                End If

                If Evento.Text.ToUpper Like "*CANCELAMENTO*" Then
                    If Ado_MDFe.Atualiza_Cancelamento_MDFe(Lista_Transmissao.Id, _Protocolo, _DataAutorizacao) Then
                        MsgBox("MDF-e Cancelado com sucesso!", vbInformation + vbOKOnly, "Aviso")
                    Else
                        MsgBox("MDF-e Cancelado na SEFAZ, mas ocorreu um erro gravando o cancelamento.", vbCritical, "Aviso")
                    End If
                End If


            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Aviso")
        End Try
    End Sub


End Class
