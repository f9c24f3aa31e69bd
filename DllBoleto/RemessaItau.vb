' Produces the bank's 400-column remittance file from a list of boleto slips and reads the bank's
' return file back into DadosRetorno records. GeraRemessa drives generation: it resets _Lista,
' GeraHeader, GeraDetalhes and GeraTrailer each append fixed-width strings, and EscreveArquivo
' then writes them out. The count of lines already in _Lista gives each record its sequence
' number. ProcessaRetorno works on its own: it reads the file named by _NomeArquivo and picks
' fields at fixed zero-based offsets. It uses AcertaNumeroRetorno to format amounts and
' BuscaCodigoOcorrenciaRetorno to describe occurrence codes.
Imports System.IO

''' <summary>
''' Builds the bank's 400-column remittance lines in memory, writes them to Remessa.txt and parses
''' the bank's return file. The generation methods share BoletoAtual and _Lista instead of passing
''' values, so they only work in the order GeraRemessa calls them. A new GeraRemessa on the same
''' instance discards the previous lines.
''' </summary>
Public Class RemessaItau
    ''' <summary>
    ''' The slip being formatted. GeraHeader reads it as the first slip of the list, GeraDetalhes as
    ''' each slip in turn, and EscreveArquivo takes the output folder from whatever slip it holds
    ''' last.
    ''' </summary>
    Private BoletoAtual As New PBoleto

    ''' <summary>
    ''' Full path of the return file that ProcessaRetorno reads. The caller sets it before that
    ''' call, and generation never uses it.
    ''' </summary>
    Public Property _NomeArquivo As String
    ''' <summary>
    ''' Lines of the file being built. Each builder numbers its record as _Lista.Count + 1 before
    ''' adding it, so a line's position here is the sequence number in its last six columns.
    ''' </summary>
    Private _Lista As New ArrayList


#Region "Eventos de Processamento de Procedimentos"
    ''' <summary>
    ''' Raised with a short status text at each generation and writing stage, and once per detail
    ''' slip with its document number. ProcessaRetorno never raises it. Handlers run on the calling
    ''' thread before the work continues.
    ''' </summary>
    Public Event DescricaoProcessamento(ByVal Descricao As String)

