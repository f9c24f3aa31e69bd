' Runs one card-terminal (SiTef) operation chosen by the Tipo_Transacao text: a credit, debit or
' Pix sale, a cancellation, handling of pending transactions, the administrative menu, a receipt
' reprint or a pinpad status message. The caller sets the public properties before showing the
' form. Load attaches the Class_SITEF event handlers, Shown starts bkgInicioTef to initialise the
' TEF, and RunWorkerCompleted then calls the matching routine, which closes the form once its TEF
' call returns. While an operation runs, Class_SITEF raises events that this form answers with
' messages, menus, input dialogs and QR codes, writing the operator's reply back into the
' TefFuncaoInterativa object it receives. Pressing Esc sets _Abandonar, which the interruption
' event reports so data collection stops, and closing the form clears the shared coupon state.
Imports System.ComponentModel
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Windows
Imports System.Runtime.CompilerServices

Public Class FrmSitef2
    ''' <summary>
    ''' Set by the background worker from InicializarTef and read by the completion handler on the
    ''' form's thread. Zero means success, a positive value is turned into a message by MensagemTef,
    ''' and the field is reset to 0 after each completion.
    ''' </summary>
    Private mStatusTefInicio As Integer = 0
    ''' <summary>
    ''' One Class_SITEF instance per form. Its events are wired in Load, and its gCupomVenda is the
    ''' coupon exchanged with every operation below.
    ''' </summary>
    Private mTefSoftwareExpress As New Class_SITEF
    ''' <summary>
    ''' Created lazily by each operation routine only when still Nothing, so within one form
    ''' instance the first routine's coupon is reused. It is set back to Nothing in LimparRetornoTef
    ''' on close.
    ''' </summary>
    Private mCupomVenda As Class_Tef_Cupom
    Private Const VK_ESCAPE As Integer = &H1B
    ''' <summary>
    ''' Drives both the header text in Load and the routine chosen after initialisation, so it must
    ''' be set before the form is shown. Matching uses Like patterns such as "3-*", "2-*" and "13-*"
    ''' or exact texts such as "PENDENTES".
    ''' </summary>
    Private Tipo_Transacao As String = ""
    ''' <summary>
    ''' Non-zero while the last key pressed on the form was Esc. It is polled through
    ''' OnVerifyDataCollectionInterruption to stop data collection.
    ''' </summary>
    Private _Abandonar As Integer = 0
    ''' <summary>
    ''' Prefills the document-number prompt when the TEF asks for the document to be cancelled.
    ''' </summary>
    Private Codigo_Autorizacao As String = ""
    ''' <summary>
    ''' Sent as the linked document of sales, cancellations, administrative calls and reprints. In
    ''' Confirma_Cancela_Transacoes_Pendentes it also filters which pending transactions are acted
    ''' on.
    ''' </summary>
    Private Numero_NF As String = ""
    ''' <summary>
    ''' When greater than zero, the date and amount prompts are prefilled instead of showing the
    ''' TEF's own title.
    ''' </summary>
    Private Valor As Decimal = 0.00
    Private Operador As String = ""

    Public Property _Tipo_Transacao As String
        Set(value As String)
            Tipo_Transacao = value
        End Set
        Get
            Return Tipo_Transacao
        End Get
    End Property

    Public Property _Codigo_Autorizacao As String
        Set(value As String)
            Codigo_Autorizacao = value
        End Set
        Get
            Return Codigo_Autorizacao
        End Get
    End Property

    Public Property _Numero_NF As String
        Set(value As String)
            Numero_NF = value
        End Set
        Get
            Return Numero_NF
        End Get
    End Property

    Public Property _Valor As Decimal
        Set(value As Decimal)
            Valor = value
        End Set
        Get
            Return Valor
        End Get
    End Property

    Public Property _Operador As String
        Set(value As String)
            Operador = value
        End Set
        Get
            Return Operador
        End Get
    End Property


#Region "FRM CARREGANDO TEF"

    ''' <summary>
    ''' Sets the window size and picks the header text from Tipo_Transacao. It also checks the
    ''' CliSiTef configuration and subscribes to the TEF events. The TEF itself is not started here;
    ''' that waits for Shown, so the form is visible before the worker runs.
    ''' </summary>
    Private Sub FrmSitef2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            'aumentar a largura e altura do formulario
            'aumentar a largura e altura do formulario
            Me.Width = 691
            Me.Height = 450

            Dim mMsg As String = "CARTAO"
            Dim mMsg2 As String = ""
            ' These checks are independent Ifs, so a later match overwrites an earlier one. For
            ' example, "3-CRÉDITO CANCELAMENTO" first sets "CARTÃO CRÉDITO" and is then replaced
            ' by the whole text through the "*CRÉDITO*CANCELAMENTO*" pattern.
            If Tipo_Transacao Like "3-*" Then mMsg = "CARTÃO CRÉDITO"
            If Tipo_Transacao Like "2-*" Then mMsg = "CARTÃO DÉBITO"
            If Tipo_Transacao Like "13-*" Then mMsg = "PIX"
            If Tipo_Transacao Like "*DÉBITO*CANCELAMENTO*" Then mMsg = Tipo_Transacao
            If Tipo_Transacao Like "*CRÉDITO*CANCELAMENTO*" Then mMsg = Tipo_Transacao
            If Tipo_Transacao Like "*PIX*CANCELAMENTO*" Then mMsg = Tipo_Transacao
            ' This wildcard pattern covers both "PENDENTES" and "PENDENTES ADM". The completion
            ' handler tells the two apart with exact patterns.
            If Tipo_Transacao Like "*PENDENTES*" Then
                mMsg = Tipo_Transacao
                mMsg2 = "VERIFICANDO TRANSAÇÕES PENDENTE"
            End If
            ' A Like pattern without wildcards behaves as an exact, case-sensitive comparison
            ' here.
            If Tipo_Transacao Like "CONFIRMA TRANSACAO" Then
                mMsg = Tipo_Transacao
                mMsg2 = "CONFIRMANDO TRANSAÇÕES"
            End If
            If Tipo_Transacao Like "CANCELA TRANSACAO" Then
                mMsg = Tipo_Transacao
                mMsg2 = "CANCELANDO TRANSAÇÕES"
            End If

            If Tipo_Transacao Like "*ADMINIST*" Then mMsg = Tipo_Transacao
            If Tipo_Transacao = "IMPRIMIR COMPROVANTE" Then mMsg = "IMPRIMIR COMPROVANTE"
            If Tipo_Transacao = "TEFONLINE" Then mMsg = "VERIFICANDO STATUS"

            Me.Refresh()
            ' Runs on the UI thread before any handler is attached, so events raised during this
            ' check are not received by this form.
            mTefSoftwareExpress.Verifica_Arquivo_Configuracao_Clisitef(Declaracoes.Lista_Tef_Config)


            ' The secondary text, when set, wins over the header text. For "PENDENTES" the box
            ' shows "VERIFICANDO TRANSAÇÕES PENDENTE" rather than the raw type.
            TxtTipoMonetario.Text = IIf(mMsg2.Length > 0, mMsg2, mMsg)
            ' The handlers must be attached before Shown starts the worker, so that messages and
            ' prompts raised while the TEF initialises and runs reach this form.
            AddHandler mTefSoftwareExpress.OnMessageClient, AddressOf MTefSoftwareExpress_OnMessageClient
            AddHandler mTefSoftwareExpress.OnCallForm, AddressOf MTefSoftwareExpress_OnCallForm
            AddHandler mTefSoftwareExpress.OnCallPanelQrCode, AddressOf MTefSoftwareExpress_OnCallPanelQrCode
            AddHandler mTefSoftwareExpress.OnClosePanelQrCode, AddressOf MTefSoftwareExpress_OnClosePanelQrCode
            AddHandler mTefSoftwareExpress.OnVerifyDataCollectionInterruption, AddressOf MTefSoftwareExpress_OnVerifyDataCollectionInterruption

            Me.Refresh()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a worker thread, so InicializarTef does not block the form. Any exception is
    ''' rethrown here and reaches the completion handler through e.Error.
    ''' </summary>
    Private Sub bkgInicioTef_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) _
        Handles bkgInicioTef.DoWork
        Try
            ' Any failure here leaves mStatusTefInicio at its previous value. The completion
            ' handler then reports the failure through e.Error.
            mStatusTefInicio = mTefSoftwareExpress.InicializarTef(Declaracoes.Lista_Tef_Config)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs after InicializarTef finishes. An exception or a positive status only shows a 3-second
    ''' message. A zero status marks the TEF online and starts the operation for Tipo_Transacao. The
    ''' checks are separate Ifs, so a text matching several patterns runs each matching routine in
    ''' order.
    ''' </summary>
    Private Sub bkgInicioTef_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
        Handles bkgInicioTef.RunWorkerCompleted
        Try
            If e.Error IsNot Nothing Then
                ExibirMensagem(e.Error.Message, 3000)
                Me.Refresh()
            ElseIf mStatusTefInicio > 0 Then
                ExibirMensagem(mTefSoftwareExpress.MensagemTef(mStatusTefInicio), 3000)
                Me.Refresh()
            Else
                ExibirMensagem("TEF-SiTef inicializado com sucesso", 500)
                ' Global flag read outside this form to know the TEF started successfully.
                Declaracoes.Tef_Online = True
                Me.Refresh()
                'se a tela é o sefaz fatura cartao de credito, redireciona para lá
                If Tipo_Transacao Like "3-*" Then
                    Gera_CartaoCredito()
                End If
                If Tipo_Transacao Like "2-*" Then
                    Gera_CartaoDebito()
                End If
                If Tipo_Transacao Like "13-*" Then
                    Gera_CarteiraDigital_Pix()
                End If
                ' Matches every cancellation text. Cancelar_Transacao picks the function code by
                ' the card type inside the same text.
                If Tipo_Transacao Like "*CANCELAMENTO*" Then
                    Cancelar_Transacao()
                End If
                ' "PENDENTES ADM" passes False, so the operator is told when nothing is pending
                ' and is asked about each pending item. "PENDENTES" passes True and resolves them
                ' silently.
                If Tipo_Transacao Like "PENDENTES ADM" Then
                    Finaliza_Transacoes_Pendentes(False)
                End If
                If Tipo_Transacao Like "PENDENTES" Then
                    Finaliza_Transacoes_Pendentes(True)
                End If
                If Tipo_Transacao Like "CONFIRMA TRANSACAO" Then
                    Confirma_Cancela_Transacoes_Pendentes(True)
                End If
                If Tipo_Transacao Like "CANCELA TRANSACAO" Then
                    Confirma_Cancela_Transacoes_Pendentes(False)
                End If
                If Tipo_Transacao Like "*ADMINIST*" Then
                    Administrativo(110)
                End If
                ' Both reprint texts go to the same routine, which always uses the document in
                ' Numero_NF.
                If Tipo_Transacao = "IMPRIMIR COMPROVANTE" Then
                    ImprimirComprovantes()
                End If
                If Tipo_Transacao = "IMPRIMIR ULTIMO COMPROVANTE" Then
                    ImprimirComprovantes()
                End If

                ' Only writes the pinpad standby message and closes. The header for this case was
                ' already set to "VERIFICANDO STATUS" in Load.
                If Tipo_Transacao = "TEFONLINE" Then
                    Envia_Mensagem_PinPad()
                    Close()
                End If

            End If

            Me.Refresh()
            ' Statuses 1 and 50001 close the form at once. Inside this branch the status is never
            ' 0, so the body panel is disabled before closing.
            If mStatusTefInicio = 1 Or
                mStatusTefInicio = 50001 Then
                pnlBody.Enabled = (mStatusTefInicio = 0)
                Me.Close()
            End If
            ' Reset so a later completion does not see a stale status.
            mStatusTefInicio = 0
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Translates and styles TEF client messages, then shows them for the requested time. The text
    ''' change and the Sleep run inside a synchronous Invoke, so both the UI thread and the raising
    ''' thread wait the full _tempoMiliSegundos.
    ''' </summary>
    Private Sub MTefSoftwareExpress_OnMessageClient(ByVal _mensagem As String,
                                                    ByVal _tempoMiliSegundos As Int32,
                                                    Optional _tefFuncaoInterativa As TefFuncaoInterativa = Nothing)
        ' "Transacao Aprov." and "Lojista OK" both become "Transação aprovada". Only a message
        ' equal to that text, after replacement, sets the approval flag below; "Transacao Aprov.
        ' X" would not.
        _mensagem = _mensagem.Replace("Transacao Aprov.", "Transação aprovada").Replace("Lojista OK", "Transação aprovada")
        _mensagem = _mensagem.Replace("Carteira Digital - Trn. nao habilitada", "Carteira digital - Não habilitada")
        ' This message is shown for 2 seconds whatever time the TEF asked for.
        If _mensagem = "Carteira digital - Não habilitada" Then _tempoMiliSegundos = 2000

        If _mensagem = "Transação aprovada" Then
            ' Global approval flag, set only here, that callers can read after the form closes.
            Declaracoes.Transacao_Tef_Aprovado = True
            TxtRetornoSitef.ForeColor = Color.Green
            TxtRetornoSitef.Font = New Drawing.Font("Microsoft Sans Serif", 18, FontStyle.Bold)
        ElseIf _mensagem = "PINPAD ONLINE" Then
            LbPinpad.Text = "ONLINE"
            LbPinpad.ForeColor = Color.Green
        Else
            TxtRetornoSitef.Font = New Drawing.Font("Microsoft Sans Serif", 15.7, FontStyle.Regular)
            TxtRetornoSitef.ForeColor = Color.Black
        End If

        ' Both sides are upper-cased because Like compares case-sensitively here, so any casing of
        ' the menu prompt is normalised to one accented text.
        If _mensagem.ToUpper Like "*Selecione a opcao desejada*".ToUpper Then _mensagem = "Selecione a opção desejada."
        If _mensagem <> "PINPAD ONLINE" Then
            TxtRetornoSitef.Invoke(Sub()
                                       TxtRetornoSitef.Text = _mensagem
                                       TxtRetornoSitef.Refresh()
                                       Threading.Thread.Sleep(_tempoMiliSegundos)
                                   End Sub)
            TxtRetornoSitef.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Answers an interactive request from the TEF by its DataType. It sets RespostaSitef with the
    ''' operator's answer, Interromper to abort collection, and Voltar to go back one step. The TEF
    ''' reads those fields after this handler returns, so every dialog here is shown modally.
    ''' </summary>
    Private Sub MTefSoftwareExpress_OnCallForm(_tefFuncaoInterativa As TefFuncaoInterativa)
        If _tefFuncaoInterativa Is Nothing Then Exit Sub

        Select Case _tefFuncaoInterativa.DataType
            Case TefFuncaoInterativa.DataTypeEnum.Await
                With Me

                    Dim mMensagem = _tefFuncaoInterativa.Mensagem
                    ' Messages containing "CLISIT" or "HOMOLOG", in any case, are not shown. Any
                    ' other waiting message is shown in red bold for 2 seconds and then the normal
                    ' style is restored.
                    If Not mMensagem.ToUpper Like "*CLISIT*" And Not mMensagem.ToUpper Like "*HOMOLOG*" Then

                        TxtRetornoSitef.ForeColor = Color.Red
                        TxtRetornoSitef.Font = New Drawing.Font("Microsoft Sans Serif", 18, FontStyle.Bold)
                        TxtRetornoSitef.Invoke(Sub()
                                                   TxtRetornoSitef.Text = mMensagem
                                                   TxtRetornoSitef.Refresh()
                                                   Threading.Thread.Sleep(2000)
                                               End Sub)

                        TxtRetornoSitef.Refresh()

                        TxtRetornoSitef.Font = New Drawing.Font("Microsoft Sans Serif", 15.7, FontStyle.Regular)
                        TxtRetornoSitef.ForeColor = Color.Black

                        Me.TxtRetornoSitef.Refresh()
                        Exit Sub
                    End If
                End With

            Case TefFuncaoInterativa.DataTypeEnum.Confirmation
                ' The reprint confirmation is always answered with "0" without asking the
                ' operator.
                If _tefFuncaoInterativa.Mensagem = "Conf.reimpressao" Then
                    _tefFuncaoInterativa.RespostaSitef = "0"
                Else
                    ' Yes answers "0". No leaves RespostaSitef as the TEF sent it, so the TEF's
                    ' default answer stands.
                    If MessageBox.Show(_tefFuncaoInterativa.Mensagem, "Confirmação", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        _tefFuncaoInterativa.RespostaSitef = "0"
                    End If
                    ' For field type 5013, an answer still equal to "1" explicitly clears
                    ' Interromper so collection continues.
                    If _tefFuncaoInterativa.TipoCampo = 5013 AndAlso _tefFuncaoInterativa.RespostaSitef = "1" Then
                        _tefFuncaoInterativa.Interromper = False
                    End If
                End If

            Case TefFuncaoInterativa.DataTypeEnum.Menu
                With Me

                    ' Three recognised menu titles show the same FrmTefMenu dialog and differ only
                    ' in the title shown. An unrecognised title is answered with the first item
                    ' and no dialog.
                    If _tefFuncaoInterativa.Titulo.ToUpper Like "SELECIONE*FORMA*PAG*" Then
                        Using _formTefMenu = New FrmTefMenu
                            _formTefMenu.gTitulo = _tefFuncaoInterativa.Titulo
                            _formTefMenu.gItens = _tefFuncaoInterativa.ItensMenu
                            _formTefMenu.Focus()
                            _formTefMenu.ShowDialog()
                            If _formTefMenu.DialogResult = DialogResult.OK Then
                                ' The dialog index is zero-based while the TEF expects a one-based
                                ' option, so a selected index 0 is sent as "1".
                                _tefFuncaoInterativa.RespostaSitef = (_formTefMenu.gSelecionado + 1).ToString
                            Else
                                ' Closing without OK aborts collection unless the operator chose
                                ' "back", in which case Voltar alone tells the TEF to step back.
                                _tefFuncaoInterativa.Interromper = Not _formTefMenu.VoltarSelecionado
                            End If
                            _tefFuncaoInterativa.Voltar = _formTefMenu.VoltarSelecionado
                            .Refresh()
                        End Using

                    ElseIf _tefFuncaoInterativa.Titulo.ToUpper Like "*SELECIONE A OPCAO DESEJADA*" Then
                        Using _formTefMenu = New FrmTefMenu
                            _formTefMenu.gTitulo = "SELECIONE A OPÇÃO DESEJADA"
                            _formTefMenu.gItens = _tefFuncaoInterativa.ItensMenu
                            _formTefMenu.Focus()
                            _formTefMenu.ShowDialog()
                            If _formTefMenu.DialogResult = DialogResult.OK Then
                                _tefFuncaoInterativa.RespostaSitef = (_formTefMenu.gSelecionado + 1).ToString
                            Else
                                _tefFuncaoInterativa.Interromper = Not _formTefMenu.VoltarSelecionado
                            End If
                            _tefFuncaoInterativa.Voltar = _formTefMenu.VoltarSelecionado
                            .Refresh()
                        End Using

                    ElseIf _tefFuncaoInterativa.Titulo.ToUpper Like "*Tipo do comprovante a ser re-impresso*".ToUpper Then
                        Using _formTefMenu = New FrmTefMenu
                            _formTefMenu.gTitulo = "Tipo do comprovante a ser re-impresso".ToUpper
                            _formTefMenu.gItens = _tefFuncaoInterativa.ItensMenu
                            _formTefMenu.Focus()
                            _formTefMenu.ShowDialog()
                            If _formTefMenu.DialogResult = DialogResult.OK Then
                                _tefFuncaoInterativa.RespostaSitef = (_formTefMenu.gSelecionado + 1).ToString
                            Else
                                _tefFuncaoInterativa.Interromper = Not _formTefMenu.VoltarSelecionado
                            End If
                            _tefFuncaoInterativa.Voltar = _formTefMenu.VoltarSelecionado
                            .Refresh()
                        End Using
                    Else
                        'caso nao reconheca o titulo, exibimos o primeito item
                        _tefFuncaoInterativa.RespostaSitef = 1
                        _tefFuncaoInterativa.Voltar = False
                        Exit Sub
                    End If

                End With
            Case TefFuncaoInterativa.DataTypeEnum.Numeric
                ' Field type 500 returns without showing a dialog or setting an answer.
                If _tefFuncaoInterativa.TipoCampo = 500 Then Return
                With Me
                    Using _formTefColetaDados = New FrmTefColetaDados

                        ' For a transaction-date prompt with a positive sale value, the box is
                        ' prefilled with today's date in dd/MM/yyyy. Without a value, the TEF's
                        ' own title is shown empty.
                        If _tefFuncaoInterativa.Titulo.ToUpper Like "*DATA*TRANS*" Then
                            If Valor > 0 Then
                                _formTefColetaDados.gTitulo = "Confirme a data da transação"
                                _formTefColetaDados.txtDados.Text = Format(Date.Today, "dd/MM/yyyy")
                            Else
                                _formTefColetaDados.gTitulo = _tefFuncaoInterativa.Titulo
                            End If
                        ElseIf _tefFuncaoInterativa.Titulo.ToUpper Like "*FORNE*NUMERO*DOCU*CANCELAD*" Then
                            If Codigo_Autorizacao.Length > 0 Then
                                _formTefColetaDados.gTitulo = "Confirme o número do documento a ser cancelado"
                                _formTefColetaDados.txtDados.Text = Codigo_Autorizacao
                            Else
                                _formTefColetaDados.gTitulo = _tefFuncaoInterativa.Titulo
                            End If
                        Else
                            _formTefColetaDados.gTitulo = _tefFuncaoInterativa.Titulo
                        End If

                        ' The TEF's length limits and numeric type are passed on, so the dialog
                        ' can enforce them.
                        _formTefColetaDados.gTamanhoMinimo = _tefFuncaoInterativa.TamanhoMinimo
                        _formTefColetaDados.gTamanhoMaximo = _tefFuncaoInterativa.TamanhoMaximo
                        _formTefColetaDados.gTipoDeDados = TefFuncaoInterativa.DataTypeEnum.Numeric
                        _formTefColetaDados.Focus()
                        _formTefColetaDados.ShowDialog()
                        If _formTefColetaDados.DialogResult = DialogResult.OK Then
                            If _tefFuncaoInterativa.Titulo.ToUpper Like "*DATA*TRANS*" Then
                                ' A typed date that parses is sent as ddMMyyyy, the same digits
                                ' without the slashes. Text that does not parse as a date is sent
                                ' unchanged.
                                If IsDate(_formTefColetaDados.txtDados.Text) Then
                                    _tefFuncaoInterativa.RespostaSitef = Format(CDate(_formTefColetaDados.txtDados.Text), "ddMMyyyy")
                                Else
                                    _tefFuncaoInterativa.RespostaSitef = _formTefColetaDados.txtDados.Text
                                End If
                            Else
                                _tefFuncaoInterativa.RespostaSitef = _formTefColetaDados.txtDados.Text
                            End If
                        Else
                            _tefFuncaoInterativa.Interromper = Not _formTefColetaDados.VoltarSelecionado
                        End If
                        _tefFuncaoInterativa.Voltar = _formTefColetaDados.VoltarSelecionado
                        .Refresh()

                    End Using
                End With

            Case TefFuncaoInterativa.DataTypeEnum.Currency
                ' Only field type 0 or command 34 opens the amount dialog. Other currency requests
                ' return with nothing answered.
                If _tefFuncaoInterativa.TipoCampo = 0 OrElse _
                   _tefFuncaoInterativa.Comando = 34 Then

                    With Me
                        Using _formTefColetaDados = New FrmTefColetaDados

                            ' For a transaction-amount prompt with a positive Valor, the box is
                            ' prefilled with Valor to two decimals.
                            If _tefFuncaoInterativa.Titulo.ToUpper Like "*VALOR*TRANS*" Then
                                If Valor > 0 Then
                                    _formTefColetaDados.gTitulo = "Confirme o valor da transação"
                                    _formTefColetaDados.txtDados.Text = FormatNumber(Valor, 2)
                                Else
                                    _formTefColetaDados.gTitulo = _tefFuncaoInterativa.Titulo
                                End If
                            Else
                                _formTefColetaDados.gTitulo = _tefFuncaoInterativa.Titulo
                            End If

                            _formTefColetaDados.gTamanhoMinimo = _tefFuncaoInterativa.TamanhoMinimo
                            _formTefColetaDados.gTamanhoMaximo = _tefFuncaoInterativa.TamanhoMaximo
                            _formTefColetaDados.gTipoDeDados = TefFuncaoInterativa.DataTypeEnum.Currency
                            _formTefColetaDados.Focus()
                            _formTefColetaDados.ShowDialog()

                            If _formTefColetaDados.DialogResult = DialogResult.OK Then
                                Dim _valorStr = ""
                                ' A blank or zero amount is sent as an empty string. A positive
                                ' amount such as 12.5 is sent as two-decimal text, e.g. "12.50",
                                ' using the current culture's separators.
                                If Not String.IsNullOrWhiteSpace(_formTefColetaDados.txtDados.Text) AndAlso
                                   Convert.ToDecimal(_formTefColetaDados.txtDados.Text) > 0 Then
                                    _valorStr = Convert.ToDecimal(_formTefColetaDados.txtDados.Text).ToString("N2")
                                End If
                                _tefFuncaoInterativa.RespostaSitef = _valorStr
                            Else
                                _tefFuncaoInterativa.Interromper = Not _formTefColetaDados.VoltarSelecionado
                            End If
                            _tefFuncaoInterativa.Voltar = _formTefColetaDados.VoltarSelecionado
                            .Refresh()

                        End Using
                    End With

                End If

            Case TefFuncaoInterativa.DataTypeEnum.QrCode

                ' Only field type 584 with non-empty QR text opens the QR dialog. Unlike the other
                ' dialogs, cancelling always aborts, with no back option.
                If _tefFuncaoInterativa.TipoCampo = 584 AndAlso Not String.IsNullOrWhiteSpace(_tefFuncaoInterativa.Mensagem) Then

                    With Me

                        Using _formTefQrCode = New FrmTefQrCode
                            _formTefQrCode.gTitulo = _tefFuncaoInterativa.Titulo
                            _formTefQrCode.gStrQrCode = _tefFuncaoInterativa.Mensagem
                            _formTefQrCode.Focus()
                            _formTefQrCode.ShowDialog()

                            If _formTefQrCode.DialogResult = DialogResult.OK Then
                                _tefFuncaoInterativa.RespostaSitef = _formTefQrCode.lblQrCode.Text
                            Else
                                'permite interromper o fluxo de coleta de dados
                                _tefFuncaoInterativa.Interromper = True
                            End If

                            .Refresh()

                        End Using

                    End With

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Shows the QR code inside this form instead of a separate dialog. FormAberto keeps repeated
    ''' calls for the same request from rebuilding the image until OnClosePanelQrCode clears it.
    ''' </summary>
    Private Sub MTefSoftwareExpress_OnCallPanelQrCode(_tefFuncaoInterativa As TefFuncaoInterativa)
        With Me
            'Abre painel do qrcode
            If _tefFuncaoInterativa.FormAberto = False AndAlso
                _tefFuncaoInterativa.DataType = TefFuncaoInterativa.DataTypeEnum.QrCode AndAlso
                _tefFuncaoInterativa.TipoCampo = 584 Then

                ' The image is created and assigned through Invoke so the label is changed on its
                ' own thread. It is sized to the label so it fills the label area.
                lblQrCode.Invoke(New MethodInvoker(Sub()
                                                       lblQrCode.ImageAlign = ContentAlignment.MiddleCenter

                                                       'gerar o QrCode
                                                       Dim QrCode = Functions.Gerar_QRCode(.lblQrCode.Size.Width,
                                                                   .lblQrCode.Size.Height, _tefFuncaoInterativa.Mensagem)

                                                       'exibir o QrCode
                                                       lblQrCode.Image = QrCode
                                                       lblQrCode.Text = ""
                                                       lblQrCode.Refresh()
                                                   End Sub))
                ' The panel is brought to the front while the message labels are hidden, so only
                ' the QR code is visible.
                pnlQrCode.BringToFront()
                pnlQrCode.Visible = True
                Label2.Visible = False
                TxtRetornoSitef.Visible = False
                pnlQrCode.Refresh()
                _tefFuncaoInterativa.FormAberto = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reverses OnCallPanelQrCode only when the TEF sets FormFechar. Both flags are cleared so the
    ''' next QR request can open the panel again.
    ''' </summary>
    Private Sub MTefSoftwareExpress_OnClosePanelQrCode(_tefFuncaoInterativa As TefFuncaoInterativa)
        With Me
            'Esconde painel do qrcode
            If _tefFuncaoInterativa.FormFechar Then
                pnlQrCode.SendToBack()
                pnlQrCode.Visible = False
                Label2.Visible = True
                TxtRetornoSitef.Visible = True
                lblQrCode.Image = Nothing
                lblQrCode.Text = ""
                _tefFuncaoInterativa.FormAberto = False
                _tefFuncaoInterativa.FormFechar = False
            End If
        End With
    End Sub

    Private Sub MTefSoftwareExpress_OnVerifyDataCollectionInterruption(_tefFuncaoInterativa As TefFuncaoInterativa)
        ' Polled by the TEF while it collects data. Returning True makes it abort the current
        ' operation.
        _tefFuncaoInterativa.Interromper = VerificarTeclaEscPressionada("OnVerifyDataCollectionInterruption")
    End Sub

    ''' <summary>
    ''' Reports whether Esc was the last key pressed. When it was, the abort is logged together with
    ''' the caller's name passed in _callLocation.
    ''' </summary>
    Private Function VerificarTeclaEscPressionada(Optional _callLocation As String = "") As Boolean
        Dim _CancelarPelaTeclaEsc As Boolean = _Abandonar <> 0
        If _CancelarPelaTeclaEsc Then Class_SITEF.GerarLogProcessoExecucao("ESC Pressionado - Operação abortada. -> " + _callLocation, "")
        Return _CancelarPelaTeclaEsc
    End Function

    Public Shared Function GetAsyncKeyState(ByVal vKey As Integer) As Short
        Return 0
    End Function

    ''' <summary>
    ''' Makes _control the form's active control and focuses it, optionally selecting all text in
    ''' text boxes. A Nothing control raises ArgumentNullException, which the empty Catch swallows,
    ''' so it ends up doing nothing. Nothing happens in the designer.
    ''' </summary>
    Private Sub ForceFocus(ByVal _control As Control, Optional _selectAll As Boolean = False)
        Try
            If _control Is Nothing Then
                Throw New ArgumentNullException("_control")
            End If

            If Not Me.DesignMode Then
                'Seta controler ativo
                Me.ActiveControl = _control
                If _selectAll Then
                    If TypeOf _control Is TextBoxBase Then DirectCast(_control, TextBoxBase).SelectAll()
                End If
                _control.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows _msg in the message box and blocks the calling thread for the given time. A positive
    ''' time then clears the text. With 0 the text stays, which is how Shown keeps "Aguarde
    ''' inicializando TEF-SiTef" visible until the worker completes.
    ''' </summary>
    Private Sub ExibirMensagem(_msg As String, Optional _tempoMilisegundos As Integer = 2000)
        Try
            ' A "PinPad ... não ... encontrado" message also switches the pinpad label to a red
            ' OFFLINE.
            If _msg Like "*PinPad*não*encontrado*" Then
                LbPinpad.Text = "OFFLINE"
                LbPinpad.ForeColor = Color.Red
                Me.Refresh()
            End If
            TxtRetornoSitef.Text = _msg
            TxtRetornoSitef.Refresh()
            Threading.Thread.Sleep(_tempoMilisegundos)
            If _tempoMilisegundos > 0 Then
                TxtRetornoSitef.Text = ""
                TxtRetornoSitef.Refresh()
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Starts initialisation only after the form is visible, so the waiting message is painted
    ''' first. Errors starting the worker are ignored.
    ''' </summary>
    Private Sub FrmSitef2_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ExibirMensagem("Aguarde inicializando TEF-SiTef", 0)
            bkgInicioTef.RunWorkerAsync()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts a credit sale for Valor and Numero_NF and closes the form when the TEF call returns.
    ''' Any exception is shown in a message box and leaves the form open.
    ''' </summary>
    Private Sub Gera_CartaoCredito()
        Try
            If (mCupomVenda Is Nothing) Then
                mCupomVenda = New Class_Tef_Cupom() With {
                    .TipoOperacao = "Crt",
                    .DocumentoVinculado = Numero_NF,
                    .ValorTotal = Valor
                }
            End If
            ' The TEF object reads its coupon from gCupomVenda, so the coupon must be set before
            ' the call.
            mTefSoftwareExpress.gCupomVenda = mCupomVenda


            Dim _funcao As Integer = 3 'sefica

            mTefSoftwareExpress.Cartao_Credito_Debito_Pix(
                Valor,
                Numero_NF,
                Operador,
                _funcao, True) 'True para confirmar o lançamento no financeiro

            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Gera_CartaoCredito with function code 2.
    ''' </summary>
    Private Sub Gera_CartaoDebito()
        Try
            If (mCupomVenda Is Nothing) Then
                mCupomVenda = New Class_Tef_Cupom() With {
                    .TipoOperacao = "Crt",
                    .DocumentoVinculado = Numero_NF,
                    .ValorTotal = Valor
                }
            End If
            mTefSoftwareExpress.gCupomVenda = mCupomVenda

            Dim _funcao As Integer = 2 'sefica
            mTefSoftwareExpress.Cartao_Credito_Debito_Pix(
                Valor,
                Numero_NF,
                Operador,
                _funcao, True) 'True para confirmar o lançamento no financeiro

            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Gera_CartaoCredito with function code 122.
    ''' </summary>
    Private Sub Gera_CarteiraDigital_Pix()
        Try
            If (mCupomVenda Is Nothing) Then
                mCupomVenda = New Class_Tef_Cupom() With {
                    .TipoOperacao = "Crt",
                    .DocumentoVinculado = Numero_NF,
                    .ValorTotal = Valor
                }
            End If
            mTefSoftwareExpress.gCupomVenda = mCupomVenda

            Dim _funcao As Integer = 122

            mTefSoftwareExpress.Cartao_Credito_Debito_Pix(
                Valor,
                Numero_NF,
                Operador,
                _funcao, True) 'True para confirmar o lançamento no financeiro

            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Chooses the cancellation function from the card type in Tipo_Transacao, runs it for
    ''' Numero_NF and closes the form. If no pattern matches, 0 is passed as the function.
    ''' Exceptions are ignored silently and then the form stays open. The function returns mRetorno
    ''' as initialised.
    ''' </summary>
    Private Function Cancelar_Transacao() As Boolean
        Dim mRetorno = False

        Try

            If (mCupomVenda Is Nothing) Then
                mCupomVenda = New Class_Tef_Cupom() With {
                    .TipoOperacao = "Cnc",
                    .DocumentoVinculado = Numero_NF,
                    .ValorTotal = Valor
                }
            End If
            mTefSoftwareExpress.gCupomVenda = mCupomVenda
            Dim _funcao As Integer = 0
            ' A text matching several patterns keeps the last match, because each If overwrites
            ' _funcao.
            If Tipo_Transacao Like "*DÉBITO*CANCELAMENTO*" Then _funcao = 211 'sefica 
            If Tipo_Transacao Like "*CRÉDITO*CANCELAMENTO*" Then _funcao = 210 'sefica
            If Tipo_Transacao Like "*PIX*CANCELAMENTO*" Then _funcao = 123 'sefica
            mTefSoftwareExpress.Cancelar_Transacao(Numero_NF, Operador, _funcao)
            Me.Close()

        Catch ex As Exception
        End Try

        Return mRetorno
    End Function

    ''' <summary>
    ''' Builds a random six-digit document number, e.g. 42 becomes "000042", from 000000 to 999998,
    ''' and runs function 130 with an empty document before closing.
    ''' </summary>
    Private Function Transacoes_Pendentes() As Boolean
        Dim mRetorno = False

        Try
            ' verificação das transações pendentes
            Dim _documento = New Random().Next(999999).ToString("000000")
            If mCupomVenda Is Nothing Then
                mCupomVenda = New Class_Tef_Cupom() With {
                    .TipoOperacao = "Fnc",
                    .DocumentoVinculado = _documento,
                    .ValorTotal = 0
                }
            End If
            Dim _funcao As Integer = 130
            mTefSoftwareExpress.FuncaoExecutar(_funcao, "")
            Me.Close()
        Catch ex As Exception
        End Try

        Return mRetorno
    End Function

    Private Function Administrativo(_Funcao As Integer) As Boolean
        Dim mRetorno = False

        Try

            If (mCupomVenda Is Nothing) Then
                mCupomVenda = New Class_Tef_Cupom() With {
                    .TipoOperacao = "Adm",
                    .DocumentoVinculado = Numero_NF,
                    .ValorTotal = 0
                }
            End If

            mTefSoftwareExpress.Administrativo(_Funcao, Numero_NF)
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return mRetorno
    End Function

    ''' <summary>
    ''' Runs function 130 and reads the pending transactions found in gCupomVenda.Transacoes. SemMsg
    ''' True confirms each one automatically and cancels it if confirmation returns False. SemMsg
    ''' False asks the operator for each one. The form always closes afterwards, even after an
    ''' exception.
    ''' </summary>
    Private Function Finaliza_Transacoes_Pendentes(ByVal SemMsg As Boolean) As Boolean
        Dim mRetorno = False


        Try
            ' A random zero-padded six-digit number serves as the linked document of this query
            ' when no coupon exists yet.
            Dim nCleNfNumTmp As Integer = New Random().Next(999999)
            Dim cleNfDocumentoFiscalStr = nCleNfNumTmp.ToString("000000")
            If mCupomVenda Is Nothing Then
                mCupomVenda = New Class_Tef_Cupom() With {
                    .TipoOperacao = "Fnc",
                    .DocumentoVinculado = cleNfDocumentoFiscalStr,
                    .ValorTotal = 0
                }
            End If
            mTefSoftwareExpress.gCupomVenda = mCupomVenda
            ' The results are read from whatever gCupomVenda holds after this call, not from a
            ' return value.
            mTefSoftwareExpress.FuncaoExecutar(130, cleNfDocumentoFiscalStr)

            If mTefSoftwareExpress.gCupomVenda IsNot Nothing AndAlso
               mTefSoftwareExpress.gCupomVenda.Transacoes.Count > 0 Then

                Dim _cupomPendentes As New List(Of Class_Tef_Cupom)

                For Each _transacaoTef In mTefSoftwareExpress.gCupomVenda.Transacoes
                    ' Only transactions whose return code 800 holds a number greater than zero are
                    ' parsed.
                    Dim _resultado = _transacaoTef.Retornos.Find(Function(p) p.Codigo = 800)
                    If _resultado IsNot Nothing AndAlso Convert.ToInt32(_resultado.Valor) > 0 Then
                        Dim _retornosCupom = _transacaoTef.Retornos.Where(Function(p) p.Codigo >= 801 AndAlso
                                                                            p.Codigo <= 806).ToList()

                        ' Returns 801 to 806 that share one Indice describe one pending
                        ' transaction. For example, (801, Indice 1), (806, Indice 1) and (801,
                        ' Indice 2) give two coupons.
                        Dim _cupomRetornos = _retornosCupom.GroupBy(Function(p) p.Indice).ToList

                        For Each _cupomRetorno In _cupomRetornos
                            Dim _cupom = New Class_Tef_Cupom
                            For Each _item In _cupomRetorno.ToList
                                If _item IsNot Nothing Then
                                    Select Case _item.Codigo
                                        Case 801
                                            _cupom.DocumentoVinculado = _item.Valor
                                        Case 803
                                            _cupom.DataStr = _item.Valor
                                        Case 804
                                            _cupom.HoraStr = _item.Valor
                                        Case 805
                                            _cupom.FuncaoCodigo = Convert.ToInt32(_item.Valor)
                                        Case 806
                                            _cupom.ValorTotal = Convert.ToDecimal(_item.Valor)
                                    End Select
                                End If
                            Next

                            ' A group with no document number from return 801 is dropped.
                            If Not String.IsNullOrWhiteSpace(_cupom.DocumentoVinculado) Then
                                _cupomPendentes.Add(_cupom)
                            End If

                        Next
                    End If
                Next

                ' The count is shown in both modes, but the "none pending" notice only when SemMsg
                ' is False.
                If _cupomPendentes.Count > 0 Then
                    MessageBox.Show("Existe(m) " + _cupomPendentes.Count.ToString + " pendente(s).", "T R A N S A Ç Ã O", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf Not SemMsg Then
                    MessageBox.Show("Não existe transações pendentes", "Atenção", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Dim dataTransacaoStr = ""
                Dim horaTransacaoStr = ""
                Dim transacaoRealizada = False
                Dim nsuTransacao As String = ""

                For Each _cupom In _cupomPendentes
                    ' Only coupons with a positive amount, or with function code 123 whatever
                    ' their amount, are shown and resolved.
                    If _cupom IsNot Nothing AndAlso (_cupom.ValorTotal > 0 Or _cupom.FuncaoCodigo = 123) Then
                        ' DataStr holds the year in characters 1 to 4, the month in 5 to 6 and the
                        ' day in 7 to 8, and is rearranged to dd/MM/yyyy. HoraStr is HHmmss, so
                        ' "143005" becomes "14:30:05".
                        dataTransacaoStr = Mid(_cupom.DataStr, 7, 2) + "/" + Mid(_cupom.DataStr, 5, 2) + "/" + Mid(_cupom.DataStr, 1, 4)
                        horaTransacaoStr = Mid(_cupom.HoraStr, 1, 2) + ":" + Mid(_cupom.HoraStr, 3, 2) + ":" + Mid(_cupom.HoraStr, 5, 2)
                        Dim mensagem = "Documento: " + _cupom.DocumentoVinculado + "" + vbCrLf
                        mensagem = "Documento: " + _cupom.DocumentoVinculado + "" + vbCrLf
                        mensagem += "Operação: " + _cupom.FuncaoDescricao.ToUpper + "" + vbCrLf
                        mensagem += "Data/Hora: " + dataTransacaoStr + " " + horaTransacaoStr + "" + vbCrLf
                        mensagem += "Valor: " + _cupom.ValorTotal.ToString("N2")
                        TxtRetornoSitef.Text = mensagem
                        TxtRetornoSitef.Refresh()
                        Threading.Thread.Sleep(1000)
                        If Not SemMsg Then
                            mensagem = mensagem & vbCrLf & vbCrLf & "Transação Pendente, Confirmar Transação ? "
                            ' Yes confirms with empty date and time, No cancels, and Cancel leaves
                            ' the transaction pending.
                            Dim ret As Integer = MsgBox(mensagem + vbCr + vbCr + "Sim (Confirmar Transação)" + vbCr + "Não (Cancelar Transação)" + vbCr + "Cancelar (Ignorar)", MsgBoxStyle.YesNoCancel, "Transação Pendente")
                            If ret <> vbCancel Then
                                If ret = vbYes Then
                                    transacaoRealizada = True
                                    mTefSoftwareExpress.ConfirmarTransacaoPendente(_cupom.DocumentoVinculado, "", "")
                                Else
                                    mTefSoftwareExpress.CancelarTransacaoPendente(_cupom.DocumentoVinculado)
                                End If
                            End If
                        Else
                            ' The silent mode passes the transaction's own date and time, and
                            ' cancels when confirmation reports failure.
                            If Not mTefSoftwareExpress.ConfirmarTransacaoPendente(_cupom.DocumentoVinculado, _cupom.DataStr, _cupom.HoraStr) Then
                                mTefSoftwareExpress.CancelarTransacaoPendente(_cupom.DocumentoVinculado)
                            End If
                        End If
                    End If
                Next
                ' Shown only when the operator confirmed at least one transaction in the
                ' interactive mode.
                If transacaoRealizada Then
                    Threading.Thread.Sleep(1000)
                    Dim mensagem = "Transação TEF efetuada." + vbCrLf + "Favor reimprimir último cupom." + vbCrLf + "Caso Cielo utilizar apenas 6 últimos dígitos." + vbCrLf + "NSU : " + nsuTransacao
                    TxtRetornoSitef.Text = mensagem
                    TxtRetornoSitef.Refresh()
                    Threading.Thread.Sleep(3000)
                End If
            End If

        Catch ex As Exception
        End Try

        Me.Close()

        Return mRetorno

    End Function


    ''' <summary>
    ''' Same query and parsing as Finaliza_Transacoes_Pendentes. It adds a document filter and
    ''' applies one decision without prompting: Confirma True confirms every matching pending
    ''' transaction with a positive amount, and False cancels them. The form always closes
    ''' afterwards.
    ''' </summary>
    Private Function Confirma_Cancela_Transacoes_Pendentes(ByVal Confirma As Boolean) As Boolean
        Dim mRetorno = False


        Try
            Dim nCleNfNumTmp As Integer = New Random().Next(999999)
            Dim cleNfDocumentoFiscalStr = nCleNfNumTmp.ToString("000000")
            If mCupomVenda Is Nothing Then
                mCupomVenda = New Class_Tef_Cupom() With {
                    .TipoOperacao = "Fnc",
                    .DocumentoVinculado = cleNfDocumentoFiscalStr,
                    .ValorTotal = 0
                }
            End If
            mTefSoftwareExpress.gCupomVenda = mCupomVenda
            mTefSoftwareExpress.FuncaoExecutar(130, cleNfDocumentoFiscalStr)
            If mTefSoftwareExpress.gCupomVenda IsNot Nothing AndAlso mTefSoftwareExpress.gCupomVenda.Transacoes.Count > 0 Then
                Dim _cupomPendentes As New List(Of Class_Tef_Cupom)

                For Each _transacaoTef In mTefSoftwareExpress.gCupomVenda.Transacoes
                    Dim _resultado = _transacaoTef.Retornos.Find(Function(p) p.Codigo = 800)
                    If _resultado IsNot Nothing AndAlso Convert.ToInt32(_resultado.Valor) > 0 Then
                        Dim _retornosCupom = _transacaoTef.Retornos.Where(Function(p) p.Codigo >= 801 AndAlso
                                                                              p.Codigo <= 806).ToList()


                        Dim _cupomRetornos = _retornosCupom.GroupBy(Function(p) p.Indice).ToList

                        For Each _cupomRetorno In _cupomRetornos
                            Dim _cupom = New Class_Tef_Cupom
                            For Each _item In _cupomRetorno.ToList
                                If _item IsNot Nothing Then
                                    Select Case _item.Codigo
                                        Case 801
                                            _cupom.DocumentoVinculado = _item.Valor
                                        Case 803
                                            _cupom.DataStr = _item.Valor
                                        Case 804
                                            _cupom.HoraStr = _item.Valor
                                        Case 805
                                            _cupom.FuncaoCodigo = Convert.ToInt32(_item.Valor)
                                        Case 806
                                            _cupom.ValorTotal = Convert.ToDecimal(_item.Valor)
                                    End Select
                                End If
                            Next

                            If Not String.IsNullOrWhiteSpace(_cupom.DocumentoVinculado) Then
                                ' Writes through the public property, so a Numero_NF of "0" is
                                ' permanently changed to empty and then means "no filter".
                                If _Numero_NF = "0" Then _Numero_NF = ""
                                If _Numero_NF.Length > 0 Then
                                    ' Compared as integers, so "000123" matches a Numero_NF of
                                    ' "123". A value that is not numeric throws and is swallowed
                                    ' by the outer Catch, ending the whole routine.
                                    If CInt(_cupom.DocumentoVinculado) = CInt(_Numero_NF) Then _cupomPendentes.Add(_cupom)
                                Else
                                    _cupomPendentes.Add(_cupom)
                                End If
                            End If

                        Next
                    End If
                Next

                Dim dataTransacaoStr = ""
                Dim horaTransacaoStr = ""

                If _cupomPendentes.Count > 0 Then

                    For Each _cupom In _cupomPendentes
                        ' Unlike Finaliza_Transacoes_Pendentes, coupons with a zero amount are
                        ' skipped whatever their function code.
                        If _cupom IsNot Nothing AndAlso _cupom.ValorTotal > 0 Then
                            dataTransacaoStr = Mid(_cupom.DataStr, 7, 2) + "/" + Mid(_cupom.DataStr, 5, 2) + "/" + Mid(_cupom.DataStr, 1, 4)
                            horaTransacaoStr = Mid(_cupom.HoraStr, 1, 2) + ":" + Mid(_cupom.HoraStr, 3, 2) + ":" + Mid(_cupom.HoraStr, 5, 2)
                            Dim mensagem = "Documento: " + _cupom.DocumentoVinculado + "" + vbCrLf
                            mensagem = "Documento: " + _cupom.DocumentoVinculado + "" + vbCrLf
                            mensagem += "Operação: " + _cupom.FuncaoDescricao.ToUpper + "" + vbCrLf
                            mensagem += "Data/Hora: " + dataTransacaoStr + " " + horaTransacaoStr + "" + vbCrLf
                            mensagem += "Valor: " + _cupom.ValorTotal.ToString("N2")
                            TxtRetornoSitef.Text = mensagem
                            TxtRetornoSitef.Refresh()
                            Threading.Thread.Sleep(1000)

                            If Confirma Then
                                mTefSoftwareExpress.ConfirmarTransacaoPendente(_cupom.DocumentoVinculado, "", "")
                            Else
                                mTefSoftwareExpress.CancelarTransacaoPendente(_cupom.DocumentoVinculado)
                            End If

                        End If
                    Next

                End If
            End If

        Catch ex As Exception
        End Try

        Me.Close()

        Return mRetorno

    End Function

    ''' <summary>
    ''' Writes the configured standby message to the pinpad. Failures are ignored.
    ''' </summary>
    Private Sub Envia_Mensagem_PinPad()
        Try
            mTefSoftwareExpress.Escreve_Mensagem_Permanente_PinPad(Declaracoes.Lista_Tef_Config.Tef_PinPadMensagem)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties the transaction list before dropping the coupon, so any other holder of the same
    ''' coupon object also sees it emptied. Both references are reset so the next operation builds a
    ''' new coupon.
    ''' </summary>
    Private Sub LimparRetornoTef()
        If mTefSoftwareExpress.gCupomVenda IsNot Nothing Then mTefSoftwareExpress.gCupomVenda.Transacoes.Clear()
        mTefSoftwareExpress.gCupomVenda = Nothing
        mCupomVenda = Nothing
    End Sub

    ''' <summary>
    ''' Runs function 114 for Numero_NF and closes the form. On an exception the form stays open and
    ''' False is returned.
    ''' </summary>
    Private Function ImprimirComprovantes() As Boolean
        Dim mRetorno = False

        Try

            Dim _Funcao As Integer = 114
            mTefSoftwareExpress.FuncaoExecutar(_Funcao, Numero_NF)
            Me.Close()

        Catch ex As Exception
            'se der erro deixa vazio
        End Try

        Return mRetorno
    End Function


    ''' <summary>
    ''' Clears the coupon state on every close, including closes started by the operation routines.
    ''' </summary>
    Private Sub FrmSitef2_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Try
            LimparRetornoTef()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any other key resets the flag, so Esc only aborts if it is the last key pressed before the
    ''' TEF polls for interruption.
    ''' </summary>
    Private Sub FrmSitef2_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                _Abandonar = 1
            Else
                _Abandonar = 0
            End If
        Catch ex As Exception
        End Try
    End Sub


End Class
