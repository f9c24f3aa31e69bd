' Turns a list of PBoleto charges into a fixed-width remittance file for the bank coded 756, and
' reads a returned file back into DadosRetorno records. GeraRemessa drives the output. It fills
' _Lista in order with a file header, a lot header, P, Q and R segments for each boleto that has a
' NossoNumero, a lot trailer and a file trailer, and EscreveArquivo then writes _Lista to
' Remessa.txt. Every generator reads the boleto held in BoletoAtual, the segment generators share
' the running SeqLote counter, and the trailers count whatever _Lista already holds, so the steps
' must run in the order GeraRemessa calls them. ProcessaRetorno parses a returned file line by
' line, and BuscaCodigoOcorrenciaRetorno turns its occurrence codes into text. FormataNossoNumero,
' Mod10 and Mod11 compute check digits, and the DescricaoProcessamento event reports each stage as
' it starts.
Imports System.IO

''' <summary>
''' Every record is built as one line whose pieces add up to 240 characters. BoletoAtual, _Lista and
''' SeqLote are shared by all calls on an instance, so calls must not overlap.
''' </summary>
Public Class RemessaSicoob
    ''' <summary>
    ''' GeraRemessa points this at the first boleto for the two headers and then at each boleto in
    ''' turn for its segments. It keeps the last boleto afterwards, and EscreveArquivo and
    ''' ProcessaRetorno read their paths from it.
    ''' </summary>
    Dim BoletoAtual As New PBoleto
    ''' <summary>
    ''' Raised synchronously on the calling thread before each stage, so handlers run in the middle
    ''' of generation. An exception thrown by a handler travels up like any other and stops the run.
    ''' </summary>
    Public Event DescricaoProcessamento(Descricao As String)
    ''' <summary>
    ''' The order of the Add calls is the order of lines in the file. GeraTrailerLote and
    ''' GeraTrailer take their record counts from the size of this list when they are called.
    ''' </summary>
    Dim _Lista As New ArrayList
    ''' <summary>
    ''' The sequence number of a segment within the lot. Each of GeraDetalhesP, Q and R writes the
    ''' current value and then increments it, and GeraRemessa resets it to 1 for each run.
    ''' </summary>
    Dim SeqLote As Integer = 0

    ''' <summary>
    ''' Builds the lines in _Lista, writes them to disk and returns the same list. Exceptions,
    ''' including a failed file write, are passed on to the caller.
    ''' </summary>
    Public Function GeraRemessa(ListaBoletoGerar As List(Of PBoleto)) As ArrayList
        Try
            RaiseEvent DescricaoProcessamento("Gerando o Arquivo de Remessa")
            Dim TotalValor As Decimal
            ' A new list for each run, so no lines from an earlier run are carried over, and a
            ' list returned by an earlier call is left as it was.
            _Lista = New ArrayList
            ' With an empty list no headers are built, but both trailers are still added and
            ' written. The lot trailer then counts 0 lines, and the file trailer counts 0 + 1 + 1
            ' = 2, so the file holds two trailer lines.
            If ListaBoletoGerar.Count > 0 Then
                For i As Integer = 0 To ListaBoletoGerar.Count - 1
                    ' Dots and outer spaces are removed from the caller's emitter data before any
                    ' record reads it, so "3.069" becomes "3069" both in the numeric fields and as
                    ' the Mod10 input.
                    ListaBoletoGerar(i).Lista_Emitente.Agencia = ListaBoletoGerar(i).Lista_Emitente.Agencia.Replace(".", "").Trim
                    ListaBoletoGerar(i).Lista_Emitente.Conta = ListaBoletoGerar(i).Lista_Emitente.Conta.Replace(".", "").Trim
                Next
                BoletoAtual = New PBoleto
                ' The emitter fields of both headers, and IdContasReceber in the lot header, come
                ' from the first boleto only.
                BoletoAtual = ListaBoletoGerar(0)
                GeraHeader()
                GeraHeaderLote()
            End If

            TotalValor = 0
            ' Segment numbering starts at 1 for the lot: two boletos give P, Q, R as 1, 2, 3 and
            ' then 4, 5, 6.
            SeqLote = 1
            For i As Integer = 0 To ListaBoletoGerar.Count - 1
                BoletoAtual = New PBoleto
                BoletoAtual = ListaBoletoGerar(i)
                ' CDec throws on non-numeric text; the exception stops the run and reaches the
                ' caller.
                TotalValor = TotalValor + CDec(ListaBoletoGerar(i).ValorDocumento)
                ' GeraDetalhes reads the BoletoAtual assigned just above, so these two steps must
                ' stay together and in this order.
                GeraDetalhes()
            Next
            ' The lot trailer must follow all segments, and the file trailer must follow the lot
            ' trailer, because each one counts _Lista.Count at the moment it is called.
            GeraTrailerLote(TotalValor)
            GeraTrailer()
            ' EscreveArquivo reports failure by returning False rather than throwing. This turns
            ' that into an IOException, so the caller never receives a list that was not saved.
            If Not Me.EscreveArquivo() Then
                Throw New IOException("Não foi possível gravar o arquivo de remessa.")
            End If

        Catch ex As Exception
            ' Throw with no argument rethrows the same exception with its stack trace intact, so
            ' this Try adds no handling of its own.
            Throw
        End Try
        Return _Lista
    End Function
    ''' <summary>
    ''' Builds the file header from BoletoAtual's emitter. It returns True or rethrows, and
    ''' GeraRemessa does not read the result.
    ''' </summary>
    Private Function GeraHeader() As Boolean
        Dim Retorno As Boolean = False
        Try
            ' Dots, dashes and slashes are removed so that only digits remain. An 11-digit CPF
            ' then gives type 1 below, and a 14-digit CNPJ gives type 2.
            Dim CpfCnpj As String = BoletoAtual.Lista_Emitente.CPF_CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Trim

            RaiseEvent DescricaoProcessamento("Gerando Header")
            ' _Lista is empty when GeraRemessa calls this first, so the header's sequence number
            ' is 1.
            Dim NumeroSeq As Integer = _Lista.Count + 1
            Dim Item As String
            Item = "756"
            Item = Item + "0000"
            Item = Item + "0"
            Item = Item + AcertaString(" ", 9)
            Item = Item + IIf(CpfCnpj.Length > 11, "2", "1") ' Tipo de Inscrição (1-CPF | 2-CNPJ)
            Item = Item + AcertaNumero(CpfCnpj, 14, 0)
            Item = Item + AcertaString(" ", 20)
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.Agencia, 5, 0)
            ' Mod10 returns an Integer from 0 to 9, and its implicit conversion to String gives
            ' the single character placed after the agency.
            Dim dgitoagencia As String = Mod10(BoletoAtual.Lista_Emitente.Agencia)
            Item = Item + dgitoagencia
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.Conta, 12, 0)
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.DigitoConta, 1, 0)
            Item = Item + "0" '"DAC"
            Item = Item + AcertaString(BoletoAtual.Lista_Emitente.Nome_Emitente, 30)
            Item = Item + AcertaString("SICOOB", 30)
            Item = Item + AcertaString(" ", 10)
            Item = Item + "1" ' Cod Remesse
            ' The generation date and time are taken from the local clock at the moment this line
            ' is built.
            Item = Item + Format(Date.Now, "ddMMyyyy")
            Item = Item + Format(Date.Now, "HHmmss")
            Item = Item + AcertaNumero(NumeroSeq, 6, 0)
            Item = Item + "081"
            Item = Item + "00000"

            Item = Item + AcertaString(" ", 20)
            Item = Item + AcertaString(" ", 20)
            Item = Item + AcertaString(" ", 29)
            _Lista.Add(Item)
            Retorno = True
        Catch
            Retorno = False
            Throw
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Builds the header of lot 0001, the only lot. It carries the same emitter data as the file
    ''' header but gives the CPF/CNPJ 15 positions instead of 14.
    ''' </summary>
    Private Function GeraHeaderLote() As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim CpfCnpj As String = BoletoAtual.Lista_Emitente.CPF_CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Trim
            RaiseEvent DescricaoProcessamento("Gerando Header")
            ' _Lista holds only the file header at this point, so this would be 2. The value is
            ' not written anywhere in this record.
            Dim NumeroSeq As Integer = _Lista.Count + 1
            Dim Item As String
            Item = "756"
            Item = Item + "0001"
            Item = Item + "1"
            Item = Item + "R"
            Item = Item + "01"
            Item = Item + "  "
            Item = Item + "040"
            Item = Item + " "
            Item = Item + IIf(CpfCnpj.Length > 11, "2", "1") ' Tipo de Inscrição (1-CPF | 2-CNPJ)
            Item = Item + AcertaNumero(CpfCnpj, 15, 0)
            Item = Item + AcertaString(" ", 20)
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.Agencia, 5, 0)
            Dim dgitoagencia As String = Mod10(BoletoAtual.Lista_Emitente.Agencia)
            Item = Item + dgitoagencia
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.Conta, 12, 0)
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.DigitoConta, 1, 0)
            Item = Item + " "
            Item = Item + AcertaString(BoletoAtual.Lista_Emitente.Nome_Emitente, 30)
            Item = Item + AcertaString(" ", 40)
            Item = Item + AcertaString(" ", 40)
            ' The first boleto's IdContasReceber fills this 8-digit field.
            Item = Item + AcertaNumero(BoletoAtual.IdContasReceber, 8, 0)
            ' Date.Today gives the date with no time part, while the file header uses Date.Now.
            Item = Item + Format(Date.Today, "ddMMyyyy")
            Item = Item + "00000000"
            Item = Item + AcertaString(" ", 33)
            _Lista.Add(Item)
            Retorno = True
        Catch
            Retorno = False
            Throw
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Writes the three segments for BoletoAtual. Their Boolean results are not checked, so a
    ''' segment whose generator returns False is simply missing from the file.
    ''' </summary>
    Private Function GeraDetalhes() As Boolean
        Dim Retorno As Boolean = False
        Try
            ' Always 1, which matches the "0001" lot number that the lot header and the lot
            ' trailer write.
            Dim LoteLtr As Integer = 1
            ' A boleto with an empty NossoNumero gets no segments, yet GeraRemessa has already
            ' added its value to the batch total. A Nothing NossoNumero throws, and the exception
            ' is passed on.
            If BoletoAtual.NossoNumero.Length > 0 Then
                GeraDetalhesP(LoteLtr)
                GeraDetalhesQ(LoteLtr)
                GeraDetalhesR(LoteLtr)
            End If
            Retorno = True
        Catch
            Throw
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Segment P carries the charge itself: the emitter account, NossoNumero, document number, due
    ''' date, value, species, acceptance and the interest code.
    ''' </summary>
    Private Function GeraDetalhesP(Lote As Integer) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim Item As String = ""
            Dim nseq As Integer = 1
            RaiseEvent DescricaoProcessamento("Gerando Detalhe do documento:" & BoletoAtual.NumeroDoc)
            Item = "756"
            Item = Item + AcertaNumero(Lote, 4, 0)
            Item = Item + "3"
            ' The current SeqLote is written and then incremented, so Q and R get the next two
            ' numbers.
            Item = Item + AcertaNumero(SeqLote, 5, 0)
            SeqLote += 1
            Item = Item + "P"
            Item = Item + " "
            Item = Item + "01"
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.Agencia, 5, 0)
            Dim dgitoagencia As String = Mod10(BoletoAtual.Lista_Emitente.Agencia)
            Item = Item + dgitoagencia
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.Conta, 12, 0)
            Item = Item + AcertaNumero(BoletoAtual.Lista_Emitente.DigitoConta, 1, 0)
            Item = Item + " "
            Dim Carteira As String
            ' Ten zeros are put in front so that even a short NossoNumero has at least ten digits
            ' before AcertaNumero sizes it to 10. The literal on the next line adds ten more
            ' characters.
            Carteira = AcertaNumero("0000000000" & BoletoAtual.NossoNumero, 10, 0)
            Carteira = Carteira & "01014     "
            Item = Item & Carteira
            Item = Item + "1" ' Cod Emissao
            Item = Item + "0"
            Item = Item + " "
            Item = Item + "2"
            Item = Item + "2"
            Item = Item + AcertaString(BoletoAtual.NumeroDoc, 15)
            ' CType throws if Vencimento cannot be converted to a date, and the exception is
            ' passed on.
            Item = Item & Format(CType(BoletoAtual.Vencimento, Date), "ddMMyyyy")
            ' ValorDocumento is converted to Decimal and then Double, written in 15 positions with
            ' 2 decimals. Non-numeric text throws, and the exception is passed on.
            Item = Item & AcertaNumero(CDbl(CDec(BoletoAtual.ValorDocumento)), 15, 2)
            Item = Item & "00000"
            Item = Item & " "
            Item = Item & AcertaNumero(BoletoAtual.Especie, 2, 0)
            ' Aceite is appended as it is, with no sizing, so the record stays at 240 characters
            ' only if Aceite is exactly one character.
            Item = Item & BoletoAtual.Aceite 'aceitar 
            Item = Item & Format(System.DateTime.Now, "ddMMyyyy")

            'Codigo da Multa
            Select Case BoletoAtual.CodInstrucao1
                Case "0-Isento"
                    Item = Item & "0" 'Int juros
                    Item = Item & "00000000"
                    Item = Item & AcertaNumero("0", 15, 2)
                Case "1-Valor por dia"
                    Item = Item & "1" 'Int juros
                    ' Interest starts the day after the due date. AddDays rolls over month and
                    ' year ends, so a due date on the last day of a month gives the first day of
                    ' the next.
                    Item = Item & Format(CType(BoletoAtual.Vencimento, Date).AddDays(1), "ddMMyyyy")
                    ' MoraMulta must hold numeric text; otherwise CDec throws and the exception is
                    ' passed on.
                    Item = Item & AcertaNumero(CDbl(CDec(BoletoAtual.MoraMulta)), 15, 2)
                Case "2-Taxa Mensal"
                    Item = Item & "2" 'Int juros
                    Item = Item & Format(CType(BoletoAtual.Vencimento, Date).AddDays(1), "ddMMyyyy")
                    Item = Item & AcertaNumero(CDbl(CDec(BoletoAtual.MoraMulta)), 15, 2)
                Case Else
                    Item = Item & "0" 'Int juros
                    Item = Item & "00000000"
                    Item = Item & AcertaNumero("0", 15, 2)
            End Select

            ' No discount is offered: the discount code is 0, the date is zeros and the three
            ' value fields that follow are zero.
            Item = Item & "0" 'Int Desconto
            Item = Item & "00000000"
            Item = Item & AcertaNumero(CDbl(0), 15, 2)
            Item = Item & AcertaNumero(CDbl(0), 15, 2)
            Item = Item & AcertaNumero(CDbl(0), 15, 2)

            ' NumeroDoc is written a second time here, in a 25-character field.
            Item = Item & AcertaString(BoletoAtual.NumeroDoc, 25)
            Item = Item & "3"
            Item = Item & "00"
            Item = Item & "0"
            Item = Item & "   "
            Item = Item & "09"
            Item = Item & "0000000000"
            Item = Item & " "
            nseq = nseq & 1
            _Lista.Add(Item)
            Retorno = True
        Catch
            Retorno = False
            Throw
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Segment Q carries the payer: document type and number, name, address, district, postal code,
    ''' city and state. The guarantor fields are filled with zeros and blanks.
    ''' </summary>
    Private Function GeraDetalhesQ(Lote As Integer) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim Item As String = ""
            Dim NumSeq As Integer = 1
            Dim CpfCnpjPagador As String = ""
            RaiseEvent DescricaoProcessamento("Gerando Detalhe do documento:" & BoletoAtual.NumeroDoc)
            Item = "756"
            Item = Item + AcertaNumero(Lote, 4, 0)
            Item = Item + "3"
            Item = Item + AcertaNumero(SeqLote, 5, 0)
            SeqLote += 1
            Item = Item + "Q"
            Item = Item + " "
            Item = Item + "01"
            ' The payer document gets the same clean-up and the same rule as the emitter's: more
            ' than 11 digits gives type 2, otherwise type 1.
            CpfCnpjPagador = BoletoAtual.Lista_Pagador.CPF_CNPJ_Pagador.Replace(".", "").Replace("-", "").Replace("/", "").Trim
            Item = Item + IIf(CpfCnpjPagador.Length > 11, "2", "1") ' tpinc do pagador
            Item = Item + AcertaNumero(CpfCnpjPagador, 15, 0)
            Item = Item + AcertaString(BoletoAtual.Lista_Pagador.Nome_Pagador, 40)
            Item = Item + AcertaString(BoletoAtual.Lista_Pagador.Endereco_Pagador, 40)
            Item = Item + AcertaString(BoletoAtual.Lista_Pagador.Bairro_Pagador, 15)
            ' Dashes and dots are removed from the postal code before it is sized to 8 digits.
            Item = Item + AcertaNumero(BoletoAtual.Lista_Pagador.CEP_Pagador.Replace("-", "").Replace(".", ""), 8, 0)
            Item = Item + AcertaString(BoletoAtual.Lista_Pagador.Cidade_Pagador, 15)
            Item = Item + AcertaString(BoletoAtual.Lista_Pagador.Estado_Pagador, 2)
            Item = Item + "0" 'Int avalista
            Item = Item + AcertaNumero(CDbl(0), 15, 0)
            Item = Item + AcertaString("", 40)
            Item = Item + "000"
            Item = Item + AcertaString(" ", 20)
            Item = Item + AcertaString(" ", 8)

            NumSeq = NumSeq + 1
            _Lista.Add(Item)
            Retorno = True
        Catch
            Retorno = False
            Throw
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Segment R zeroes the two fields that follow the segment code and repeats segment P's
    ''' interest block, chosen by the same CodInstrucao1 labels.
    ''' </summary>
    Private Function GeraDetalhesR(Lote As Integer) As Boolean
        Dim Retorno As Boolean = False
        Try
            Dim Item As String = ""
            Dim NumSeq As Integer = 1
            Dim CpfCnpjPagador As String = ""
            RaiseEvent DescricaoProcessamento("Gerando Detalhe do documento:" & BoletoAtual.NumeroDoc)
            Item = "756"
            Item = Item + AcertaNumero(Lote, 4, 0)
            Item = Item + "3"
            Item = Item + AcertaNumero(SeqLote, 5, 0)
            SeqLote += 1
            Item = Item + "R"
            Item = Item + " "
            Item = Item + "01"
            Item = Item + "0"
            Item = Item + "00000000"
            Item = Item + "000000000000000"
            Item = Item + "0"
            Item = Item + "00000000"
            Item = Item + "000000000000000"
            'Codigo da Multa
            Select Case BoletoAtual.CodInstrucao1
                Case "0-Isento"
                    Item = Item & "0" 'Int juros
                    Item = Item & "00000000"
                    Item = Item & AcertaNumero("0", 15, 2)
                Case "1-Valor por dia"
                    Item = Item & "1" 'Int juros
                    Item = Item & Format(CType(BoletoAtual.Vencimento, Date).AddDays(1), "ddMMyyyy")
                    Item = Item & AcertaNumero(CDbl(CDec(BoletoAtual.MoraMulta)), 15, 2)
                Case "2-Taxa Mensal"
                    Item = Item & "2" 'Int juros
                    Item = Item & Format(CType(BoletoAtual.Vencimento, Date).AddDays(1), "ddMMyyyy")
                    Item = Item & AcertaNumero(CDbl(CDec(BoletoAtual.MoraMulta)), 15, 2)
                Case Else
                    Item = Item & "0" 'Int juros
                    Item = Item & "00000000"
                    Item = Item & AcertaNumero("0", 15, 2)
            End Select

            Item = Item + AcertaString(" ", 10)
            Item = Item + AcertaString(" ", 40)
            Item = Item + AcertaString(" ", 40)
            Item = Item + AcertaString(" ", 20)
            Item = Item + "00000000"
            Item = Item + "000"
            Item = Item + "00000"
            Item = Item + " "
            Item = Item + "000000000000"
            Item = Item + " "
            Item = Item + " "
            Item = Item + "0"
            Item = Item + AcertaString(" ", 9)
            NumSeq = NumSeq + 1
            _Lista.Add(Item)
            Retorno = True
        Catch
            Retorno = False
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Builds the trailer of lot 0001. LcValoTotal is the sum of ValorDocumento over every boleto
    ''' in the list, including any whose segments were skipped.
    ''' </summary>
    Private Function GeraTrailerLote(LcValoTotal As Decimal) As Boolean
        Dim Retorno As Boolean = False
        Try
            RaiseEvent DescricaoProcessamento("Gerando registro Trailer:")
            Dim Item As String
            ' Counts the lines of the lot: its header, the segments and this trailer (the file
            ' header is not in the lot); with two boletos that is 1 + 6 + 1 = 8.
            Dim NumeroSeq As Integer = _Lista.Count
            Item = "756"
            Item = Item + "0001"
            Item = Item + "5"
            Item = Item + AcertaString(" ", 9)
            'Número total de registros no lote
            Item = Item + AcertaNumero(NumeroSeq, 6, 0)
            'Número total de registros de cobrança simples
            Item = Item + AcertaNumero(NumeroSeq, 6, 0)
            ' The total is written in 17 positions with 2 decimals after being converted to
            ' Double.
            Item = Item + AcertaNumero(CDbl(LcValoTotal), 17, 2)
            ' The remaining three count-and-value pairs are written as zeros.
            Item = Item + AcertaNumero(0, 6, 0)
            Item = Item + AcertaNumero(0, 17, 2)
            Item = Item + AcertaNumero(0, 6, 0)
            Item = Item + AcertaNumero(0, 17, 2)
            Item = Item + AcertaNumero(0, 6, 0)
            Item = Item + AcertaNumero(0, 17, 2)
            Item = Item + "        "
            Item = Item + AcertaString(" ", 117)
            _Lista.Add(Item)
            Retorno = True
        Catch
            Retorno = False
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Builds the file trailer. It writes a lot count of 1 and the total number of lines, including
    ''' this one.
    ''' </summary>
    Private Function GeraTrailer() As Boolean
        Dim Retorno As Boolean = False
        Try

            RaiseEvent DescricaoProcessamento("Gerando registro Trailer:")
            Dim Item As String
            ' With two boletos, _Lista holds 1 + 1 + 6 + 1 = 9 lines, so this record writes 10.
            Dim NumeroSeq As Integer = _Lista.Count + 1
            Item = "756"
            Item = Item + "9999"
            Item = Item + "9"
            Item = Item + AcertaString(" ", 9)
            ' One lot per file (lot "0001").
            Item = Item + AcertaNumero(1, 6, 0)
            Item = Item + AcertaNumero(NumeroSeq, 6, 0)
            Item = Item + "000000"
            Item = Item + AcertaString(" ", 205)
            _Lista.Add(Item)
            Retorno = True
        Catch
            Retorno = False
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Writes _Lista to Remessa.txt. Any exception is swallowed and reported as a False return,
    ''' which GeraRemessa turns into an IOException.
    ''' </summary>
    Private Function EscreveArquivo() As Boolean
        Dim Retorno As Boolean = False
        Dim oArquivo As StreamWriter
        Dim LcArquivo As Boolean = False

        Try

            RaiseEvent DescricaoProcessamento("Escrevendo Registro no Arquivo")
            ' The folder comes from BoletoAtual, which after the loop holds the last boleto in the
            ' list; False truncates any existing Remessa.txt, and StreamWriter writes UTF-8
            ' without a byte-order mark.
            oArquivo = New StreamWriter(Path.Combine(BoletoAtual.Lista_Emitente.ArquivoRemessa, "Remessa.txt"), False)
            ' LcArquivo is True only while the writer is open. Finally uses it to close the writer
            ' when the loop throws, without closing it a second time after a normal Close.
            LcArquivo = True
            Dim i As Integer = 0
            For i = 0 To _Lista.Count - 1
                ' Tira_Acento is applied to each line as it is written. Each line, the last one
                ' included, ends with CR LF.
                oArquivo.Write(Tira_Acento(_Lista.Item(i)) & vbCrLf)
            Next
            oArquivo.Close()
            LcArquivo = False
            Retorno = True
        Catch
        Finally
            If LcArquivo = True Then
                oArquivo.Close()
                LcArquivo = False
            End If
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns LcSeq followed by a dash and a modulo-11 check digit, computed over a 21-digit
    ''' number built from the agency, the agreement code and the sequence. If any step throws, it
    ''' returns an empty string.
    ''' </summary>
    Function FormataNossoNumero(L As PBoleto, LcSeq As String) As String
        'Rotina de Formatação do Nosso Número
        Dim LcNumero As String = ""

        Try
            Dim total As Integer = 0
            Dim Resto As Integer = 0
            Dim Digito As Integer = 0
            ' The weights 3, 1, 9, 7 repeat across the 21 positions and are paired digit by digit
            ' with NumeroCalculo.
            Dim LcMultiplicador As String = "319731973197319731973" '21 digito

            Dim LcAgencia As String = L.Lista_Emitente.Agencia
            Dim lcConvenio As String = L.Lista_Emitente.CodConvenio
            'reformata seq para 7 carateres
            Dim lcSequencia As String = LcSeq
            Dim NumeroCalculo As Text.StringBuilder = New Text.StringBuilder
            'completo o numero com zeros antes da agencia ate 4 posições
            For i = 0 To 4 - LcAgencia.Length - 1
                NumeroCalculo.Append("0")
            Next
            'adiciono o numero da agencia ao digito
            NumeroCalculo.Append(LcAgencia)
            'completo o numero com zeros antes do convenio ate 10 posições
            For i = 0 To 10 - lcConvenio.Length - 1
                NumeroCalculo.Append("0")
            Next
            'adiciono o numero do convenio ao digito
            NumeroCalculo.Append(lcConvenio)

            ' Going through CInt drops leading zeros, so "0001234" becomes "1234" before it is
            ' padded back to 7 digits. Non-numeric text throws, and the Catch below makes the
            ' result empty.
            lcSequencia = CInt(lcSequencia)
            'completo o numero com zeros antes da sequencia ate 7 posições
            For i = 0 To 7 - lcSequencia.Length - 1
                NumeroCalculo.Append("0")
            Next
            'adiciono a sequencia ao digito
            NumeroCalculo.Append(lcSequencia)
            'Para cada posição no numero, multiplico pela mesma posição do multiplicador
            For y = 1 To 21
                total = total + (Int(Mid(NumeroCalculo.ToString, y, 1)) * Int(Mid(LcMultiplicador, y, 1)))
            Next

            Resto = total Mod 11

            ' A remainder of 0 or 1 gives digit 0, so in the example above 11 Mod 11 = 0 gives
            ' digit 0. A remainder of 4 would give 11 − 4 = 7.
            If (Resto = 1) Or (Resto = 0) Then Digito = 0 Else Digito = 11 - Resto

            ' LcSeq is used as it was passed, not the padded sequence. Str puts a leading space
            ' before a non-negative number, so this first yields "1- 0".
            LcNumero = (LcSeq) & "-" & Str(Digito)

        Catch
        End Try

        ' Removing all spaces turns "1- 0" into "1-0". On failure LcNumero is still empty, so an
        ' empty string is returned.
        LcNumero = LcNumero.Replace(" ", "").Trim
        Return LcNumero
    End Function