#End Region

    ''' <summary>
    ''' Returns the lines built, header first and trailer last. Any exception here, including a
    ''' Nothing list, a slip that fails validation or a failed file write, is passed on to the
    ''' caller. With an empty list no header is written, but a trailer
    ''' still is, numbered 000001.
    ''' </summary>
    Public Function GeraRemessa(ByVal ListaBoletoGerar As List(Of PBoleto)) As ArrayList
        Dim intX As Integer
        Try
            RaiseEvent DescricaoProcessamento("Gerando o Arquivo de Remessa")
            ' A new list on every call, so sequence numbers restart at 1 and lines from an earlier
            ' run are never written again.
            _Lista = New ArrayList
            'ZERO Agencia e Conta
            If ListaBoletoGerar.Count > 0 Then
                ' Strips dots and surrounding blanks from agência and conta on every slip before
                ' any record is built, so that, for example, a conta "12.345" reaches the 5-digit
                ' field as "12345".
                For intX = 0 To ListaBoletoGerar.Count - 1
                    ListaBoletoGerar(intX).Lista_Emitente.Agencia = ListaBoletoGerar(intX).Lista_Emitente.Agencia.Replace(".", "").Trim
                    ListaBoletoGerar(intX).Lista_Emitente.Conta = ListaBoletoGerar(intX).Lista_Emitente.Conta.Replace(".", "").Trim
                Next
                'Header
                BoletoAtual = New PBoleto
                ' Agência, conta and emitter name in the header come from the first slip only,
                ' whatever the later slips hold.
                BoletoAtual = ListaBoletoGerar(0)
                Me.GeraHeader()
            End If

            'Detalhe
            For intX = 0 To ListaBoletoGerar.Count - 1
                BoletoAtual = New PBoleto
                BoletoAtual = ListaBoletoGerar(intX)
                ' A slip that fails validation or formatting raises its exception, which stops the
                ' run and reaches the caller.
                Me.GeraDetalhes()
            Next

            'Trailer
            Me.GeraTrailer()

            'Escrever no arquivo
            If Not Me.EscreveArquivo() Then
                ' EscreveArquivo reports failures only as False, so whatever the cause, the caller
                ' sees this IOException with its fixed message.
                Throw New IOException("Não foi possível gravar o arquivo de remessa.")
            End If


        Catch ex As Exception
            ' A bare Throw keeps the original stack trace. The Catch adds nothing else.
            Throw
        End Try
        ' Reached only when every line was built and the file was written.
        Return _Lista
    End Function

    ''' <summary>
    ''' Builds the header from BoletoAtual, which must already hold the first slip. The widths are
    ''' 26 + 4 + 2 + 5 + 1 + 8 + 30 + 3 + 15 + 6 + 294 + 6 = 400. The sequence is written as 000001
    ''' because the header is the first line added after the reset. The recording date uses the
    ''' machine clock at call time. Any exception is rethrown, so a caller only ever sees True.
    ''' </summary>
    Private Function GeraHeader() As Boolean
        Dim Registro As String
        Dim intContador As Integer

        Dim bolOk As Boolean = False
        Try
            RaiseEvent DescricaoProcessamento("Gerando Header")
            Registro = "0"

            intContador = _Lista.Count + 1

            'Tipo de Registro
            Registro = "01REMESSA01COBRANCA       "


            'Código da Agência de Débito
            Registro = Registro & Util.AcertaNumero(BoletoAtual.Lista_Emitente.Agencia, 4, 0)

            'Complemento
            Registro = Registro & "00"

            'Código da Conta Débito
            Registro = Registro & Util.AcertaNumero(BoletoAtual.Lista_Emitente.Conta, 5, 0)

            'Digito verificador da conta
            Registro = Registro & Util.AcertaNumero(BoletoAtual.Lista_Emitente.DigitoConta, 1, 0)

            'Brancos
            Registro = Registro & "        "

            'Nome do Emitente
            Registro = Registro & Util.AcertaString(BoletoAtual.Lista_Emitente.Nome_Emitente.ToUpper, 30)

            'Codigo do Banco na Cãmara de Comp.
            Registro = Registro & "341"

            'Nome do Banco
            Registro = Registro & "BANCO ITAU SA  "

            'Data de Gravação
            Registro = Registro & Format(DateTime.Now, "ddMMyy")

            'BRANCOS
            Registro = Registro & Util.AcertaString(" ", 294)

            'Numero Sequencial do Registro no Arquivo
            Registro = Registro & "000001"

            'Adiciona a Lista
            _Lista.Add(Registro)
            bolOk = True

        Catch ex As Exception
            bolOk = False
            Throw
        End Try

        Return bolOk

    End Function

    ''' <summary>
    ''' Detail record for the current slip. The fixed widths add up to 400 only when Aceite is
    ''' exactly one character, since it is appended without padding. Instrucao2 must also be empty
    ''' or at least two characters long. The company identifier sits at columns 38-62 and the nosso
    ''' número at 63-70, the slices ProcessaRetorno reads back. Any exception, including the
    ''' validation messages below, is passed on to the caller with its message.
    ''' </summary>
    Private Function GeraDetalhes() As Boolean
        Dim Registro As String

        Dim intContador As Integer
        Dim bolOk As Boolean = False
        Dim intErro As Integer = 0

        Try

            ' A slip with an empty nosso número is skipped: no event, no line and no sequence
            ' number. The method still returns True, and later details keep contiguous numbers.
            If BoletoAtual.NossoNumero.Length > 0 Then
                RaiseEvent DescricaoProcessamento("Gerando Detalhe do documento:" & BoletoAtual.NumeroDoc)
                ' Position this record will take. With the header already added, the first detail
                ' is 2, the next 3, and so on.
                intContador = _Lista.Count + 1

                Registro = ""

                Dim strTipoPessoa, CPF_CNPJ, CNPJ_CPFPagador As String


                ' Documents become digits only, with dots, dashes and slashes removed. This
                ' matters for the length tests that pick the inscription type and for the 14-digit
                ' padding.
                CPF_CNPJ = BoletoAtual.Lista_Emitente.CPF_CNPJ.Replace(".", "").Replace("-", "").Replace("/", "")
                CNPJ_CPFPagador = BoletoAtual.Lista_Pagador.CPF_CNPJ_Pagador.Replace(".", "").Replace("-", "").Replace("/", "")
                ' These checks throw to stop the run. A payer missing any of document, address,
                ' district, city, postal code or state stops generation, and the message names
                ' the client.
                If CNPJ_CPFPagador.Trim.Length = 0 Then
                    Throw New System.Exception("CPF/CNPJ do cliente: " & BoletoAtual.Lista_Pagador.Nome_Pagador & " Não foi Cadastrado.")
                End If

                If BoletoAtual.Lista_Pagador.Endereco_Pagador.Trim.Length = 0 Then
                    Throw New System.Exception("O Endereço do cliente: " & BoletoAtual.Lista_Pagador.Nome_Pagador & " Não foi Cadastrado.")
                End If

                If BoletoAtual.Lista_Pagador.Bairro_Pagador.Trim.Length = 0 Then
                    Throw New System.Exception("O Bairro do cliente: " & BoletoAtual.Lista_Pagador.Nome_Pagador & " Não foi Cadastrado.")
                End If

                If BoletoAtual.Lista_Pagador.Cidade_Pagador.Trim.Length = 0 Then
                    Throw New System.Exception("A Cidade do cliente: " & BoletoAtual.Lista_Pagador.Nome_Pagador & " Não foi Cadastrado.")
                End If

                If BoletoAtual.Lista_Pagador.CEP_Pagador.Trim.Length = 0 Then
                    Throw New System.Exception("O CEP do cliente: " & BoletoAtual.Lista_Pagador.Nome_Pagador & " Não foi Cadastrado.")
                End If

                If BoletoAtual.Lista_Pagador.Estado_Pagador.Trim.Length = 0 Then
                    Throw New System.Exception("O Estado do cliente: " & BoletoAtual.Lista_Pagador.Nome_Pagador & " Não foi Cadastrado.")
                End If

                ' Classifies the emitter by digit count: up to 11 digits is coded 03, more is 04.
                ' For example, "123.456.789-01" strips to 11 digits and gives 03, while a 14-digit
                ' document gives 04.
                If CPF_CNPJ.Length <= 11 Then
                    strTipoPessoa = "03"
                Else
                    strTipoPessoa = "04"
                End If


                'Tipo de Registro 
                Registro = "1"

                'Tipo de Inscrição 
                Registro += strTipoPessoa

                'Nº de Inscrição 
                Registro += Util.AcertaNumero(BoletoAtual.Lista_Emitente.CPF_CNPJ.Replace(".", "").Replace("-", "").Replace("/", ""), 14, 0)

                'Códido da Agência de Débito
                Registro += Util.AcertaNumero(BoletoAtual.Lista_Emitente.Agencia, 4, 0)

                'Complemento
                Registro += "00"

                'Código da Conta Débito
                Registro += Util.AcertaNumero(BoletoAtual.Lista_Emitente.Conta, 5, 0)

                'Digito verificador da conta
                Registro += Util.AcertaNumero(BoletoAtual.Lista_Emitente.DigitoConta, 1, 0)

                'Brancos 
                Registro += Util.AcertaString(" ", 4)

                'Instrução/Alegação a ser cancelada 
                Registro += Util.AcertaNumero(0, 4, 0)

                'Identificação do Título na Empresa
                Registro += Util.AcertaString(BoletoAtual.IdContasReceber, 25)

                'Nosso Numero
                Registro += Util.AcertaNumero(BoletoAtual.NossoNumero, 8, 0)

                'Qtde de Moeda
                Registro += Util.AcertaNumero(0, 13, 0)

                'Código da Carteira 
                Registro += Util.AcertaNumero(BoletoAtual.Lista_Emitente.Carteira, 3, 0)

                'Brancos 
                Registro += Util.AcertaString(" ", 21)

                'Código de Moeda
                Registro += Util.AcertaString("I", 1)

                'Tipo de Documento 
                Registro += "01"

                'Número de Documento 
                Registro += Util.AcertaString(BoletoAtual.NumeroDoc, 10)

                'Data de vencimento 
                Registro += Format(CDate(BoletoAtual.Vencimento), "ddMMyy")

                'Valor do Título 
                Registro += Util.AcertaNumero(BoletoAtual.ValorDocumento, 13, 2)

                'Código do Banco 
                Registro += "341"

                'Agência onde será debitado o Título 
                Registro += Util.AcertaNumero(0, 5, 0)

                ' Writes back into the slip's own Especie. "DM" becomes "01" and any other value
                ' is then forced to "01", so the field written is always 01 whatever the input.
                BoletoAtual.Especie = BoletoAtual.Especie.Replace("DM", "01")
                If BoletoAtual.Especie <> "01" Then
                    BoletoAtual.Especie = "01"
                End If

                'Espécie de Documento 
                Registro += Util.AcertaString(BoletoAtual.Especie, 2)


                'Aceite 
                Registro += BoletoAtual.Aceite

                'Data do Documento 
                Registro += Format(CDate(BoletoAtual.DataDoc), "ddMMyy")

                'Código da instruçao 
                Select Case BoletoAtual.CodInstrucao1
                    ' Both interest modes map to code 44. "0-Isento" and any unrecognised text map
                    ' to 00. The same CodInstrucao1 strings also choose the mora formula below, so
                    ' the two Select blocks must stay in step.
                    Case "0-Isento"
                        Registro += "00"
                    Case "1-Valor por dia"
                        Registro += "44"
                    Case "2-Taxa Mensal"
                        Registro += "44"
                    Case Else
                        Registro += "00"
                End Select

                'Instruções 1 de Cobrança 
                If BoletoAtual.Instrucao2.Length > 0 Then
                    ' Mid takes at most the first two characters, so "0905" contributes "09".
                    Registro += Mid(BoletoAtual.Instrucao2, 1, 2)
                Else
                    Registro += "00"
                End If

                'Valor de Mora 
                Dim vlrMora As Decimal = 0D
                ' Per-day mode copies MoraMulta as the daily amount. Monthly mode treats MoraMulta
                ' as a percent per month and divides by 30 to get a daily value. For example,
                ' ValorDocumento 1000 and MoraMulta 2 give 1000 × 2 / 100 = 20, then 20 / 30 =
                ' 0.6667, rounded to 0.67. Any other mode leaves 0.
                Select Case BoletoAtual.CodInstrucao1
                    Case "1-Valor por dia"
                        vlrMora = BoletoAtual.MoraMulta
                    Case "2-Taxa Mensal"
                        ' Math.Round with two places rounds exact midpoints to the even digit, so
                        ' 0.125 becomes 0.12.
                        vlrMora = Math.Round(((CDec(BoletoAtual.ValorDocumento) * CDec(BoletoAtual.MoraMulta)) / 100) / 30, 2)
                End Select
                Registro += Util.AcertaNumero(vlrMora, 13, 2)

                'Data de Juros 
                Registro += Format(CDate(BoletoAtual.Vencimento), "ddMMyy")

                'Valor do Desconto 
                Registro += Util.AcertaNumero(0, 13, 2)

                'Valor do IOF 
                Registro += Util.AcertaNumero(0, 13, 2)

                'Valor de Abatimento 
                Registro += Util.AcertaNumero(0, 13, 2)

                ' Tipo de Inscrição do Pagador 
                If CNPJ_CPFPagador.Length <= 11 Then
                    ' The payer uses the other code pair for the same split: up to 11 digits gives
                    ' 01, more gives 02, while the emitter above uses 03 and 04.
                    Registro += "01"
                Else
                    Registro += "02"
                End If

                'Número de Inscrição do Pagador 
                Registro += Util.AcertaNumero(CNPJ_CPFPagador, 14, 0)

                'Nome do Pagador
                Registro += Util.AcertaString(BoletoAtual.Lista_Pagador.Nome_Pagador, 30)

                'Brancos 
                Registro += Util.AcertaString(" ", 10)

                'Endereço completo do logradouro 
                Registro += Util.AcertaString(BoletoAtual.Lista_Pagador.Endereco_Pagador, 40)

                'Bairro
                Registro += Util.AcertaString(BoletoAtual.Lista_Pagador.Bairro_Pagador, 12)

                'CEP
                Registro += Util.AcertaNumero(BoletoAtual.Lista_Pagador.CEP_Pagador.Replace(".", "").Replace("-", "").Replace("/", ""), 8, 0)

                'Cidade
                Registro += Util.AcertaString(BoletoAtual.Lista_Pagador.Cidade_Pagador, 15)

                'Estado UF
                Registro += Util.AcertaString(BoletoAtual.Lista_Pagador.Estado_Pagador, 2)

                'Nome do Sacador Avalista
                Registro += Util.AcertaString(" ", 30)

                'Brancos
                Registro += Util.AcertaString(" ", 4)

                'Data de Mora
                Registro += Format(CDate(BoletoAtual.Vencimento), "ddMMyy")

                'Prazo
                Registro += Util.AcertaNumero(0, 2, 0)

                'Brancos
                Registro += " "

                'Numero Sequencial do Registro no Arquivo
                Registro += Util.AcertaNumero(intContador, 6, 0)

                'Adiciona a Lista
                _Lista.Add(Registro)

            End If


            ' Also reached for a skipped slip, so True does not mean a line was added.
            bolOk = True
        Catch ex As Exception
            ' Reached by the validation Throws above and by any conversion failure, for example a
            ' date CDate cannot read; the exception is passed on.
            bolOk = False
            Throw
        End Try

        Return bolOk

    End Function


    ''' <summary>
    ''' Trailer: "9", 393 blanks and a six-digit sequence, so 1 + 393 + 6 = 400. Its number is the
    ''' count of lines already built plus one. Unlike the header and detail builders, it reports a
    ''' failure only through its False result instead of rethrowing.
    ''' </summary>
    Private Function GeraTrailer() As Boolean
        Dim Registro As String
        Dim intContador As Integer

        Dim bolOk As Boolean = False

        Try
            RaiseEvent DescricaoProcessamento("Gerando registro Trailer:")
            intContador = _Lista.Count + 1

            Registro = "9"

            Registro += Util.AcertaString(" ", 393)

            Registro += Util.AcertaNumero(intContador, 6, 0)
            'Adiciona a Lista
            _Lista.Add(Registro)
            bolOk = True

        Catch ex As Exception
            bolOk = False
        End Try

        Return bolOk

    End Function

    ''' <summary>
    ''' Writes _Lista to Remessa.txt in the ArquivoRemessa folder of the current slip, replacing any
    ''' existing file. Each line passes through Util.Tira_Acento and ends with CR LF, as the
    ''' layout takes it. Failures are swallowed and reported only as False.
    ''' </summary>
    Public Function EscreveArquivo() As Boolean
        Dim intX As Integer
        Dim oEscrevendo As StreamWriter
        ' Tracks whether the writer is open, so the Finally closes it only when the normal Close
        ' was not reached, for example when a Write throws.
        Dim bolAberto As Boolean = False

        Dim bolOk As Boolean = False

        Try
            RaiseEvent DescricaoProcessamento("Escrevendo Registro no Arquivo")

            ' When called from GeraRemessa, BoletoAtual is the last slip of the list, so the
            ' folder comes from that slip, not from the first one used for the header.
            oEscrevendo = New StreamWriter(Path.Combine(BoletoAtual.Lista_Emitente.ArquivoRemessa, "Remessa.txt"), False)
            bolAberto = True

            intX = 0
            ' Lines go out in list order: header, details in the order of the caller's list, then
            ' the trailer.
            For intX = 0 To _Lista.Count - 1
                oEscrevendo.Write(Util.Tira_Acento(_Lista(intX)) & vbCrLf)
            Next

            ' Closing flushes buffered text to disk. The flag is cleared right after, so the
            ' Finally does not close a second time.
            oEscrevendo.Close()
            bolAberto = False

            ' Reached only when the file was opened and every line was written.
            bolOk = True

        Catch ex As Exception
        Finally
            If bolAberto = True Then
                oEscrevendo.Close()
                bolAberto = False
            End If
        End Try


        Return bolOk

    End Function


    ''' <summary>
    ''' Returns one DadosRetorno per type-1 line and fills DataGeracao and DataCredito as dd/MM/yy
    ''' strings from a type-0 line. If several type-0 lines appear, the last one wins. When the file
    ''' does not exist, it returns an empty list and leaves both ByRef arguments as they were. Lines
    ''' of any other type, such as a trailer, are skipped.
    ''' </summary>
    Public Function ProcessaRetorno(ByRef DataGeracao As String, ByRef DataCredito As String) As List(Of DadosRetorno)
        Dim strDados As String = ""
        Dim Retorno As DadosRetorno
        Dim _Retorno As New List(Of DadosRetorno)


        Dim bolAberto As Boolean = False

        Try
            Dim LeitorArquivo As StreamReader

            Dim intX As Integer

            Try
                If IO.File.Exists(Me._NomeArquivo) Then
                    LeitorArquivo = New StreamReader(Me._NomeArquivo)
                    bolAberto = True
                    ' The whole file is read and closed before any parsing, so a parse error
                    ' cannot leave the reader open.
                    strDados = LeitorArquivo.ReadToEnd
                    LeitorArquivo.Close()
                    bolAberto = False

                    Dim Linhas() As String = strDados.Split(vbCrLf)


                    intX = 0
                    For intX = 0 To Linhas.Count - 1
                        ' Trim removes surrounding whitespace and any leftover line-break
                        ' character, so offsets count from the record type in the first column. It
                        ' also drops trailing blanks, so a line shorter than any offset read below
                        ' makes Substring throw.
                        Linhas(intX) = Linhas(intX).Trim
                        If Linhas(intX).Trim.Length > 0 Then


                            Select Case Linhas(intX).Substring(0, 1).Trim
                                Case "0"
                                    ' Zero-based offsets: generation date from columns 95-100 and
                                    ' credit date from columns 114-119 of the header.
                                    DataGeracao = Linhas(intX).Substring(94, 6).Trim
                                    DataCredito = Linhas(intX).Substring(113, 6).Trim

                                    ' Turns ddMMyy into dd/MM/yy by inserting slashes. A value
                                    ' shorter than six characters after Trim makes Substring
                                    ' throw.
                                    DataGeracao = DataGeracao.Substring(0, 2) & "/" & DataGeracao.Substring(2, 2) & "/" & DataGeracao.Substring(4, 2)
                                    DataCredito = DataCredito.Substring(0, 2) & "/" & DataCredito.Substring(2, 2) & "/" & DataCredito.Substring(4, 2)

                                Case "1"

                                    Retorno = New DadosRetorno
                                    ' Occurrence code from columns 109-110, described by the
                                    ' lookup below.
                                    Retorno.CodOcorrencia = Linhas(intX).Substring(108, 2).Trim
                                    ' Credit date from columns 296-301. A blank field stays empty
                                    ' instead of being reformatted.
                                    Retorno.DataCredito = Linhas(intX).Substring(295, 6).Trim
                                    If Retorno.DataCredito.Length > 0 Then
                                        Retorno.DataCredito = Retorno.DataCredito.Substring(0, 2) & "/" & Retorno.DataCredito.Substring(2, 2) & "/" & Retorno.DataCredito.Substring(4, 2)
                                    End If

                                    Retorno.DataOcorrencia = Linhas(intX).Substring(110, 6).Trim
                                    If Retorno.DataOcorrencia.Length > 0 Then
                                        Retorno.DataOcorrencia = Retorno.DataOcorrencia.Substring(0, 2) & "/" & Retorno.DataOcorrencia.Substring(2, 2) & "/" & Retorno.DataOcorrencia.Substring(4, 2)
                                    End If
                                    ' The lookup returns an empty string for an unlisted code.
                                    ' Trim also drops the trailing blank of the 02 text.
                                    Retorno.DecricaoOcorrencia = BuscaCodigoOcorrenciaRetorno(Retorno.CodOcorrencia).Trim
                                    Retorno.Documento = Linhas(intX).Substring(116, 10).Trim
                                    ' IDConta and NossoNumero come from columns 38-62 and 63-70,
                                    ' the slices where GeraDetalhes wrote IdContasReceber and the
                                    ' nosso número.
                                    Retorno.IDConta = Linhas(intX).Substring(37, 25).Trim
                                    Retorno.NomeCliente = Linhas(intX).Substring(324, 30).Trim
                                    Retorno.NossoNumero = Linhas(intX).Substring(62, 8).Trim
                                    ' Amounts are 13-digit fields with two implied decimals,
                                    ' turned into comma text. Offsets: valor 153-165, tarifa
                                    ' 176-188, IOF 215-227, abatimento 228-240, descontos 241-253,
                                    ' principal 254-266, juros 267-279, outros créditos 280-292.
                                    Retorno.TarifaCobranca = AcertaNumeroRetorno(Linhas(intX).Substring(175, 13).Trim, 2)
                                    Retorno.Valor = AcertaNumeroRetorno(Linhas(intX).Substring(152, 13).Trim, 2)
                                    Retorno.ValorAbatimento = AcertaNumeroRetorno(Linhas(intX).Substring(227, 13).Trim, 2)
                                    Retorno.ValorDecontos = AcertaNumeroRetorno(Linhas(intX).Substring(240, 13).Trim, 2)
                                    Retorno.ValorIOF = AcertaNumeroRetorno(Linhas(intX).Substring(214, 13).Trim, 2)
                                    Retorno.ValorJurosMora = AcertaNumeroRetorno(Linhas(intX).Substring(266, 13).Trim, 2)
                                    Retorno.ValorOutrosCreditos = AcertaNumeroRetorno(Linhas(intX).Substring(279, 13).Trim, 2)
                                    Retorno.ValorPrincipal = AcertaNumeroRetorno(Linhas(intX).Substring(253, 13).Trim, 2)
                                    ' Due date from columns 147-152, reformatted like the other
                                    ' dates.
                                    Dim vencto As String = Linhas(intX).Substring(146, 6).Trim

                                    If vencto.Length > 0 Then
                                        vencto = vencto.Substring(0, 2) & "/" & vencto.Substring(2, 2) & "/" & vencto.Substring(4, 2)
                                    End If
                                    ' IsDate and CDate read the dd/MM/yy text by the current
                                    ' culture's rules. A blank or rejected value leaves Vencimento
                                    ' unset instead of failing the line.
                                    If IsDate(vencto) Then
                                        Retorno.Vencimento = CDate(vencto)
                                    End If

                                    'Condição de busca Manual de cliente em planilha de retorno de boleto banco Itau
                                    If IsNumeric(Retorno.IDConta) = False Then
                                        Retorno.NomeCliente = "Não Registrado..."
                                    End If


                                    ' Added only after every field of the line parsed; a failure
                                    ' on any field throws before this point.
                                    _Retorno.Add(Retorno)

                            End Select
                        End If
                    Next
                End If

            Catch ex As Exception
                ' Any failure stops reading at that line, shows the full exception in a modal
                ' message box and then passes it on to the caller.
                MsgBox(ex.ToString)
                Throw
            Finally
            End Try

        Catch ex As Exception
            ' The outer Catch only rethrows what the inner block already reported.
            Throw
        End Try

        Return _Retorno
    End Function

    ''' <summary>
    ''' Splits off the last LcDecimal characters as decimals and drops leading zeros from the rest
    ''' through CInt. For example, "0000000012345" with 2 gives Parte1 "00000000123", which becomes
    ''' 123, and Parte2 "45", so the result is "123,45". An all-zero field gives "0,00". The comma
    ''' is fixed and does not depend on culture. Input shorter than LcDecimal makes Left throw.
    ''' Input exactly LcDecimal long leaves Parte1 empty, which CInt cannot convert. An integer part
    ''' above 2147483647 overflows.
    ''' </summary>
    Public Function AcertaNumeroRetorno(ByVal Valor As String, ByVal LcDecimal As Integer) As String
        Dim Parte1, Parte2 As String

        Parte1 = Left(Valor, Valor.Length - LcDecimal)
        Parte2 = Right(Valor, LcDecimal)

        Return CInt(Parte1) & "," & Parte2
    End Function

    ''' <summary>
    ''' Maps a two-character occurrence code to its description by testing each listed code in turn.
    ''' The codes are distinct, so at most one assignment happens. Any unlisted code, or one without
    ''' its leading zero such as "2", returns an empty string.
    ''' </summary>
    Public Function BuscaCodigoOcorrenciaRetorno(ByVal Codigo As String) As String
        Dim strOcorrencia As String = ""
        Try
            If Codigo = "02" Then
                strOcorrencia = "ENTRADA CONFIRMADA COM POSSIBILIDADE DE MENSAGEM (NOTA 20 – TABELA 10) "
            End If
            If Codigo = "03" Then
                strOcorrencia = "ENTRADA REJEITADA (NOTA 20 – TABELA 1)"
            End If
            If Codigo = "04" Then
                strOcorrencia = "ALTERAÇÃO DE DADOS – NOVA ENTRADA OU ALTERAÇÃO/EXCLUSÃO DE DADOS ACATADA"
            End If
            If Codigo = "05" Then
                strOcorrencia = "ALTERAÇÃO DE DADOS – BAIXA"
            End If
            If Codigo = "06" Then
                strOcorrencia = "LIQUIDAÇÃO NORMAL"
            End If
            If Codigo = "07" Then
                strOcorrencia = "LIQUIDAÇÃO PARCIAL – COBRANÇA INTELIGENTE (B2B)"
            End If
            If Codigo = "08" Then
                strOcorrencia = "LIQUIDAÇÃO EM CARTÓRIO"
            End If
            If Codigo = "10" Then
                strOcorrencia = "BAIXA POR TER SIDO LIQUIDADO"
            End If
            If Codigo = "11" Then
                strOcorrencia = "EM SER (SÓ NO RETORNO MENSAL)"
            End If
            If Codigo = "12" Then
                strOcorrencia = "ABATIMENTO CONCEDIDO"
            End If
            If Codigo = "13" Then
                strOcorrencia = "ABATIMENTO CANCELADO"
            End If
            If Codigo = "14" Then
                strOcorrencia = "VENCIMENTO ALTERADO"
            End If
            If Codigo = "15" Then
                strOcorrencia = "BAIXAS REJEITADAS (NOTA 20 – TABELA 4)"
            End If
            If Codigo = "16" Then
                strOcorrencia = "INSTRUÇÕES REJEITADAS (NOTA 20 – TABELA 3)"
            End If
            If Codigo = "17" Then
                strOcorrencia = "ALTERAÇÃO/EXCLUSÃO DE DADOS REJEITADOS (NOTA 20 – TABELA 2)"
            End If
            If Codigo = "18" Then
                strOcorrencia = "COBRANÇA CONTRATUAL – INSTRUÇÕES/ALTERAÇÕES REJEITADAS/PENDENTES (NOTA 20 – TABELA 5)"
            End If
            If Codigo = "19" Then
                strOcorrencia = "CONFIRMA RECEBIMENTO DE INSTRUÇÃO DE PROTESTO"
            End If
            If Codigo = "20" Then
                strOcorrencia = "CONFIRMA RECEBIMENTO DE INSTRUÇÃO DE SUSTAÇÃO DE PROTESTO /TARIFA"
            End If
            If Codigo = "21" Then
                strOcorrencia = "CONFIRMA RECEBIMENTO DE INSTRUÇÃO DE NÃO PROTESTAR"
            End If
            If Codigo = "23" Then
                strOcorrencia = "TÍTULO ENVIADO A CARTÓRIO/TARIFA"
            End If
            If Codigo = "24" Then
                strOcorrencia = "INSTRUÇÃO DE PROTESTO REJEITADA / SUSTADA / PENDENTE (NOTA 20 – TABELA 7)"
            End If
            If Codigo = "25" Then
                strOcorrencia = "ALEGAÇÕES DO PAGADOR (NOTA 20 – TABELA 6)"
            End If
            If Codigo = "26" Then
                strOcorrencia = "TARIFA DE AVISO DE COBRANÇA"
            End If
            If Codigo = "27" Then
                strOcorrencia = "TARIFA DE EXTRATO POSIÇÃO (B40X)"
            End If
            If Codigo = "28" Then
                strOcorrencia = "TARIFA DE RELAÇÃO DAS LIQUIDAÇÕES"
            End If
            If Codigo = "29" Then
                strOcorrencia = "TARIFA DE MANUTENÇÃO DE TÍTULOS VENCIDOS"
            End If
            If Codigo = "30" Then
                strOcorrencia = "DÉBITO MENSAL DE TARIFAS (PARA ENTRADAS E BAIXAS)"
            End If
            If Codigo = "32" Then
                strOcorrencia = "BAIXA POR TER SIDO PROTESTADO"
            End If
            If Codigo = "33" Then
                strOcorrencia = "CUSTAS DE PROTESTO"
            End If
            If Codigo = "34" Then
                strOcorrencia = "CUSTAS DE SUSTAÇÃO"
            End If
            If Codigo = "35" Then
                strOcorrencia = "CUSTAS DE CARTÓRIO DISTRIBUIDOR"
            End If
            If Codigo = "36" Then
                strOcorrencia = "CUSTAS DE EDITAL"
            End If
            If Codigo = "37" Then
                strOcorrencia = "TARIFA DE EMISSÃO DE BOLETO/TARIFA DE ENVIO DE DUPLICATA"
            End If
            If Codigo = "38" Then
                strOcorrencia = "TARIFA DE INSTRUÇÃO"
            End If
            If Codigo = "39" Then
                strOcorrencia = "TARIFA DE OCORRÊNCIAS"
            End If
            If Codigo = "40" Then
                strOcorrencia = "TARIFA MENSAL DE EMISSÃO DE BOLETO/TARIFA MENSAL DE ENVIO DE DUPLICATA"
            End If
            If Codigo = "41" Then
                strOcorrencia = "DÉBITO MENSAL DE TARIFAS – EXTRATO DE POSIÇÃO (B4EP/B4OX)"
            End If
            If Codigo = "42" Then
                strOcorrencia = "DÉBITO MENSAL DE TARIFAS – OUTRAS INSTRUÇÕES"
            End If
            If Codigo = "43" Then
                strOcorrencia = "DÉBITO MENSAL DE TARIFAS – MANUTENÇÃO DE TÍTULOS VENCIDOS"
            End If
            If Codigo = "44" Then
                strOcorrencia = "DÉBITO MENSAL DE TARIFAS – OUTRAS OCORRÊNCIAS"
            End If
            If Codigo = "45" Then
                strOcorrencia = "DÉBITO MENSAL DE TARIFAS – PROTESTO"
            End If
            If Codigo = "46" Then
                strOcorrencia = "DÉBITO MENSAL DE TARIFAS – SUSTAÇÃO DE PROTESTO"
            End If
            If Codigo = "47" Then
                strOcorrencia = "BAIXA COM TRANSFERÊNCIA PARA DESCONTO"
            End If
            If Codigo = "48" Then
                strOcorrencia = "CUSTAS DE SUSTAÇÃO JUDICIAL"
            End If
            If Codigo = "51" Then
                strOcorrencia = "TARIFA MENSAL REF A ENTRADAS BANCOS CORRESPONDENTES NA CARTEIRA"
            End If
            If Codigo = "52" Then
                strOcorrencia = "TARIFA MENSAL BAIXAS NA CARTEIRA"
            End If
            If Codigo = "53" Then
                strOcorrencia = "TARIFA MENSAL BAIXAS EM BANCOS CORRESPONDENTES NA CARTEIRA"
            End If
            If Codigo = "54" Then
                strOcorrencia = "TARIFA MENSAL DE LIQUIDAÇÕES NA CARTEIRA"
            End If
            If Codigo = "55" Then
                strOcorrencia = "TARIFA MENSAL DE LIQUIDAÇÕES EM BANCOS CORRESPONDENTES NA CARTEIRA"
            End If
            If Codigo = "56" Then
                strOcorrencia = "CUSTAS DE IRREGULARIDADE"
            End If
            If Codigo = "57" Then
                strOcorrencia = "INSTRUÇÃO CANCELADA (NOTA 20 – TABELA 8)"
            End If
            If Codigo = "59" Then
                strOcorrencia = "BAIXA POR CRÉDITO EM C/C ATRAVÉS DO SISPAG"
            End If
            If Codigo = "60" Then
                strOcorrencia = "ENTRADA REJEITADA CARNÊ (NOTA 20 – TABELA 1)"
            End If
            If Codigo = "61" Then
                strOcorrencia = "TARIFA EMISSÃO AVISO DE MOVIMENTAÇÃO DE TÍTULOS (2154)"
            End If
            If Codigo = "62" Then
                strOcorrencia = "DÉBITO MENSAL DE TARIFA – AVISO DE MOVIMENTAÇÃO DE TÍTULOS (2154)"
            End If
            If Codigo = "63" Then
                strOcorrencia = "TÍTULO SUSTADO JUDICIALMENTE"
            End If
            If Codigo = "64" Then
                strOcorrencia = "ENTRADA CONFIRMADA COM RATEIO DE CRÉDITO"
            End If
            If Codigo = "65" Then
                strOcorrencia = "PAGAMENTO COM CHEQUE – AGUARDANDO COMPENSAÇÃO"
            End If
            If Codigo = "69" Then
                strOcorrencia = "CHEQUE DEVOLVIDO (NOTA 20 – TABELA 9)"
            End If
            If Codigo = "71" Then
                strOcorrencia = "ENTRADA REGISTRADA, AGUARDANDO AVALIAÇÃO"
            End If
            If Codigo = "72" Then
                strOcorrencia = "BAIXA POR CRÉDITO EM C/C ATRAVÉS DO SISPAG SEM TÍTULO CORRESPONDENTE"
            End If
            If Codigo = "73" Then
                strOcorrencia = "CONFIRMAÇÃO DE ENTRADA NA COBRANÇA SIMPLES – ENTRADA NÃO ACEITA NA COBRANÇA CONTRATUAL"
            End If
            If Codigo = "74" Then
                strOcorrencia = "INSTRUÇÃO DE NEGATIVAÇÃO EXPRESSA REJEITADA (NOTA 20 – TABELA 11)"
            End If
            If Codigo = "75" Then
                strOcorrencia = "CONFIRMAÇÃO DE RECEBIMENTO DE INSTRUÇÃO DE ENTRADA EM NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "76" Then
                strOcorrencia = "CHEQUE COMPENSADO"
            End If
            If Codigo = "77" Then
                strOcorrencia = "CONFIRMAÇÃO DE RECEBIMENTO DE INSTRUÇÃO DE EXCLUSÃO DE ENTRADA EM NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "78" Then
                strOcorrencia = "CONFIRMAÇÃO DE RECEBIMENTO DE INSTRUÇÃO DE CANCELAMENTO DE NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "79" Then
                strOcorrencia = "NEGATIVAÇÃO EXPRESSA INFORMACIONAL (NOTA 20 – TABELA 12)"
            End If
            If Codigo = "80" Then
                strOcorrencia = "CONFIRMAÇÃO DE ENTRADA EM NEGATIVAÇÃO EXPRESSA – TARIFA"
            End If
            If Codigo = "82" Then
                strOcorrencia = "CONFIRMAÇÃO DO CANCELAMENTO DE NEGATIVAÇÃO EXPRESSA – TARIFA"
            End If
            If Codigo = "83" Then
                strOcorrencia = "CONFIRMAÇÃO DE EXCLUSÃO DE ENTRADA EM NEGATIVAÇÃO EXPRESSA POR LIQUIDAÇÃO – TARIFA"
            End If
            If Codigo = "85" Then
                strOcorrencia = "TARIFA POR BOLETO (ATÉ 03 ENVIOS) COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "86" Then
                strOcorrencia = "TARIFA EMAIL COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "87" Then
                strOcorrencia = "TARIFA SMS COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "88" Then
                strOcorrencia = "TARIFA MENSAL POR BOLETO (ATÉ 03 ENVIOS) COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "89" Then
                strOcorrencia = "TARIFA MENSAL EMAIL COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "90" Then
                strOcorrencia = "TARIFA MENSAL SMS COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "91" Then
                strOcorrencia = "TARIFA MENSAL DE EXCLUSÃO DE ENTRADA DE NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "92" Then
                strOcorrencia = "TARIFA MENSAL DE CANCELAMENTO DE NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "93" Then
                strOcorrencia = "TARIFA MENSAL DE EXCLUSÃO DE NEGATIVAÇÃO EXPRESSA POR LIQUIDAÇÃO"
            End If
        Catch ex As Exception

        End Try

        Return strOcorrencia
    End Function
End Class
