Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports BeltaRex.Percistencia

Public Class Class_SITEF
    ''' <summary>
    ''' Configuration read by most methods: terminal, store code, file path, printer port, and QR
    ''' and pin-pad options. It starts as an empty PTef_Config, and InicializarTef replaces it.
    ''' </summary>
    Dim Lista_Tef_Config As PTef_Config = New PTef_Config
    ''' <summary>
    ''' Transaction being filled right now. DefinirTefTransacao replaces it with a new object at the
    ''' start of each function, and ContinuarRequisicao writes every returned field into it.
    ''' </summary>
    Public gTefTransacao As Class_TefTransacao = New Class_TefTransacao()
    ''' <summary>
    ''' Collects every transaction started by this instance. This class only adds to Transacoes, and
    ''' GerarArquivoRetornoDaTransacao writes all of them each time it runs.
    ''' </summary>
    Public gCupomVenda As Class_Tef_Cupom = New Class_Tef_Cupom
    ''' <summary>
    ''' QR panel request raised for command 50. It is kept so that commands 51 and 52 can later ask
    ''' the host to close that same panel; command 51 sets it to Nothing.
    ''' </summary>
    Private mObjForm50 As TefFuncaoInterativa = New TefFuncaoInterativa()
    ' Document, date and time sent by the last FazerRequisicao, reused when finishing.
    Private mDocumentoFiscal As String = ""
    Private mDataFiscal As String = ""
    Private mHoraFiscal As String = ""

#Region "Chamadas da API do Sitef"