#Region "Processa Arquivo de Retorno"
    ''' <summary>
    ''' Reads the returned file into one DadosRetorno per line that starts with "1". Lines that
    ''' start with "0" fill the ByRef DataGeracao and DataCredito, and all other lines are ignored.
    ''' </summary>
    Function ProcessaRetorno(ByRef DataGeracao As String, ByRef DataCredito As String) As List(Of DadosRetorno)
        Dim Retorno As New List(Of DadosRetorno)
        Try
            ' Any error while reading or parsing shows a message box and stops the parse. The
            ' records gathered up to that point are still returned.
            Dim LcArquivo As Boolean = False
            Dim LcData As String = ""
            Try
                ' This is the path in ArquivoRemessa of the boleto last held in BoletoAtual,
                ' opened here as the file itself, whereas EscreveArquivo treats it as a folder.
                If File.Exists(BoletoAtual.Lista_Emitente.ArquivoRemessa) Then
                    Dim R = New StreamReader(BoletoAtual.Lista_Emitente.ArquivoRemessa)
                    LcArquivo = True
                    LcData = R.ReadToEnd
                    R.Close()
                    LcArquivo = False
                    ' Splitting on CR and then trimming each piece removes the LF of a CR LF pair,
                    ' so each array entry is one line.
                    Dim DadosArquivo() As String = LcData.Split(Chr(13))
                    For i = 0 To DadosArquivo.Count - 1
                        DadosArquivo(i) = DadosArquivo(i).Trim
                        If DadosArquivo(i).Trim.Length > 0 Then
                            Select Case DadosArquivo(i).Substring(0, 1).Trim
                                Case "0" 'Header Arquivo
                                    ' These dates arrive as six digits, and the next lines
                                    ' reformat them as "dd/mm/yy". A line shorter than offset plus
                                    ' length makes Substring throw, which ends the parse.
                                    DataGeracao = DadosArquivo(i).Substring(94, 6).Trim
                                    DataCredito = DadosArquivo(i).Substring(113, 6).Trim
                                    DataGeracao = DataGeracao.Substring(0, 2) + "/" + DataGeracao.Substring(2, 2) + "/" + DataGeracao.Substring(4, 2)
                                    DataCredito = DataCredito.Substring(0, 2) + "/" + DataCredito.Substring(2, 2) + "/" + DataCredito.Substring(4, 2)
                                Case "1" 'Dados Cobrança
                                    Dim Response As New DadosRetorno
                                    Response.CodOcorrencia = DadosArquivo(i).Substring(108, 2).Trim 'Codigo da Ocorrencia 
                                    Response.DataCredito = DadosArquivo(i).Substring(295, 6).Trim ' Data de Credito
                                    ' An empty field stays empty rather than being reformatted,
                                    ' because Substring(0, 2) would throw on it.
                                    If Response.DataCredito.Length > 0 Then
                                        Response.DataCredito = Response.DataCredito.Substring(0, 2) + "/" + Response.DataCredito.Substring(2, 2) + "/" + Response.DataCredito.Substring(4, 2)
                                    End If

                                    Response.DataOcorrencia = DadosArquivo(i).Substring(110, 6).Trim

                                    If Response.DataOcorrencia.Length > 0 Then
                                        Response.DataOcorrencia = Response.DataOcorrencia.Substring(0, 2) + "/" + Response.DataOcorrencia.Substring(2, 2) + "/" + Response.DataOcorrencia.Substring(4, 2)
                                    End If
                                    ' Codes that are not in the table get an empty description.
                                    Response.DecricaoOcorrencia = BuscaCodigoOcorrenciaRetorno(Response.CodOcorrencia).Trim
                                    Response.Documento = DadosArquivo(i).Substring(116, 10).Trim 'Numero Documento Titulo
                                    Response.IDConta = DadosArquivo(i).Substring(37, 25).Trim
                                    Response.NomeCliente = DadosArquivo(i).Substring(324, 30).Trim
                                    Response.NossoNumero = DadosArquivo(i).Substring(62, 8).Trim
                                    ' The monetary fields are 13-digit strings with two implied
                                    ' decimals, which AcertaNumeroRetorno turns into text such as
                                    ' "123,45".
                                    Response.TarifaCobranca = AcertaNumeroRetorno(DadosArquivo(i).Substring(175, 13).Trim, 2)
                                    Response.Valor = AcertaNumeroRetorno(DadosArquivo(i).Substring(152, 13).Trim, 2)
                                    Response.ValorAbatimento = AcertaNumeroRetorno(DadosArquivo(i).Substring(227, 13).Trim, 2)
                                    Response.ValorDecontos = AcertaNumeroRetorno(DadosArquivo(i).Substring(240, 13).Trim, 2)
                                    Response.ValorIOF = AcertaNumeroRetorno(DadosArquivo(i).Substring(214, 13).Trim, 2)
                                    Response.ValorJurosMora = AcertaNumeroRetorno(DadosArquivo(i).Substring(266, 13).Trim, 2)
                                    Response.ValorOutrosCreditos = AcertaNumeroRetorno(DadosArquivo(i).Substring(279, 13).Trim, 2)
                                    Response.ValorPrincipal = AcertaNumeroRetorno(DadosArquivo(i).Substring(253, 13).Trim, 2)
                                    Dim LcData1 As String = DadosArquivo(i).Substring(146, 6).Trim
                                    If LcData1.Length > 0 Then
                                        LcData1 = LcData1.Substring(0, 2) + "/" + LcData1.Substring(2, 2) + "/" + LcData1.Substring(4, 2)
                                    End If
                                    ' IsDate and CDate read "dd/mm/yy" with the current culture's
                                    ' rules. A date they cannot read leaves Vencimento unset.
                                    If IsDate(LcData1) Then
                                        Response.Vencimento = CDate(LcData1)
                                    End If

                                    ' An account field that is not numeric marks the record as
                                    ' unregistered by replacing the customer name.
                                    If Not IsNumeric(Response.IDConta) Then
                                        Response.NomeCliente = "Não Registrado..."
                                    End If



                                    Retorno.Add(Response)


                            End Select
                        End If

                    Next
                End If
            Catch ex As Exception
                ' The message box needs a user interface and blocks until it is closed. After
                ' that, parsing does not resume.
                MsgBox(ex.ToString)
            Finally

            End Try
        Catch
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Splits off the last LcDecimal characters as decimals: "0000000012345" with 2 gives
    ''' "00000000123", then 123, then "123,45". Input shorter than LcDecimal makes Left throw, and
    ''' an integer part above 2,147,483,647 makes CInt throw.
    ''' </summary>
    Function AcertaNumeroRetorno(Valor As String, LcDecimal As Integer) As String
        Dim LcNumero As String = Left(Valor, Valor.Length - LcDecimal)
        Dim LcValore As String = Right(Valor, LcDecimal)
        Return CInt(LcNumero) & "," & LcValore
    End Function
    ''' <summary>
    ''' Each code is tested on its own and the codes are distinct, so at most one branch matches. An
    ''' unknown code returns an empty string.
    ''' </summary>
    Function BuscaCodigoOcorrenciaRetorno(Codigo As String) As String
        Dim retorno As String = ""
        Try
            If Codigo = "02" Then
                retorno = "ENTRADA CONFIRMADA COM POSSIBILIDADE DE MENSAGEM (NOTA 20 – TABELA 10) "
            End If
            If Codigo = "03" Then
                retorno = "ENTRADA REJEITADA (NOTA 20 – TABELA 1)"
            End If
            If Codigo = "04" Then
                retorno = "ALTERAÇÃO DE DADOS – NOVA ENTRADA OU ALTERAÇÃO/EXCLUSÃO DE DADOS ACATADA"
            End If
            If Codigo = "05" Then
                retorno = "ALTERAÇÃO DE DADOS – BAIXA"
            End If
            If Codigo = "06" Then
                retorno = "LIQUIDAÇÃO NORMAL"
            End If
            If Codigo = "07" Then
                retorno = "LIQUIDAÇÃO PARCIAL – COBRANÇA INTELIGENTE (B2B)"
            End If
            If Codigo = "08" Then
                retorno = "LIQUIDAÇÃO EM CARTÓRIO"
            End If
            If Codigo = "10" Then
                retorno = "BAIXA POR TER SIDO LIQUIDADO"
            End If
            If Codigo = "11" Then
                retorno = "EM SER (SÓ NO RETORNO MENSAL)"
            End If
            If Codigo = "12" Then
                retorno = "ABATIMENTO CONCEDIDO"
            End If
            If Codigo = "13" Then
                retorno = "ABATIMENTO CANCELADO"
            End If
            If Codigo = "14" Then
                retorno = "VENCIMENTO ALTERADO"
            End If
            If Codigo = "15" Then
                retorno = "BAIXAS REJEITADAS (NOTA 20 – TABELA 4)"
            End If
            If Codigo = "16" Then
                retorno = "INSTRUÇÕES REJEITADAS (NOTA 20 – TABELA 3)"
            End If
            If Codigo = "17" Then
                retorno = "ALTERAÇÃO/EXCLUSÃO DE DADOS REJEITADOS (NOTA 20 – TABELA 2)"
            End If
            If Codigo = "18" Then
                retorno = "COBRANÇA CONTRATUAL – INSTRUÇÕES/ALTERAÇÕES REJEITADAS/PENDENTES (NOTA 20 – TABELA 5)"
            End If
            If Codigo = "19" Then
                retorno = "CONFIRMA RECEBIMENTO DE INSTRUÇÃO DE PROTESTO"
            End If
            If Codigo = "20" Then
                retorno = "CONFIRMA RECEBIMENTO DE INSTRUÇÃO DE SUSTAÇÃO DE PROTESTO /TARIFA"
            End If
            If Codigo = "21" Then
                retorno = "CONFIRMA RECEBIMENTO DE INSTRUÇÃO DE NÃO PROTESTAR"
            End If
            If Codigo = "23" Then
                retorno = "TÍTULO ENVIADO A CARTÓRIO/TARIFA"
            End If
            If Codigo = "24" Then
                retorno = "INSTRUÇÃO DE PROTESTO REJEITADA / SUSTADA / PENDENTE (NOTA 20 – TABELA 7)"
            End If
            If Codigo = "25" Then
                retorno = "ALEGAÇÕES DO PAGADOR (NOTA 20 – TABELA 6)"
            End If
            If Codigo = "26" Then
                retorno = "TARIFA DE AVISO DE COBRANÇA"
            End If
            If Codigo = "27" Then
                retorno = "TARIFA DE EXTRATO POSIÇÃO (B40X)"
            End If
            If Codigo = "28" Then
                retorno = "TARIFA DE RELAÇÃO DAS LIQUIDAÇÕES"
            End If
            If Codigo = "29" Then
                retorno = "TARIFA DE MANUTENÇÃO DE TÍTULOS VENCIDOS"
            End If
            If Codigo = "30" Then
                retorno = "DÉBITO MENSAL DE TARIFAS (PARA ENTRADAS E BAIXAS)"
            End If
            If Codigo = "32" Then
                retorno = "BAIXA POR TER SIDO PROTESTADO"
            End If
            If Codigo = "33" Then
                retorno = "CUSTAS DE PROTESTO"
            End If
            If Codigo = "34" Then
                retorno = "CUSTAS DE SUSTAÇÃO"
            End If
            If Codigo = "35" Then
                retorno = "CUSTAS DE CARTÓRIO DISTRIBUIDOR"
            End If
            If Codigo = "36" Then
                retorno = "CUSTAS DE EDITAL"
            End If
            If Codigo = "37" Then
                retorno = "TARIFA DE EMISSÃO DE BOLETO/TARIFA DE ENVIO DE DUPLICATA"
            End If
            If Codigo = "38" Then
                retorno = "TARIFA DE INSTRUÇÃO"
            End If
            If Codigo = "39" Then
                retorno = "TARIFA DE OCORRÊNCIAS"
            End If
            If Codigo = "40" Then
                retorno = "TARIFA MENSAL DE EMISSÃO DE BOLETO/TARIFA MENSAL DE ENVIO DE DUPLICATA"
            End If
            If Codigo = "41" Then
                retorno = "DÉBITO MENSAL DE TARIFAS – EXTRATO DE POSIÇÃO (B4EP/B4OX)"
            End If
            If Codigo = "42" Then
                retorno = "DÉBITO MENSAL DE TARIFAS – OUTRAS INSTRUÇÕES"
            End If
            If Codigo = "43" Then
                retorno = "DÉBITO MENSAL DE TARIFAS – MANUTENÇÃO DE TÍTULOS VENCIDOS"
            End If
            If Codigo = "44" Then
                retorno = "DÉBITO MENSAL DE TARIFAS – OUTRAS OCORRÊNCIAS"
            End If
            If Codigo = "45" Then
                retorno = "DÉBITO MENSAL DE TARIFAS – PROTESTO"
            End If
            If Codigo = "46" Then
                retorno = "DÉBITO MENSAL DE TARIFAS – SUSTAÇÃO DE PROTESTO"
            End If
            If Codigo = "47" Then
                retorno = "BAIXA COM TRANSFERÊNCIA PARA DESCONTO"
            End If
            If Codigo = "48" Then
                retorno = "CUSTAS DE SUSTAÇÃO JUDICIAL"
            End If
            If Codigo = "51" Then
                retorno = "TARIFA MENSAL REF A ENTRADAS BANCOS CORRESPONDENTES NA CARTEIRA"
            End If
            If Codigo = "52" Then
                retorno = "TARIFA MENSAL BAIXAS NA CARTEIRA"
            End If
            If Codigo = "53" Then
                retorno = "TARIFA MENSAL BAIXAS EM BANCOS CORRESPONDENTES NA CARTEIRA"
            End If
            If Codigo = "54" Then
                retorno = "TARIFA MENSAL DE LIQUIDAÇÕES NA CARTEIRA"
            End If
            If Codigo = "55" Then
                retorno = "TARIFA MENSAL DE LIQUIDAÇÕES EM BANCOS CORRESPONDENTES NA CARTEIRA"
            End If
            If Codigo = "56" Then
                retorno = "CUSTAS DE IRREGULARIDADE"
            End If
            If Codigo = "57" Then
                retorno = "INSTRUÇÃO CANCELADA (NOTA 20 – TABELA 8)"
            End If
            If Codigo = "59" Then
                retorno = "BAIXA POR CRÉDITO EM C/C ATRAVÉS DO SISPAG"
            End If
            If Codigo = "60" Then
                retorno = "ENTRADA REJEITADA CARNÊ (NOTA 20 – TABELA 1)"
            End If
            If Codigo = "61" Then
                retorno = "TARIFA EMISSÃO AVISO DE MOVIMENTAÇÃO DE TÍTULOS (2154)"
            End If
            If Codigo = "62" Then
                retorno = "DÉBITO MENSAL DE TARIFA – AVISO DE MOVIMENTAÇÃO DE TÍTULOS (2154)"
            End If
            If Codigo = "63" Then
                retorno = "TÍTULO SUSTADO JUDICIALMENTE"
            End If
            If Codigo = "64" Then
                retorno = "ENTRADA CONFIRMADA COM RATEIO DE CRÉDITO"
            End If
            If Codigo = "65" Then
                retorno = "PAGAMENTO COM CHEQUE – AGUARDANDO COMPENSAÇÃO"
            End If
            If Codigo = "69" Then
                retorno = "CHEQUE DEVOLVIDO (NOTA 20 – TABELA 9)"
            End If
            If Codigo = "71" Then
                retorno = "ENTRADA REGISTRADA, AGUARDANDO AVALIAÇÃO"
            End If
            If Codigo = "72" Then
                retorno = "BAIXA POR CRÉDITO EM C/C ATRAVÉS DO SISPAG SEM TÍTULO CORRESPONDENTE"
            End If
            If Codigo = "73" Then
                retorno = "CONFIRMAÇÃO DE ENTRADA NA COBRANÇA SIMPLES – ENTRADA NÃO ACEITA NA COBRANÇA CONTRATUAL"
            End If
            If Codigo = "74" Then
                retorno = "INSTRUÇÃO DE NEGATIVAÇÃO EXPRESSA REJEITADA (NOTA 20 – TABELA 11)"
            End If
            If Codigo = "75" Then
                retorno = "CONFIRMAÇÃO DE RECEBIMENTO DE INSTRUÇÃO DE ENTRADA EM NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "76" Then
                retorno = "CHEQUE COMPENSADO"
            End If
            If Codigo = "77" Then
                retorno = "CONFIRMAÇÃO DE RECEBIMENTO DE INSTRUÇÃO DE EXCLUSÃO DE ENTRADA EM NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "78" Then
                retorno = "CONFIRMAÇÃO DE RECEBIMENTO DE INSTRUÇÃO DE CANCELAMENTO DE NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "79" Then
                retorno = "NEGATIVAÇÃO EXPRESSA INFORMACIONAL (NOTA 20 – TABELA 12)"
            End If
            If Codigo = "80" Then
                retorno = "CONFIRMAÇÃO DE ENTRADA EM NEGATIVAÇÃO EXPRESSA – TARIFA"
            End If
            If Codigo = "82" Then
                retorno = "CONFIRMAÇÃO DO CANCELAMENTO DE NEGATIVAÇÃO EXPRESSA – TARIFA"
            End If
            If Codigo = "83" Then
                retorno = "CONFIRMAÇÃO DE EXCLUSÃO DE ENTRADA EM NEGATIVAÇÃO EXPRESSA POR LIQUIDAÇÃO – TARIFA"
            End If
            If Codigo = "85" Then
                retorno = "TARIFA POR BOLETO (ATÉ 03 ENVIOS) COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "86" Then
                retorno = "TARIFA EMAIL COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "87" Then
                retorno = "TARIFA SMS COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "88" Then
                retorno = "TARIFA MENSAL POR BOLETO (ATÉ 03 ENVIOS) COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "89" Then
                retorno = "TARIFA MENSAL EMAIL COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "90" Then
                retorno = "TARIFA MENSAL SMS COBRANÇA ATIVA ELETRÔNICA"
            End If
            If Codigo = "91" Then
                retorno = "TARIFA MENSAL DE EXCLUSÃO DE ENTRADA DE NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "92" Then
                retorno = "TARIFA MENSAL DE CANCELAMENTO DE NEGATIVAÇÃO EXPRESSA"
            End If
            If Codigo = "93" Then
                retorno = "TARIFA MENSAL DE EXCLUSÃO DE NEGATIVAÇÃO EXPRESSA POR LIQUIDAÇÃO"
            End If
        Catch
        End Try
        Return retorno
    End Function
#End Region
#Region "Funções para cálculo do Dígito"
    'Rotina que Calcula o digito Mod10 utilizado pelo BB
    Function Mod10(Seq As String) As Integer
        Dim iDv As Integer
        Dim I As Integer
        Dim mult As Integer
        Dim xSeq As Integer
        Dim Seqs As Integer
        Dim Auxi As Integer
        Dim iVlr As Integer
        ' Weights 2 and 1 alternate from the rightmost digit, and a product above 9 is replaced by
        ' the sum of its digits. For "3069": 9×2 = 18 gives 9, then 6, 0 and 3, so the sum is 18.
        mult = 2
        Seqs = 0
        For I = Len(Seq) To 1 Step -1
            ' Val turns a non-digit character into 0. It still takes a weight, so it shifts the
            ' weighting of the digits to its left.
            xSeq = Val(Mid(Seq, I, 1))
            xSeq = xSeq * mult
            If xSeq > 9 Then
                xSeq = Val(Left(xSeq, 1)) + Val(Right(xSeq, 1))
            End If
            Seqs = Seqs + xSeq
            If mult = 2 Then mult = 1 Else mult = 2
        Next
        Auxi = Seqs
        ' This rounds the sum up to the next multiple of ten, and the digit is the gap: 18 gives
        ' 20, so the digit is 2. A sum that is already a multiple, such as 20, gives a gap of 10,
        ' which the check below turns into 0.
        Auxi = Auxi + (10 - (Auxi Mod 10))
        iVlr = Auxi - Seqs
        iDv = iVlr
        If iDv = 10 Then iDv = 0
        Return iDv
    End Function
    ''' <summary>
    ''' Weights run 2, 3, … 9 from the leftmost digit and then start again at 2. For "123": 1×2 +
    ''' 2×3 + 3×4 = 20, 20 Mod 11 = 9, and 11 − 9 = 2.
    ''' </summary>
    Function Mod11(seq As String) As Integer
        'Rotina para Calcular o Dígito Verificador do Módulo 11
        Dim iDv, total, mult, I, MaxM As Integer
        total = 0
        mult = 2
        MaxM = 9
        For I = 1 To seq.Length
            ' Int on a non-digit character throws, and this function has no Catch, so the
            ' exception reaches the caller.
            total = total + (Int(Mid(seq, I, 1)) * mult)
            If mult < MaxM Then
                mult = mult + 1
            Else
                mult = 2
            End If
        Next
        iDv = 11 - (total Mod 11)
        ' A remainder of 0 or 1 would give 11 or 10, and both become 0, so the result is always a
        ' single digit from 0 to 9.
        If iDv > 9 Then iDv = 0

        Mod11 = iDv

    End Function
#End Region
End Class
