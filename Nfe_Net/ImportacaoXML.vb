' Reads electronic invoice XML files in the nfe namespace into a NotaFiscal header, a list of
' NotaFiscalDados item lines and a list of NotaFiscalFatura installments. It also pulls the access
' key and a few fields out of cancellation and correction-letter event files. ImportaXML drives
' the note import: it loads the file into a DataSet, whose tables are inferred from the element
' structure and feed the header, party, totals, transport, billing and export readers. Item lines
' and their taxes are read again from the same file through namespace-aware XPath. The readers
' ImportaXML calls fill the working fields _Nota_Fiscal, ListaNotaDados and ListaFatura, which it
' publishes through NFE, NFe_Lista_Dados and NFe_Fatura only after every reader returned. The two
' event readers search the raw text as a string and touch none of that state.
Imports System.Xml
Imports System.Xml.XPath

Public Class ImportacaoXML

    ''' <summary>
    ''' Working note that the readers fill field by field during one ImportaXML run. At the end of
    ''' an import the same object, not a copy, is assigned to NFE, so callers see exactly what the
    ''' readers wrote. Fields a reader never assigns keep whatever a new NotaFiscal starts with.
    ''' </summary>
    Private _Nota_Fiscal As New Nfe_Net.NotaFiscal
    ''' <summary>
    ''' Item lines built by LeItensNFE, one NotaFiscalDados per det position in document order. Each
    ''' line carries the note number that ImportaDadosNota stored before the items are read.
    ''' ImportaProdutoNota replaces this list with a new one when it runs.
    ''' </summary>
    Private ListaNotaDados As New List(Of NotaFiscalDados)
    ''' <summary>
    ''' Installments built by ImportaDadosCobranca from the rows of the dup table, in row order.
    ''' Rows whose liquid value is not above zero are left out, so the list can be shorter than the
    ''' number of dup elements in the file.
    ''' </summary>
    Private ListaFatura As New List(Of NotaFiscalFatura)
    ''' <summary>
    ''' Path of the file being imported. It is kept because LeItensNFE and ImportaProdutoNota load
    ''' the file from disk a second time into an XmlDocument instead of working from the DataSet.
    ''' ImportaXML sets it before any reader runs.
    ''' </summary>
    Private Nome_Arquivo As String

    ''' <summary>
    ''' Published note. It is Nothing after a failed import and after a file without a readable ide
    ''' block; otherwise it is the working _Nota_Fiscal object itself.
    ''' </summary>
    Private _NFE As NotaFiscal
    ''' <summary>
    ''' Published item list. It is reassigned only at the end of a complete import, so after a
    ''' failure or a file without an ide block it still refers to the list from the previous
    ''' successful import.
    ''' </summary>
    Private _NFe_Lista_Dados As List(Of NotaFiscalDados)
    ''' <summary>
    ''' Published installment list. Like NFe_Lista_Dados it is reassigned only when every reader
    ''' returned, so on failure it keeps the earlier file's installments.
    ''' </summary>
    Private _NFe_Fatura As List(Of NotaFiscalFatura)

    ''' <summary>
    ''' Accumulated error text. ImportaXML appends each caught exception message and nothing in this
    ''' class clears it, so messages from earlier files remain until the caller resets Erros.
    ''' </summary>
    Private _Erros As String

    ''' <summary>
    ''' Assigning NFE from outside replaces only the published reference; the working note that the
    ''' readers fill is a separate field and is not affected.
    ''' </summary>
    Public Property NFE() As NotaFiscal
        Get
            Return _NFE
        End Get
        Set(ByVal value As NotaFiscal)
            _NFE = value
        End Set
    End Property
    Public Property NFe_Lista_Dados() As List(Of NotaFiscalDados)
        Get
            Return _NFe_Lista_Dados
        End Get
        Set(ByVal value As List(Of NotaFiscalDados))
            _NFe_Lista_Dados = value
        End Set
    End Property
    Public Property NFe_Fatura() As List(Of NotaFiscalFatura)
        Get
            Return _NFe_Fatura
        End Get
        Set(ByVal value As List(Of NotaFiscalFatura))
            _NFe_Fatura = value
        End Set
    End Property
    Public Property Erros As String
        Get
            Return _Erros
        End Get
        Set(value As String)
            _Erros = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the text between the first &lt;chNFe&gt; and &lt;/chNFe&gt; of a file whose text
    ''' contains a cancellation descEvento. For any other file, and on any failure, it returns an
    ''' empty string. The file is treated as plain text, not parsed, and no class state is read or
    ''' written, so it can be called independently of ImportaXML.
    ''' </summary>
    Function ImportaXMLCancelamento(ByVal NomeArquivo As String) As String

        Dim Chave_Cancelamento As String = ""
        Dim Arq As String = ""


        Try
            ' Code page 65001 is UTF-8. The whole file is read into one string and the reader is
            ' closed right after; an exception while opening or reading falls into the empty
            ' Catch, and the result stays empty.
            Dim Leitor As New System.IO.StreamReader(NomeArquivo, System.Text.Encoding.GetEncoding(65001))
            Arq = Leitor.ReadToEnd()
            Leitor.Close()
            ' Both sides are upper-cased, so the marker matches regardless of letter case, but the
            ' tag names and the exact text between them must still match with no extra spaces.
            If Arq.ToUpper.Contains("<descEvento>Cancelamento</descEvento>".ToUpper) Then

                ' InStr is 1-based and gives 0 when the text is not found, which is why the
                ' offsets added below are one less than the tag lengths.
                Dim inicio As Integer = InStr(Arq, "<chNFe>")

                Dim Fim As Integer = 0

                If inicio > -1 Then
                    ' Adding 6 to the 1-based position of the 7-character opening tag gives the
                    ' 0-based index of the first character after it. With <chNFe> at the very
                    ' start of the text, InStr gives 1 and inicio becomes 7, the index of the
                    ' key's first digit.
                    inicio = inicio + 6
                    Fim = InStr(Arq, "</chNFe>")

                    ' The length is Fim - inicio - 1 because Fim is also 1-based. For
                    ' <chNFe>ABC</chNFe>, inicio is 7, Fim is 11 and the length is 3, giving ABC.
                    ' With no opening tag, inicio becomes 6 and Fim 0; the negative length makes
                    ' Substring throw, and the empty Catch returns the empty key.
                    Chave_Cancelamento = Arq.Substring(inicio, Fim - inicio - 1)


                End If

            End If
        Catch ex As Exception

        End Try

        Return Chave_Cancelamento


    End Function


    ''' <summary>
    ''' Reads a correction-letter event file and returns its access key. Through the ByRef arguments
    ''' it passes back the event date, the time, the status code, the reason text, the correction
    ''' text and the sequence number. It uses the same whole-text UTF-8 search as
    ''' ImportaXMLCancelamento, gated by a case-insensitive correction descEvento. Each value is the
    ''' text between the first opening and closing tag of its name.
    ''' </summary>
    Function ImportaXMLCartaCorrecao(ByVal NomeArquivo As String, ByRef Data As String, ByRef Hora As String, ByRef CStat As String, ByRef Motivo As String, ByRef DescricaoCarta As String, ByRef Sequencia As String) As String

        Dim Chave_Carta As String = ""
        Dim Arq As String = ""


        ' Every output is blanked before anything is read. A file that is not a correction letter,
        ' or a failure part way through, therefore leaves each value not yet reached as an empty
        ' string rather than whatever the caller passed in.
        Data = ""
        Hora = ""
        CStat = ""
        Motivo = ""
        DescricaoCarta = ""
        Sequencia = ""

        Try
            Dim Leitor As New System.IO.StreamReader(NomeArquivo, System.Text.Encoding.GetEncoding(65001))
            Arq = Leitor.ReadToEnd()
            Leitor.Close()
            ' Only a file whose text contains this exact descEvento, ignoring case, is searched
            ' further. Any other event file returns an empty key and blank outputs.
            If Arq.ToUpper.Contains("<descEvento>Carta de Correcao</descEvento>".ToUpper) Then

                Dim inicio As Integer = InStr(Arq, "<chNFe>")

                Dim Fim As Integer = 0

                If inicio > -1 Then
                    ' Same offset rule as in ImportaXMLCancelamento: tag length 7 minus one, so
                    ' inicio lands on the first character of the key.
                    inicio = inicio + 6
                    Fim = InStr(Arq, "</chNFe>")

                    Chave_Carta = Arq.Substring(inicio, Fim - inicio - 1)


                End If
                inicio = 0
                ' Each following block repeats the chNFe pattern: the offset added is the tag
                ' length minus one. For example, dhEvento has 10 characters and gets +9, turning
                ' InStr's 1-based result into the 0-based start of the content.
                inicio = InStr(Arq, "<dhEvento>")
                Fim = 0
                If inicio > -1 Then
                    inicio = inicio + 9
                    Fim = InStr(Arq, "</dhEvento>")
                    ' The content is split at T into a date part and a time part. A value shaped
                    ' YYYY-MM-DDThh:mm:ss-hh:mm gives DataHora(0) = YYYY-MM-DD and DataHora(1) =
                    ' hh:mm:ss-hh:mm.
                    Dim DataHora() As String = Arq.Substring(inicio, Fim - inicio - 1).Split("T")
                    ' CDate parses the date part, and Format writes it as two-digit day, month and
                    ' year separated by slashes.
                    Data = Format(CDate(DataHora(0)), "dd/MM/yy")

                    ' Splitting the time part at '-' cuts off a negative offset, so Tempo(0) holds
                    ' hh:mm:ss, which becomes Hora.
                    Dim Tempo() As String = DataHora(1).Split("-")

                    Hora = Tempo(0)

                End If
                inicio = 0
                inicio = InStr(Arq, "<cStat>")
                Fim = 0
                ' The > 0 test skips this block when cStat is absent, so CStat stays empty and
                ' reading continues with the next tag. When the file holds more than one cStat,
                ' the first occurrence in the text is the one taken.
                If inicio > 0 Then
                    inicio = inicio + 6
                    Fim = InStr(Arq, "</cStat>")
                    CStat = Arq.Substring(inicio, Fim - inicio - 1)

                End If

                inicio = 0
                inicio = InStr(Arq, "<xMotivo>")
                Fim = 0
                ' Same found-tag test as for cStat; a missing xMotivo leaves Motivo empty, and the
                ' first xMotivo in the text is used.
                If inicio > 0 Then
                    inicio = inicio + 8
                    Fim = InStr(Arq, "</xMotivo>")
                    Motivo = Arq.Substring(inicio, Fim - inicio - 1)

                End If

                inicio = 0
                inicio = InStr(Arq, "<xCorrecao>")
                Fim = 0
                ' If xCorrecao is missing, inicio becomes 10 and Fim 0, so the length is -11 and
                ' Substring throws. The Catch then ends the method with DescricaoCarta and
                ' Sequencia empty, while the key, date, time, status and reason already set are
                ' kept.
                If inicio > -1 Then
                    inicio = inicio + 10
                    Fim = InStr(Arq, "</xCorrecao>")
                    DescricaoCarta = Arq.Substring(inicio, Fim - inicio - 1)

                End If
                inicio = 0
                inicio = InStr(Arq, "<nSeqEvento>")
                Fim = 0
                If inicio > -1 Then
                    ' nSeqEvento is returned as text exactly as written in the file; no conversion
                    ' to a number is made.
                    inicio = inicio + 11
                    Fim = InStr(Arq, "</nSeqEvento>")
                    Sequencia = Arq.Substring(inicio, Fim - inicio - 1)

                End If


            End If
        Catch ex As Exception

        End Try

        ' Chave_Carta is set before any other tag is read, so the key is returned even when a
        ' later tag made the method stop early.
        Return Chave_Carta


    End Function

    ''' <summary>
    ''' Imports one note file and returns False only when an exception reaches its Catch, such as
    ''' unreadable XML or an error in a reader that has no handler of its own; the message is then
    ''' added to Erros. A True result does not guarantee a note: when ImportaDadosNota finds no ide
    ''' table, or fails inside, the other readers are skipped and NFE stays Nothing. Callers must
    ''' therefore check NFE as well as the return value.
    ''' </summary>
    Function ImportaXML(ByVal NomeArquivo As String) As Boolean
        Dim Resultado As Boolean = True
        Dim ds As New DataSet
        Nome_Arquivo = NomeArquivo
        ' New working objects are made for each file, so values from a previously imported file
        ' cannot leak into this one. The lists handed out earlier through the properties are also
        ' not changed by this import, and NFE is cleared: a file that is not a note (an event)
        ' leaves no note for the caller.
        NFE = Nothing
        _Nota_Fiscal = New Nfe_Net.NotaFiscal
        ListaNotaDados = New List(Of NotaFiscalDados)
        ListaFatura = New List(Of NotaFiscalFatura)
        Try
            ' ReadXml infers tables from the element structure, named after the elements, with
            ' leaf children as columns. The readers below mostly take Rows(0) of a table, so only
            ' the first occurrence of a repeated block is used, except where a reader loops over
            ' all rows.
            ds.ReadXml(NomeArquivo)

            ' ImportaDadosNota acts as the gate and must stay first. It also sets NumeroNota,
            ' which LeItensNFE and ImportaDadosCobranca copy into every item line and installment.
            If ImportaDadosNota(ds) Then

                ' ImportaNotaReferenciada, ImportaEmitente, ImportaCliente and
                ' ImportaDadosCobranca use On Error Resume Next, so a missing column there skips
                ' one assignment instead of aborting the import.
                ImportaNotaReferenciada(ds)
                ImportaEmitente(ds)
                ' The access key and protocol are filled only from an infProt block; without one
                ' they stay Nothing and the two messages below are shown.
                ImportaChaveProtocolo(ds)
                ImportaCliente(ds)
                ' ImportaFechamentoNota catches its own exceptions, so a bad total stops the
                ' remaining totals but not the rest of the import.
                ImportaFechamentoNota(ds)
                ImportaDadosComplemetares(ds)
                ' LeItensNFE reads the file again through Nome_Arquivo. An exception there, as in
                ' ImportaTransportadora, ImportaDadosExportacao and ImportaDadosComplemetares,
                ' which have no handler, skips the remaining readers and goes straight to the
                ' Catch below.
                LeItensNFE()
                ImportaTransportadora(ds)
                ImportaDadosCobranca(ds)
                ImportaDadosExportacao(ds)
                ImportaDadosAssinatura(ds)
                ' Publishing happens only here, after all readers returned without an exception,
                ' so the properties never expose a note from a run that failed part way.
                NFE = _Nota_Fiscal
                NFe_Lista_Dados = ListaNotaDados
                NFe_Fatura = ListaFatura
                ' The checks run on the published object, so they reflect what
                ' ImportaChaveProtocolo found. Each missing value shows a modal information box,
                ' which needs an interactive session and waits for the user before the import
                ' returns.
                If NFE.ChaveAcesso Is Nothing Then

                    MsgBox("Nota Fiscal sem confirmação de da chave de acesso de Autorização", MsgBoxStyle.Information, "Aviso")

                End If
                If NFE.Protocolo Is Nothing Then

                    MsgBox("Nota Fiscal sem Protocolo de Autorização", MsgBoxStyle.Information, "Aviso")

                End If
            End If
        Catch ex As Exception
            Resultado = False
            ' Erros starts as Nothing. The first message is therefore stored without a leading
            ' line break, and later ones are joined with vbCrLf; concatenating onto Nothing treats
            ' it as an empty string.
            If Erros IsNot Nothing Then
                Erros &= vbCrLf
            End If
            Erros &= ex.Message
        End Try

        Return Resultado

    End Function

    ''' <summary>
    ''' Copies the access key, receipt date-time, protocol number and reason text from the first
    ''' infProt row, stripping '#' from all but the key. Returns True only when all four were read.
    ''' A missing column or an empty table throws, the Catch swallows it and returns False, and
    ''' fields assigned before the failure stay set.
    ''' </summary>
    Private Function ImportaChaveProtocolo(ByVal Ds As DataSet) As Boolean
        Dim Resultado As Boolean
        Try
            If Ds.Tables.Contains("infProt") Then
                Dim linha As DataRow
                linha = Ds.Tables("infProt").Rows(0)
                _Nota_Fiscal.ChaveAcesso = linha("chNFe").ToString()
                ' The receipt date-time keeps the file's text form with '#' removed; unlike the
                ' ide dates, it is not converted or reformatted.
                _Nota_Fiscal.DataHoraRecibo = linha("dhRecbto").ToString().Replace("#", "")
                _Nota_Fiscal.Protocolo = linha("nProt").ToString().Replace("#", "")
                _Nota_Fiscal.Status = linha("xMotivo").ToString().Replace("#", "")
                Resultado = True
                linha = Nothing
            End If
        Catch ex As Exception

        End Try
        Return Resultado
    End Function

    ''' <summary>
    ''' Fills the referenced-document fields from the first NFref and refNF rows. A field becomes an
    ''' empty string when its table or its column is missing. On Error Resume Next skips any failing
    ''' statement, such as taking Rows(0) of an empty table, and continues with the next one, so
    ''' this method does not throw to ImportaXML.
    ''' </summary>
    Private Sub ImportaNotaReferenciada(ByVal Ds As DataSet)

        On Error Resume Next
        If Ds.Tables.Contains("NFref") Then
            Dim linha As DataRow
            linha = Ds.Tables("NFref").Rows(0)
            ' A column exists in the inferred NFref table only when that child element occurred in
            ' the file, so this test tells whether the reference was given as an access key.
            If Ds.Tables("NFref").Columns.Contains("refNFe") Then
                _Nota_Fiscal.ChaveAcesso_Referenciada = linha("refNFe").ToString()
            Else
                _Nota_Fiscal.ChaveAcesso_Referenciada = ""
            End If

            linha = Nothing
        Else
            _Nota_Fiscal.ChaveAcesso_Referenciada = ""
        End If

        ' refNF has child elements of its own, so ReadXml gives it a separate table rather than
        ' columns in NFref. Each of its six fields is copied when present and blanked when not.
        If Ds.Tables.Contains("refNF") Then
            Dim linha As DataRow
            linha = Ds.Tables("refNF").Rows(0)
            If Ds.Tables("refNF").Columns.Contains("cUF") Then
                _Nota_Fiscal.cUF_Emitente_Referenciada = linha("cUF").ToString
            Else
                _Nota_Fiscal.cUF_Emitente_Referenciada = ""
            End If
            If Ds.Tables("refNF").Columns.Contains("AAMM") Then
                _Nota_Fiscal.AAMM_Referenciada = linha("AAMM").ToString
            Else
                _Nota_Fiscal.AAMM_Referenciada = ""
            End If
            If Ds.Tables("refNF").Columns.Contains("CNPJ") Then
                _Nota_Fiscal.CNPJ_Emitente_Referenciada = linha("CNPJ").ToString
            Else
                _Nota_Fiscal.CNPJ_Emitente_Referenciada = ""
            End If

            If Ds.Tables("refNF").Columns.Contains("mod") Then
                _Nota_Fiscal.Modelo_Referenciada = linha("mod").ToString
            Else
                _Nota_Fiscal.Modelo_Referenciada = ""
            End If

            If Ds.Tables("refNF").Columns.Contains("serie") Then
                _Nota_Fiscal.Serie_Referenciada = linha("serie").ToString
            Else
                _Nota_Fiscal.Serie_Referenciada = ""
            End If
            If Ds.Tables("refNF").Columns.Contains("nNF") Then
                _Nota_Fiscal.Numero_Nota_Referenciada = linha("nNF").ToString
            Else
                _Nota_Fiscal.Numero_Nota_Referenciada = ""
            End If

            linha = Nothing
        Else
            ' Without a refNF table all six fields are blanked, so callers find empty text rather
            ' than unassigned properties.
            _Nota_Fiscal.cUF_Emitente_Referenciada = ""
            _Nota_Fiscal.AAMM_Referenciada = ""
            _Nota_Fiscal.CNPJ_Emitente_Referenciada = ""
            _Nota_Fiscal.Modelo_Referenciada = ""
            _Nota_Fiscal.Serie_Referenciada = ""
            _Nota_Fiscal.Numero_Nota_Referenciada = ""

        End If
    End Sub
    ''' <summary>
    ''' This method has no error handling. Each field is read from the older or the current tag
    ''' name, and is left empty when neither column is present.
    ''' </summary>
    Private Sub ImportaDadosExportacao(ByVal Ds As DataSet)

        ' Only the first exporta row is read. UFEmbarq is preferred over UFSaidaPais, and
        ' xLocEmbarq over xLocExporta, so a file carrying both names keeps the first. An exception
        ' here, such as an empty table, ends the import through ImportaXML's Catch.
        If Ds.Tables.Contains("exporta") Then
            Dim exporta As DataRow
            exporta = Ds.Tables("exporta").Rows(0)
            If Ds.Tables("exporta").Columns.Contains("UFEmbarq") Then
                _Nota_Fiscal.UFEmbarq = exporta("UFEmbarq").ToString()
            ElseIf Ds.Tables("exporta").Columns.Contains("UFSaidaPais") Then
                _Nota_Fiscal.UFEmbarq = exporta("UFSaidaPais").ToString()
            Else
                _Nota_Fiscal.UFEmbarq = ""
            End If
            If Ds.Tables("exporta").Columns.Contains("xLocEmbarq") Then
                _Nota_Fiscal.LocEmbarq = exporta("xLocEmbarq").ToString().Replace("#", "")
            ElseIf Ds.Tables("exporta").Columns.Contains("xLocExporta") Then
                _Nota_Fiscal.LocEmbarq = exporta("xLocExporta").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.LocEmbarq = ""
            End If
            exporta = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Sets Assinatura to an empty string for every file.
    ''' </summary>
    Private Sub ImportaDadosAssinatura(ByVal Ds As DataSet)
        _Nota_Fiscal.Assinatura = ""

    End Sub
    ''' <summary>
    ''' Builds one NotaFiscalFatura per row of the dup table, in row order, each tagged with the
    ''' note number that ImportaDadosNota set. Because of On Error Resume Next, a row with a bad
    ''' field is still processed: the failing statement is skipped, and that field keeps the value
    ''' reset at the top of the loop or the default of the new object.
    ''' </summary>
    Private Sub ImportaDadosCobranca(ByVal Ds As DataSet)
        Dim i As Integer
        Dim Duplicatas As DataTable

        On Error Resume Next


        ' Verifica se existe o nó duplicata;
        If Ds.Tables.Contains("dup") Then
            Dim fatura As NotaFiscalFatura
            Dim Data As String

            ' The whole dup table is read regardless of which parent element each row came from,
            ' so every duplicata in the file ends up in the one list.
            Duplicatas = Ds.Tables("dup")
            For i = 0 To Ds.Tables("dup").Rows.Count - 1


                ' Data is reset for each row, so a date that fails to convert in the statement
                ' below leaves it empty instead of carrying the previous row's date.
                Data = ""
                fatura = New NotaFiscalFatura
                fatura.Nota_Fiscal = Me._Nota_Fiscal.NumeroNota
                fatura.Numero_Fatura = Duplicatas.Rows(i).Item("nDup").ToString.Replace("#", "")

                ' If dVenc is missing or not a date, CDate throws, Resume Next skips this
                ' assignment and Data stays empty; otherwise Data holds day/month/two-digit-year
                ' text.
                Data = Format(CDate(Duplicatas.Rows(i).Item("dVenc").ToString), "dd/MM/yy")

                ' An empty Data gives a blank Vencimento; otherwise the same conversion and format
                ' are applied again, giving the same text.
                If Data.Length = 0 Then

                    fatura.Vencimento = ""

                Else
                    fatura.Vencimento = Format(CDate(Duplicatas.Rows(i).Item("dVenc").ToString), "dd/MM/yy")
                End If


                ' vDup uses a point as decimal separator. Replacing it with a comma before CDec,
                ' which parses with the current culture, turns 150.00 into 150,00, read as 150
                ' under a comma-decimal culture. Valor and Valor_Liquido get the same amount, and
                ' no discount is read from the file.
                fatura.Valor = CDec(Duplicatas.Rows(i).Item("vDup").ToString.Replace(".", ","))

                fatura.Valor_Liquido = CDec(Duplicatas.Rows(i).Item("vDup").ToString.Replace(".", ","))
                fatura.Valor_Desconto = 0

                ' Installments of zero or negative value are dropped, so a dup with a vDup of 0.00
                ' produces no entry.
                If fatura.Valor_Liquido > 0 Then
                    ListaFatura.Add(fatura)
                End If

            Next

            Duplicatas = Nothing


        End If


    End Sub
    ''' <summary>
    ''' Copies infCpl from the first infAdic row with '#' removed, or an empty string when the block
    ''' or the column is absent. There is no handler here, so an error goes to ImportaXML's Catch.
    ''' </summary>
    Private Sub ImportaDadosComplemetares(ByVal Ds As DataSet)
        If Ds.Tables.Contains("infAdic") Then
            Dim infAdic As DataRow
            infAdic = Ds.Tables("infAdic").Rows(0)
            If Ds.Tables("infAdic").Columns.Contains("infCpl") Then
                _Nota_Fiscal.Informacoes_Compl = infAdic("infCpl").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.Informacoes_Compl = ""
            End If

            infAdic = Nothing
        Else
            _Nota_Fiscal.Informacoes_Compl = ""
        End If
    End Sub
    ''' <summary>
    ''' Reads the identification block, the first ide row, into the working note and returns True
    ''' when the whole block was read. A missing ide table returns False. Any exception, such as a
    ''' required column that is absent, is caught and also returns False, which makes ImportaXML
    ''' skip every other reader. Dates are reduced to day/month/two-digit-year text, and several
    ''' codes are turned into labelled text.
    ''' </summary>
    Private Function ImportaDadosNota(ByVal Ds As DataSet) As Boolean
        Dim resultado As Boolean

        Try
            ' Verifica se existe o nó ide;
            If Ds.Tables.Contains("ide") Then

                Dim linha As DataRow


                linha = Ds.Tables("ide").Rows(0)
                _Nota_Fiscal.Cod_UF_Emitente = linha("cUF").ToString()
                _Nota_Fiscal.codigoNumerico_NF = linha("cNF").ToString()
                _Nota_Fiscal.Natureza = linha("natOp").ToString()

                ' When the indPag column is absent, the payment indicator is set to 0 instead of
                ' text from the file.
                If Ds.Tables("ide").Columns.Contains("indPag") Then
                    _Nota_Fiscal.ind_Forma_Pag = linha("indPag").ToString()
                Else
                    _Nota_Fiscal.ind_Forma_Pag = 0
                End If

                _Nota_Fiscal.Modelo = linha("mod").ToString()
                _Nota_Fiscal.Serie = linha("serie").ToString()
                _Nota_Fiscal.NumeroNota = linha("nNF").ToString()
                ' The dhEmi form carries date and time, and Left(…, 10) keeps the YYYY-MM-DD part
                ' before CDate. The dEmi form holds only a date and is converted whole. With
                ' neither column present, Emissao is not assigned.
                If Ds.Tables("ide").Columns.Contains("dhEmi") Then

                    _Nota_Fiscal.Emissao = Format(CDate(Left(linha("dhEmi").ToString(), 10)), "dd/MM/yy")
                Else
                    If Ds.Tables("ide").Columns.Contains("dEmi") Then
                        _Nota_Fiscal.Emissao = Format(CDate(linha("dEmi").ToString()), "dd/MM/yy")
                    End If
                End If

                If Ds.Tables("ide").Columns.Contains("dhSaiEnt") Then
                    ' IsDate guards the conversion, so an empty or unparsable dhSaiEnt gives an
                    ' empty date instead of an exception.
                    If IsDate(linha("dhSaiEnt")) Then

                        _Nota_Fiscal.Data_Saida_Entrada = Format(CDate(Left(linha("dhSaiEnt").ToString(), 10)), "dd/MM/yy")
                    Else
                        _Nota_Fiscal.Data_Saida_Entrada = ""
                    End If

                Else
                    ' With only the dSaiEnt form present, the date is converted whole; with
                    ' neither column, Data_Saida_Entrada is not assigned.
                    If Ds.Tables("ide").Columns.Contains("dSaiEnt") Then

                        If IsDate(linha("dSaiEnt")) Then
                            _Nota_Fiscal.Data_Saida_Entrada = Format(CDate(linha("dSaiEnt").ToString()), "dd/MM/yy")
                        Else
                            _Nota_Fiscal.Data_Saida_Entrada = ""
                        End If
                    End If
                End If

                Dim dado As String
                ' tpNF is turned into labelled text. Only 0 and 1 are mapped; any other value
                ' leaves Tipo_Operacao as the new note object had it.
                dado = linha("tpNF").ToString()

                If dado = "1" Then
                    _Nota_Fiscal.Tipo_Operacao = "1 - Saida"
                ElseIf dado = "0" Then
                    _Nota_Fiscal.Tipo_Operacao = "0 - Entrada"
                End If

                ' A missing indFinal column counts as normal. A present value other than 0 or 1
                ' leaves ConsumidorFinal unassigned.
                If Ds.Tables("ide").Columns.Contains("indFinal") Then
                    dado = linha("indFinal").ToString()
                    If dado = "0" Then
                        _Nota_Fiscal.ConsumidorFinal = "0 - Normal"
                    ElseIf dado = "1" Then
                        _Nota_Fiscal.ConsumidorFinal = "1 - Consumidor final"
                    End If
                Else
                    _Nota_Fiscal.ConsumidorFinal = "0 - Normal"

                End If

                ' idDest 1, 2 or 3 gets its label, and an absent column gives an empty string; any
                ' other value leaves DestinoOperacao unassigned.
                If Ds.Tables("ide").Columns.Contains("idDest") Then
                    dado = linha("idDest").ToString()
                    If dado = "1" Then
                        _Nota_Fiscal.DestinoOperacao = "1 - Operação interna"
                    ElseIf dado = "2" Then
                        _Nota_Fiscal.DestinoOperacao = "2 - Operação interestadual"
                    ElseIf dado = "3" Then
                        _Nota_Fiscal.DestinoOperacao = "3 - Operação com exterior"
                    End If
                Else
                    _Nota_Fiscal.DestinoOperacao = ""

                End If


                ' These columns are read without a presence check. A file lacking any of them
                ' throws, the Catch returns False and ImportaXML imports nothing further. cMunFG
                ' stored here can be replaced later by ImportaEmitente.
                _Nota_Fiscal.Cod_municipio_Emitente = linha("cMunFG").ToString()
                _Nota_Fiscal.Forma_Impressao_Danfe = linha("tpImp").ToString()
                _Nota_Fiscal.Tipo_Emissao = linha("tpEmis").ToString()
                _Nota_Fiscal.Digito_Verificador = linha("cDV").ToString()
                _Nota_Fiscal.tpAmb = linha("tpAmb").ToString()
                _Nota_Fiscal.finNFe = linha("finNFe").ToString()
                _Nota_Fiscal.procEmi = linha("procEmi").ToString()
                _Nota_Fiscal.verProc = linha("verProc").ToString()
                If Ds.Tables("ide").Columns.Contains("dhSaiEnt") Then

                    ' Substring(11, 8) takes hh:mm:ss from a YYYY-MM-DDThh:mm:ss value, because
                    ' index 11 is the first character after the T. This runs even when the date
                    ' above failed IsDate, so an empty or shorter dhSaiEnt throws here and the
                    ' method returns False. With only dSaiEnt, the time is left empty.
                    _Nota_Fiscal.Hora_Saida_Entrada = linha("dhSaiEnt").ToString().Substring(11, 8)

                Else
                    _Nota_Fiscal.Hora_Saida_Entrada = ""
                End If
                linha = Nothing

                ' Avulsa becomes True when an avulsa element exists anywhere in the file, since
                ' ReadXml names the table after the element.
                If Ds.Tables.Contains("avulsa") Then
                    _Nota_Fiscal.Avulsa = True
                Else
                    _Nota_Fiscal.Avulsa = False
                End If
                resultado = True
            Else
                resultado = False
            End If
        Catch ex As Exception
            resultado = False
        End Try
        Return resultado

    End Function

    ''' <summary>
    ''' Fills the freight mode and the carrier, retained-tax, vehicle and volume fields from the
    ''' first row of transp, transporta, retTransp, veicTransp and vol. Optional columns fall back
    ''' to an empty string or 0. A missing modFrete, an empty table or a value that CDec cannot
    ''' parse throws out of this method to ImportaXML's Catch, since there is no handler here.
    ''' </summary>
    Private Sub ImportaTransportadora(ByVal DS As DataSet)

        ' Verifica se existe o nó transp;
        If DS.Tables.Contains("transp") Then

            Dim linha As DataRow
            linha = DS.Tables("transp").Rows(0)
            ' modFrete is read without a column check, so a transp block without it aborts the
            ' import.
            _Nota_Fiscal.modFrete = linha("modFrete").ToString()

            linha = Nothing
        End If

        ' Verifica se existe o nó transporta;
        If DS.Tables.Contains("transporta") Then

            Dim linha As DataRow
            linha = DS.Tables("transporta").Rows(0)
            If DS.Tables("transporta").Columns.Contains("CNPJ") Then
                ' The carrier's CNPJ and CPF are stored as plain digits, without the punctuation
                ' that ImportaEmitente and ImportaCliente add.
                _Nota_Fiscal.CNPJ_Transp = linha("CNPJ").ToString()
            Else
                _Nota_Fiscal.CNPJ_Transp = ""
            End If

            If DS.Tables("transporta").Columns.Contains("CPF") Then
                _Nota_Fiscal.CPF_Transp = linha("CPF").ToString()
            Else
                _Nota_Fiscal.CPF_Transp = ""

            End If
            If DS.Tables("transporta").Columns.Contains("xNome") Then
                _Nota_Fiscal.Nome_Transp = linha("xNome").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.Nome_Transp = ""

            End If
            If DS.Tables("transporta").Columns.Contains("IE") Then
                _Nota_Fiscal.IE_Transp = linha("IE").ToString()
            Else
                _Nota_Fiscal.IE_Transp = ""

            End If
            If DS.Tables("transporta").Columns.Contains("xEnder") Then
                _Nota_Fiscal.Endereco_Transp = linha("xEnder").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.Endereco_Transp = ""

            End If
            If DS.Tables("transporta").Columns.Contains("xMun") Then
                _Nota_Fiscal.Municipio_Transp = linha("xMun").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.Municipio_Transp = ""
            End If

            If DS.Tables("transporta").Columns.Contains("UF") Then
                _Nota_Fiscal.UF_Transp = linha("UF").ToString()
            Else
                _Nota_Fiscal.UF_Transp = ""

            End If

            linha = Nothing




        End If

        ' Verifica se existe o nó retTransp;
        If DS.Tables.Contains("retTransp") Then
            Dim linha As DataRow
            linha = DS.Tables("retTransp").Rows(0)
            If DS.Tables("retTransp").Columns.Contains("vServ") Then
                ' Amounts get the same point-to-comma replacement before CDec as the totals, so
                ' 120.50 becomes 120,50 and is parsed with the current culture.
                _Nota_Fiscal.Valor_Serv_Transp = CDec(linha("vServ").ToString().Replace(".", ","))
            Else
                _Nota_Fiscal.Valor_Serv_Transp = 0
            End If
            If DS.Tables("retTransp").Columns.Contains("vBCRet") Then
                _Nota_Fiscal.Valor_BC_Transp = CDec(linha("vBCRet").ToString().Replace(".", ","))
            Else
                _Nota_Fiscal.Valor_BC_Transp = 0
            End If
            If DS.Tables("retTransp").Columns.Contains("pICMSRet") Then
                _Nota_Fiscal.Aliquota_RT_Transp = CDec(linha("pICMSRet").ToString().Replace(".", ","))
            Else
                _Nota_Fiscal.Aliquota_RT_Transp = 0
            End If
            If DS.Tables("retTransp").Columns.Contains("vICMSRet") Then
                _Nota_Fiscal.Valor_ICMS_Transp = CDec(linha("vICMSRet").ToString().Replace(".", ","))
            Else
                _Nota_Fiscal.Valor_ICMS_Transp = 0
            End If

            If DS.Tables("retTransp").Columns.Contains("CFOP") Then
                _Nota_Fiscal.CFOP_Transp = linha("CFOP").ToString()
            Else
                ' The code fields CFOP_Transp and Cod_Mun_ICMS_Transp receive 0 rather than an
                ' empty string when absent; how that is held depends on their property types.
                _Nota_Fiscal.CFOP_Transp = 0
            End If
            If DS.Tables("retTransp").Columns.Contains("cMunFG") Then
                _Nota_Fiscal.Cod_Mun_ICMS_Transp = linha("cMunFG").ToString()
            Else
                _Nota_Fiscal.Cod_Mun_ICMS_Transp = 0
            End If
            linha = Nothing


        End If

        ' Verifica se existe o nó veicTransp;
        If DS.Tables.Contains("veicTransp") Then


            Dim linha As DataRow

            ' Only the first veicTransp row is used, so a second vehicle row in the file is not
            ' read.
            linha = DS.Tables("veicTransp").Rows(0)
            If DS.Tables("veicTransp").Columns.Contains("placa") Then
                _Nota_Fiscal.Placa_Transp = linha("placa").ToString()
            Else
                _Nota_Fiscal.Placa_Transp = ""
            End If

            If DS.Tables("veicTransp").Columns.Contains("UF") Then
                _Nota_Fiscal.UF_Placa_Transp = linha("UF").ToString()
            Else
                _Nota_Fiscal.UF_Placa_Transp = ""
            End If

            If DS.Tables("veicTransp").Columns.Contains("RNTC") Then
                _Nota_Fiscal.RNTC_Transp = linha("RNTC").ToString()
            Else
                _Nota_Fiscal.RNTC_Transp = ""
            End If

            linha = Nothing
        End If

        ' Verifica se existe o nó vol;
        If DS.Tables.Contains("vol") Then
            Dim linha As DataRow

            ' Volume data comes from the first vol row only; with several vol entries, the others
            ' are neither read nor summed.
            linha = DS.Tables("vol").Rows(0)
            If DS.Tables("vol").Columns.Contains("qVol") Then

                _Nota_Fiscal.Quant_Vol_Transp = linha("qVol").ToString()
            Else
                _Nota_Fiscal.Quant_Vol_Transp = 0
            End If

            If DS.Tables("vol").Columns.Contains("esp") Then
                _Nota_Fiscal.Especie_Transp = linha("esp").ToString()
            Else
                _Nota_Fiscal.Especie_Transp = ""
            End If

            If DS.Tables("vol").Columns.Contains("marca") Then
                _Nota_Fiscal.Marca_Vol_Transp = linha("marca").ToString()
            Else
                _Nota_Fiscal.Marca_Vol_Transp = ""
            End If
            If DS.Tables("vol").Columns.Contains("nVol") Then
                _Nota_Fiscal.Volumes_Transp = linha("nVol").ToString()
            Else
                _Nota_Fiscal.Volumes_Transp = ""
            End If
            If DS.Tables("vol").Columns.Contains("pesoL") Then
                ' Weights keep their decimals through the comma replacement: 12.345 becomes 12,345
                ' before CDec.
                _Nota_Fiscal.Peso_Liq_Transp = CDec(linha("pesoL").ToString().Replace(".", ","))
            Else
                _Nota_Fiscal.Peso_Liq_Transp = 0
            End If
            If DS.Tables("vol").Columns.Contains("pesoB") Then
                _Nota_Fiscal.Peso_Bruto_Transp = CDec(linha("pesoB").ToString().Replace(".", ","))
            Else
                _Nota_Fiscal.Peso_Bruto_Transp = 0
            End If
            linha = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Fills the issuer identity from the first emit row and the issuer address from the first
    ''' enderEmit row, adding punctuation to the CPF or CNPJ. Under On Error Resume Next, a missing
    ''' required column skips only that assignment and the field keeps its prior value, so this
    ''' method does not throw to ImportaXML.
    ''' </summary>
    Private Function ImportaEmitente(ByVal Ds As DataSet) As Boolean
        Dim Cnpj As String = ""
        Dim Cpf As String = ""
        On Error Resume Next

        If Ds.Tables.Contains("emit") Then
            Dim Emitente As DataRow
            Emitente = Ds.Tables("emit").Rows(0)
            ' Err.Number is cleared so the next test sees only the CPF read. A missing CPF column
            ' throws, Resume Next continues, and the nonzero number sends control to the CNPJ
            ' read. When the CPF column exists, the CNPJ is not read at all.
            Err.Number = 0
            Cpf = Emitente("CPF").ToString()
            If Err.Number <> 0 Then
                Err.Number = 0

                Cnpj = Emitente("CNPJ").ToString()

            End If
            If Cnpj.Length > 0 Then
                ' A 14-digit CNPJ such as 11222333444455 becomes 11.222.333/4444-55. A shorter
                ' value makes Substring throw, the whole statement is skipped and the raw digits
                ' are stored.
                Cnpj = Cnpj.Substring(0, 2) + "." + Cnpj.Substring(2, 3) + "." + Cnpj.Substring(5, 3) + "/" + Cnpj.Substring(8, 4) + "-" + Cnpj.Substring(12, 2)

            End If
            If Cpf.Length > 0 Then
                ' An 11-digit CPF such as 11122233344 becomes 111.222.333-44. An empty value,
                ' including one from a null column, skips the formatting.
                Cpf = Cpf.Substring(0, 3) + "." + Cpf.Substring(3, 3) + "." + Cpf.Substring(6, 3) + "-" + Cpf.Substring(9, 2)
            End If

            _Nota_Fiscal.CPF_Emitente = Cpf
            _Nota_Fiscal.CNPJ_Emitente = Cnpj
            ' xNome, IE and CRT have no column check; when one is missing, Resume Next leaves that
            ' field unassigned instead of failing the import.
            _Nota_Fiscal.Nome_Emitente = Emitente("xNome").ToString().Replace("#", "")

            If Ds.Tables("emit").Columns.Contains("xFant") Then

                _Nota_Fiscal.Fantasia_Emitente = Emitente("xFant").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.Fantasia_Emitente = ""
            End If
            _Nota_Fiscal.IE_Emitente = Emitente("IE").ToString()
            _Nota_Fiscal.CRT = Emitente("CRT").ToString()

            If Ds.Tables("emit").Columns.Contains("IM") Then
                ' IM is stored in IE_Substituto_Tribut, and IEST in IMunic_Emitente just below;
                ' code reading those properties receives these values.
                _Nota_Fiscal.IE_Substituto_Tribut = Emitente("IM").ToString() ' INSCRIÇÃO MUNICIPAL
            Else
                _Nota_Fiscal.IE_Substituto_Tribut = ""
            End If

            If Ds.Tables("emit").Columns.Contains("IEST") Then
                _Nota_Fiscal.IMunic_Emitente = Emitente("IEST").ToString()
            Else
                _Nota_Fiscal.IMunic_Emitente = ""
            End If

            ' Verifica se existe a TAG CNAE

            If Ds.Tables("emit").Columns.Contains("CNAE") Then
                _Nota_Fiscal.CNAE_Emitente = Emitente("CNAE").ToString()
            Else
                _Nota_Fiscal.CNAE_Emitente = ""

            End If


            Emitente = Nothing
        End If

        ' Verifica se existe a TAG enderEmit
        If Ds.Tables.Contains("enderEmit") Then
            Dim Emitente As DataRow
            ' The address comes from its own enderEmit table. xLgr, nro, xBairro, cMun, xMun, UF,
            ' CEP, cPais and xPais are read directly and depend on Resume Next when absent.
            Emitente = Ds.Tables("enderEmit").Rows(0)
            _Nota_Fiscal.Logradouro_Emitente = Emitente("xLgr").ToString().Replace("#", "")

            _Nota_Fiscal.Numero_Emitente = Emitente("nro").ToString()

            If Ds.Tables("enderEmit").Columns.Contains("xCpl") Then

                _Nota_Fiscal.Complemento_Emitente = Emitente("xCpl").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.Complemento_Emitente = ""
            End If

            _Nota_Fiscal.Bairro_Emitente = Emitente("xBairro").ToString().Replace("#", "")
            ' This overwrites the municipality code that ImportaDadosNota took from cMunFG; the
            ' enderEmit value wins whenever cMun is present.
            _Nota_Fiscal.Cod_municipio_Emitente = Emitente("cMun").ToString()
            _Nota_Fiscal.Nome_Municipio_Emitente = Emitente("xMun").ToString().Replace("#", "")


            _Nota_Fiscal.UF_Emitente = Emitente("UF").ToString()
            _Nota_Fiscal.CEP_Emitente = Emitente("CEP").ToString()
            _Nota_Fiscal.Cod_Pais_Emitente = Emitente("cPais").ToString()
            _Nota_Fiscal.Pais_Emitente = Emitente("xPais").ToString().Replace("#", "")
            If Ds.Tables("enderEmit").Columns.Contains("fone") Then

                _Nota_Fiscal.fone_Emitente = Emitente("fone").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.fone_Emitente = ""
            End If


            Emitente = Nothing
        End If
    End Function
    ''' <summary>
    ''' Fills the recipient identity from the first dest row and the address from the first
    ''' enderDest row. Each identity column is checked before it is read, so both CPF and CNPJ are
    ''' taken when the table has both columns. A row with no value in a column yields empty text and
    ''' no formatting.
    ''' </summary>
    Private Function ImportaCliente(ByVal Ds As DataSet) As Boolean
        Dim Cnpj As String = ""
        Dim Cpf As String = ""
        On Error Resume Next

        If Ds.Tables.Contains("dest") Then
            Dim Destinatario As DataRow
            Destinatario = Ds.Tables("dest").Rows(0)
            Err.Number = 0
            If Ds.Tables("dest").Columns.Contains("CPF") Then
                Cpf = Destinatario("CPF").ToString()
            End If
            If Ds.Tables("dest").Columns.Contains("CNPJ") Then
                Cnpj = Destinatario("CNPJ").ToString()
            End If
            If Cnpj.Length > 0 Then
                ' Same punctuation as for the issuer. A value of another length makes Substring
                ' throw, and the skipped statement leaves the raw text.
                Cnpj = Cnpj.Substring(0, 2) + "." + Cnpj.Substring(2, 3) + "." + Cnpj.Substring(5, 3) + "/" + Cnpj.Substring(8, 4) + "-" + Cnpj.Substring(12, 2)

            End If
            If Cpf.Length > 0 Then
                Cpf = Cpf.Substring(0, 3) + "." + Cpf.Substring(3, 3) + "." + Cpf.Substring(6, 3) + "-" + Cpf.Substring(9, 2)
            End If

            _Nota_Fiscal.CPF_Destinatario = Cpf
            _Nota_Fiscal.CNPJ_Destinatario = Cnpj
            _Nota_Fiscal.Nome_Destinatario = Destinatario("xNome").ToString.Replace("#", "")
            ' IE is read without a check; when it is missing, Resume Next leaves IE_Destinatario
            ' unassigned.
            _Nota_Fiscal.IE_Destinatario = Destinatario("IE").ToString()

            If Ds.Tables("dest").Columns.Contains("ISUF") Then

                _Nota_Fiscal.SUFRAMA = Destinatario("ISUF").ToString()
            Else
                _Nota_Fiscal.SUFRAMA = ""

            End If

            If Ds.Tables("dest").Columns.Contains("email") Then
                _Nota_Fiscal.Email_Destinatario = Destinatario("email").ToString()
            Else
                _Nota_Fiscal.Email_Destinatario = ""

            End If

            Destinatario = Nothing
        End If

        ' Verifica se existe a TAG enderDest
        If Ds.Tables.Contains("enderDest") Then
            Dim Destinatario As DataRow
            Destinatario = Ds.Tables("enderDest").Rows(0)
            ' Address fields without a column check, from xLgr to xPais, rely on Resume Next in
            ' the same way as the issuer's address.
            _Nota_Fiscal.Logradouro_Destinatario = Destinatario("xLgr").ToString.Replace("#", "")

            _Nota_Fiscal.Numero_Destinatario = Destinatario("nro").ToString()
            If Ds.Tables("enderDest").Columns.Contains("xCpl") Then

                _Nota_Fiscal.Complemento_Destinatario = Destinatario("xCpl").ToString.Replace("#", "")
            Else
                _Nota_Fiscal.Complemento_Destinatario = ""
            End If

            _Nota_Fiscal.Bairro_Destinatario = Destinatario("xBairro").ToString.Replace("#", "")
            _Nota_Fiscal.Cod_municipio_Destinatario = Destinatario("cMun").ToString
            _Nota_Fiscal.Nome_Municipio_Destinatario = Destinatario("xMun").ToString.Replace("#", "")
            _Nota_Fiscal.UF_Destinatario = Destinatario("UF").ToString()
            _Nota_Fiscal.CEP_Destinatario = Destinatario("CEP").ToString()
            _Nota_Fiscal.Cod_Pais_Destinatario = Destinatario("cPais").ToString()
            _Nota_Fiscal.Pais_Destinatario = Destinatario("xPais").ToString().Replace("#", "")

            If Ds.Tables("enderDest").Columns.Contains("fone") Then

                _Nota_Fiscal.fone_Destinatario = Destinatario("fone").ToString().Replace("#", "")
            Else
                _Nota_Fiscal.fone_Destinatario = ""

            End If


            Destinatario = Nothing
        End If


    End Function

    ''' <summary>
    ''' Copies the note totals from the first rows of ICMSTot, ISSQNtot and retTrib. Each amount
    ''' goes through the point-to-comma replacement and CDec, and 0 is used when a column is absent.
    ''' Returns True when at least one of the three tables was processed to the end. An exception
    ''' stops the remaining totals and returns False without reaching ImportaXML's Catch.
    ''' </summary>
    Private Function ImportaFechamentoNota(ByVal Ds As DataSet) As Boolean
        Dim resultado As Boolean
        Try

            If Ds.Tables.Contains("ICMSTot") Then


                Dim linha As DataRow

                linha = Ds.Tables("ICMSTot").Rows(0)
                If Ds.Tables("ICMSTot").Columns.Contains("vBC") Then

                    ' For example, a vBC of 1000.00 becomes 1000,00 before CDec, which parses with
                    ' the current culture.
                    _Nota_Fiscal.valor_BC_ICMS = CDec(linha("vBC").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_BC_ICMS = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vICMS") Then

                    _Nota_Fiscal.Valor_ICMS = CDec(linha("vICMS").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_ICMS = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vBCST") Then
                    _Nota_Fiscal.valor_BC_ICMS_ST = CDec(linha("vBCST").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_BC_ICMS_ST = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vST") Then
                    _Nota_Fiscal.valor_ICMS_ST = CDec(linha("vST").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_ICMS_ST = 0
                End If

                If Ds.Tables("ICMSTot").Columns.Contains("vProd") Then

                    _Nota_Fiscal.valor_Produtos = CDec(linha("vProd").Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_Produtos = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vFrete") Then
                    _Nota_Fiscal.valor_Frete = CDec(linha("vFrete").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_Frete = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vSeg") Then
                    _Nota_Fiscal.valor_Seguro = CDec(linha("vSeg").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_Seguro = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vDesc") Then
                    _Nota_Fiscal.valor_Desconto = CDec(linha("vDesc").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_Desconto = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vIPI") Then
                    _Nota_Fiscal.Valor_IPI = CDec(linha("vIPI").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_IPI = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vPIS") Then
                    _Nota_Fiscal.Valor_PIS = CDec(linha("vPIS").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_PIS = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vCOFINS") Then
                    _Nota_Fiscal.Valor_Cofins = CDec(linha("vCOFINS").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_Cofins = 0
                End If

                If Ds.Tables("ICMSTot").Columns.Contains("vNF") Then
                    _Nota_Fiscal.Valor_Total_NF = CDec(linha("vNF").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_Total_NF = 0
                End If

                If Ds.Tables("ICMSTot").Columns.Contains("vII") Then
                    _Nota_Fiscal.valor_II = CDec(linha("vII").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_II = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vOutro") Then
                    _Nota_Fiscal.Valor_Outros = CDec(linha("vOutro").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_Outros = 0
                End If

                ' The interstate destination and sender amounts are copied only when present and
                ' default to 0.
                If Ds.Tables("ICMSTot").Columns.Contains("vFCPUFDest") Then
                    _Nota_Fiscal.ValorTotalFCP = CDec(linha("vFCPUFDest").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.ValorTotalFCP = 0
                End If
                If Ds.Tables("ICMSTot").Columns.Contains("vICMSUFDest") Then
                    _Nota_Fiscal.ValorTotalICMSDestino = CDec(linha("vICMSUFDest").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.ValorTotalICMSDestino = 0
                End If

                If Ds.Tables("ICMSTot").Columns.Contains("vICMSUFRemet") Then
                    _Nota_Fiscal.ValorTotalICMSEmitente = CDec(linha("vICMSUFRemet").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.ValorTotalICMSEmitente = 0
                End If
                linha = Nothing
                resultado = True
            End If

            ' Service totals keep their own fields: vPIS and vCOFINS from ISSQNtot go to
            ' Valor_PIS_Serv and Valor_Cofins_Serv, so they do not overwrite the ICMSTot values
            ' read above.
            If Ds.Tables.Contains("ISSQNtot") Then
                Dim linha As DataRow
                linha = Ds.Tables("ISSQNtot").Rows(0)
                If Ds.Tables("ISSQNtot").Columns.Contains("vServ") Then
                    _Nota_Fiscal.Valor_Total_Servico = CDec(linha("vServ").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_Total_Servico = 0
                End If
                If Ds.Tables("ISSQNtot").Columns.Contains("vBC") Then
                    _Nota_Fiscal.valor_BC_ISS = CDec(linha("vBC").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_BC_ISS = 0
                End If
                If Ds.Tables("ISSQNtot").Columns.Contains("vISS") Then
                    _Nota_Fiscal.Valor_ISS = CDec(linha("vISS").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_ISS = 0
                End If
                If Ds.Tables("ISSQNtot").Columns.Contains("vPIS") Then
                    _Nota_Fiscal.Valor_PIS_Serv = CDec(linha("vPIS").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_PIS_Serv = 0
                End If
                If Ds.Tables("ISSQNtot").Columns.Contains("vCOFINS") Then
                    _Nota_Fiscal.Valor_Cofins_Serv = CDec(linha("vCOFINS").Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_Cofins_Serv = 0
                End If
                linha = Nothing
                resultado = True
            End If

            ' Retained taxes from retTrib; like the two blocks above, reading it completely sets
            ' resultado to True.
            If Ds.Tables.Contains("retTrib") Then
                Dim linha As DataRow
                linha = Ds.Tables("retTrib").Rows(0)
                If Ds.Tables("retTrib").Columns.Contains("vRetPIS") Then
                    _Nota_Fiscal.Valor_PIS_Ret = CDec(linha("vRetPIS").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_PIS_Ret = 0
                End If
                If Ds.Tables("retTrib").Columns.Contains("vRetCOFINS") Then
                    _Nota_Fiscal.Valor_Cofins_Ret = CDec(linha("vRetCOFINS").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_Cofins_Ret = 0
                End If
                If Ds.Tables("retTrib").Columns.Contains("vRetCSLL") Then
                    _Nota_Fiscal.Valor_CSLL_Ret = CDec(linha("vRetCSLL").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_CSLL_Ret = 0
                End If
                If Ds.Tables("retTrib").Columns.Contains("vBCIRRF") Then
                    _Nota_Fiscal.Valor_BC_IRRF_Ret = CDec(linha("vBCIRRF").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_BC_IRRF_Ret = 0
                End If
                If Ds.Tables("retTrib").Columns.Contains("vIRRF") Then
                    _Nota_Fiscal.Valor_IRRF_Ret = CDec(linha("vIRRF").Replace(".", ","))
                Else
                    _Nota_Fiscal.Valor_IRRF_Ret = 0
                End If
                If Ds.Tables("retTrib").Columns.Contains("vBCRetPrev") Then
                    _Nota_Fiscal.valor_BC_Ret_Prev = CDec(linha("vBCRetPrev").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_BC_Ret_Prev = 0
                End If
                If Ds.Tables("retTrib").Columns.Contains("vRetPrev") Then
                    _Nota_Fiscal.valor_Ret_Prev = CDec(linha("vRetPrev").ToString.Replace(".", ","))
                Else
                    _Nota_Fiscal.valor_Ret_Prev = 0
                End If
                linha = Nothing
                resultado = True
            End If
        Catch ex As Exception
            resultado = False
        End Try
        Return resultado

    End Function

    ''' <summary>
    ''' Builds ListaNotaDados from the det elements of the file at Nome_Arquivo using
    ''' namespace-aware XPath. It first counts the items by probing det[1], det[2] and so on until
    ''' one has no prod/xProd. Then, for each position, it reads the prod fields and asks PegaICMS
    ''' and fPegaIPIiiPISCOFINS which tax groups exist. ProcessaICMS and ProcessaIPIiiPISCOFINS fill
    ''' the matching fields, and the IBS/CBS values from fPegaIBSCBS are copied last. A load or
    ''' XPath failure ends the import through ImportaXML's Catch.
    ''' </summary>
    Private Sub LeItensNFE()

        Dim CaminhoArquivo As String
        CaminhoArquivo = Nome_Arquivo

        Dim xml As New System.Xml.XmlDocument
        ' With XmlResolver set to Nothing, Load does not fetch external entities or DTDs
        ' referenced by the file.
        xml.XmlResolver = Nothing

        'Carrego o arquivo com o caminho do xml passado como parametro
        xml.Load(CaminhoArquivo)


        ' O seguinte código envolve permitir o uso de namespaces XML no documento. 
        '  Este namespaces é importante para fazer consultas XPath, FindNodes, e assim  por diante.
        Dim _xmlNsManage As New XmlNamespaceManager(xml.NameTable)
        ' The elements must be in this namespace for any expression below to match. A file whose
        ' elements lack it yields zero items and raises no error.
        _xmlNsManage.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")

        Dim _nav As XPathNavigator = xml.CreateNavigator
        Dim _navNode As XPathNavigator


        Dim cont As Integer = 0
        Dim eof As Boolean = False
        ' Counting example: with three det elements, probes 1 to 3 succeed and probe 4 returns
        ' Nothing, so cont is set back to 3. A det without xProd ends the count early, and later
        ' items are not read.
        While eof = False

            cont = cont + 1
            ' det[n] is positional among the det children of an infNFe, and the leading //
            ' searches the whole document. SelectSingleNode therefore returns the n-th det of the
            ' first infNFe in document order that has one.
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:xProd", _xmlNsManage)

            If _navNode Is Nothing Then

                eof = True
                cont = cont - 1
            End If
        End While

        Dim sICMS As String

        ' items fixes the loop bound, and cont is reused from 1 as the item position passed to
        ' every helper below.
        Dim items As Integer = cont
        Dim i As Integer
        Dim aOutros_Impostos() As String
        Dim sOutrosImpostos As String
        Dim ProdutoNota As NotaFiscalDados
        Dim IBSCBS As Dictionary(Of String, String)


        cont = 1

        Do While cont <= items

            ProdutoNota = New NotaFiscalDados

            ' NumeroNota was set by ImportaDadosNota, which always runs before this method.
            ProdutoNota.Nota_Fiscal = _Nota_Fiscal.NumeroNota

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:cProd", _xmlNsManage)
            If Not _navNode Is Nothing Then
                ' InnerXml returns the element's inner markup, so special characters come back
                ' entity-encoded (an & as &amp;), unlike InnerText; '#' is stripped from the code,
                ' the name and the unit.
                ProdutoNota.CodProduto = _navNode.InnerXml.Replace("#", "")
            Else
                ProdutoNota.CodProduto = ""
            End If
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:cEAN", _xmlNsManage)
            If Not _navNode Is Nothing Then
                ProdutoNota.cEAN = _navNode.InnerXml
            Else
                ProdutoNota.cEAN = ""
            End If

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:xProd", _xmlNsManage)
            If Not _navNode Is Nothing Then
                ProdutoNota.NomeProduto = _navNode.InnerXml.Replace("#", "")
            Else
                ProdutoNota.NomeProduto = ""
            End If

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:NCM", _xmlNsManage)
            If Not _navNode Is Nothing Then
                ProdutoNota.NCM = _navNode.InnerXml
            Else
                ProdutoNota.NCM = ""
            End If
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:EXTIPI", _xmlNsManage)
            If Not _navNode Is Nothing Then
                ProdutoNota.EXTIPI = _navNode.InnerXml
            Else
                ProdutoNota.EXTIPI = ""
            End If
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:CFOP", _xmlNsManage)
            If Not _navNode Is Nothing Then
                ProdutoNota.CFOP = _navNode.InnerXml
            Else
                ProdutoNota.CFOP = ""
            End If
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:uCom", _xmlNsManage)
            If Not _navNode Is Nothing Then
                ProdutoNota.Unidade = _navNode.InnerXml.Replace("#", "")
            Else
                ProdutoNota.Unidade = ""
            End If

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:qCom", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ' Quantities and amounts are stored from the point-to-comma text, so 2.0000
                ' becomes 2,0000; a missing element gives 0.
                ProdutoNota.Quantidade = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.Quantidade = 0
            End If

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:vUnCom", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.ValorUnitario = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.ValorUnitario = 0
            End If

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:vProd", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.ValorTotal = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.ValorTotal = 0
            End If

            ' The taxable-unit values cEANTrib, uTrib, qTrib and vUnTrib are read separately from
            ' the commercial ones. Unlike uCom, uTrib keeps any '#'.
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:cEANTrib", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.cEANTrib_CodigoBarras = _navNode.InnerXml
            Else
                ProdutoNota.cEANTrib_CodigoBarras = ""
            End If
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:uTrib", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.Unidade_Trib = _navNode.InnerXml
            Else
                ProdutoNota.Unidade_Trib = ""
            End If

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:qTrib", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.Quantidade_Trib = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.Quantidade_Trib = 0
            End If

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:vUnTrib", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.ValorUnitario_Trib = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.ValorUnitario_Trib = 0
            End If
            ' Per-item freight, insurance, discount and other expenses default to 0 when the item
            ' does not carry them.
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:vFrete", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.Frete = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.Frete = 0
            End If
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:vSeg", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.Seguro = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.Seguro = 0
            End If
            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:vDesc", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.Desconto = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.Desconto = 0
            End If

            _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & cont & "]/nfe:prod/nfe:vOutro", _xmlNsManage)

            If Not _navNode Is Nothing Then
                ProdutoNota.OutrasDesp = _navNode.InnerXml.Replace(".", ",")
            Else
                ProdutoNota.OutrasDesp = 0
            End If


            ' Processo ICMS -----------------------------------------------------------------------
            ' Pega nome do produto com ICMS
            ProdutoNota.Item = cont
            ' PegaICMS returns the ICMS group codes present for this item position, joined with
            ' ';' when there is more than one.
            sICMS = PegaICMS(xml, cont)

            ' Each code is applied in the returned order, so when groups overlap, a later group
            ' overwrites the fields it shares with an earlier one. An empty result reaches
            ' ProcessaICMS as '' and sets nothing.
            If InStr(sICMS, ";", CompareMethod.Text) > 0 Then
                Dim aICMS() As String = sICMS.Split(";")

                For i = 0 To UBound(aICMS)
                    Call ProcessaICMS(aICMS(i), cont, xml, ProdutoNota)
                Next
            Else
                Call ProcessaICMS(sICMS, cont, xml, ProdutoNota)
            End If
            ' ------------------------------------------------------------------------------------

            ' Processo IPI e PIS ------------------------------------------------------------------
            ' Pega nome do produto com IPI e PIS
            sOutrosImpostos = fPegaIPIiiPISCOFINS(xml, cont)

            If InStr(sOutrosImpostos, ";", CompareMethod.Text) > 0 Then
                aOutros_Impostos = sOutrosImpostos.Split(";")
                ' fPegaIPIiiPISCOFINS ends every token with ';', so Split yields an empty last
                ' element, which the loop skips by stopping at UBound - 1.
                ' IPI;IPITrib;PISAliq;CofinsAliq; splits into five elements, and only indexes 0 to
                ' 3 are processed.
                For i = 0 To UBound(aOutros_Impostos) - 1
                    Call ProcessaIPIiiPISCOFINS(aOutros_Impostos(i), cont, xml, ProdutoNota)
                Next
            Else
                ' Any non-empty result contains ';', so this branch runs only for an empty string,
                ' which ProcessaIPIiiPISCOFINS leaves without effect.
                Call ProcessaIPIiiPISCOFINS(sOutrosImpostos, cont, xml, ProdutoNota)
            End If
            '--------------------------------------------------------------------------------------

            '------------------------------------------------------------------------------------------
            ' Implementação necessária devido à apuração da lei da Reforma Tributária
            IBSCBS = fPegaIBSCBS(xml, cont)
            ' fPegaIBSCBS finds the item by its nItem attribute rather than by position. The loop
            ' copies only the keys it tests, so an Erro entry and the municipal values leave the
            ' item unchanged. Replace runs on each matched value, so a tested key stored as
            ' Nothing, because its element was absent, throws here and ends the import.
            For Each kvp In IBSCBS
                If kvp.Key = "vBC" Then
                    ProdutoNota.ValorBcIBS = kvp.Value.Replace(".", ",")
                End If

                If kvp.Key = "pIBSUF" Then
                    ProdutoNota.IBS = kvp.Value.Replace(".", ",")
                End If

                If kvp.Key = "vIBS" Then
                    ProdutoNota.ValorIBS = kvp.Value.Replace(".", ",")
                End If

                ' CBS (federal)

                If kvp.Key = "vBC" Then
                    ' vBC feeds both the IBS and the CBS base, so after import the two base fields
                    ' hold the same text.
                    ProdutoNota.ValorBcCBS = kvp.Value.Replace(".", ",")
                End If

                If kvp.Key = "pCBS" Then
                    ProdutoNota.CBS = kvp.Value.Replace(".", ",")
                End If

                If kvp.Key = "vCBS" Then
                    ProdutoNota.ValorCBS = kvp.Value.Replace(".", ",")
                End If


                If kvp.Key = "CST" Then
                    ProdutoNota.CSTIbsCbs = kvp.Value.Replace(".", ",")

                End If

                If kvp.Key = "cClassTrib" Then
                    ProdutoNota.cCLASStRIB = kvp.Value.Replace(".", ",")
                End If

            Next

            ' The item is added even when some tax groups were missing, with their fields left at
            ' the values the new NotaFiscalDados starts with.
            ListaNotaDados.Add(ProdutoNota)

            cont = cont + 1
        Loop

    End Sub
    ''' <summary>
    ''' Fills the ICMS fields of one item from the group named by sICMS, a code returned by
    ''' PegaICMS. It reads elements under det[sItem]/imposto/ICMS/ICMS&lt;code&gt; for two-digit
    ''' codes and ICMSSN&lt;code&gt; for three-digit ones. Each field read gets its element's text,
    ''' with '.' turned into ',' for amounts and rates, or an empty string or 0 when absent. Fields
    ''' a case does not read are untouched, and a code without a Case changes nothing.
    ''' </summary>
    Private Sub ProcessaICMS(ByVal sICMS As String, ByVal sItem As String, ByVal xmlDoc As XmlDocument, ByRef ProdutoNota As Nfe_Net.NotaFiscalDados)
        Dim _xmlNsManage As New XmlNamespaceManager(xmlDoc.NameTable)
        _xmlNsManage.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")
        Dim _nav As XPathNavigator = xmlDoc.CreateNavigator
        Dim _navNode As XPathNavigator

        Select Case sICMS
            ' Group 00 gives the origin, CST, base mode, base, rate and ICMS value, with no
            ' substitution fields.
            Case "00"

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS00/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS00/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS00/nfe:modBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBC = _navNode.InnerXml
                Else
                    ProdutoNota.modBC = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS00/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorBaseCalculo = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorBaseCalculo = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS00/nfe:pICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.AliquotaICMS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.AliquotaICMS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS00/nfe:vICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorIcms = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorIcms = 0
                End If


            ' Group 10 reads the same six fields as 00, then the substitution set: modBCST,
            ' pMVAST, pRedBCST, vBCST, pICMSST and vICMSST.
            Case "10"
                ' CST 10
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:modBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBC = _navNode.InnerXml
                Else
                    ProdutoNota.modBC = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorBaseCalculo = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorBaseCalculo = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:pICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.AliquotaICMS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.AliquotaICMS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:vICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorIcms = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorIcms = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:modBCST", _xmlNsManage)

                If Not _navNode Is Nothing Then
                    ProdutoNota.modBCST = _navNode.InnerXml
                Else
                    ProdutoNota.modBCST = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:pMVAST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercentualValorAgregado = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercentualValorAgregado = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:pRedBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBaseST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBaseST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:vBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Base_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Base_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:pICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_ICMS_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_ICMS_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:vICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Valor_Icms_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Valor_Icms_ST = 0
                End If
            ' Group 20 reads the 00 fields plus the base reduction percentage pRedBC into
            ' PercReducaoBase.
            Case "20"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS20/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS20/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS20/nfe:modBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBC = _navNode.InnerXml
                Else
                    ProdutoNota.modBC = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS20/nfe:pRedBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBase = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBase = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS20/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorBaseCalculo = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorBaseCalculo = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS20/nfe:pICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.AliquotaICMS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.AliquotaICMS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS20/nfe:vICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorIcms = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorIcms = 0
                End If
            ' Group 30 reads only the origin, CST and the substitution set; the operation's own
            ' base, rate and ICMS value are not read.
            Case "30"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:modBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBCST = _navNode.InnerXml
                Else
                    ProdutoNota.modBCST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:pMVAST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercentualValorAgregado = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercentualValorAgregado = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:pRedBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBaseST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBaseST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:vBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Base_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Base_ST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:pICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_ICMS_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_ICMS_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:vICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Valor_Icms_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Valor_Icms_ST = 0
                End If

            ' Group 40 reads the origin, CST, vICMS and motDesICMS; modBC, base and rate are not
            ' read.
            Case "40"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS40/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS40/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS40/nfe:vICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorIcms = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorIcms = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS40/nfe:motDesICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.motDesICMS = _navNode.InnerXml
                Else
                    ProdutoNota.motDesICMS = ""
                End If

            ' Group 51 reads the same seven fields as group 20, from the ICMS51 element.
            Case "51"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS51/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS51/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS51/nfe:modBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBC = _navNode.InnerXml
                Else
                    ProdutoNota.modBC = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS51/nfe:pRedBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBase = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBase = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS51/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorBaseCalculo = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorBaseCalculo = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS51/nfe:pICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.AliquotaICMS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.AliquotaICMS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS51/nfe:vICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorIcms = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorIcms = 0
                End If


            ' Group 60 reads the previously retained substitution base and value into the two
            ' _Retido fields, besides the origin and CST.
            Case "60"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS60/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS60/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS60/nfe:vBCSTRet", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_ST_Retido = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_ST_Retido = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS60/nfe:vICMSSTRet", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_ICMS_ST_Retido = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_ICMS_ST_Retido = 0
                End If

            ' Group 70 combines the group 20 fields with the substitution set read for group 10.
            Case "70"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:modBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBC = _navNode.InnerXml
                Else
                    ProdutoNota.modBC = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:pRedBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBase = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBase = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorBaseCalculo = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorBaseCalculo = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:pICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.AliquotaICMS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.AliquotaICMS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:vICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorIcms = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorIcms = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:modBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBCST = _navNode.InnerXml
                Else
                    ProdutoNota.modBCST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:pMVAST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercentualValorAgregado = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercentualValorAgregado = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:pRedBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBaseST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBaseST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:vBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Base_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Base_ST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:pICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_ICMS_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_ICMS_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:vICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Valor_Icms_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Valor_Icms_ST = 0
                End If
            ' Group 90 reads the same thirteen fields as group 70, from the ICMS90 element.
            Case "90"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:modBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBC = _navNode.InnerXml
                Else
                    ProdutoNota.modBC = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorBaseCalculo = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorBaseCalculo = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:pRedBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBase = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBase = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:pICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.AliquotaICMS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.AliquotaICMS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:vICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorIcms = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorIcms = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:modBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBCST = _navNode.InnerXml
                Else
                    ProdutoNota.modBCST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:pMVAST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercentualValorAgregado = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercentualValorAgregado = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:pRedBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBaseST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBaseST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:vBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Base_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Base_ST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:pICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_ICMS_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_ICMS_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:vICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Valor_Icms_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Valor_Icms_ST = 0
                End If

            ' The three-digit groups carry CSOSN instead of CST, and it is stored in the CST
            ' field. Group 101 also fills the credit percentage and credit value.
            Case "101"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN101/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN101/nfe:CSOSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN101/nfe:pCredSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.percCredSN = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.percCredSN = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN101/nfe:vCredICMSSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valorCreditoICMSSN = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valorCreditoICMSSN = 0
                End If
            ' Group 102 yields only the origin and CSOSN.
            Case "102"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN102/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN102/nfe:CSOSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If


            ' Group 201 reads CSOSN, the substitution set and the two credit fields.
            Case "201"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:CSOSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:modBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBCST = _navNode.InnerXml
                Else
                    ProdutoNota.modBCST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:pMVAST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercentualValorAgregado = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercentualValorAgregado = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:pRedBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBaseST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBaseST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:vBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Base_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Base_ST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:pICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_ICMS_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_ICMS_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:vICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Valor_Icms_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Valor_Icms_ST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:pCredSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.percCredSN = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.percCredSN = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:vCredICMSSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valorCreditoICMSSN = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valorCreditoICMSSN = 0
                End If
            ' Group 202 reads the same fields as group 201, including the credit fields, from
            ' ICMSSN202.
            Case "202"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:CSOSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:modBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBCST = _navNode.InnerXml
                Else
                    ProdutoNota.modBCST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:pMVAST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercentualValorAgregado = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercentualValorAgregado = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:pRedBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBaseST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBaseST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:vBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Base_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Base_ST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:pICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_ICMS_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_ICMS_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:vICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Valor_Icms_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Valor_Icms_ST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:pCredSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.percCredSN = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.percCredSN = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:vCredICMSSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valorCreditoICMSSN = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valorCreditoICMSSN = 0
                End If
            ' Group 500 reads, like group 60, the origin, CSOSN and the retained substitution base
            ' and value.
            Case "500"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN500/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN500/nfe:CSOSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN500/nfe:vBCSTRet", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_ST_Retido = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_ST_Retido = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN500/nfe:vICMSSTRet", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_ICMS_ST_Retido = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_ICMS_ST_Retido = 0
                End If

            ' Group 900 reads the most fields of any case: own base, reduction, rate and value,
            ' the substitution set, the retained substitution values and the credit fields.
            Case "900"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:orig", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Origem = _navNode.InnerXml

                Else
                    ProdutoNota.Origem = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:CSOSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST = _navNode.InnerXml
                Else
                    ProdutoNota.CST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:modBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBC = _navNode.InnerXml
                Else
                    ProdutoNota.modBC = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorBaseCalculo = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorBaseCalculo = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:pRedBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBase = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBase = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:pICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.AliquotaICMS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.AliquotaICMS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:vICMS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.ValorIcms = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.ValorIcms = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:modBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.modBCST = _navNode.InnerXml
                Else
                    ProdutoNota.modBCST = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:pMVAST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercentualValorAgregado = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercentualValorAgregado = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:pRedBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.PercReducaoBaseST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.PercReducaoBaseST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:vBCST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Base_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Base_ST = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:pICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_ICMS_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_ICMS_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:vICMSST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Valor_Icms_ST = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Valor_Icms_ST = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:vBCSTRet", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_ST_Retido = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_ST_Retido = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:vICMSSTRet", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_ICMS_ST_Retido = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_ICMS_ST_Retido = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:pCredSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.percCredSN = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.percCredSN = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:vCredICMSSN", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valorCreditoICMSSN = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valorCreditoICMSSN = 0
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Checks, for the given item position, whether each known ICMS group has an orig element. It
    ''' returns the codes found in this fixed order, joined with ';' and with no trailing separator.
    ''' Only ICMS00 gives 00; ICMS10 and ICMSSN900 together give 10;900; no group with orig gives an
    ''' empty string. A group without orig is not reported.
    ''' </summary>
    Private Function PegaICMS(ByVal xmlDoc As XmlDocument, ByVal item As Integer) As String
        Dim sRetorno As String = ""

        Dim _xmlNsManage As New XmlNamespaceManager(xmlDoc.NameTable)
        _xmlNsManage.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")
        Dim _nav As XPathNavigator = xmlDoc.CreateNavigator
        Dim _navNode00 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS00/nfe:orig", _xmlNsManage)
        Dim _navNode10 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS10/nfe:orig", _xmlNsManage)
        Dim _navNode20 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS20/nfe:orig", _xmlNsManage)
        Dim _navNode30 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS30/nfe:orig", _xmlNsManage)
        Dim _navNode40 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS40/nfe:orig", _xmlNsManage)
        Dim _navNode51 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS51/nfe:orig", _xmlNsManage)
        Dim _navNode60 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS60/nfe:orig", _xmlNsManage)
        Dim _navNode70 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS70/nfe:orig", _xmlNsManage)
        Dim _navNode90 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMS90/nfe:orig", _xmlNsManage)
        Dim _navNode101 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN101/nfe:orig", _xmlNsManage)
        Dim _navNode102 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN102/nfe:orig", _xmlNsManage)
        Dim _navNode201 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN201/nfe:orig", _xmlNsManage)
        Dim _navNode202 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN202/nfe:orig", _xmlNsManage)
        Dim _navNode203 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN203/nfe:orig", _xmlNsManage)
        Dim _navNode500 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN500/nfe:orig", _xmlNsManage)
        Dim _navNode900 As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:ICMS/nfe:ICMSSN900/nfe:orig", _xmlNsManage)


        If Not _navNode00 Is Nothing Then
            sRetorno = "00"
        End If
        If Not _navNode10 Is Nothing Then
            ' IIf picks the bare code for the first match and the ';'-prefixed form afterwards;
            ' the Trim test treats the empty start value as no match yet.
            sRetorno = IIf(sRetorno.Trim = "", "10", sRetorno & ";10")
        End If
        If Not _navNode20 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "20", sRetorno & ";20")
        End If
        If Not _navNode30 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "30", sRetorno & ";30")
        End If
        If Not _navNode40 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "40", sRetorno & ";40")
        End If
        If Not _navNode51 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "51", sRetorno & ";51")
        End If
        If Not _navNode60 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "60", sRetorno & ";60")
        End If
        If Not _navNode70 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "70", sRetorno & ";70")
        End If
        If Not _navNode90 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "90", sRetorno & ";90")
        End If
        If Not _navNode101 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "101", sRetorno & ";101")
        End If
        If Not _navNode102 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "102", sRetorno & ";102")
        End If
        If Not _navNode201 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "201", sRetorno & ";201")
        End If
        If Not _navNode202 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "202", sRetorno & ";202")
        End If
        If Not _navNode203 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "203", sRetorno & ";203")
        End If
        If Not _navNode500 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "500", sRetorno & ";500")
        End If
        If Not _navNode900 Is Nothing Then
            sRetorno = IIf(sRetorno.Trim = "", "900", sRetorno & ";900")
        End If
        Return sRetorno
    End Function

    ''' <summary>
    ''' Builds ListaNotaDados from the rows of the DataSet's prod table rather than through XPath,
    ''' replacing any list already held. Item is numbered from 1 in row order, and only the code,
    ''' name, CFOP, NCM, unit, quantity, unit price and total are filled. Returns True once at least
    ''' one row was added. Under On Error Resume Next a failing field is skipped and the row is
    ''' still added.
    ''' </summary>
    Private Function ImportaProdutoNota(ByVal Ds As DataSet) As Boolean
        Dim xmlDoc As New XmlDocument
        On Error Resume Next
        Dim i As Integer

        ListaNotaDados = New List(Of NotaFiscalDados)
        xmlDoc.XmlResolver = Nothing
        ' The file is loaded from Nome_Arquivo with external resolution disabled, so the path must
        ' already have been stored by ImportaXML.
        xmlDoc.Load(Nome_Arquivo)
        Dim nodeList As XmlNodeList = xmlDoc.ChildNodes

        ' Verifica se existe o nó produtos;


        If Ds.Tables.Contains("prod") Then


            Dim Produtos As DataTable
            Produtos = Ds.Tables("prod")

            For i = 0 To Ds.Tables("prod").Rows.Count - 1
                Dim NotaDados As New NotaFiscalDados

                NotaDados.CodProduto = Produtos.Rows(i).Item("cProd").ToString
                NotaDados.NomeProduto = Produtos.Rows(i).Item("xProd").ToString
                NotaDados.CFOP = Produtos.Rows(i).Item("CFOP").ToString
                NotaDados.NCM = Produtos.Rows(i).Item("NCM").ToString
                ' The unit text goes through the same point-to-comma replacement as the numeric
                ' fields, before the three CDec conversions that follow.
                NotaDados.Unidade = Produtos.Rows(i).Item("uCom").ToString.Replace(".", ",")
                NotaDados.Quantidade = CDec(Produtos.Rows(i).Item("qCom").ToString.Replace(".", ","))
                NotaDados.ValorUnitario = CDec(Produtos.Rows(i).Item("vUnCom").ToString.Replace(".", ","))
                NotaDados.ValorTotal = CDec(Produtos.Rows(i).Item("vProd").ToString.Replace(".", ","))
                NotaDados.Item = i + 1
                ListaNotaDados.Add(NotaDados)
                ' The return value is set by assigning to the function's name. When prod is absent
                ' or has no rows, it is never assigned and stays False.
                ImportaProdutoNota = True

            Next

            Produtos = Nothing


        End If
    End Function
    ''' <summary>
    ''' Returns the names of the IPI, II, PIS and COFINS groups present for the item, each followed
    ''' by ';'. The order is IPI, IPITrib, IPINT, II, then the PIS and COFINS subgroups. An item
    ''' with IPI/IPITrib, PIS/PISAliq and COFINS/COFINSAliq gives IPI;IPITrib;PISAliq;CofinsAliq;.
    ''' The PIS and COFINS parents are not emitted themselves, and an item with none of the groups
    ''' gives an empty string.
    ''' </summary>
    Private Function fPegaIPIiiPISCOFINS(ByVal xmlDoc As XmlDocument, ByVal item As Integer) As String
        Dim sRetorno As String = ""
        Dim _xmlNsManage As New XmlNamespaceManager(xmlDoc.NameTable)
        _xmlNsManage.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")
        Dim _nav As XPathNavigator = xmlDoc.CreateNavigator


        Dim _navNodeIPI As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:IPI", _xmlNsManage)
        Dim _navNodeII As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:II", _xmlNsManage)
        Dim _navNodePis As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:PIS", _xmlNsManage)
        Dim _navNodeCofins As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:COFINS", _xmlNsManage)

        If Not _navNodeIPI Is Nothing Then
            sRetorno = sRetorno & "IPI" & ";"
            ' The subgroups are probed only when the IPI parent exists, so IPITrib or IPINT always
            ' follow an IPI token.
            Dim _navNodeTrib As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:IPI/nfe:IPITrib", _xmlNsManage)
            Dim _navNodeNT As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:IPI/nfe:IPINT", _xmlNsManage)
            If Not _navNodeTrib Is Nothing Then
                sRetorno = sRetorno & "IPITrib" & ";"
            End If
            If Not _navNodeNT Is Nothing Then
                sRetorno = sRetorno & "IPINT" & ";"
            End If

        End If
        If Not _navNodeII Is Nothing Then
            sRetorno = sRetorno & "II" & ";"
        End If
        If Not _navNodePis Is Nothing Then

            ' PIS subgroups are reported only under an existing PIS parent; several subgroups in
            ' the same item would each produce a token.
            Dim _navNodePISAliq As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:PIS/nfe:PISAliq", _xmlNsManage)
            Dim _navNodePISQtde As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:PIS/nfe:PISQtde", _xmlNsManage)
            Dim _navNodePISNT As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:PIS/nfe:PISNT", _xmlNsManage)
            Dim _navNodePISOutr As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:PIS/nfe:PISOutr", _xmlNsManage)
            Dim _navNodePisST As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:PIS/nfe:PISST", _xmlNsManage)

            If Not _navNodePISAliq Is Nothing Then
                sRetorno = sRetorno & "PISAliq" & ";"
            End If
            If Not _navNodePISQtde Is Nothing Then
                sRetorno = sRetorno & "PISQtde" & ";"
            End If
            If Not _navNodePISNT Is Nothing Then
                sRetorno = sRetorno & "PISNT" & ";"
            End If
            If Not _navNodePISOutr Is Nothing Then
                sRetorno = sRetorno & "PISOutr" & ";"
            End If
            If Not _navNodePisST Is Nothing Then
                sRetorno = sRetorno & "PISST" & ";"
            End If

        End If
        If Not _navNodeCofins Is Nothing Then
            Dim _navNodeCofinsAliq As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:COFINS/nfe:COFINSAliq", _xmlNsManage)
            Dim _navNodeCofinsQtde As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:COFINS/nfe:COFINSQtde", _xmlNsManage)
            Dim _navNodeCofinsNT As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:COFINS/nfe:COFINSNT", _xmlNsManage)
            Dim _navNodeCofinsOutr As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:COFINS/nfe:COFINSOutr", _xmlNsManage)
            Dim _navNodeCofinsST As XPathNavigator = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & item & "]/nfe:imposto/nfe:COFINS/nfe:COFINSST", _xmlNsManage)

            ' COFINS tokens use the mixed-case Cofins spelling, which is what the Case labels in
            ' ProcessaIPIiiPISCOFINS match.
            If Not _navNodeCofinsAliq Is Nothing Then
                sRetorno = sRetorno & "CofinsAliq" & ";"
            End If
            If Not _navNodeCofinsQtde Is Nothing Then
                sRetorno = sRetorno & "CofinsQtde" & ";"
            End If
            If Not _navNodeCofinsNT Is Nothing Then
                sRetorno = sRetorno & "CofinsNT" & ";"
            End If
            If Not _navNodeCofinsOutr Is Nothing Then
                sRetorno = sRetorno & "CofinsOutr" & ";"
            End If
            If Not _navNodeCofinsST Is Nothing Then
                sRetorno = sRetorno & "CofinsST" & ";"
            End If
        End If


        Return sRetorno
    End Function

    ' Implementação necessária devido à apuração da lei da Reforma Tributária
    Private Function fPegaIBSCBS(ByVal xmlDoc As XmlDocument, ByVal item As Integer) As Dictionary(Of String, String)
        ' Returns the item's IBS/CBS values in a dictionary keyed CST, cClassTrib, vBC, pIBSUF,
        ' vIBSUF, pIBSMun, vIBSMun, vIBS, pCBS and vCBS, or one holding only an Erro message. The
        ' ?. operator stores Nothing for a missing leaf. A missing gIBSCBS makes its first use
        ' throw, and the Catch adds Erro while keeping CST and cClassTrib already stored.
        Dim resultado As New Dictionary(Of String, String)

        Dim Nsm As New XmlNamespaceManager(xmlDoc.NameTable)
        Nsm.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")

        ' The item is found by its nItem attribute, not by position, so this depends on nItem
        ' matching the 1-based position LeItensNFE passes; item 2 selects det with nItem='2'. The
        ' leading // searches the whole document.
        Dim xpath As String = $"//nfe:det[@nItem='{item}']/nfe:imposto/nfe:IBSCBS"
        Dim IBSCBSNode As XmlNode = xmlDoc.SelectSingleNode(xpath, Nsm)

        ' With no IBSCBS block the dictionary holds only Erro, which LeItensNFE does not copy, so
        ' the item's IBS and CBS fields stay unset.
        If IBSCBSNode Is Nothing Then
            resultado("Erro") = $"Item {item}: bloco IBSCBS não encontrado."
            Return resultado
        End If

        Try
            resultado("CST") = IBSCBSNode.SelectSingleNode("nfe:CST", Nsm)?.InnerText
            resultado("cClassTrib") = IBSCBSNode.SelectSingleNode("nfe:cClassTrib", Nsm)?.InnerText

            Dim gIBSCBS As XmlNode = IBSCBSNode.SelectSingleNode("nfe:gIBSCBS", Nsm)

            resultado("vBC") = gIBSCBS.SelectSingleNode("nfe:vBC", Nsm)?.InnerText
            resultado("pIBSUF") = gIBSCBS.SelectSingleNode("nfe:gIBSUF/nfe:pIBSUF", Nsm)?.InnerText
            resultado("vIBSUF") = gIBSCBS.SelectSingleNode("nfe:gIBSUF/nfe:vIBSUF", Nsm)?.InnerText
            resultado("pIBSMun") = gIBSCBS.SelectSingleNode("nfe:gIBSMun/nfe:pIBSMun", Nsm)?.InnerText
            resultado("vIBSMun") = gIBSCBS.SelectSingleNode("nfe:gIBSMun/nfe:vIBSMun", Nsm)?.InnerText
            resultado("vIBS") = gIBSCBS.SelectSingleNode("nfe:vIBS", Nsm)?.InnerText
            resultado("pCBS") = gIBSCBS.SelectSingleNode("nfe:gCBS/nfe:pCBS", Nsm)?.InnerText
            resultado("vCBS") = gIBSCBS.SelectSingleNode("nfe:gCBS/nfe:vCBS", Nsm)?.InnerText
        Catch ex As Exception
            resultado("Erro") = "Erro ao processar item " & item & ": " & ex.Message
        End Try

        Return resultado
    End Function


    ''' <summary>
    ''' Fills one item's IPI, II, PIS or COFINS fields from the group named by sOutrosImpostos, one
    ''' token at a time in the order fPegaIPIiiPISCOFINS produced them. Amounts and rates get the
    ''' point-to-comma replacement and default to 0, and codes default to an empty string. A token
    ''' without a Case, including '', changes nothing.
    ''' </summary>
    Private Sub ProcessaIPIiiPISCOFINS(ByVal sOutrosImpostos As String, ByVal sItem As String, ByVal xmlDoc As XmlDocument, ByRef ProdutoNota As Nfe_Net.NotaFiscalDados)
        Dim _xmlNsManage As New XmlNamespaceManager(xmlDoc.NameTable)
        _xmlNsManage.AddNamespace("nfe", "http://www.portalfiscal.inf.br/nfe")
        Dim _nav As XPathNavigator = xmlDoc.CreateNavigator
        Dim _navNode As XPathNavigator

        Select Case sOutrosImpostos
            Case "IPI"

                ' clEnq and cEnq both write Cl_Enquadramento_IPI. cEnq is read last, so its value,
                ' or an empty string when it is absent, is what remains.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:clEnq", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Cl_Enquadramento_IPI = _navNode.InnerXml
                Else
                    ProdutoNota.Cl_Enquadramento_IPI = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:CNPJProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CNPJ_Prod_IPI = _navNode.InnerXml
                Else
                    ProdutoNota.CNPJ_Prod_IPI = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:cSelo", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.cSelo_IPI = _navNode.InnerXml
                Else
                    ProdutoNota.cSelo_IPI = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:qSelo", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.quant_Selo_IPI = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.quant_Selo_IPI = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:cEnq", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Cl_Enquadramento_IPI = _navNode.InnerXml
                Else
                    ProdutoNota.Cl_Enquadramento_IPI = ""
                End If

            Case "IPITrib"
                ' IPITrib gives the CST, the base, the unit quantity and unit value, and the IPI
                ' rate and amount. It runs after the IPI token because of the token order.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:IPITrib/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_IPI = _navNode.InnerXml
                Else
                    ProdutoNota.CST_IPI = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:IPITrib/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_IPI = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_IPI = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:IPITrib/nfe:qUnid", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.quant_Unid = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.quant_Unid = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:IPITrib/nfe:vUnid", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Unid = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Unid = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:IPITrib/nfe:pIPI", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_IPI = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_IPI = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:IPITrib/nfe:vIPI", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_IPI = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_IPI = 0
                End If
            Case "IPINT"
                ' For IPINT only the CST is read.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:IPI/nfe:IPINT/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_IPI = _navNode.InnerXml
                Else
                    ProdutoNota.CST_IPI = ""
                End If
            Case "II"
                ' Token II fills the import base, customs expenses, import tax and IOF values.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:II/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_Importacao = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_Importacao = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:II/nfe:vDespAdu", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Desp_aduaneiras = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Desp_aduaneiras = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:II/nfe:vII", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_II = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_II = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:II/nfe:vIOF", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_IOF = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_IOF = 0
                End If

            Case "PISAliq"
                ' PISAliq fills the CST, base, percentage and value.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISAliq/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_PIS = _navNode.InnerXml
                Else
                    ProdutoNota.CST_PIS = ""
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISAliq/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISAliq/nfe:pPIS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISAliq/nfe:vPIS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_PIS = 0
                End If
            Case "PISQtde"
                ' PISQtde stores vAliqProd, the per-unit amount, in Aliquota_PIS alongside the
                ' quantity base qBCProd.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISQtde/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_PIS = _navNode.InnerXml
                Else
                    ProdutoNota.CST_PIS = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISQtde/nfe:qBCProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.quant_BC_Prod_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.quant_BC_Prod_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISQtde/nfe:vAliqProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISQtde/nfe:vPIS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_PIS = 0
                End If
            Case "PISNT"
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISNT/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_PIS = _navNode.InnerXml
                Else
                    ProdutoNota.CST_PIS = ""
                End If
            Case "PISOutr"
                ' PISOutr reads both the percentage form and the quantity form, and the two forms
                ' share Aliquota_PIS.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISOutr/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_PIS = _navNode.InnerXml
                Else
                    ProdutoNota.CST_PIS = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISOutr/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISOutr/nfe:pPIS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISOutr/nfe:qBCProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.quant_BC_Prod_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.quant_BC_Prod_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISOutr/nfe:vAliqProd", _xmlNsManage)
                ' vAliqProd replaces the pPIS value set above. When it is absent, 0 is written
                ' only if pPIS is also absent, so a pPIS of 1.65 with no vAliqProd leaves 1,65.
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_PIS = _navNode.InnerXml.Replace(".", ",")
                ElseIf _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISOutr/nfe:pPIS", _xmlNsManage) Is Nothing Then
                    ProdutoNota.Aliquota_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISOutr/nfe:vPIS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_PIS = 0
                End If

            Case "PISST"
                ' PISST handles the rate and the quantity the same way as PISOutr but reads no
                ' CST.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISST/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISST/nfe:pPIS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISST/nfe:qBCProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.quant_BC_Prod_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.quant_BC_Prod_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISST/nfe:vAliqProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ' Same precedence as in PISOutr: vAliqProd wins, and pPIS is kept when
                    ' vAliqProd is missing.
                    ProdutoNota.Aliquota_PIS = _navNode.InnerXml.Replace(".", ",")
                ElseIf _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISST/nfe:pPIS", _xmlNsManage) Is Nothing Then
                    ProdutoNota.Aliquota_PIS = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:PIS/nfe:PISST/nfe:vPIS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_PIS = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_PIS = 0
                End If

                ' Cofins
            Case "CofinsAliq"
                ' CofinsAliq fills the CST, base, percentage and value, in the same way as
                ' PISAliq.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSAliq/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_Cofins = _navNode.InnerXml
                Else
                    ProdutoNota.CST_Cofins = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSAliq/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSAliq/nfe:pCOFINS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSAliq/nfe:vCOFINS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Cofins = 0
                End If
            Case "CofinsQtde"
                ' CofinsQtde puts the per-unit amount in valor_Aliq_Prod_Reais_Cofins, so
                ' Aliquota_Cofins is not touched for this group.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSQtde/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_Cofins = _navNode.InnerXml
                Else
                    ProdutoNota.CST_Cofins = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSQtde/nfe:qBCProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.quant_BC_Prod_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.quant_BC_Prod_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSQtde/nfe:vAliqProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Aliq_Prod_Reais_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Aliq_Prod_Reais_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSQtde/nfe:vCOFINS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Cofins = 0
                End If
            Case "CofinsNT"
                ' For CofinsNT only the CST is read.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSNT/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_Cofins = _navNode.InnerXml
                Else
                    ProdutoNota.CST_Cofins = ""
                End If
            Case "CofinsOutr"
                ' CofinsOutr stores pCOFINS and vAliqProd in separate fields, so neither
                ' overwrites the other.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSOutr/nfe:CST", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.CST_Cofins = _navNode.InnerXml
                Else
                    ProdutoNota.CST_Cofins = ""
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSOutr/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSOutr/nfe:pCOFINS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSOutr/nfe:qBCProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.quant_BC_Prod_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.quant_BC_Prod_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSOutr/nfe:vAliqProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Aliq_Prod_Reais_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Aliq_Prod_Reais_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSOutr/nfe:vCOFINS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Cofins = 0
                End If
            Case "CofinsST"
                ' CofinsST reads the same five values as CofinsOutr but no CST.
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSST/nfe:vBC", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_BC_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_BC_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSST/nfe:pCOFINS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.Aliquota_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.Aliquota_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSST/nfe:qBCProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.quant_BC_Prod_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.quant_BC_Prod_Cofins = 0
                End If
                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSST/nfe:vAliqProd", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Aliq_Prod_Reais_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Aliq_Prod_Reais_Cofins = 0
                End If

                _navNode = _nav.SelectSingleNode("//nfe:infNFe/nfe:det[" & sItem & "]/nfe:imposto/nfe:COFINS/nfe:COFINSST/nfe:vCOFINS", _xmlNsManage)
                If Not _navNode Is Nothing Then
                    ProdutoNota.valor_Cofins = _navNode.InnerXml.Replace(".", ",")
                Else
                    ProdutoNota.valor_Cofins = 0
                End If

        End Select
    End Sub

End Class