#Region "Funções Utilizadas"

    ''' <summary>
    ''' A Declare with no Ansi or Unicode modifier marshals Strings as ANSI. Each Declare binds a
    ''' CliSiTef32I.dll export by name, so the DLL must be found when it is first called; otherwise
    ''' a DllNotFoundException or EntryPointNotFoundException is thrown.
    ''' </summary>
    Declare Function ConfiguraIntSiTefInterativo Lib "CliSiTef32I.dll" (ByVal IPSiTef As String, ByVal IdLoja As String, ByVal IdTerminal As String,
        ByVal Reservado As String) As Integer

    ''' <summary>
    ''' Extended configuration entry point. Both Configura_Sitef and InicializarTef call it with the
    ''' extra parameter string "[MultiplosCupons=1]".
    ''' </summary>
    Declare Function ConfiguraIntSiTefInterativoEx Lib "CliSiTef32I.dll" (ByVal IPSiTef As String, ByVal IdLoja As String, ByVal IdTerminal As String,
        ByVal Reservado As String, ByVal ParâmetrosAdicionais As String) As Integer

    Declare Function IniciaFuncaoSiTefInterativo Lib "CliSiTef32I.dll" (ByVal Funcao As Integer, ByVal Valor As String,
        ByVal CupomFiscal As String, ByVal DataFiscal As String, ByVal HoraFiscal As String, ByVal Operador As String,
        ByVal ParamAdic As String) As Integer

    ''' <summary>
    ''' Overload that also takes a product list. VB picks the overload by argument count, and the
    ''' shown calls all use the seven-argument form.
    ''' </summary>
    Declare Function IniciaFuncaoSiTefInterativo Lib "CliSiTef32I.dll" (ByVal Funcao As Integer, ByVal Valor As String,
        ByVal CupomFiscal As String, ByVal DataFiscal As String, ByVal HoraFiscal As String, ByVal Operador As String,
        ByVal ParamAdic As String, ByVal Produtos As String) As Integer

    ''' <summary>
    ''' The DLL updates Comando, TipoCampo and the size limits through ByRef, and it both reads and
    ''' writes Buffer. A Byte array is pinned during the call, so the library's writes show up in
    ''' the managed array. TamBuffer must not exceed the array's length.
    ''' </summary>
    Declare Function ContinuaFuncaoSiTefInterativo Lib "CliSiTef32I.dll" (ByRef Comando As Integer, ByRef TipoCampo As Integer, ByRef TamMinimo As Short,
        ByRef TamMaximo As Short, ByVal Buffer As Byte(), ByVal TamBuffer As Integer, ByVal Continua As Integer) As Integer

    ''' <summary>
    ''' Ends the current interactive function. FinalizarOperacao passes 1 to confirm and 0 to
    ''' cancel, together with the document, date and time used when the function started.
    ''' </summary>
    Declare Function FinalizaFuncaoSiTefInterativo Lib "CliSiTef32I.dll" (ByVal Confirma As Short, ByVal CupomFiscal As String,
        ByVal DataFiscal As String, ByVal HoraFiscal As String, ByVal ParamAdic As String) As Integer

    Declare Function FinalizaTransacaoSiTefInterativo Lib "CliSiTef32I.dll" (ByVal Confirma As Short, ByVal CupomFiscal As String,
        ByVal DataFiscal As String, ByVal HoraFiscal As String) As Integer

    ''' <summary>
    ''' Declared with an Integer return type, which the wrapper below passes on through CInt.
    ''' </summary>
    Declare Function ObtemQuantidadeTransacoesPendentes Lib "CliSiTef32I.dll" (ByVal DataFiscal As String,
        ByVal CupomFiscal As String) As Integer

    Declare Function KeepAlivePinPad Lib "CliSiTef32I.dll" () As Integer

    ''' <summary>
    ''' Writes a message that stays on the pin-pad display. It is called from
    ''' VerificarEscreverMsgPinPad and from Escreve_Mensagem_Permanente_PinPad.
    ''' </summary>
    Declare Function EscreveMensagemPermanentePinPad Lib "CliSiTef32I.dll" (ByVal Mensagem As String) As Integer

    Declare Function LeCartaoSeguro Lib "CliSiTef32I.dll" (ByVal Mensagem As String)

    Declare Function EscreveMensagemPinPad Lib "CliSiTef32I.dll" (ByVal Mensagem As String)

    Declare Function ObtemInformacoesPinPad Lib "CliSiTef32I.dll" (ByVal InfoPinPad As String) As Integer

    ''' <summary>
    ''' VerificarEscreverMsgPinPad treats a result greater than 0 as a pin-pad being present, and
    ''' any other value as no pin-pad.
    ''' </summary>
    Declare Function VerificaPresencaPinPad Lib "CliSiTef32I.dll" () As Integer


    Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As Integer
    Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As Integer) As Integer

#End Region

#End Region

#Region "Exposando de Eventos utilizando Delegates"

    ''' <summary>
    ''' Raised with the text to show and how long to show it in milliseconds; this class uses 0,
    ''' 100, 250, 500, 1000 or 2000. The third argument is always Nothing in this class.
    ''' </summary>
    Public Delegate Sub OnMessageClientHandle(ByVal _mensagem As String, ByVal _tempoMiliSegundos As Integer, ByVal _tefFuncaoInterativa As TefFuncaoInterativa)
    Public Event OnMessageClient As OnMessageClientHandle

    ''' <summary>
    ''' Raised for confirmation (20), menu (21), wait (22), numeric (30) and currency (34) commands.
    ''' Handlers run synchronously and must set RespostaSitef, Interromper and Voltar on the object
    ''' before returning, because the loop reads them right after the event. With no handler
    ''' attached, the object's defaults are sent back to the library.
    ''' </summary>
    Public Delegate Sub OnCallFormtHandle(ByVal _tefFuncaoInterativa As TefFuncaoInterativa)
    Public Event OnCallForm As OnCallFormtHandle

    ''' <summary>
    ''' Raised for command 50 with the QR text. Commands 51 and 52 close the panel only when the
    ''' handler has set FormAberto on this same object.
    ''' </summary>
    Public Delegate Sub OnCallPanelQrCodeHandle(ByVal _tefFuncaoInterativa As TefFuncaoInterativa)
    Public Event OnCallPanelQrCode As OnCallPanelQrCodeHandle

    ''' <summary>
    ''' Raised after FormFechar is set to True on the stored panel object. For command 51, the loop
    ''' then reads RespostaSitef and Interromper back from that object.
    ''' </summary>
    Public Delegate Sub OnClosePanelQrCodeHandle(ByVal _tefFuncaoInterativa As TefFuncaoInterativa)
    Public Event OnClosePanelQrCode As OnClosePanelQrCodeHandle

    ''' <summary>
    ''' Raised for commands 3, 23 and 52. A handler that sets Interromper to True makes the next
    ''' ContinuaFuncaoSiTefInterativo call send -1, which stops the function.
    ''' </summary>
    Public Delegate Sub OnVerifyDataCollectionInterruptionHandle(ByVal _tefFuncaoInterativa As TefFuncaoInterativa)
    Public Event OnVerifyDataCollectionInterruption As OnVerifyDataCollectionInterruptionHandle

#End Region

#Region "API SITEF"

    ''' <summary>
    ''' Configures the connection from explicit values. It does not touch Lista_Tef_Config and does
    ''' not check the pin-pad. It returns the library's code (0 on success), which MensagemTef can
    ''' turn into text.
    ''' </summary>
    Function Configura_Sitef(ByVal IP As String, ByVal CodLoja As String, ByVal Terminal As String) As Integer
        Dim Retorno As Integer = 0

        Try
            Dim reservado As String = "0"
            Dim ParamAdicionais As String = "[MultiplosCupons=1]"

            ' Any exception, including DllNotFoundException, is swallowed and returned as 8.
            Retorno = ConfiguraIntSiTefInterativoEx(IP, CodLoja, Terminal, reservado, ParamAdicionais)
        Catch ex As Exception
            Retorno = 8
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Starts a function directly, outside the FazerRequisicao path. It therefore neither remembers
    ''' the fiscal document, date and time nor adds any additional parameters. Any exception makes
    ''' it return 0.
    ''' </summary>
    Function Inicia_Sitef_Interativo(ByVal CodFormaPag As Integer, ByVal Valor As Decimal, ByVal NumeroNF As Integer, ByVal Operador As String) As Integer
        Dim Retorno As Integer = 0

        Try
            ' Operador is cut to its first 20 characters; Mid returns a shorter string unchanged.
            Operador = Mid(Operador, 1, 20)

            Dim RtValorStr As String = Utilitarios.AcertarNumero(Valor, 2)
            ' NumeroNF is converted implicitly and without padding, so 123 becomes "123".
            Dim rtNumeroNF As String = NumeroNF
            Dim rtDataFiscalStr As String = Format(Date.Today, "yyyyMMdd")
            Dim rtHoraStr As String = Format(TimeOfDay, "HHmmss")

            Dim rtParamAdic As String = ""
            Retorno = IniciaFuncaoSiTefInterativo(CodFormaPag, RtValorStr, rtNumeroNF, rtDataFiscalStr, rtHoraStr, Operador, rtParamAdic)

        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Converts the caller's types to the DLL's ByRef Integer and Short parameters and copies the
    ''' updated values back afterwards. Any exception, including an Integer too large for Short, is
    ''' swallowed; 0 is then returned and the ByRef arguments keep their old values.
    ''' </summary>
    Function Continua_Sitef_Interativo(ByRef Comando As Integer, ByRef TipoCampo As Long, ByRef Minimo As Integer, ByRef Maximo As Integer, ByVal Buffer As Byte(), ByVal TamanhoBuffer As Integer, ByVal Continua As Integer) As Integer
        Dim Retorno As Integer = 0

        Try
            Dim mcTipoCampo As Integer = TipoCampo
            Dim rtMin As Short = Minimo
            Dim rtMax As Short = Maximo

            Retorno = ContinuaFuncaoSiTefInterativo(Comando, mcTipoCampo, rtMin, rtMax, Buffer, TamanhoBuffer, Continua)

            Maximo = rtMax
            Minimo = rtMin
            TipoCampo = mcTipoCampo
        Catch ex As Exception

        End Try

        Return Retorno
    End Function


    ''' <summary>
    ''' Finishes the function with the caller's date and time and no additional parameters. Unlike
    ''' FinalizarOperacao, it applies no fallback and discards the library's result.
    ''' </summary>
    Sub Finaliza_Transacao_Sitef(ByVal Confirma As Short, ByVal NumeroNF As Integer, ByVal Data As String, ByVal Hora As String)
        Try
            Dim rtNumeroNF As String = NumeroNF
            Dim rtParamAdic As String = Nothing
            FinalizaFuncaoSiTefInterativo(Confirma, rtNumeroNF, Data, Hora, rtParamAdic)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the library's result, or 0 when the call throws, because Retorno keeps its default.
    ''' </summary>
    Function Verifica_Presenca_PinPad() As Integer
        Dim Retorno As Integer

        Try
            Retorno = VerificaPresencaPinPad()
        Catch ex As Exception

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Any failure, including a missing DLL, is swallowed, and the caller gets no signal.
    ''' </summary>
    Sub Escreve_Mensagem_Permanente_PinPad(ByVal Mensagem As String)
        Try
            EscreveMensagemPermanentePinPad(Mensagem)
        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "Desenvolvimento de Métodos de Uso Geral"

    ''' <summary>
    ''' O método faz a configuração da comunicação com o SiTef.
    ''' </summary>
    Public Function InicializarTef(ByVal _ListaTef As PTef_Config) As Integer

        Dim _retorno As Integer = 0

        Try

            ' Stored before anything else. Later calls (FazerRequisicao, header entries 718 and
            ' 719, file paths and the printer port) use this configuration even when the
            ' configuration call below fails.
            Lista_Tef_Config = _ListaTef

            ' chamada da função do tef - configuração 
            Dim reservado As String = "0"
            Dim ParamAdicionais As String = "[MultiplosCupons=1]"
            ' Tef_URLTLS is passed as the server address. A result other than 0 is returned as it
            ' is, and the pin-pad check is skipped.
            _retorno = ConfiguraIntSiTefInterativoEx(Lista_Tef_Config.Tef_URLTLS, Lista_Tef_Config.Tef_CodLoja, Lista_Tef_Config.Tef_Terminal, reservado, ParamAdicionais)

            '  retorno do tef
            If _retorno = 0 Then
                ' On success, the pin-pad result replaces the 0. So 50001 reaches the caller when
                ' a message is configured but no pin-pad answers.
                _retorno = Me.VerificarEscreverMsgPinPad()
            End If

        Catch ex As Exception
            ' A missing library or a failed call is reported as 8, the DLL's own code for
            ' CliSiTef not found or faulty, so callers do not take it for success.
            _retorno = 8
        End Try

        Return _retorno
    End Function

    ''' <summary>
    ''' O método gerencia uma possível mensagem que deve ser apresentada no Pinpad.
    ''' </summary>
    Private Function VerificarEscreverMsgPinPad() As Integer

        ' Stays 0 when no message is configured, when the pin-pad is found, or when anything
        ' throws (for example a Nothing Tef_PinPadMensagem). Only a failed presence check sets it
        ' to 50001.
        Dim _retorno As Integer = 0

        Try

            If Lista_Tef_Config.Tef_PinPadMensagem.Length > 0 Then

                If VerificaPresencaPinPad() > 0 Then

                    ' The host is told the pin-pad is online, with a 0 ms duration, before the
                    ' permanent message is written.
                    RaiseEvent OnMessageClient("PINPAD ONLINE", 0, Nothing)

                    With Lista_Tef_Config
                        EscreveMensagemPermanentePinPad(.Tef_PinPadMensagem)
                    End With

                Else
                    _retorno = 50001
                End If

            End If

        Catch ex As Exception

        End Try

        Return _retorno
    End Function

    ''' <summary>
    ''' O método inicia uma transação e faz a leitura do cartão seja de crédito ou débito.
    ''' </summary>
    Public Function Cartao_Credito_Debito_Pix(ByVal _valor As Decimal, Optional ByVal _documentoVinculado As String = "", Optional ByVal _operador As String = "", Optional ByVal _funcao As Integer = 0, Optional ByVal _confirmarCnf As Boolean = True) As Integer

        ' Passed empty, so FazerRequisicao builds every additional parameter from the header and
        ' the configuration.
        Dim Parametros As String = ""
        ' 10000 leads into the interactive loop. Any other value falls through to the check below:
        ' 0 goes straight to confirmation using the existing gTefTransacao, and anything else is
        ' returned unchanged.
        Dim _retorno As Integer = FazerRequisicao(_funcao, "CRT", _valor, _documentoVinculado, Parametros, _operador)

        If _retorno = 10000 Then

            ' A fresh transaction is created on each call and added to the sale before any field
            ' is stored, so the .tef file written later includes these header entries.
            DefinirTefTransacao(_documentoVinculado, _valor)

            gCupomVenda.Transacoes.Add(gTefTransacao)

            ' Header entries: 0/0 holds the header text, 2/0 the document, 2/1 the transaction
            ' identifier, 3/0 the amount in N2 format, 4/0 "0", 718/0 "IP" plus the terminal, and
            ' 719/0 the store code. N2 follows the current culture, so 1500 gives "1,500.00" under
            ' en-US, and a terminal "0001" gives "IP0001".
            TefRetornoAdicionar(New Class_Tef_Retorno(0, 0, "CRT"), gTefTransacao, True)
            TefRetornoAdicionar(New Class_Tef_Retorno(2, 0, _documentoVinculado), gTefTransacao, True)
            TefRetornoAdicionar(New Class_Tef_Retorno(2, 1, gTefTransacao.IdentificadorTransacao.ToString), gTefTransacao, True)
            TefRetornoAdicionar(New Class_Tef_Retorno(3, 0, _valor.ToString("N2")), gTefTransacao, True)
            TefRetornoAdicionar(New Class_Tef_Retorno(4, 0, "0"), gTefTransacao, True)
            TefRetornoAdicionar(New Class_Tef_Retorno(718, 0, "IP" + Lista_Tef_Config.Tef_Terminal), gTefTransacao, True)
            TefRetornoAdicionar(New Class_Tef_Retorno(719, 0, Lista_Tef_Config.Tef_CodLoja), gTefTransacao, True)

            ' The loop's final result replaces 10000, and 0 means the function completed.
            _retorno = ContinuarRequisicao()

        End If

        If _retorno = 0 Then

            ' 9/0 is set to "0" only on completion, before confirmation writes the file.
            TefRetornoAdicionar(New Class_Tef_Retorno(9, 0, "0"), gTefTransacao, True)

            ' With False, the function is left unfinished and no .tef file is written.
            ' ConfirmarTransacaoPendente or CancelarTransacaoPendente can finish it later.
            If _confirmarCnf Then
                Confirma_Transacao(_documentoVinculado:=_documentoVinculado)
            End If

        End If

        Return _retorno
    End Function

    ''' <summary>
    ''' O método auxilia a agregar os libs de retorno da transação tef, verificando a existência do lib e caso possua, a substitui pelo último valor.
    ''' </summary>
    Private Sub TefRetornoAdicionar(ByVal _obj As Class_Tef_Retorno, ByVal _tefTransacao As Class_TefTransacao, Optional ByVal _substituirValor As Boolean = True)

        ' Entries are keyed by Codigo and Indice together. An existing match keeps its own object
        ' and takes the new value only when _substituirValor is True; otherwise the new object is
        ' dropped. With no match, the caller's object itself is added, so later changes to that
        ' object show in the list.
        Dim item As Class_Tef_Retorno = _tefTransacao.Retornos.Find(Function(p) p.Codigo = _obj.Codigo AndAlso p.Indice = _obj.Indice)

        If item IsNot Nothing Then

            If _substituirValor Then
                ' Codigo and Indice already match the search, so only Valor actually changes.
                item.Codigo = _obj.Codigo
                item.Indice = _obj.Indice
                item.Valor = _obj.Valor
            End If

        Else
            _tefTransacao.Retornos.Add(_obj)
        End If

    End Sub

    ''' <summary>
    ''' O método continua uma requisição enquanto a condição de retorno for 10000.
    ''' </summary>
    Private Function ContinuarRequisicao() As Integer

        ' Buffer of 20000 bytes used in both directions. The DLL writes its text into it, and on
        ' the next call it reads the host's answer from it. The buffer is re-created at full size
        ' at the end of each pass.
        Dim _buffer_recebido_sitef As Byte() = New Byte(19999) {}
        Dim _resultado As Integer

        ' Sent on the next call: 0 continues, 1 goes back, -1 interrupts. It is reset to 0 right
        ' after each call, so a request applies to one step only.
        Dim _continuar As Integer = 0
        ' Next index for code 709 entries. It starts at 0 on every run of this method, so a new
        ' function begins again at 709/0.
        Dim _contador_codigo_selecionado_pos As Integer = 0

        ' Last text from command 4, used as the title of command 21 menus. Commands 14 and 16
        ' clear it.
        Dim _PontoCapturaQRCode As String = ""
        ' Text from TipoCampo 107, used as the title of the command 50 QR panel. Command 51 clears
        ' it.
        Dim _PontoCaptura As String = ""

        Dim _Interromper As Boolean = False

        Dim _InteracaoQrCode_Sendo_Feita As Boolean = False

        Dim Comando As Integer = 0
        ' Start at zero; the DLL sets them on each call through ByRef.
        Dim TipoCampo As Long = 0
        Dim Minimo As Short = 0
        Dim Maximo As Short = 0

        Do

            ' The DLL reads the previous answer from the buffer and then overwrites it with its
            ' next text.
            _resultado = ContinuaFuncaoSiTefInterativo(Comando, TipoCampo, Minimo, Maximo, _buffer_recebido_sitef, _buffer_recebido_sitef.Length, _continuar)

            _continuar = 0

            ' The whole 20000-byte buffer is decoded as UTF-8, cut at the first NUL and the result is
            ' trimmed. Every branch below sees the trimmed text, not the raw field.
            Dim _StrRecebido As String = System.Text.Encoding.UTF8.GetString(_buffer_recebido_sitef).Split(Chr(0))(0).Trim
            Dim _StrTratada As String = ""

            Dim _voltar As Boolean = False

            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                ' Only non-blank texts are logged, with line breaks collapsed so that each step
                ' stays on one log line.
                GerarLogProcessoExecucao("Cmd: " + CStr(Comando) + " -> Tc: " + CStr(TipoCampo) + " -> Buffer: " + RemoverQuebraDeLinhas(_StrRecebido))
            End If

            ' Fields and prompts are handled only while the result is 10000. Any other result
            ' skips the Select, rebuilds the buffer and ends the loop.
            If _resultado = 10000 Then

                ' Command 0 stores a returned field chosen by TipoCampo. Commands 20, 21, 22, 30
                ' and 34 raise OnCallForm. Commands 3, 23 and 52 ask whether to interrupt, and 50
                ' to 52 manage the QR panel. The rest only show or clear messages, or just pump
                ' window messages.
                Select Case Comando

                    Case 0
                        If TipoCampo = 0 Then

                            ' TipoCampo 0 stores the text under 1/0, replacing any earlier value.
                            TefRetornoAdicionar(New Class_Tef_Retorno(1, 0, _StrRecebido), gTefTransacao, True)

                        ElseIf TipoCampo = 100 Then

                            ' The raw text is kept under 11/0 and then split into two parts of two
                            ' characters each.
                            TefRetornoAdicionar(New Class_Tef_Retorno(11, 0, _StrRecebido), gTefTransacao)

                            ' Padding keeps both Substring calls valid for short texts. "1"
                            ' becomes "1000", giving "10" for 731/0 and "00" for 732/0, while
                            ' "12345" stays as it is and gives "12" and "34".
                            Dim _StrRecebidoPAD As String = _StrRecebido.PadRight(4, "0"c)

                            TefRetornoAdicionar(New Class_Tef_Retorno(731, 0, _StrRecebidoPAD.Substring(0, 2)), gTefTransacao)

                            ' The name is stored at index 1 only when the lookup finds the code;
                            ' otherwise any earlier 731/1 entry stays as it was.
                            Dim mModalidadePagamentoGrupo As ModalidadePagamentoGrupoConst = ModalidadePagamentoGrupo.RetornarModalidadePagamentoGrupo(_StrRecebidoPAD.Substring(0, 2))
                            If mModalidadePagamentoGrupo IsNot Nothing Then
                                TefRetornoAdicionar(New Class_Tef_Retorno(731, 1, mModalidadePagamentoGrupo.Nome), gTefTransacao)
                            End If

                            TefRetornoAdicionar(New Class_Tef_Retorno(732, 0, _StrRecebidoPAD.Substring(2, 2)), gTefTransacao)

                            Dim mModalidadePagamentoSubGrupo As ModalidadePagamentoSubGrupoConst = ModalidadePagamentoSubGrupo.RetornarModalidadePagamentoSubGrupo(_StrRecebidoPAD.Substring(2, 2))
                            If mModalidadePagamentoSubGrupo IsNot Nothing Then
                                TefRetornoAdicionar(New Class_Tef_Retorno(732, 1, mModalidadePagamentoSubGrupo.Nome), gTefTransacao)
                            End If

                        ElseIf TipoCampo = 105 Then

                            ' Rearranges the first eight characters into 22/0, so "ABCDEFGH"
                            ' becomes "GHEFABCD", and the rest from position 8 goes to 23/0. A
                            ' text shorter than eight characters makes Substring throw, and since
                            ' nothing here catches it, the exception leaves this method.
                            Dim Codigo As String = _StrRecebido.Substring(6, 2) + _StrRecebido.Substring(4, 2) + _StrRecebido.Substring(0, 4)

                            TefRetornoAdicionar(New Class_Tef_Retorno(22, 0, Codigo), gTefTransacao)

                            Dim complemento_codigo As String = _StrRecebido.Substring(8)

                            TefRetornoAdicionar(New Class_Tef_Retorno(23, 0, complemento_codigo), gTefTransacao)

                        ElseIf TipoCampo = 106 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                                TefRetornoAdicionar(New Class_Tef_Retorno(748, 1, _StrRecebido), gTefTransacao)

                                ' Convert.ToInt32 throws on a non-numeric text, and nothing in
                                ' this method catches it.
                                Dim mBandeiraCodigo As BandeiraPadraoConst = BandeiraPadrao.RetornarBandeiraPadrao(Convert.ToInt32(_StrRecebido))

                                If mBandeiraCodigo IsNot Nothing Then
                                    TefRetornoAdicionar(New Class_Tef_Retorno(748, 2, mBandeiraCodigo.NomeTipoCodigo), gTefTransacao)
                                End If

                            End If

                        ElseIf TipoCampo = 107 Then ' Nome da Transacao

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                                ' Kept as the title for a later QR panel and also stored as 748/0,
                                ' which TipoCampo 156 can overwrite.
                                _PontoCaptura = _StrRecebido
                                TefRetornoAdicionar(New Class_Tef_Retorno(748, 0, _StrRecebido), gTefTransacao)
                            End If

                        ElseIf TipoCampo = 108 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                            End If

                        ElseIf TipoCampo = 111 Then

                            RaiseEvent OnMessageClient(_StrRecebido, 100, Nothing)

                        ElseIf TipoCampo = 121 Then

                            ' CR and LF are separate separators, so "A\r\nB" yields "A", "" and
                            ' "B". The count stored under 712/0 is then 3, with the blank entry
                            ' included.
                            Dim vContador() As String = _StrRecebido.Split(New Char() {Chr(10), Chr(13)})

                            TefRetornoAdicionar(New Class_Tef_Retorno(712, 0, vContador.Length.ToString), gTefTransacao)

                            ' Every receipt text is sent to the printer port before being stored,
                            ' and Gera_Impressao swallows printing failures.
                            Gera_Impressao(Lista_Tef_Config.Tef_Porta_Impressora, vContador)

                            For _contador As Integer = 0 To vContador.Length - 1
                                TefRetornoAdicionar(New Class_Tef_Retorno(713, _contador, Chr(34) + vContador(_contador) + Chr(34)), gTefTransacao)
                            Next

                        ElseIf TipoCampo = 122 Then

                            ' Same handling as TipoCampo 121, but the count goes under 714 and the
                            ' lines under 715.
                            Dim vContador() As String = _StrRecebido.Split(New Char() {Chr(10), Chr(13)})

                            TefRetornoAdicionar(New Class_Tef_Retorno(714, 0, vContador.Length.ToString), gTefTransacao)

                            Gera_Impressao(Lista_Tef_Config.Tef_Porta_Impressora, vContador)

                            For _contador As Integer = 0 To vContador.Length - 1
                                TefRetornoAdicionar(New Class_Tef_Retorno(715, _contador, Chr(34) + vContador(_contador) + Chr(34)), gTefTransacao)
                            Next

                        ElseIf TipoCampo = 123 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then

                                ' The same lookup result is stored at index 1 of both 712 and 714,
                                ' next to the line counts at index 0.
                                Dim mComprovanteTipo As ComprovanteTipoConst = ComprovanteTipo.RetornarComprovanteTipo(_StrRecebido)

                                If mComprovanteTipo IsNot Nothing Then

                                    TefRetornoAdicionar(New Class_Tef_Retorno(712, 1, mComprovanteTipo.CodigoNome), gTefTransacao)
                                    TefRetornoAdicionar(New Class_Tef_Retorno(714, 1, mComprovanteTipo.CodigoNome), gTefTransacao)

                                End If

                            End If

                        ElseIf TipoCampo = 131 Then ' Valor da Transacao

                            TefRetornoAdicionar(New Class_Tef_Retorno(10, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 132 Then

                            TefRetornoAdicionar(New Class_Tef_Retorno(748, 1, _StrRecebido), gTefTransacao)

                            ' An empty or non-numeric text makes Convert.ToInt32 throw out of the
                            ' loop.
                            Dim mBandeiraCodigo As BandeiraPadraoConst = BandeiraPadrao.RetornarBandeiraPadrao(Convert.ToInt32(_StrRecebido))

                            If mBandeiraCodigo IsNot Nothing Then
                                TefRetornoAdicionar(New Class_Tef_Retorno(748, 2, mBandeiraCodigo.NomeTipoCodigo), gTefTransacao)
                            End If

                        ElseIf TipoCampo = 133 Then ' Código de Autorização

                            TefRetornoAdicionar(New Class_Tef_Retorno(13, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 134 Then ' Num. Fiscal da Transacao

                            TefRetornoAdicionar(New Class_Tef_Retorno(12, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 135 Then ' Codigo de Autorizacao do Estabelecimento Comercial

                            TefRetornoAdicionar(New Class_Tef_Retorno(13, 1, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 136 Then

                            TefRetornoAdicionar(New Class_Tef_Retorno(740, 1, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 156 Then ' NSU Sitef

                            TefRetornoAdicionar(New Class_Tef_Retorno(748, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 158 Then

                            TefRetornoAdicionar(New Class_Tef_Retorno(739, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 160 Then

                            ' TefRetornoProximoIndice gives the entry the next free index for code
                            ' 801. Repeated fields therefore pile up as 801/1, 801/2 and so on
                            ' instead of replacing each other.
                            Dim mObj = New Class_Tef_Retorno() With {.Codigo = 801, .Valor = _StrRecebido}
                            TefRetornoProximoIndice(mObj, gTefTransacao)
                            TefRetornoAdicionar(mObj, gTefTransacao)

                        ElseIf TipoCampo = 161 Then

                            ' Appended as the next 802 entry, in the same way as 801 above.
                            Dim mObj = New Class_Tef_Retorno() With {.Codigo = 802, .Valor = _StrRecebido}
                            TefRetornoProximoIndice(mObj, gTefTransacao)
                            TefRetornoAdicionar(mObj, gTefTransacao)

                        ElseIf TipoCampo = 163 Then ' NSU Host

                            Dim mObj = New Class_Tef_Retorno() With {.Codigo = 803, .Valor = _StrRecebido}
                            TefRetornoProximoIndice(mObj, gTefTransacao)
                            TefRetornoAdicionar(mObj, gTefTransacao)

                        ElseIf TipoCampo = 164 Then

                            Dim mObj = New Class_Tef_Retorno() With {.Codigo = 804, .Valor = _StrRecebido}
                            TefRetornoProximoIndice(mObj, gTefTransacao)
                            TefRetornoAdicionar(mObj, gTefTransacao)

                        ElseIf TipoCampo = 210 Then   ' SAT ou NFCe

                            TefRetornoAdicionar(New Class_Tef_Retorno(800, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 211 Then

                            Dim mObj = New Class_Tef_Retorno() With {.Codigo = 805, .Valor = _StrRecebido}
                            TefRetornoProximoIndice(mObj, gTefTransacao)
                            TefRetornoAdicionar(mObj, gTefTransacao)

                        ElseIf TipoCampo = 545 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then

                                TefRetornoAdicionar(New Class_Tef_Retorno(749, 0, _StrRecebido), gTefTransacao)

                                Dim mCarteiraDigitalTipoPagamento As CarteiraDigitalTipoPagamentoConst = CarteiraDigitalTipoPagamento.RetornarTipoPagamento(Convert.ToInt32(_StrRecebido))

                                If mCarteiraDigitalTipoPagamento IsNot Nothing Then
                                    TefRetornoAdicionar(New Class_Tef_Retorno(749, 1, mCarteiraDigitalTipoPagamento.CodigoNome), gTefTransacao)
                                End If

                            End If

                        ElseIf TipoCampo = 546 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then

                                TefRetornoAdicionar(New Class_Tef_Retorno(750, 0, _StrRecebido), gTefTransacao)

                                Dim mCarteiraDigitalTipoVoucher As CarteiraDigitalTipoVoucherConst = CarteiraDigitalTipoVoucher.RetornarTipoVoucher(Convert.ToInt32(_StrRecebido))

                                If mCarteiraDigitalTipoVoucher IsNot Nothing Then
                                    TefRetornoAdicionar(New Class_Tef_Retorno(750, 1, mCarteiraDigitalTipoVoucher.CodigoNome), gTefTransacao)
                                End If

                            End If

                        ElseIf TipoCampo = 590 Then

                            TefRetornoAdicionar(New Class_Tef_Retorno(742, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 591 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then

                                ' "1234" becomes 12.34 and is stored formatted with N2. Both
                                ' Convert.ToDecimal and N2 use the current culture.
                                Dim _valor As Decimal = Decimal.Divide(Convert.ToDecimal(_StrRecebido), 100)

                                TefRetornoAdicionar(New Class_Tef_Retorno(742, 1, _valor.ToString("N2")), gTefTransacao)

                            End If

                        ElseIf TipoCampo = 800 Then

                            TefRetornoAdicionar(New Class_Tef_Retorno(27, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 950 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                                TefRetornoAdicionar(New Class_Tef_Retorno(600, 0, _StrRecebido), gTefTransacao)
                            End If

                        ElseIf TipoCampo = 951 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                                TefRetornoAdicionar(New Class_Tef_Retorno(601, 0, _StrRecebido), gTefTransacao)

                                Dim mSatNfceBandeira As SatNfceBandeiraConst = SatNfceBandeira.RetornarSatNfceBandeira(Convert.ToInt32(_StrRecebido))

                                If mSatNfceBandeira IsNot Nothing Then
                                    TefRetornoAdicionar(New Class_Tef_Retorno(601, 1, mSatNfceBandeira.CodigoNome), gTefTransacao)
                                End If

                            End If

                        ElseIf TipoCampo = 952 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                                TefRetornoAdicionar(New Class_Tef_Retorno(602, 0, _StrRecebido), gTefTransacao)
                            End If

                        ElseIf TipoCampo = 953 Then

                            If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                                TefRetornoAdicionar(New Class_Tef_Retorno(603, 0, _StrRecebido), gTefTransacao)

                                Dim mSatNfceCredenciadora As SatNfceCredenciadoraConst = SatNfceCredenciadora.RetornarSatNfceCredenciadora(Convert.ToInt32(_StrRecebido))

                                If mSatNfceCredenciadora IsNot Nothing Then
                                    TefRetornoAdicionar(New Class_Tef_Retorno(603, 1, mSatNfceCredenciadora.CodigoNomeCnpj), gTefTransacao)
                                End If

                            End If

                        ElseIf TipoCampo = 1319 Then

                            ' Same divide-by-100 conversion as TipoCampo 591, appended as the next
                            ' 806 entry. An empty text throws.
                            Dim mObj As Class_Tef_Retorno = New Class_Tef_Retorno() With {.Codigo = 806, .Valor = Decimal.Divide(Convert.ToDecimal(_StrRecebido), 100).ToString("N2")}
                            TefRetornoProximoIndice(mObj, gTefTransacao)
                            TefRetornoAdicionar(mObj, gTefTransacao)

                        ElseIf TipoCampo = 2021 Then

                            TefRetornoAdicionar(New Class_Tef_Retorno(740, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 2022 Then

                            ' Pads to four characters and swaps the two halves: "ABCD" becomes
                            ' "CDAB", and "AB" (padded to "AB00") becomes "00AB".
                            Dim _StrRecebidoPAD As String = _StrRecebido.PadRight(4, "0"c)

                            TefRetornoAdicionar(New Class_Tef_Retorno(747, 0, _StrRecebidoPAD.Substring(2, 2) + _StrRecebidoPAD.Substring(0, 2)), gTefTransacao)

                        ElseIf TipoCampo = 2023 Then

                            TefRetornoAdicionar(New Class_Tef_Retorno(741, 0, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 2971 Then

                            TefRetornoAdicionar(New Class_Tef_Retorno(7, 38, _StrRecebido), gTefTransacao)

                        ElseIf TipoCampo = 4029 Then

                            ' Only positive amounts are kept. Each is divided by 100 and stored
                            ' under 709 at the next running index, so "500" is stored as 5
                            ' formatted with N2.
                            If Not String.IsNullOrWhiteSpace(_StrRecebido) AndAlso Convert.ToDecimal(_StrRecebido) > 0 Then

                                Dim _Valor As Decimal = Decimal.Divide(Convert.ToDecimal(_StrRecebido), 100)

                                TefRetornoAdicionar(New Class_Tef_Retorno(709, _contador_codigo_selecionado_pos, _Valor.ToString("N2")), gTefTransacao)

                                _contador_codigo_selecionado_pos += 1

                            End If

                        End If

                        ' Application.DoEvents processes pending window messages, so the host's
                        ' forms repaint and react while this loop runs on the UI thread.
                        Application.DoEvents()

                    Case 1

                        RaiseEvent OnMessageClient(_StrRecebido, 250, Nothing) 'exibirvalor

                        Application.DoEvents()

                    Case 2

                        RaiseEvent OnMessageClient(_StrRecebido, 250, Nothing) 'exibirvalor

                        Application.DoEvents()

                    Case 3

                        If Not String.IsNullOrWhiteSpace(_StrRecebido) Then
                            ' ToLower makes the match case-insensitive, and the whole phrase may
                            ' appear anywhere in the text.
                            If _StrRecebido.ToLower.Contains("solicite a leitura do qr code no pinpad utilizando o smartphone") Then
                                _InteracaoQrCode_Sendo_Feita = True
                            End If
                        End If

                        ' The host can inspect the message and TipoCampo and set Interromper. The
                        ' message is shown for 2000 ms afterwards either way.
                        Dim obj As New TefFuncaoInterativa With {.DataType = TefFuncaoInterativa.DataTypeEnum.Message,
                            .TipoCampo = TipoCampo,
                            .Mensagem = _StrRecebido
                            }

                        ' evento para verificar se deve interromper o processo
                        RaiseEvent OnVerifyDataCollectionInterruption(obj)

                        _Interromper = obj.Interromper

                        If _InteracaoQrCode_Sendo_Feita Then
                            If _Interromper Then
                                _InteracaoQrCode_Sendo_Feita = False
                            End If
                        End If

                        RaiseEvent OnMessageClient(_StrRecebido, 2000, Nothing)

                        Application.DoEvents()

                    Case 4

                        ' Stored before being shown, so that a following command 21 menu gets it
                        ' as its title.
                        _PontoCapturaQRCode = _StrRecebido

                        RaiseEvent OnMessageClient(_StrRecebido, 0, Nothing)

                        Application.DoEvents()

                    Case 11

                        ' Commands 11 to 13 send an empty text to OnMessageClient with a 0 ms
                        ' duration, whatever the library sent.
                        _StrRecebido = ""

                        RaiseEvent OnMessageClient(_StrRecebido, 0, Nothing)

                        Application.DoEvents()

                    Case 12

                        _StrRecebido = ""

                        RaiseEvent OnMessageClient(_StrRecebido, 0, Nothing)

                        Application.DoEvents()

                    Case 13

                        _StrRecebido = ""

                        RaiseEvent OnMessageClient(_StrRecebido, 0, Nothing)

                        Application.DoEvents()

                    Case 14

                        _PontoCapturaQRCode = ""

                        Application.DoEvents()

                    Case 15

                        Application.DoEvents()

                    Case 16

                        _PontoCapturaQRCode = ""

                        Application.DoEvents()

                    Case 20

                        If String.IsNullOrWhiteSpace(_StrRecebido) Then
                            ' Default prompt used when the library sends no text.
                            _StrRecebido = "Confirma?"
                        End If

                        ' RespostaSitef starts as "1". A handler that leaves it alone, or no
                        ' handler at all, answers with that value.
                        Dim obj As New TefFuncaoInterativa With {.DataType = TefFuncaoInterativa.DataTypeEnum.Confirmation,
                            .TipoCampo = TipoCampo,
                            .RespostaSitef = "1",
                            .Mensagem = _StrRecebido
                            }

                        RaiseEvent OnCallForm(obj)

                        _StrTratada = obj.RespostaSitef
                        _Interromper = obj.Interromper

                        Application.DoEvents()

                    Case 21

                        ' Menu items are split on ';' and titled with the last command 4 text.
                        ' TipoCampo is not passed to the host here.
                        Dim obj As New TefFuncaoInterativa With {.DataType = TefFuncaoInterativa.DataTypeEnum.Menu,
                            .Titulo = _PontoCapturaQRCode,
                            .ItensMenu = _StrRecebido.Split(New Char() {";"c})
                            }

                        RaiseEvent OnCallForm(obj)

                        _StrTratada = obj.RespostaSitef
                        _Interromper = obj.Interromper
                        ' Voltar takes priority over Interromper when the next call's _continuar
                        ' is built below.
                        _voltar = obj.Voltar

                        Application.DoEvents()

                    Case 22

                        If String.IsNullOrWhiteSpace(_StrRecebido) Then
                            _StrRecebido = "Aguarde ....."
                        End If

                        Dim obj As New TefFuncaoInterativa With {.DataType = TefFuncaoInterativa.DataTypeEnum.Await,
                            .Mensagem = _StrRecebido
                            }

                        RaiseEvent OnCallForm(obj)

                        ' The wait screen always sends back an empty answer, whatever the handler
                        ' set.
                        _StrTratada = ""

                        Application.DoEvents()

                    Case 23

                        Dim obj As New TefFuncaoInterativa()

                        RaiseEvent OnVerifyDataCollectionInterruption(obj)

                        _Interromper = obj.Interromper

                        Application.DoEvents()

                    Case 29

                        Application.DoEvents()

                    Case 30

                        ' Minimo and Maximo from the library become the host's length limits, and
                        ' the handler's RespostaSitef is sent back as typed.
                        Dim obj As New TefFuncaoInterativa With {.DataType = TefFuncaoInterativa.DataTypeEnum.Numeric,
                            .TipoCampo = TipoCampo,
                            .TamanhoMinimo = Minimo,
                            .TamanhoMaximo = Maximo,
                            .Titulo = _StrRecebido
                            }

                        RaiseEvent OnCallForm(obj)

                        _StrTratada = obj.RespostaSitef
                        _Interromper = obj.Interromper
                        _voltar = obj.Voltar

                        Application.DoEvents()

                    Case 31

                        Application.DoEvents()

                    Case 34

                        ' Same as command 30, but marked Currency and carrying Comando 34.
                        Dim obj As New TefFuncaoInterativa With {.DataType = TefFuncaoInterativa.DataTypeEnum.Currency,
                            .Comando = 34,
                            .TipoCampo = TipoCampo,
                            .TamanhoMinimo = Minimo,
                            .TamanhoMaximo = Maximo,
                            .Titulo = _StrRecebido
                            }

                        RaiseEvent OnCallForm(obj)

                        _StrTratada = obj.RespostaSitef
                        _Interromper = obj.Interromper
                        _voltar = obj.Voltar

                        Application.DoEvents()

                    Case 35

                        Application.DoEvents()

                    Case 41

                        Application.DoEvents()

                    Case 42

                        Application.DoEvents()

                    Case 50

                        ' A new panel object replaces any earlier one, so only the latest panel
                        ' can be closed by command 51 or 52.
                        mObjForm50 = New TefFuncaoInterativa With {.DataType = TefFuncaoInterativa.DataTypeEnum.QrCode,
                            .TipoCampo = TipoCampo,
                            .Titulo = _PontoCaptura,
                            .Mensagem = _StrRecebido
                            }

                        RaiseEvent OnCallPanelQrCode(mObjForm50)

                        Application.DoEvents()

                    Case 51

                        RaiseEvent OnMessageClient(_StrRecebido, 1000, Nothing)

                        ' The answer and the interrupt flag are read from the panel only when the
                        ' host reported it open. The object is dropped either way.
                        If mObjForm50 IsNot Nothing AndAlso mObjForm50.FormAberto Then
                            mObjForm50.FormFechar = True

                            RaiseEvent OnClosePanelQrCode(mObjForm50)

                            _StrTratada = mObjForm50.RespostaSitef
                            _Interromper = mObjForm50.Interromper
                        End If

                        mObjForm50 = Nothing
                        _PontoCaptura = ""

                        Application.DoEvents()

                    Case 52

                        Dim obj As New TefFuncaoInterativa()

                        RaiseEvent OnVerifyDataCollectionInterruption(obj)

                        _Interromper = obj.Interromper

                        ' The panel is closed only when interrupting; otherwise a running QR read
                        ' stays open.
                        If _Interromper AndAlso mObjForm50 IsNot Nothing AndAlso mObjForm50.FormAberto Then
                            mObjForm50.FormFechar = True

                            RaiseEvent OnClosePanelQrCode(mObjForm50)
                        End If

                        RaiseEvent OnMessageClient(_StrRecebido, 500, Nothing)

                        Application.DoEvents()

                    Case 99

                        Application.DoEvents()

                    Case Else

                        Application.DoEvents()

                End Select

            End If

            ' Going back sends 1. Otherwise an interrupt sends -1 and clears the flag so that it
            ' applies only once. With neither set, the 0 from the reset after the call is sent.
            If _voltar Then

                _continuar = 1

            ElseIf _Interromper Then

                _Interromper = False
                _continuar = -1

            End If

            ' Rebuilds the buffer as ASCII text padded with NUL characters to 20000 bytes.
            ' Characters outside ASCII become '?'. An answer longer than 20000 characters gives
            ' New String a negative count, and that throws.
            _buffer_recebido_sitef = System.Text.Encoding.ASCII.GetBytes(_StrTratada + New String(Chr(0), 20000 - _StrTratada.Length))

        Loop While _resultado = 10000

        ' Returns the first result other than 10000: 0 on normal completion, or any other value
        ' exactly as the library gave it.
        Return _resultado

    End Function


    Private Sub TefRetornoProximoIndice(ByVal _obj As Class_Tef_Retorno, ByVal _tefTransacao As Class_TefTransacao)

        ' The index starts at 1, so the first entry of a code gets index 1, not 0. With 801/1 and
        ' 801/3 present, the next entry gets 4, one past the highest.
        _obj.Indice = 1

        Dim objUltimoIndice = _tefTransacao.Retornos.Where(Function(p) p.Codigo = _obj.Codigo).OrderBy(Function(p) p.Indice).LastOrDefault

        If objUltimoIndice IsNot Nothing Then
            _obj.Indice = objUltimoIndice.Indice + 1
        End If

    End Sub

    ''' <summary>
    ''' Confirms the function using the fiscal data FazerRequisicao remembered, marks the
    ''' transaction with 729/0 "1" and 999/0 "0", and writes the .tef files unless _gerarArquivo is
    ''' False. The result of FinalizarOperacao is not checked, so the markers and files are written
    ''' even when finishing fails.
    ''' </summary>
    Public Sub Confirma_Transacao(Optional ByVal _gerarArquivo As Boolean = True, Optional ByVal _documentoVinculado As String = "")

        Me.FinalizarOperacao(1, _documentoVinculado, "", "")

        ' A transaction is created only when gTefTransacao is Nothing, so the markers go to the
        ' transaction the loop has just filled.
        Me.InicializarTefTransacao(_documentoVinculado, 0)

        Me.TefRetornoAdicionar(New Class_Tef_Retorno(729, 0, "1"), gTefTransacao, True)
        Me.TefRetornoAdicionar(New Class_Tef_Retorno(999, 0, "0"), gTefTransacao, True)

        If _gerarArquivo Then
            Me.GerarArquivoRetornoDaTransacao()
        End If
    End Sub

    ''' <summary>
    ''' Calls FinalizaFuncaoSiTefInterativo with _confirma (callers pass 1 to confirm and 0 to
    ''' cancel) and reports whether it succeeded. Every exception ends in False.
    ''' </summary>
    Private Function FinalizarOperacao(ByVal _confirma As Short, Optional ByVal _documentoVinculado As String = "", Optional ByVal Data As String = "", Optional ByVal Hora As String = "") As Boolean
        Dim _processoEfetuadoComSucesso As Boolean = False

        Try

            Dim DtAtualStr As String = ""
            Dim HrAtualStr As String = ""

            ' Both Data and Hora are needed; either one alone falls back to the date and time of
            ' the last request when finishing its document (or a blank one), else to now. A
            ' Nothing argument throws, which is caught, and False is returned.
            If Data.Length > 0 And Hora.Length > 0 Then
                DtAtualStr = Data
                HrAtualStr = Hora
            ElseIf mDataFiscal.Length > 0 AndAlso (String.IsNullOrWhiteSpace(_documentoVinculado) OrElse _documentoVinculado = mDocumentoFiscal) Then
                DtAtualStr = mDataFiscal
                HrAtualStr = mHoraFiscal
            Else
                DtAtualStr = DateTime.Now.ToString("yyyyMMdd")
                HrAtualStr = DateTime.Now.ToString("HHmmss")
            End If

            Dim rnd As Random = New Random()
            ' Next(999999) gives a number from 0 to 999998, which is formatted with six digits, so
            ' 42 becomes "000042".
            Dim RndNumber As Integer = rnd.Next(999999)

            If String.IsNullOrWhiteSpace(_documentoVinculado) Then
                ' A blank document falls back to the one FazerRequisicao last sent, and only when
                ' there is none to the random number.
                _documentoVinculado = If(mDocumentoFiscal.Length > 0, mDocumentoFiscal, RndNumber.ToString("000000"))
            End If

            ' The Integer result is converted to Boolean, so any nonzero value counts as success
            ' and 0 as failure. The additional parameters are passed as Nothing.
            If FinalizaFuncaoSiTefInterativo(_confirma, _documentoVinculado, DtAtualStr, HrAtualStr, Nothing) Then
                _processoEfetuadoComSucesso = True
            End If

        Catch ex As Exception

        End Try

        Return _processoEfetuadoComSucesso
    End Function

    ''' <summary>
    ''' Confirms using the explicit date and time when both are given; otherwise the remembered or
    ''' current ones are used. Returns True when the library returns a nonzero value.
    ''' </summary>
    Public Function ConfirmarTransacaoPendente(Optional ByVal _documentoVinculado As String = "", Optional ByVal Data As String = "", Optional ByVal Hora As String = "") As Boolean
        Return Me.FinalizarOperacao(1, _documentoVinculado, Data, Hora)
    End Function

    ''' <summary>
    ''' Cancels the pending function with _confirma 0, always using the remembered or current date
    ''' and time.
    ''' </summary>
    Public Function CancelarTransacaoPendente(Optional ByVal _documentoVinculado As String = "") As Boolean
        Return Me.FinalizarOperacao(0, _documentoVinculado)
    End Function

    ''' <summary>
    ''' Counts pending transactions for today's date and the given document. VB picks the
    ''' two-argument Declare by its signature.
    ''' </summary>
    Public Function ObtemQuantidadeTransacoesPendentes(ByVal _cupomFiscal As String) As Integer
        Dim _dataFiscalStr As String = DateTime.Now.ToString("yyyyMMdd")
        Return CInt(ObtemQuantidadeTransacoesPendentes(_dataFiscalStr, _cupomFiscal))
    End Function

    ''' <summary>
    ''' Keeps an existing transaction; only a Nothing gTefTransacao is replaced.
    ''' </summary>
    Private Sub InicializarTefTransacao(Optional ByVal _documentoVinculado As String = "", Optional ByVal _valor As Decimal = 0)
        If gTefTransacao Is Nothing Then
            Me.DefinirTefTransacao(_documentoVinculado, _valor)
        End If
    End Sub

    ''' <summary>
    ''' Always replaces gTefTransacao. The previous object stays reachable only through gCupomVenda,
    ''' and only if it was added there.
    ''' </summary>
    Private Sub DefinirTefTransacao(Optional ByVal _documentoVinculado As String = "", Optional ByVal _valor As Decimal = 0)
        gTefTransacao = New Class_TefTransacao() With {.DocumentoVinculado = _documentoVinculado, .ValorTransacao = _valor}
    End Sub

    ''' <summary>
    ''' método para gerar o arquivo de retorno da transação
    ''' </summary>
    Private Sub GerarArquivoRetornoDaTransacao()

        ' Writes one file for each transaction that has entries, numbered T001, T002 and so on in
        ' list order. Transactions without entries are skipped and do not use up a number.
        If gCupomVenda IsNot Nothing Then

            If gCupomVenda.Transacoes.Count > 0 Then

                Dim index_transacao As Integer = 1

                For Each transacao In gCupomVenda.Transacoes

                    If transacao.Retornos.Count > 0 Then

                        ' The folder is Tef_PathArquivos plus \TefRetorno, created on demand. A
                        ' failure to create it throws out of this method.
                        Dim caminho_pasta As String = Lista_Tef_Config.Tef_PathArquivos + "\TefRetorno"

                        If Not Directory.Exists(caminho_pasta) Then
                            Directory.CreateDirectory(caminho_pasta)
                        End If

                        If Directory.Exists(caminho_pasta) Then

                            ' Entries are sorted by code and then by index before writing, so 2/0
                            ' comes before 2/1 and 3/0.
                            Dim lista As List(Of Class_Tef_Retorno) = (From p In transacao.Retornos Order By p.Codigo, p.Indice).ToList()
                            ' The sorted entries are also appended to Lista_TefRetorno on every
                            ' run.
                            Lista_TefRetorno.AddRange(lista)

                            ' The file name is built from gCupomVenda's TipoOperacao and
                            ' DocumentoVinculado, the transaction number and the time to the
                            ' second. AppendText adds to an existing file of the same name, so two
                            ' runs within the same second for the same sale write into one file.
                            Using _sw As StreamWriter = File.AppendText(caminho_pasta + "\Tef" + gCupomVenda.TipoOperacao + "_" + gCupomVenda.DocumentoVinculado + "_T" + index_transacao.ToString("000") + "_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".tef")
                                For Each item In lista
                                    ' Code and index are each padded to three digits, so code 2,
                                    ' index 1 with value X gives "002-001=X".
                                    _sw.WriteLine(item.Codigo.ToString("000") + "-" + item.Indice.ToString("000") + "=" + item.Valor)
                                    _sw.Flush()
                                Next
                            End Using

                            index_transacao += 1

                        End If

                    End If

                Next

            End If

        End If

    End Sub

#End Region

#Region "Funções Exclusivas da Classe"

    ''' <summary>
    ''' Runs an administrative function under header ADM with value 0. Its entries match the card
    ''' flow but leave out the amount entry 3/0. An exception after the start leaves _retorno at
    ''' 10000, and then the function is cancelled before the exception is rethrown.
    ''' </summary>
    Public Function Administrativo(ByVal _Funcao As Integer, Optional ByVal _documentoVinculado As String = "") As Integer
        Dim _retorno As Integer = FazerRequisicao(_Funcao, "ADM", 0, _documentoVinculado)

        Try

            If _retorno = 10000 Then

                Me.DefinirTefTransacao(_documentoVinculado)
                gCupomVenda.Transacoes.Add(gTefTransacao)

                Me.TefRetornoAdicionar(New Class_Tef_Retorno(0, 0, "ADM"), gTefTransacao)
                Me.TefRetornoAdicionar(New Class_Tef_Retorno(2, 0, _documentoVinculado), gTefTransacao)
                Me.TefRetornoAdicionar(New Class_Tef_Retorno(2, 1, gTefTransacao.IdentificadorTransacao.ToString), gTefTransacao)
                Me.TefRetornoAdicionar(New Class_Tef_Retorno(4, 0, "0"), gTefTransacao)
                Me.TefRetornoAdicionar(New Class_Tef_Retorno(718, 0, "IP" + Lista_Tef_Config.Tef_Terminal), gTefTransacao)
                Me.TefRetornoAdicionar(New Class_Tef_Retorno(719, 0, Lista_Tef_Config.Tef_CodLoja), gTefTransacao)

                _retorno = Me.ContinuarRequisicao()

            End If

            If _retorno = 0 Then
                Me.Confirma_Transacao(_documentoVinculado:=_documentoVinculado)
            End If

        Catch ex As Exception
            ' Cancels only when the loop did not finish. Once _retorno is 0, the exception came
            ' from confirmation and is rethrown without cancelling.
            If _retorno = 10000 Then Me.FinalizarOperacao(0, _documentoVinculado)
            Throw
        End Try

        Return _retorno
    End Function

    ''' <summary>
    ''' Starts the cancellation flow under header CNC, which gets no TipoTratamento parameter, and
    ''' confirms when the loop ends with 0. Unlike Administrativo, exceptions propagate without
    ''' cancelling.
    ''' </summary>
    Public Function Cancelar_Transacao(ByVal _documentoVinculado As String, Optional ByVal _operador As String = "", Optional ByVal _funcao As Integer = 200) As Integer

        Dim Parametros As String = ""
        Dim _retorno As Integer = FazerRequisicao(_funcao, "CNC", 0, _documentoVinculado, Parametros, _operador)

        If _retorno = 10000 Then

            Me.DefinirTefTransacao(_documentoVinculado)
            gCupomVenda.Transacoes.Add(gTefTransacao)

            Me.TefRetornoAdicionar(New Class_Tef_Retorno(0, 0, "CNC"), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(2, 0, _documentoVinculado), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(2, 1, gTefTransacao.IdentificadorTransacao.ToString), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(4, 0, "0"), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(718, 0, "IP" + Lista_Tef_Config.Tef_Terminal), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(719, 0, Lista_Tef_Config.Tef_CodLoja), gTefTransacao)

            _retorno = Me.ContinuarRequisicao()

        End If

        If _retorno = 0 Then
            Confirma_Transacao(_documentoVinculado:=_documentoVinculado)
        End If

        Return _retorno
    End Function

    ''' <summary>
    ''' Same flow for any function number under header FNC, with value 0. FazerRequisicao adds no
    ''' parameters for this header, so the additional parameters stay empty.
    ''' </summary>
    Public Function FuncaoExecutar(ByVal _funcao As Integer, Optional ByVal _documentoVinculado As String = "") As Integer

        Dim _retorno As Integer = FazerRequisicao(_funcao, "FNC", 0, _documentoVinculado)

        If _retorno = 10000 Then

            Me.DefinirTefTransacao(_documentoVinculado)
            gCupomVenda.Transacoes.Add(gTefTransacao)

            Me.TefRetornoAdicionar(New Class_Tef_Retorno(0, 0, "FNC"), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(2, 0, _documentoVinculado), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(2, 1, gTefTransacao.IdentificadorTransacao.ToString), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(4, 0, "0"), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(718, 0, "IP" + Lista_Tef_Config.Tef_Terminal), gTefTransacao)
            Me.TefRetornoAdicionar(New Class_Tef_Retorno(719, 0, Lista_Tef_Config.Tef_CodLoja), gTefTransacao)

            _retorno = Me.ContinuarRequisicao()

        End If

        If _retorno = 0 Then
            Me.Confirma_Transacao(_documentoVinculado:=_documentoVinculado)
        End If

        Return _retorno
    End Function

    ''' <summary>
    ''' O método configura os dados de requisição.
    ''' </summary>
    Private Function FazerRequisicao(ByVal _funcao As Integer, ByVal _header As String, Optional ByVal _valor As Decimal = 0, Optional ByVal _documento As String = "", Optional ByVal _parametrosAdicionais As String = "", Optional ByVal _operador As String = "") As Integer

        ' A blank document becomes the current time as HHmmss, and that value is remembered below
        ' for finishing.
        If String.IsNullOrWhiteSpace(_documento) Then
            _documento = DateTime.Now.ToString("HHmmss")
        End If

        ' Header checks use Contains, so a header containing ADM, CRT or CHQ gets
        ' {TipoTratamento=4} once. A caller string that already contains it is left as it is.
        If _parametrosAdicionais.IndexOf("{TipoTratamento=4}", StringComparison.Ordinal) = -1 Then
            If _header.Contains("ADM") Then
                _parametrosAdicionais += "{TipoTratamento=4}"
            ElseIf _header.Contains("CRT") Then
                _parametrosAdicionais += "{TipoTratamento=4}"
            ElseIf _header.Contains("CHQ") Then
                _parametrosAdicionais += "{TipoTratamento=4}"
            End If
        End If

        ' For CRT with Tef_QRCodeColetarPeloPinPad False, an empty string ends up as
        ' "{TipoTratamento=4}{DevolveStringQRCode=1}".
        If _header.Contains("CRT") Then
            If Not Lista_Tef_Config.Tef_QRCodeColetarPeloPinPad Then
                _parametrosAdicionais += "{DevolveStringQRCode=1}"
            End If
        End If

        ' LCA discards everything built above, including the caller's parameters.
        If _header.Contains("LCA") Then
            _parametrosAdicionais = ""
        End If

        ' One Date.Now feeds both the date and the time, so they cannot straddle a second or
        ' midnight. Both are remembered with the document for Confirma_Transacao and the
        ' pending-transaction methods.
        Dim DtAtual As Date = Date.Now
        Dim DtAtualStr As String = DtAtual.ToString("yyyyMMdd")
        Dim HrAtualStr As String = DtAtual.ToString("HHmmss")
        mDocumentoFiscal = _documento
        mDataFiscal = DtAtualStr
        mHoraFiscal = HrAtualStr
        ' Sent without grouping and with a comma as decimal mark, so 1500 is sent as "1500,00".
        ' Inicia_Sitef_Interativo formats the value with AcertarNumero instead.
        Dim ValorStr As String = _valor.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", ",")


        ' These log calls are not wrapped in Try, so a log failure stops the request before the
        ' library is called.
        GerarLogProcessoExecucao("-------------------------------------------------------------------------------------")
        GerarLogProcessoExecucao("Fnc: " + CStr(_funcao) + " -> Doc: " + _documento + " -> Vlr: " + _valor.ToString("N2"))
        GerarLogProcessoExecucao("-------------------------------------------------------------------------------------")

        ' The library's result is returned as it is; callers treat 10000 as the signal to run
        ' ContinuarRequisicao.
        Return IniciaFuncaoSiTefInterativo(_funcao, ValorStr, _documento, DtAtualStr, HrAtualStr, _operador, _parametrosAdicionais)
    End Function

    ''' <summary>
    ''' Método para obter o texto para a Exibição de Mensagens para o Usuário
    ''' </summary>
    Public Function MensagemTef(_retornoTef As Integer) As String

        ' Unknown codes and -42 give an empty string, and so do 0 and 10000.
        Dim _retorno As String = ""

        Select Case _retornoTef

            Case -1
                _retorno = "Módulo não inicializado"

            Case -2
                _retorno = "Operação cancelada pelo operador"

            Case -3
                _retorno = "Fornecido um código de função inválido"

            Case -4
                _retorno = "Falta de memória para rodar a função"

            Case -5
                _retorno = "Sem comunicação com o SiTef"

            Case -6
                _retorno = "Operação cancelada pelo usuário"

            Case -8
                _retorno = "A CliSiTef não possui a implementação da função necessária, provavelmente está desatualizada"

            Case -9
                _retorno = "A automação chamou a rotina ContinuaFuncaoSiTefInterativo sem antes iniciar uma função iterativa"

            Case -10
                _retorno = "Algum parâmetro obrigatório não foi passado pela automação comercial"

            Case -12
                _retorno = "Erro na execução da rotina iterativa"

            Case -13
                _retorno = "Documento fiscal não encontrado nos registros da CliSiTef"

            Case -15
                _retorno = "Operação cancelada pela automação comercial"

            Case -20
                _retorno = "Parâmetro inválido passado para a função"

            Case -21
                _retorno = "Utilizada uma palavra proibida"

            Case -25
                _retorno = "Erro no Correspondente Bancário"

            Case -30
                _retorno = "Erro de acesso ao arquivo"

            Case -40
                _retorno = "Transação negada pelo SiTef"

            Case -41
                _retorno = "Dados Inválidos"

            Case -42

            Case -43
                _retorno = "Falha no pinpad"

            Case -50
                _retorno = "Transação não segura"

            Case -100
                _retorno = "Erro interno do módulo"

            Case 1
                _retorno = "Endereço IP inválido ou não resolvido"

            Case 2
                _retorno = "Código da loja inválido"

            Case 3
                _retorno = "Código de terminal inválido"

            Case 6
                _retorno = "Erro na inicialização do Tcp/Ip"

            Case 7
                _retorno = "Falta de memória"

            Case 8
                _retorno = "Não encontrou a CliSiTef ou ela está com problemas"

            Case 9
                _retorno = "Configuração de servidores SiTef foi excedida"

            Case 10
                _retorno = "Erro de acesso na pasta CliSiTef (possível falta de permissão para escrita)"

            Case 11
                _retorno = "Dados inválidos passados pela automação"

            Case 12
                _retorno = "Modo seguro não ativo (possível falta de configuração no servidor SiTef do arquivo.cha)"

            Case 13
                _retorno = "Caminho DLL inválido(o caminho completo das bibliotecas está muito grande)"

            ' Not a library code: VerificarEscreverMsgPinPad returns it when a message is
            ' configured and no pin-pad answers.
            Case 50001
                _retorno = "PinPad não encontrado"

        End Select


        Return _retorno

    End Function

    ''' <summary>
    ''' Método para Gerar Log de Erro Não Tratado.
    ''' </summary>
    ''' <param name="_path">Default=Application.StartupPath + "\Logs"</param>
    Public Shared Sub GerarLogProcessoExecucao(ByVal _msg As String, Optional ByVal _path As String = "")

        ' Shared, so it works without an instance. A blank _path means the Logs folder next to the
        ' executable.
        Dim _folderPath As String = If(Not String.IsNullOrWhiteSpace(_path), _path, Application.StartupPath + "\Logs")

        If Not Directory.Exists(_folderPath) Then
            Directory.CreateDirectory(_folderPath)
        End If

        ' One file per day, named Log plus yyyyMMdd plus .txt. Each call opens the file, appends
        ' one timestamped line and closes it, and any I/O error reaches the caller.
        Dim _filePath As String = "Log" + DateTime.Now.ToString("yyyyMMdd") + ".txt"

        Using _sw As StreamWriter = File.AppendText(_folderPath + "\" + _filePath)
            Dim _msgLog As String = DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss") + " -> " + _msg
            _sw.WriteLine(_msgLog)
            _sw.Flush()
        End Using

    End Sub

    ''' <summary>
    ''' Método para Remover Quebra de Linha.
    ''' </summary>
    Private Function RemoverQuebraDeLinhas(_texto As String) As String
        If String.IsNullOrWhiteSpace(_texto) Then
            Return ""
        Else
            ' Line breaks and tabs become spaces, and then runs of whitespace shrink to one space,
            ' so "A\r\nB\t\tC" becomes "A B  C" and then "A B C".
            _texto = Regex.Replace(_texto, "\r\n?|\n|\t", " ")
            _texto = Regex.Replace(_texto, "\s{2,}", " ")

            Return _texto
        End If
    End Function
    ''' <summary>
    ''' Writes the receipt lines, between blank lines and printer control sequences, into
    ''' ReciboTef.txt next to the executable, then copies that file onto the path in POrta,
    ''' overwriting it. The file is truncated and rewritten for each receipt. Any failure, including
    ''' an unreachable port, is swallowed, so the transaction carries on.
    ''' </summary>
    Private Sub Gera_Impressao(ByVal POrta As String, via() As String)

        Try

            Using sw As StreamWriter = New StreamWriter(Application.StartupPath + "\ReciboTef.txt")
                sw.WriteLine(" ")
                sw.WriteLine(" ")
                sw.WriteLine(" ")
                For X = 0 To via.Length - 1
                    sw.WriteLine(via(X))
                Next
                sw.WriteLine(" ")
                sw.WriteLine(" ")
                sw.WriteLine(" ")
                sw.WriteLine(" ")
                sw.WriteLine(Chr(27) + Chr(109)) 'Corte
                sw.WriteLine(Chr(27) + Chr(50)) 'Configuração
                sw.WriteLine(Chr(27) + Chr(112) + Chr(0) + Chr(100) + Chr(200)) 'Tempo de Avanço de Linha
                sw.Flush()
                sw.Close()
            End Using

            File.Copy(Application.StartupPath + "\ReciboTef.txt", POrta, True)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Método para Verificação do Arquivo de Configuração do Clisitef.
    ''' File.AppendText escreve o arquivo ini e atribui as devidas configurações passadas pelo Lista_Tef_Config, 
    ''' com esse roteiro o arquivo de configuração é checado e um novo é criado caso não exista para o ponto de venda 
    ''' em questão e atende o requisito 1.3.2.
    ''' Esta mudança foi orientada na carta circular 201902/11 da TELECOMMERCE.
    ''' </summary>
    Public Function Verifica_Arquivo_Configuracao_Clisitef(ByVal List_Tef_Config As PTef_Config) As Boolean

        ' Set to True once both files have been checked and written.
        Dim _retorno As Boolean = False

        Try

            ' Nothing yields False before anything is written.
            If IsNothing(List_Tef_Config) Then Return False

            ' Appending "" turns a Nothing Tef_URLTLS into an empty string on the caller's object,
            ' so the Length check cannot throw. An empty address yields False and no file is
            ' written.
            List_Tef_Config.Tef_URLTLS = List_Tef_Config.Tef_URLTLS + ""
            If List_Tef_Config.Tef_URLTLS.Length = 0 Then Return False

            Dim pathArquivoTls As String = AppDomain.CurrentDomain.BaseDirectory + "CONFITLS.INI"
            ' Files are only created, never updated: an existing CONFITLS.INI keeps its content
            ' whatever the configuration says now.
            If Not System.IO.File.Exists(pathArquivoTls) Then

                Using sw As StreamWriter = System.IO.File.AppendText(pathArquivoTls)
                    sw.WriteLine("[PinPad]")
                    sw.WriteLine("Tipo=" + List_Tef_Config.Tef_PinPadTipo)
                    sw.WriteLine("")
                    sw.WriteLine("[PinPadCompartilhado]")
                    sw.WriteLine("Porta=" + List_Tef_Config.Tef_PinPadPorta)
                    sw.WriteLine("")
                    sw.WriteLine("[SiTef]")
                    ' IIf returns Object, so the flag is written as 1 or 0 through &
                    ' concatenation.
                    sw.WriteLine("MantemConexaoAtiva=" & IIf(List_Tef_Config.Tef_MantemConexaoAtiva, 1, 0))
                    sw.WriteLine("TempoEsperaConexao=" & List_Tef_Config.Tef_TimeOutConexao)
                    sw.WriteLine("")
                    sw.WriteLine("[Geral]")
                    sw.WriteLine("TransacoesAdicionaisHabilitadas=" + List_Tef_Config.Tef_TransacoesHabilitadas)

                    ' Test mode writes the homologation keys and an [SrvCliSiTef] section with the
                    ' address. Otherwise the [ConfiguracaoTLS] section below carries the address,
                    ' token and proxy.
                    If List_Tef_Config.Tef_Ambiente_Teste Then
                        List_Tef_Config.Tef_Inicio_Ambiente_Teste += ""
                        ' A start date that IsDate cannot parse is replaced on the caller's object
                        ' by today's date in dd/MM/yyyy, and then written as yyyyMMdd.
                        If Not IsDate(List_Tef_Config.Tef_Inicio_Ambiente_Teste) Then
                            List_Tef_Config.Tef_Inicio_Ambiente_Teste = Format(Date.Today, "dd/MM/yyyy")
                        End If

                        sw.WriteLine("EmAmbienteDeHomologacao=1;")
                        sw.WriteLine("DataEmAmbienteDeDesenvolvimento=" + Format(CDate(List_Tef_Config.Tef_Inicio_Ambiente_Teste), "yyyyMMdd"))
                        sw.WriteLine("")
                        sw.WriteLine("[SrvCliSiTef]")
                        sw.WriteLine("IpSiTef=" + List_Tef_Config.Tef_URLTLS)
                    End If
                    sw.WriteLine("")
                    sw.WriteLine("[CarteirasDigitais]")
                    sw.WriteLine("DeveColetarDadoPeloPinpad=" & IIf(List_Tef_Config.Tef_QRCodeColetarPeloPinPad, 1, 0))
                    ' QR reading is enabled when the upper-cased pin-pad type contains PINPAD
                    ' anywhere. A Nothing type throws, and the method returns False.
                    sw.WriteLine("HabilitaLeituraQRCode=" & IIf(List_Tef_Config.Tef_PinPadTipo.ToUpper Like "*PINPAD*", 1, 0))
                    sw.WriteLine("HabilitaLeituraCodBarras=" & IIf(List_Tef_Config.Tef_HabilitarCodBarra, 1, 0))
                    sw.WriteLine("DescontoDoEstabelecimentoSemAlterarPDVHabilitado=1")
                    sw.WriteLine("")
                    sw.WriteLine("[RecargaCelular]")
                    sw.WriteLine(";0-nao solicita/1-Pinpad/2-PDV")
                    ' Only the first character of the setting is written, so "1-Pinpad" becomes 1.
                    sw.WriteLine("TipoConfirmacaoNumeroCelular=" + Mid(List_Tef_Config.Tef_Recarga_TipoConfirmacao, 1, 1))
                    sw.WriteLine("HabilitaRecargaMultiConcessionaria=" & IIf(List_Tef_Config.Tef_RecargaMulticoncessionaria, 1, 0))

                    If Not List_Tef_Config.Tef_Ambiente_Teste Then
                        sw.WriteLine("")
                        sw.WriteLine("[ConfiguracaoTLS]")
                        sw.WriteLine("TipoComunicacaoExterna=" + List_Tef_Config.Tef_TipoComunicacaoExterna)

                        ' The proxy keys are written only when a proxy type is set.
                        If List_Tef_Config.Tef_TipoProxy.Length > 0 Then
                            sw.WriteLine("GwpTipoProxy=" + List_Tef_Config.Tef_TipoProxy)
                            sw.WriteLine("GwpEnderecoProxy=" + List_Tef_Config.Tef_EnderecoProxy)
                        End If

                        sw.WriteLine("TokenRegistro=" + List_Tef_Config.Tef_Token)
                        sw.WriteLine("URLTLS=" + List_Tef_Config.Tef_URLTLS)
                    End If

                    sw.Flush()
                End Using

            End If

            ' The second file gets the same content as the first and follows the same create-only
            ' rule.
            pathArquivoTls = AppDomain.CurrentDomain.BaseDirectory + "CliSiTef.ini"

            If Not System.IO.File.Exists(pathArquivoTls) Then

                Using sw As StreamWriter = File.AppendText(pathArquivoTls)
                    sw.WriteLine("[PinPad]")
                    sw.WriteLine("Tipo=" + List_Tef_Config.Tef_PinPadTipo)
                    sw.WriteLine("")
                    sw.WriteLine("[PinPadCompartilhado]")
                    sw.WriteLine("Porta=" + List_Tef_Config.Tef_PinPadPorta)
                    sw.WriteLine("")
                    sw.WriteLine("[SiTef]")
                    sw.WriteLine("MantemConexaoAtiva=" & IIf(List_Tef_Config.Tef_MantemConexaoAtiva, 1, 0))
                    sw.WriteLine("TempoEsperaConexao=" & List_Tef_Config.Tef_TimeOutConexao)
                    sw.WriteLine("")
                    sw.WriteLine("[Geral]")
                    sw.WriteLine("TransacoesAdicionaisHabilitadas=" + List_Tef_Config.Tef_TransacoesHabilitadas)

                    If List_Tef_Config.Tef_Ambiente_Teste Then
                        List_Tef_Config.Tef_Inicio_Ambiente_Teste += ""
                        If Not IsDate(List_Tef_Config.Tef_Inicio_Ambiente_Teste) Then
                            List_Tef_Config.Tef_Inicio_Ambiente_Teste = Format(Date.Today, "dd/MM/yyyy")
                        End If

                        sw.WriteLine("EmAmbienteDeHomologacao=1;")
                        sw.WriteLine("DataEmAmbienteDeDesenvolvimento=" + Format(CDate(List_Tef_Config.Tef_Inicio_Ambiente_Teste), "yyyyMMdd"))
                        sw.WriteLine("")
                        sw.WriteLine("[SrvCliSiTef]")
                        sw.WriteLine("IpSiTef=" + List_Tef_Config.Tef_URLTLS)
                    End If

                    sw.WriteLine("")
                    sw.WriteLine("[CarteirasDigitais]")
                    sw.WriteLine("DeveColetarDadoPeloPinpad=" & IIf(List_Tef_Config.Tef_QRCodeColetarPeloPinPad, 1, 0))
                    sw.WriteLine("HabilitaLeituraQRCode=" & IIf(List_Tef_Config.Tef_PinPadTipo.ToUpper Like "*PINPAD*", 1, 0))
                    sw.WriteLine("HabilitaLeituraCodBarras=" & IIf(List_Tef_Config.Tef_HabilitarCodBarra, 1, 0))
                    sw.WriteLine("DescontoDoEstabelecimentoSemAlterarPDVHabilitado=1")
                    sw.WriteLine("")
                    sw.WriteLine("[RecargaCelular]")
                    sw.WriteLine(";0-nao solicita/1-Pinpad/2-PDV")
                    sw.WriteLine("TipoConfirmacaoNumeroCelular=" + Mid(List_Tef_Config.Tef_Recarga_TipoConfirmacao, 1, 1))
                    sw.WriteLine("HabilitaRecargaMultiConcessionaria=" & IIf(List_Tef_Config.Tef_RecargaMulticoncessionaria, 1, 0))

                    If Not List_Tef_Config.Tef_Ambiente_Teste Then
                        sw.WriteLine("")
                        sw.WriteLine("[ConfiguracaoTLS]")
                        sw.WriteLine("TipoComunicacaoExterna=" + List_Tef_Config.Tef_TipoComunicacaoExterna)

                        If List_Tef_Config.Tef_TipoProxy.Length > 0 Then
                            sw.WriteLine("GwpTipoProxy=" + List_Tef_Config.Tef_TipoProxy)
                            sw.WriteLine("GwpEnderecoProxy=" + List_Tef_Config.Tef_EnderecoProxy)
                        End If

                        sw.WriteLine("TokenRegistro=" + List_Tef_Config.Tef_Token)
                        sw.WriteLine("URLTLS=" + List_Tef_Config.Tef_URLTLS)
                    End If

                    sw.Flush()
                End Using

            End If

            ' Reached when both files already existed or have been written. Any exception, even
            ' one halfway through writing, returns False and can leave a partly written file.
            _retorno = True

        Catch ex As Exception
        End Try

        Return _retorno
    End Function

#End Region

End Class
