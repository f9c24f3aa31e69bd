' Builds bank payment slips (boletos) for an invoice's installments or for a single receivable.
' For some account types it also produces registration (remessa) files, and it prints, previews or
' exports the slips as PDF. GerarBoleto is the main entry: it reloads configuration, reads the
' slip type from ConfigSoma.Boleto, and either fills a Boleto_Net.ControlaBoleto per installment
' itself or hands off to GeraBoletoNovo, which dispatches to the remessa routines and then reports
' the slips they produced. The CEF route builds BoletoNet objects in GeraBoletoCaixa and passes
' them to GeraLayoutBoletoCaixa, which saves nosso número and digitable line on each receivable,
' writes one PDF per slip and then prints or previews. Callers set NotaFiscal (or Receita for the
' per-document path) before generating, and every path shares the global
' BeltaRex.Variaveis.ClAcesso connection, which the GerarBoleto methods dispose and clear when
' they finish.
Imports System.Text
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports BoletoNet
Imports DllBoleto

''' <summary>
''' Instance state is filled by the caller through the properties below and read by the generation
''' methods, so one instance is set up for one invoice or receivable and then asked to generate.
''' </summary>
Public Class BoletosBancario


    ''' <summary>
    ''' Passed unchanged to each ControlaBoleto built by GerarBoleto and GerarBoleto_Por_Doc; the
    ''' CEF layout path uses the separate flag set through Escolher_Impressora instead.
    ''' </summary>
    Public Property Selecionar_Impressora As Boleto_Net.ControlaBoleto.EscolherImpressora = Boleto_Net.ControlaBoleto.EscolherImpressora.Nao
    ''' <summary>
    ''' Invoice whose installments drive GerarBoleto, GeraBoletoCaixa and both remessa routines; the
    ''' AUTOPECAS text in GerarBoleto_Por_Doc and the error logging of both GerarBoleto methods also
    ''' read its NumeroNota, so it is needed on nearly every path.
    ''' </summary>
    Private _NotaFiscal As NotaFiscal
    ''' <summary>
    ''' Receivable for single-slip generation; when it is set and has a NossoNumero, GerarBoleto
    ''' hands the whole job to GerarBoleto_Por_Doc instead of looping over invoice installments.
    ''' </summary>
    Dim _Receita As ContasReceber

    Public Property NotaFiscal As NotaFiscal
        Get
            Return _NotaFiscal
        End Get

        Set
            _NotaFiscal = Value
        End Set
    End Property

    Public Property Receita As ContasReceber
        Get
            Return _Receita
        End Get

        Set(value As ContasReceber)
            _Receita = value
        End Set
    End Property

    ''' <summary>
    ''' Working list of PBoleto rows filled by Gera_Remessa_Boleto_Sicoob or
    ''' Gera_Remessa_Boleto_Itau and handed to ClassBoleto.Gera_Boleto_Remessa; each of those
    ''' routines replaces it with a new list at its start.
    ''' </summary>
    Private ListaBoleto As List(Of PBoleto)
    ''' <summary>
    ''' Filled from ClassBoleto.Lista_de_Boleto after a remessa run and iterated by GeraBoletoNovo
    ''' for reporting. It stays Nothing until one of the two remessa routines completes, and it
    ''' keeps its contents between calls on the same instance.
    ''' </summary>
    Private ListaBoletoImpresso As List(Of PBoleto)
    ''' <summary>
    ''' When True, GeraLayoutBoletoCaixa stops after writing the PDFs, with no printing or preview,
    ''' and both GerarBoleto methods forward the same flag to ControlaBoleto.So_Exportar.
    ''' </summary>
    Private mvarSoExporta As Boolean

    Public Property So_Exportar As Boolean
        Get
            Return mvarSoExporta
        End Get

        Set(value As Boolean)
            mvarSoExporta = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only switch read only by GeraLayoutBoletoCaixa: any value other than Nao turns on the
    ''' printer dialog before printing there.
    ''' </summary>
    Public WriteOnly Property Escolher_Impressora As EscolherImpressora
        Set(value As EscolherImpressora)
            If value = EscolherImpressora.Nao Then
                nvarEscolherImpressora = False
            Else
                nvarEscolherImpressora = True
            End If

        End Set
    End Property

    ''' <summary>
    ''' Path of the last slip file produced. Each installment or each exported PDF overwrites it, so
    ''' after a run with several slips it holds only the final one.
    ''' </summary>
    Private _Nome_Completo_Arquivo_Boleto As String = ""
    Public Property Nome_Completo_Arquivo_Boleto As String
        Get
            Return _Nome_Completo_Arquivo_Boleto
        End Get

        Set(value As String)
            _Nome_Completo_Arquivo_Boleto = value
        End Set
    End Property

    ''' <summary>
    ''' Left at its default of visualizar (0), GeraLayoutBoletoCaixa opens a preview window; only
    ''' imprimir sends the report straight to a printer.
    ''' </summary>
    Public Property TipoImpressao As Impressora

    ''' <summary>
    ''' Backed by the shared UtilNFe.Gl_NomeProjeto rather than an instance field, so setting it
    ''' changes the project name seen by every other user of UtilNFe.
    ''' </summary>
    Public Property NomeProjeto As String
        Get
            Return UtilNFe.Gl_NomeProjeto
        End Get

        Set(value As String)
            ' Blank or whitespace values leave the global name untouched, but the protected copy
            ' below is still refreshed from it.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Sets the folder that GeraLayoutBoletoCaixa hands to Utilitario.NomePdf; GerarBoleto
    ''' overwrites it with its own path argument on every call.
    ''' </summary>
    Public WriteOnly Property Caminho_ArquivoPDF As String

        Set(value As String)
            mvarCaminho_Arquivo_PDF = value
        End Set
    End Property
    ''' <summary>
    ''' Mirror of the global project name, refreshed whenever NomeProjeto is assigned.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Output folder for the CEF PDFs, read when each file name is built in GeraLayoutBoletoCaixa.
    ''' </summary>
    Protected mvarCaminho_Arquivo_PDF As String
    ''' <summary>
    ''' Opens the global database access through Variaveis.IniciaBase. Failures are handed to the
    ''' TrataErro handler rather than thrown, so the caller is not told and carries on to use
    ''' ClAcesso as it stands.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try

            Variaveis.IniciaBase(Nothing, False)

        Catch ex As Exception
            BeltaRex.Variaveis.TrataErro = TratamentoErro.IniciaControleErro
            Dim PartesErro() As String
            PartesErro = Split(ex.ToString.ToUpper, "LINE")
            BeltaRex.Variaveis.TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            BeltaRex.Variaveis.TrataErro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            BeltaRex.Variaveis.TrataErro.LinhaErro = If(PartesErro.Length > 1, CInt(Val(PartesErro(1))), 0)
            BeltaRex.Variaveis.TrataErro.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the check digit for a nosso número from ControlaBoleto.CalculaDacNossoNumero, using
    ''' the Banco argument to choose the rule; BoletodoBanco is first set to a fixed literal.
    ''' </summary>
    Public Function GeraDigitoNossoNumero(ByVal NossoNumero As String, Banco As String) As String
        Dim Boleto As New Boleto_Net.ControlaBoleto
        Boleto.BoletodoBanco = "BRADESCO"
        GeraDigitoNossoNumero = Boleto.CalculaDacNossoNumero(Banco, NossoNumero)
    End Function

    ''' <summary>
    ''' Win32 INI-file APIs from Kernel32; the Auto modifier lets the runtime pick the ANSI or
    ''' Unicode entry point.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "Kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Auto Function WritePrivateProfileString Lib "Kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Reads one key from an INI file into a 500-character buffer, so longer values come back
    ''' truncated; a missing section, key or file yields default_value.
    ''' </summary>
    Private Function LeArquivoINI(ByVal file_name As String, ByVal section_name As String, ByVal key_name As String, ByVal default_value As String) As String
        Dim temp As New StringBuilder(500)
        GetPrivateProfileString(section_name, key_name, default_value, temp, 500, file_name)
        Return temp.ToString
    End Function


    ''' <summary>
    ''' Read-increment-write counter kept in table nossonumero: the first row's Numero plus one is
    ''' written back and returned. Stored "41" returns "42" and writes "42"; an empty table returns
    ''' "1" and inserts a row with that value.
    ''' </summary>
    Public Function BuscaNossoNumero() As String

        Dim RsNossoBoleto As IDataReader
        Dim NossoNumero As String
        Dim NumeroEncontrado As Boolean = False
        BeltaRex.Variaveis.StrSql = "Select * from nossonumero"
        RsNossoBoleto = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql)
        If RsNossoBoleto.Read = True Then
            NossoNumero = (RsNossoBoleto("Numero")).ToString
            NumeroEncontrado = True
        Else
            NossoNumero = "0"
            NumeroEncontrado = False
        End If
        ' The reader is closed before ExecutaSql runs, so the update does not share the connection
        ' with an open reader.
        RsNossoBoleto.Close()
        ' CLng throws when the stored Numero is not numeric, and in that case nothing is written
        ' back.
        NossoNumero = CStr(CLng(NossoNumero) + 1)

        If NumeroEncontrado Then
            ' The UPDATE has no WHERE clause, so every row receives the new number; the table acts
            ' as a single counter.
            BeltaRex.Variaveis.StrSql = "Update nossonumero set Numero='" & NossoNumero.Replace("'", "''") & "'"
        Else
            BeltaRex.Variaveis.StrSql = "insert into nossonumero (Numero) values('" & NossoNumero.Replace("'", "''") & "')"
        End If
        BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql)

        Return NossoNumero
    End Function


    ''' <summary>
    ''' Dispatches on substrings of Banco to the remessa routines and then, if enabled, reports
    ''' every slip in ListaBoletoImpresso. The checks are independent Ifs, so a string containing
    ''' several keys runs several routines, and a key that matches none of the three patterns skips
    ''' straight to the reporting step.
    ''' </summary>
    Public Sub GeraBoletoNovo(Banco As String)
        Try

            If Banco Like "*ITAU*" Then
                Gera_Remessa_Boleto_Itau()
            End If
            If Banco Like "*SICOOB*" Then
                Gera_Remessa_Boleto_Sicoob()
            End If

            If Banco Like "*CEF*" Then
                Gera_Remessa_Boleto_CEF()
            End If

            ' The configuration must be reloaded before ConfigSoma.PesquisaQualatorl and
            ' ConfigSoma.Boleto are read.
            Call UtilNFe.LeConfiguracaoSomaNFE()

            If BeltaRex.Variaveis.ConfigSoma.PesquisaQualatorl Then
                ' ListaBoletoImpresso is filled only by the two remessa routines, so after the CEF
                ' route, or on an instance where neither has run, there is nothing to report.
                If ListaBoletoImpresso IsNot Nothing Then
                    For i = 0 To ListaBoletoImpresso.Count - 1
                        Dim Boleto As New WsNFe.BoletoEmitidoNfe
                        Boleto.Agencia = ListaBoletoImpresso(i).Lista_Emitente.Agencia
                        Boleto.Banco = BeltaRex.Variaveis.ConfigSoma.Boleto.ToUpper
                        Boleto.Carteira = ListaBoletoImpresso(i).Lista_Emitente.Carteira
                        Boleto.CodigoVenda = _NotaFiscal.NumeroPedido
                        Boleto.Conta = ListaBoletoImpresso(i).Lista_Emitente.Conta
                        ' Document number is the invoice number, a slash and the two-digit
                        ' sequence: invoice 1234 at i = 0 gives "1234/01". Right keeps two digits,
                        ' so sequence 100 would give "00".
                        Boleto.Documento = _NotaFiscal.NumeroNota & "/" & Right("00" & CStr(i + 1), 2)
                        Boleto.NFe = _NotaFiscal.NumeroNota
                        Boleto.NossoNumero = ListaBoletoImpresso(i).NossoNumero
                        Boleto.TipoMonetario = "BOLETO"
                        Boleto.Valor = CDec(ListaBoletoImpresso(i).ValorDocumento)
                        Boleto.Vencimento = ListaBoletoImpresso(i).Vencimento
                        Boleto.Sequencia = i + 1
                        Boleto.CnpjCliente = ListaBoletoImpresso(i).Lista_Pagador.CPF_CNPJ_Pagador
                        ' A new DAO and ControleBloqueioNFe are built per slip on
                        ' ClAcesso.ConexaoBase, so the global connection must be open at this
                        ' point.
                        Dim _DadosDaoNotaFiscal As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)

                        Dim ControleBloqueioNFe As New ControleBloqueioNFe(_DadosDaoNotaFiscal)
                        '== GRAVA BOLETO NO QUALATOR =================================================================================
                        ControleBloqueioNFe.GravaBoletoConvet(BeltaRex.Variaveis.ConfigSoma.EmpresaID, Boleto)
                        '============================================================================================================
                    Next
                End If
            End If

        Catch ex As Exception
            ' Errors end in a message box and are not rethrown, so GerarBoleto continues as if the
            ' hand-off succeeded.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds up to four instruction lines into DadosCedenteNFE from late-payment rates and the
    ''' five instrucaoN columns of the first row of the first table in RsCedente, which must have at
    ''' least one row. LcInstrucao5 is never filled, so Instrucao5 is always set to an empty string.
    ''' Example: LcValor 1000 with LCValorMora 2 and LcImprimeMora True gives 1000 × 2 / 100 = 20,
    ''' printed as a currency amount per month.
    ''' </summary>
    Public Sub AcertaInstrucoes(ByVal LcValor As Decimal, ByVal RsCedente As DataSet, ByRef DadosCedenteNFE As CedenteNFe, ByVal LcImprimeMora As Boolean,
                                ByVal LcImprimeJuros As Boolean, ByVal LCValorMora As Decimal, ByVal LcValorJuros As Decimal)
        'LCValor = Valor do Documento
        Dim LcValorJurosDoc As Decimal
        Dim LcInstrucao1 As String = ""
        Dim LcInstrucao2 As String = ""
        Dim LcInstrucao3 As String = ""
        Dim LCInstrucao4 As String = ""
        Dim LcInstrucao5 As String = ""

        If LCValorMora > 0 Then
            If LcImprimeMora Then
                ' The product is rounded to two places through FormatNumber, whose text result
                ' converts back to Decimal under the current culture.
                LcValorJurosDoc = FormatNumber((LcValor * (LCValorMora / 100)), 2)
                LcInstrucao1 = "             JUROS DE " & FormatCurrency(LcValorJurosDoc.ToString, 2) & " AO MES"
            Else
                ' With the print flag off, the rate itself is shown as a percentage instead of a
                ' computed amount.
                LcInstrucao1 = "             JUROS DE " & FormatNumber(LCValorMora, 2) & " % AO MES"
            End If
        End If
        ' The daily charge is appended to the same line as the monthly interest, so Instrucao1 can
        ' carry both.
        If LcValorJuros > 0 Then
            If LcImprimeJuros Then
                LcValorJurosDoc = FormatNumber((LcValor * (LcValorJuros / 100)), 2)
                LcInstrucao1 = LcInstrucao1 & "  Valor por dia de Atraso " & FormatCurrency(LcValorJurosDoc.ToString, 2)
            Else
                ' A separator space is added only when interest text already exists, avoiding
                ' leading padding when the daily charge stands alone.
                If LcInstrucao1.Trim.Length > 0 Then
                    LcInstrucao1 += " "
                End If
                LcInstrucao1 = LcInstrucao1 & "  " & FormatNumber(LcValorJuros, 2) & " % por dia de Atraso "
            End If
        End If
        ' Configured texts fill the earliest free slot from Instrucao2 onward: instrucao1 always
        ' goes to slot 2, and each later column takes slot 2, then 3, then 4. Example: only
        ' instrucao2 and instrucao4 set puts instrucao2 in slot 2 and instrucao4 in slot 3.
        If RsCedente.Tables(0).Rows(0).Item("instrucao1").ToString.Length > 0 Then
            ' instrucao1 gets a one-space-wider indent than the other columns.
            LcInstrucao2 = "             " & RsCedente.Tables(0).Rows(0).Item("instrucao1")
        End If
        If RsCedente.Tables(0).Rows(0).Item("instrucao2").ToString.Length > 0 Then
            If LcInstrucao2.Length > 0 Then
                LcInstrucao3 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao2").ToString
            Else
                LcInstrucao2 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao2").ToString
            End If
        End If
        If RsCedente.Tables(0).Rows(0).Item("instrucao3").ToString.Length > 0 Then
            If LcInstrucao2.Length > 0 Then
                If LcInstrucao3.Length > 0 Then
                    LCInstrucao4 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao3").ToString
                Else
                    LcInstrucao3 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao3").ToString
                End If
            Else
                LcInstrucao2 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao3").ToString
            End If
        End If
        If RsCedente.Tables(0).Rows(0).Item("instrucao4").ToString.Length > 0 Then
            If LcInstrucao2.Length > 0 Then
                If LcInstrucao3.Length > 0 Then
                    If LCInstrucao4.Length > 0 Then
                        ' Once slot 4 is taken, further texts are joined onto it with a space
                        ' instead of overwriting it.
                        LCInstrucao4 = LCInstrucao4 & " " & RsCedente.Tables(0).Rows(0).Item("instrucao4").ToString
                    Else
                        LCInstrucao4 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao4").ToString
                    End If
                Else
                    LcInstrucao3 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao4").ToString
                End If
            Else
                LcInstrucao2 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao4").ToString
            End If
        End If
        If RsCedente.Tables(0).Rows(0).Item("instrucao5").ToString.Length > 0 Then
            If LcInstrucao2.Length > 0 Then
                If LcInstrucao3.Length > 0 Then
                    If LCInstrucao4.Length > 0 Then
                        LCInstrucao4 = LCInstrucao4 & " " & RsCedente.Tables(0).Rows(0).Item("instrucao5").ToString
                    Else
                        LCInstrucao4 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao5").ToString
                    End If
                Else
                    LcInstrucao3 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao5").ToString
                End If
            Else
                LcInstrucao2 = "            " & RsCedente.Tables(0).Rows(0).Item("instrucao5").ToString
            End If
        End If

        ' DadosCedenteNFE is an object reference, so these assignments are visible to the caller
        ' whatever the ByRef modifier.
        DadosCedenteNFE.Instrucao1 = LcInstrucao1
        DadosCedenteNFE.Instrucao2 = LcInstrucao2
        DadosCedenteNFE.Instrucao3 = LcInstrucao3
        DadosCedenteNFE.Instrucao4 = LCInstrucao4
        DadosCedenteNFE.Instrucao5 = LcInstrucao5
    End Sub
    ''' <summary>
    ''' Marks the receivable whose document matches as a CEF slip, inside its own transaction.
    ''' Variaveis.GetConexao returns a pair whose Item2 supplies Commit and Rollback; only the first
    ''' match is marked, and no match still commits with nothing changed. Failures roll back and
    ''' rethrow to the caller.
    ''' </summary>
    Public Sub MarcaBoletoCaixa(Documento As String)
        Dim LCConexao = Variaveis.GetConexao()

        Try
            Using DAOContasReceber = New DAOContasReceberDapper(LCConexao.Item1, LCConexao.Item2)
                Dim ListaContasReceber As List(Of ContasReceber)
                ' Only the document filter is filled; the numeric first argument and the remaining
                ' text filters are passed as 0 and empty strings.
                ListaContasReceber = DAOContasReceber.ListaReceita(0, Documento, "", "", "", "", "", "")
                If ListaContasReceber IsNot Nothing Then
                    If ListaContasReceber.Count > 0 Then
                        Dim Codigo As Integer = ListaContasReceber(0).Codigo

                        DAOContasReceber.MarcaBoletoCaixa(Codigo)

                    End If
                End If
            End Using

            ' Commit runs after the Using block has disposed the DAO, on the transaction held in
            ' the tuple.
            LCConexao.Item2.Commit()

        Catch ex As Exception
            LCConexao.Item2.Rollback()
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Appends the check digit to the nosso número and saves it, with barcode and digitable line,
    ''' against the document and the client of NotaFiscal. GeraLayoutBoletoCaixa passes an empty
    ''' digit, so its padded number is stored as given.
    ''' </summary>
    Public Function GravaNossoNumero(ByVal LcNossonumero As String, ByVal DigitoNossoNumero As String, ByVal LcVencimento As String, ByVal Documento As String, _Codigo_Barra As String, _Linha_Digitavel As String) As Boolean
        Dim DaoReceber As New DAOContasReceber
        Nome_Completo_Arquivo_Boleto = Nome_Completo_Arquivo_Boleto
        LcNossonumero = LcNossonumero & DigitoNossoNumero
        DaoReceber.SalvaNossoNumero(LcNossonumero, LcVencimento, Documento, _NotaFiscal.Cliente, _Codigo_Barra, _Linha_Digitavel)
    End Function

    ''' <summary>
    ''' Main entry. It either delegates to GerarBoleto_Por_Doc or GeraBoletoNovo, or builds one
    ''' ControlaBoleto per installment of NotaFiscal: account data, instruction texts, value and due
    ''' date, then generation, saving the nosso número, barcode and digitable line, and optional
    ''' reporting. With SoComDataMaior210225 set, installments due before the cutoff in the date
    ''' test below are skipped. The Finally block disposes and clears the global ClAcesso, so later
    ''' code must reopen the base.
    ''' </summary>
    Public Sub GerarBoleto(LcCaminho As String, Optional SoComDataMaior210225 As Boolean = False)
        ' The PDFs of the new layouts (GeraLayoutBoletoCaixa) go to the same folder.
        mvarCaminho_Arquivo_PDF = LcCaminho
        Try
            ' The early Exit Sub still runs this method's Finally, which finds ClAcesso already
            ' cleared by the callee's own Finally.
            If Not _Receita Is Nothing Then
                If Not _Receita.NossoNumero Is Nothing Then
                    GerarBoleto_Por_Doc(LcCaminho, SoComDataMaior210225)
                    Exit Sub
                End If
            End If
            Dim DaoReceber As New DAOContasReceber

            Dim Cliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Dim Vencimento As String
            Dim InstrucaoBoleto As String
            Dim imprimeMora As Boolean
            Dim ImprimeJuros As Boolean
            Dim mora As Decimal
            Dim multa As Decimal
            Dim NumeroParcela As Integer
            Dim TextoInstrucao1 As String = ""
            Dim TextoInstrucao2 As String = ""
            Dim TextoInstrucao3 As String = ""
            Dim TextoInstrucao4 As String = ""
            Dim ContaAgencia As String
            Dim ContaCodigo As String
            Dim Carteira As String

            Dim ContaDigitoGer As String = ""
            Dim ContaDigitoConv As String = ""

            Dim ListaCliente As New List(Of BeltaRex.Percistencia.Cliente)
            Dim CNPJCPF As String = ""
            Dim EndCliente As String = ""
            Dim BairroCliente As String = ""
            Dim MunicipioCliente As String = ""
            Dim UfCliente As String = ""
            Dim CepCliente As String = ""
            Dim Especie_Docto As String = ""
            Dim ListaConta As New List(Of Object)

            Dim Banco As String = ""
            Dim ValorJuros As Decimal = 0

            Dim Nossonumero As String

            ' Reloads the configuration so the slip type, reporting flag and company ID below
            ' reflect the current settings.
            Call UtilNFe.LeConfiguracaoSomaNFE()
            Banco = BeltaRex.Variaveis.ConfigSoma.Boleto.ToUpper

            ' The configured value is compared with upper-cased literal option names, so it must
            ' match one exactly, spacing included (the third literal has two spaces). Only two
            ' cases continue to the inline layout: the first option with system SELVINIX and the
            ' second with AUTOPECAS, where Especie_Docto carries a layout name to ControlaBoleto.
            ' Every other listed option delegates to GeraBoletoNovo and returns, and an unlisted
            ' option returns without producing anything.
            If Banco = "Itau - A4".ToUpper Then
                If UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then
                    Especie_Docto = "Itau"
                Else
                    GeraBoletoNovo("ITAU")
                    Exit Sub
                End If
            Else
                If Banco = "Bradesco - A4".ToUpper Then
                    If UtilNFe.Gl_SistemaImplementado.ToUpper = "AUTOPECAS" Then
                        Especie_Docto = "Bradesco"
                    Else
                        GeraBoletoNovo("BRADESCO")
                        Exit Sub
                    End If
                Else
                    If Banco = "CEF  - A4".ToUpper Then
                        GeraBoletoNovo("CEF")
                        Exit Sub
                    Else
                        If Banco = "B.Brasil - A4".ToUpper Then
                            GeraBoletoNovo("BB")
                            Exit Sub
                        Else
                            If Banco = "Sicoob - A4".ToUpper Then
                                GeraBoletoNovo("SICOOB")
                            End If
                            Exit Sub

                        End If
                    End If
                End If
            End If

            ' An unknown client throws, and the Catch below logs it and shows it, so no
            ' installment is produced.
            ListaCliente = Cliente.PesquisaCliente_Codigo(NotaFiscal.Cliente)
            If ListaCliente.Count = 0 Then
                Throw New Exception("Cliente não encontrado no cadastro")
            End If

            ' CInt rounds the installment count. Only installments 1 to 10 have a case below;
            ' higher numbers match no branch, so the slip keeps ControlaBoleto's default due date
            ' and value and VlParcela stays 0.
            For NumeroParcela = 1 To CInt(_NotaFiscal.QuantidadeParcela)


                Dim objBoleto As New Boleto_Net.ControlaBoleto
                ' Installment 3 of invoice 1234 becomes "1234/03"; the same text is used to find
                ' the receivable and to save the nosso número.
                Dim NumeroBoleto As String = _NotaFiscal.NumeroNota & "/" & Right("00" & CStr(NumeroParcela), 2)
                objBoleto.BoletodoBanco = Especie_Docto
                objBoleto.NumeroDocumento = NumeroBoleto
                Dim TextoLinha1 As String = ""
                Dim ValorParcela As Decimal = 0
                Dim DataEmissao As String = ""
                Dim VlParcela As Decimal = 0

                Dim VlDespesaBanco As Decimal = 0

                ValorParcela = 0
                Dim RsBoleto As List(Of ContasReceber)
                Nossonumero = ""
                ' A receivable already saved under this document supplies its earlier nosso
                ' número, so regenerating a slip reuses it; otherwise an empty string is handed to
                ' ControlaBoleto.
                RsBoleto = DaoReceber.ListaReceita(0, NumeroBoleto)
                If RsBoleto.Count > 0 Then
                    Nossonumero = RsBoleto(0).NossoNumero
                End If

                Select Case NumeroParcela
                    Case 1
                        objBoleto.Vencimento = _NotaFiscal.Vencimento1
                        ' The "Standard" format rounds to two decimals with group separators
                        ' before CDec parses it back under the current culture, so 1234.567
                        ' becomes 1234.57.
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria1, "Standard"))

                        VlParcela = _NotaFiscal.ValorPromissoria1

                        Vencimento = _NotaFiscal.Vencimento1
                    Case 2
                        objBoleto.Vencimento = _NotaFiscal.Vencimento2
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria2, "Standard"))
                        Vencimento = _NotaFiscal.Vencimento2
                        VlParcela = _NotaFiscal.ValorPromissoria2
                    Case 3
                        objBoleto.Vencimento = _NotaFiscal.Vencimento3
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria3, "Standard"))
                        Vencimento = _NotaFiscal.Vencimento3
                        VlParcela = _NotaFiscal.ValorPromissoria3
                    Case 4
                        objBoleto.Vencimento = _NotaFiscal.Vencimento4
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria4, "Standard"))
                        VlParcela = _NotaFiscal.ValorPromissoria4
                        Vencimento = _NotaFiscal.Vencimento4
                    Case 5
                        objBoleto.Vencimento = _NotaFiscal.Vencimento5
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria5, "Standard"))
                        Vencimento = _NotaFiscal.Vencimento5
                        VlParcela = _NotaFiscal.ValorPromissoria5
                    Case 6
                        objBoleto.Vencimento = _NotaFiscal.Vencimento6
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria6, "Standard"))
                        Vencimento = _NotaFiscal.Vencimento6
                        VlParcela = _NotaFiscal.ValorPromissoria6

                    Case 7
                        objBoleto.Vencimento = _NotaFiscal.Vencimento7
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria7, "Standard"))
                        Vencimento = _NotaFiscal.Vencimento7
                        VlParcela = _NotaFiscal.ValorPromissoria7

                    Case 8
                        objBoleto.Vencimento = _NotaFiscal.Vencimento8
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria8, "Standard"))
                        Vencimento = _NotaFiscal.Vencimento8
                        VlParcela = _NotaFiscal.ValorPromissoria8

                    Case 9
                        objBoleto.Vencimento = _NotaFiscal.Vencimento9
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria9, "Standard"))
                        Vencimento = _NotaFiscal.Vencimento9
                        VlParcela = _NotaFiscal.ValorPromissoria9

                    Case 10
                        objBoleto.Vencimento = _NotaFiscal.Vencimento10
                        objBoleto.Valor = CDec(Format(_NotaFiscal.ValorPromissoria10, "Standard"))
                        Vencimento = _NotaFiscal.Vencimento10
                        VlParcela = _NotaFiscal.ValorPromissoria10

                End Select

                ' AUTOPECAS takes the account from ConfiguracaoCobranca.ini beside the executable,
                ' labels the cedente with the emitter's name and CNPJ, and writes fixed
                ' instruction texts. With no emitter row, the account fields stay unset and the
                ' slip is built without them.
                If UtilNFe.Gl_SistemaImplementado.ToUpper = "AUTOPECAS" Then

                    Threading.Thread.Sleep(500)
                    Dim Daoemitente As New DAOEmitente
                    Dim ListaEmitente As List(Of Emitente) = Daoemitente.RecuperaDadosEmitente()
                    If ListaEmitente.Count > 0 Then
                        Dim caminhoArquivo As String = Application.StartupPath
                        ' Adds a trailing backslash only when the startup path lacks one, so the
                        ' file name joins cleanly.
                        If "\" <> Right(caminhoArquivo, 1) Then caminhoArquivo += "\"
                        caminhoArquivo += "ConfiguracaoCobranca.ini"
                        ContaAgencia = LeArquivoINI(caminhoArquivo, "Cobranca", "Agencia", "")
                        ContaCodigo = ListaEmitente(0).Nome & " CNPJ: " & ListaEmitente(0).CNPJ
                        ContaDigitoGer = LeArquivoINI(caminhoArquivo, "Cobranca", "Conta", "")
                        ContaDigitoConv = LeArquivoINI(caminhoArquivo, "Cobranca", "DigitoConta", "")
                        Carteira = LeArquivoINI(caminhoArquivo, "Cobranca", "Carteira", "")
                    End If
                    If IsNumeric(VlParcela) Then
                        ' The daily late charge is 4/1000 of the installment: 500.00 gives 2.00
                        ' per day.
                        ValorJuros = VlParcela * 4 / 1000
                    Else
                        ValorJuros = 0
                    End If

                    TextoInstrucao1 = "Valor por dia de Atraso R$ "
                    TextoInstrucao1 = TextoInstrucao1 & BeltaRex.Variaveis.acertaNumero(ValorJuros, 2)

                    TextoInstrucao2 = "NF N " & _NotaFiscal.NumeroNota
                    TextoInstrucao3 = "             Apos 3(tres) dias protesto"

                    ' For customers not exempt from the slip fee, 2 is added to the slip value and
                    ' stated in Instrucao4; VlParcela keeps the bare installment value.
                    If ListaCliente(0).NaoCobrarBoleto = False Then
                        TextoInstrucao4 = "Despesa com boleto bancario R$2,00 "
                        objBoleto.Valor += CDec(2)
                    Else
                        TextoInstrucao4 = ""
                    End If

                Else
                    ' Other systems read the account from the first row of table contasacado;
                    ' InciciaAcessoBase reopens the global base because an earlier run's Finally
                    ' may have disposed it.
                    Dim Sql As String = "Select * from contasacado"
                    InciciaAcessoBase()
                    Dim RsConsulta1 As DataSet = BeltaRex.Variaveis.ClAcesso.ObtemDataset(Sql)

                    ' Exit Sub leaves the whole installment loop, so later installments are not
                    ' produced either; the Finally still disposes the connection.
                    If RsConsulta1.Tables(0).Rows.Count = 0 Then
                        MsgBox("A conta do cedente não foi cadastrada.", MsgBoxStyle.Information, "Aviso")
                        Exit Sub
                    End If

                    Dim imprimeMoraBoolean As Boolean = False
                    Dim ImprimeJurosBoolean As Boolean = False
                    Dim multaDec As Decimal = 0
                    Dim moraDec As Decimal = 0

                    ContaAgencia = RsConsulta1.Tables(0).Rows(0).Item("Agencia")
                    ContaCodigo = RsConsulta1.Tables(0).Rows(0).Item("NomeSacado")
                    ContaDigitoGer = RsConsulta1.Tables(0).Rows(0).Item("Conta")
                    ContaDigitoConv = RsConsulta1.Tables(0).Rows(0).Item("DigitoConta")
                    Carteira = RsConsulta1.Tables(0).Rows(0).Item("Carteira")

                    ' The print flags and rates are read only when the column is numeric; any
                    ' other content leaves the False or zero defaults, and CBool maps any non-zero
                    ' number to True.
                    If IsNumeric(RsConsulta1.Tables(0).Rows(0).Item("ImprimeMora")) = True Then
                        imprimeMoraBoolean = CBool(RsConsulta1.Tables(0).Rows(0).Item("ImprimeMora"))
                    End If
                    If IsNumeric(RsConsulta1.Tables(0).Rows(0).Item("ImprimeJuros")) = True Then
                        ImprimeJurosBoolean = CBool(RsConsulta1.Tables(0).Rows(0).Item("ImprimeJuros"))
                    End If
                    If IsNumeric(RsConsulta1.Tables(0).Rows(0).Item("Mora")) = True Then
                        moraDec = CDec(RsConsulta1.Tables(0).Rows(0).Item("Mora"))
                    End If
                    If IsNumeric(RsConsulta1.Tables(0).Rows(0).Item("multa")) = True Then
                        multaDec = CDec(RsConsulta1.Tables(0).Rows(0).Item("multa"))
                    End If

                    TextoInstrucao1 = ""
                    TextoInstrucao2 = ""
                    TextoInstrucao3 = ""
                    ' Same interest and daily-charge rules as AcertaInstrucoes, applied to this
                    ' installment: VlParcela 300 with a rate of 1.5 gives 4.50 per month.
                    If moraDec > 0 Then
                        If imprimeMoraBoolean = True Then
                            Dim ValorMora As Decimal = CDec(FormatNumber(VlParcela * (moraDec / 100), 2))
                            TextoInstrucao1 = "             JUROS DE " & FormatCurrency(ValorMora.ToString, 2) & " AO MES"
                        Else
                            TextoInstrucao1 = "             JUROS DE " & FormatNumber(moraDec, 2) & " % AO MES"
                        End If
                    End If
                    If multaDec > 0 Then
                        If ImprimeJurosBoolean = True Then
                            Dim ValorMulta As Decimal = CDec(FormatNumber(VlParcela * (multaDec / 100), 2))
                            TextoInstrucao1 &= "  Valor por dia de Atraso " & FormatCurrency(ValorMulta.ToString, 2)
                        Else
                            If TextoInstrucao1.Trim.Length > 0 Then
                                TextoInstrucao1 &= " "
                            End If
                            TextoInstrucao1 &= "  " & FormatNumber(multaDec, 2) & " % por dia de Atraso "
                        End If
                    End If

                    ' These three natures end the whole method before any slip is built, and the
                    ' test runs only for non-AUTOPECAS systems, after the account query.
                    If _NotaFiscal.Natureza.ToUpper = "TRANSFERENCIA" Then Exit Sub
                    If _NotaFiscal.Natureza.ToUpper = "EMPENHO" Then Exit Sub
                    If _NotaFiscal.Natureza.ToUpper = "ORG PUBL. EST." Then Exit Sub

                    ' Slot rules here differ from AcertaInstrucoes: overflow is joined onto
                    ' TextoInstrucao3 with a space and TextoInstrucao4 stays empty. The doubled
                    ' length test in the next two blocks always takes its first branch.
                    If RsConsulta1.Tables(0).Rows(0).Item("instrucao1").ToString.Length > 0 Then
                        TextoInstrucao2 = "             " & RsConsulta1.Tables(0).Rows(0).Item("instrucao1")
                    End If
                    If RsConsulta1.Tables(0).Rows(0).Item("instrucao2").ToString.Length > 0 Then
                        If TextoInstrucao2.Length > 0 Then
                            TextoInstrucao3 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao2").ToString
                        Else
                            TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao2").ToString
                        End If
                    End If
                    If RsConsulta1.Tables(0).Rows(0).Item("instrucao3").ToString.Length > 0 Then
                        If TextoInstrucao2.Length > 0 Then
                            If TextoInstrucao3.Length > 0 Then
                                TextoInstrucao3 = TextoInstrucao3 & " " & RsConsulta1.Tables(0).Rows(0).Item("instrucao3").ToString
                            Else
                                TextoInstrucao3 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao3").ToString
                            End If
                        Else
                            TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao3").ToString
                        End If
                    End If
                    If RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString.Length > 0 Then
                        If TextoInstrucao2.Length > 0 Then
                            If TextoInstrucao2.Length > 0 Then
                                If TextoInstrucao3.Length > 0 Then
                                    ' The [VENCIMENTO] placeholder is replaced with the due date
                                    ' only when instrucao4 is appended to an occupied slot 3; in
                                    ' every other placement the text keeps the placeholder as
                                    ' written.
                                    TextoInstrucao3 = TextoInstrucao3 & " " & RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString.Replace("[VENCIMENTO]", Vencimento)
                                Else
                                    TextoInstrucao3 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString
                                End If
                            Else
                                TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString
                            End If
                        Else
                            TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString
                        End If


                    End If
                    If RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString.Length > 0 Then
                        If TextoInstrucao2.Length > 0 Then
                            If TextoInstrucao2.Length > 0 Then
                                If TextoInstrucao3.Length > 0 Then
                                    TextoInstrucao3 = TextoInstrucao3 & " " & RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString
                                Else
                                    TextoInstrucao3 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString
                                End If
                            Else
                                TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString
                            End If
                        Else
                            TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString
                        End If
                    End If

                End If

                Dim lcGeraBoleto As Boolean

                lcGeraBoleto = True

                ' When the flag is set, installments due before the cutoff get no slip, no saved
                ' nosso número and no report.
                If SoComDataMaior210225 AndAlso objBoleto.Vencimento < New DateTime(2025, 2, 22) Then
                    lcGeraBoleto = False
                End If

                If lcGeraBoleto Then
                    Dim DocumentoSacado As String = ""

                    ' The CNPJ is used when anything remains after removing spaces and the
                    ' separators \ / . - ,; a CNPJ made only of punctuation falls back to the CPF.
                    If ListaCliente(0).CNPJ.Replace(" ", "").Replace("\", "").Replace("/", "").Replace(".", "").Replace("-", "").Replace(",", "").Length > 0 Then
                        DocumentoSacado = ListaCliente(0).CNPJ
                    Else
                        DocumentoSacado = ListaCliente(0).CPF
                    End If

                    objBoleto.Agencia = ContaAgencia
                    objBoleto.Cedente = ContaCodigo
                    objBoleto.Conta = ContaDigitoGer
                    objBoleto.ContaDigito = ContaDigitoConv
                    objBoleto.Carteira = Carteira
                    objBoleto.BairroSacado = ListaCliente(0).Bairro
                    objBoleto.CepSacado = ListaCliente(0).CEP
                    objBoleto.CidadeSacado = If(ListaCliente(0).Cidade Is Nothing, "", ListaCliente(0).Cidade)
                    objBoleto.CnpjSacado = "CNPJ/CPF:" & DocumentoSacado
                    ' DataEmissao is always empty in this loop, so the document date stays today's
                    ' date in dd/MM/yy form.
                    objBoleto.DataDocumento = Format(Date.Now, "dd/MM/yy")
                    objBoleto.EnderecoSacado = ListaCliente(0).Endereco & "," & ListaCliente(0).Numero
                    objBoleto.EspecieDoc = "DP"
                    objBoleto.EstadoSacado = ListaCliente(0).Estado
                    objBoleto.IncricaoSacado = ListaCliente(0).InscricaoEstaduas
                    objBoleto.Instrucao1 = TextoInstrucao1
                    objBoleto.Instrucao2 = TextoInstrucao2
                    objBoleto.Instrucao3 = TextoInstrucao3
                    objBoleto.Instrucao4 = TextoInstrucao4
                    objBoleto.NomeSacado = ListaCliente(0).Nome
                    objBoleto.RgSacado = ""
                    objBoleto.Especie = "R$"
                    objBoleto.Aceite = "N"

                    If IsDate(DataEmissao) Then
                        objBoleto.DataDocumento = CDate(DataEmissao)
                    End If
                    objBoleto.NomeProjeto = UtilNFe.Gl_NomeProjeto
                    objBoleto.NossoNumero = Nossonumero
                    objBoleto.Escolher_Impressora = Selecionar_Impressora

                    objBoleto.So_Exportar = So_Exportar
                    objBoleto.Caminho_ArquivoPDF = LcCaminho
                    objBoleto.CódigoCliente = _NotaFiscal.Cliente
                    ' After GeraBoleto the object exposes the final nosso número, check digit,
                    ' barcode, digitable line and file name, read below.
                    objBoleto.GeraBoleto(0)

                    Dim _Nosso_Numero As String = objBoleto.NossoNumero
                    Nome_Completo_Arquivo_Boleto = objBoleto.Nome_Completo_Arquivo_Boleto
                    ' The stored number is the nosso número followed by its digit: "12345" and
                    ' digit "6" give "123456".
                    _Nosso_Numero &= objBoleto.DigitoNossoNumero
                    Dim _Codigo_Barra = objBoleto.CodigoBarra
                    Dim _Linha_Digitavel = objBoleto.linhaDigitavel
                    ' Saved under the same "nota/NN" document that the lookup above uses, so
                    ' regenerating an installment finds this value again.
                    DaoReceber.SalvaNossoNumero(_Nosso_Numero, Vencimento, _NotaFiscal.NumeroNota & "/" & Right("00" & CStr(NumeroParcela), 2), _NotaFiscal.Cliente, _Codigo_Barra, _Linha_Digitavel)

                    ' Reporting through GravaBoletoConvet runs only when
                    ' ConfigSoma.PesquisaQualatorl is set. It sends the installment value without
                    ' any slip fee.
                    If BeltaRex.Variaveis.ConfigSoma.PesquisaQualatorl Then
                        Dim Boleto As New WsNFe.BoletoEmitidoNfe
                        Boleto.Agencia = ContaAgencia
                        Boleto.Banco = BeltaRex.Variaveis.ConfigSoma.Boleto.ToUpper
                        Boleto.Carteira = Carteira
                        Boleto.CodigoVenda = _NotaFiscal.NumeroPedido
                        Boleto.Conta = ContaDigitoGer
                        ' Unlike GeraBoletoNovo, this report sets neither Sequencia nor
                        ' CnpjCliente.
                        Boleto.Documento = _NotaFiscal.NumeroNota & "/" & Right("00" & CStr(NumeroParcela), 2)
                        Boleto.NFe = _NotaFiscal.NumeroNota
                        Boleto.NossoNumero = _Nosso_Numero
                        Boleto.TipoMonetario = "BOLETO"
                        Boleto.Valor = VlParcela
                        Boleto.Vencimento = Vencimento

                        Dim _DadosDaoNotaFiscal As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
                        Dim ControleBloqueioNFe As New ControleBloqueioNFe(_DadosDaoNotaFiscal)


                        '== GRAVA BOLETO NO QUALATOR =================================================================================
                        ControleBloqueioNFe.GravaBoletoConvet(BeltaRex.Variaveis.ConfigSoma.EmpresaID, Boleto)
                        '============================================================================================================
                    End If
                End If
            Next
        Catch ex As Exception
            ' Errors are logged with the invoice number and shown but not rethrown; installments
            ' finished before the failure keep their saved nosso número.
            Variaveis.GeraLog("Classe BoletoBancario - GerarBoleto" & ex.ToString, _NotaFiscal.NumeroNota)
            MsgBox("Erro Ocorrido: Classe BoletoBancario - GerarBoleto" & ex.ToString)
        Finally
            Try
                ' The shared connection is disposed and cleared whatever happened, and any error
                ' during disposal is ignored so the method still ends normally.
                If Not BeltaRex.Variaveis.ClAcesso Is Nothing Then
                    BeltaRex.Variaveis.ClAcesso.Dispose()
                End If
                BeltaRex.Variaveis.ClAcesso = Nothing
            Catch ex As Exception

            End Try

        End Try


    End Sub

    ''' <summary>
    ''' Builds a single slip for Receita using the same bank dispatch and instruction rules as
    ''' GerarBoleto, but with the receivable's document number, value, due date, launch date and
    ''' stored nosso número. The delegated routines reached through GeraBoletoNovo work from
    ''' NotaFiscal installments, not from Receita. As in GerarBoleto, the Finally disposes and
    ''' clears the global connection.
    ''' </summary>
    Public Sub GerarBoleto_Por_Doc(LcCaminho As String, Optional SoComDataMaior210225 As Boolean = False)
        'GERA O BOLETO COM E NF NO NOSSONUMERO

        Dim RsConsulta1 As DataSet
        Dim Sql As String

        Dim InstrucaoBoleto As String

        Dim TextoInstrucao1 As String = ""
        Dim TextoInstrucao2 As String = ""
        Dim TextoInstrucao3 As String = ""
        Dim TextoInstrucao4 As String = ""
        Dim ContaAgencia As String
        Dim ContaCodigo As String
        Dim Carteira As String

        Dim ContaDigitoGer As String = ""
        Dim ContaDigitoConv As String = ""

        Dim ListaCliente As New List(Of BeltaRex.Percistencia.Cliente)
        Dim CNPJCPF As String = ""
        Dim EndCliente As String = ""
        Dim BairroCliente As String = ""
        Dim MunicipioCliente As String = ""
        Dim UfCliente As String = ""
        Dim CepCliente As String = ""
        Dim Especie_Docto As String = ""
        Dim ListaConta As New List(Of Object)

        Dim Banco As String = ""
        Dim ValorJuros As Decimal
        Try


            Dim DaoReceber As New DAOContasReceber

            Dim Cliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            CNPJCPF = ""
            EndCliente = ""
            BairroCliente = ""
            MunicipioCliente = ""
            UfCliente = ""
            CepCliente = ""
            Call UtilNFe.LeConfiguracaoSomaNFE()

            Banco = BeltaRex.Variaveis.ConfigSoma.Boleto.ToUpper

            ' Same option and system decision table as GerarBoleto; any change there has to be
            ' repeated here.
            If Banco = "Itau - A4".ToUpper Then
                If UtilNFe.Gl_SistemaImplementado.ToUpper = "SELVINIX" Then
                    Especie_Docto = "Itau"
                Else
                    GeraBoletoNovo("ITAU")
                    Exit Sub
                End If
            Else
                If Banco = "Bradesco - A4".ToUpper Then
                    If UtilNFe.Gl_SistemaImplementado.ToUpper = "AUTOPECAS" Then
                        Especie_Docto = "Bradesco"
                    Else
                        GeraBoletoNovo("BRADESCO")
                        Exit Sub
                    End If
                Else
                    If Banco = "CEF  - A4".ToUpper Then
                        GeraBoletoNovo("CEF")
                        Exit Sub
                    Else
                        If Banco = "B.Brasil - A4".ToUpper Then
                            GeraBoletoNovo("BB")
                            Exit Sub
                        Else
                            If Banco = "Sicoob - A4".ToUpper Then
                                GeraBoletoNovo("SICOOB")
                            End If
                            Exit Sub

                        End If
                    End If
                End If
            End If

            ' The client comes from Receita here, while NotaFiscal is still read by the AUTOPECAS
            ' text and by the error logging below.
            ListaCliente = Cliente.PesquisaCliente_Codigo(Receita.Cliente)
            If ListaCliente.Count = 0 Then
                Throw New Exception("Cliente não encontrado no cadastro")
            End If

            Dim objBoleto As New Boleto_Net.ControlaBoleto
            ' Receita.NF is used as-is for the document number, with no installment suffix added.
            Dim NumeroBoleto As String = Receita.NF
            objBoleto.BoletodoBanco = Especie_Docto
            objBoleto.NumeroDocumento = NumeroBoleto
            Dim TextoLinha1 As String = ""
            Dim ValorParcela As Decimal = 0
            Dim DataEmissao As String = ""
            Dim VlParcela As Decimal = 0
            Dim Vencimento As String = ""

            Dim VlDespesaBanco As Decimal = 0

            ValorParcela = 0

            ' Unlike GerarBoleto, a launch date that parses as a date replaces today's date as the
            ' document date further down.
            DataEmissao = Receita.DataLançamento

            Dim Nossonumero As String
            Nossonumero = Receita.NossoNumero

            objBoleto.Vencimento = Receita.Vencimento
            objBoleto.Valor = CDec(Format(Receita.Valor, "Standard"))

            VlParcela = Receita.Valor


            Vencimento = Receita.Vencimento

            If UtilNFe.Gl_SistemaImplementado.ToUpper = "AUTOPECAS" Then
                Threading.Thread.Sleep(500)
                Dim Daoemitente As New DAOEmitente
                Dim ListaEmitente As List(Of Emitente) = Daoemitente.RecuperaDadosEmitente()
                If ListaEmitente.Count > 0 Then
                    Dim caminhoArquivo As String = Application.StartupPath
                    If "\" <> Right(caminhoArquivo, 1) Then caminhoArquivo += "\"
                    caminhoArquivo += "ConfiguracaoCobranca.ini"
                    ContaAgencia = LeArquivoINI(caminhoArquivo, "Cobranca", "Agencia", "")
                    ContaCodigo = ListaEmitente(0).Nome & " CNPJ: " & ListaEmitente(0).CNPJ
                    ContaDigitoGer = LeArquivoINI(caminhoArquivo, "Cobranca", "Conta", "")
                    ContaDigitoConv = LeArquivoINI(caminhoArquivo, "Cobranca", "DigitoConta", "")
                    Carteira = LeArquivoINI(caminhoArquivo, "Cobranca", "Carteira", "")
                End If
                If IsNumeric(VlParcela) Then
                    ValorJuros = VlParcela * 4 / 1000
                Else
                    ValorJuros = 0
                End If

                TextoInstrucao1 = "Valor por dia de Atraso R$ "
                TextoInstrucao1 = TextoInstrucao1 & BeltaRex.Variaveis.acertaNumero(ValorJuros, 2)

                ' The invoice number in this text comes from NotaFiscal, not Receita, so
                ' NotaFiscal must be set for this system.
                TextoInstrucao2 = "NF N " & _NotaFiscal.NumeroNota
                TextoInstrucao3 = "             Apos 3(tres) dias protesto"

                If ListaCliente(0).NaoCobrarBoleto = False Then
                    TextoInstrucao4 = "Despesa com boleto bancario R$2,00 "
                    objBoleto.Valor += CDec(2)
                Else
                    TextoInstrucao4 = ""
                End If

            Else
                Sql = "Select * from contasacado"
                InciciaAcessoBase()
                RsConsulta1 = BeltaRex.Variaveis.ClAcesso.ObtemDataset(Sql)

                ' Exit Sub here still runs the Finally, which disposes the connection opened just
                ' above.
                If RsConsulta1.Tables(0).Rows.Count = 0 Then
                    MsgBox("A conta do cedente não foi cadastrada.", MsgBoxStyle.Information, "Aviso")
                    Exit Sub
                End If

                Dim imprimeMoraBoolean As Boolean = False
                Dim ImprimeJurosBoolean As Boolean = False
                Dim multaDec As Decimal = 0
                Dim moraDec As Decimal = 0

                ContaAgencia = RsConsulta1.Tables(0).Rows(0).Item("Agencia")
                ContaCodigo = RsConsulta1.Tables(0).Rows(0).Item("NomeSacado")
                ContaDigitoGer = RsConsulta1.Tables(0).Rows(0).Item("Conta")
                ContaDigitoConv = RsConsulta1.Tables(0).Rows(0).Item("DigitoConta")
                Carteira = RsConsulta1.Tables(0).Rows(0).Item("Carteira")

                If IsNumeric(RsConsulta1.Tables(0).Rows(0).Item("ImprimeMora")) = True Then
                    imprimeMoraBoolean = CBool(RsConsulta1.Tables(0).Rows(0).Item("ImprimeMora"))
                End If
                If IsNumeric(RsConsulta1.Tables(0).Rows(0).Item("ImprimeJuros")) = True Then
                    ImprimeJurosBoolean = CBool(RsConsulta1.Tables(0).Rows(0).Item("ImprimeJuros"))
                End If
                If IsNumeric(RsConsulta1.Tables(0).Rows(0).Item("Mora")) = True Then
                    moraDec = CDec(RsConsulta1.Tables(0).Rows(0).Item("Mora"))
                End If
                If IsNumeric(RsConsulta1.Tables(0).Rows(0).Item("multa")) = True Then
                    multaDec = CDec(RsConsulta1.Tables(0).Rows(0).Item("multa"))
                End If

                ' No nature checks run in this method, so every receivable reaching this point
                ' gets its slip.
                If moraDec > 0 Then
                    If imprimeMoraBoolean = True Then
                        Dim ValorMora As Decimal = CDec(FormatNumber(VlParcela * (moraDec / 100), 2))
                        TextoInstrucao1 = "             JUROS DE " & FormatCurrency(ValorMora.ToString, 2) & " AO MES"
                    Else
                        TextoInstrucao1 = "             JUROS DE " & FormatNumber(moraDec, 2) & " % AO MES"
                    End If
                End If
                If multaDec > 0 Then
                    If ImprimeJurosBoolean = True Then
                        Dim ValorMulta As Decimal = CDec(FormatNumber(VlParcela * (multaDec / 100), 2))
                        TextoInstrucao1 &= "  Valor por dia de Atraso " & FormatCurrency(ValorMulta.ToString, 2)
                    Else
                        If TextoInstrucao1.Trim.Length > 0 Then
                            TextoInstrucao1 &= " "
                        End If
                        TextoInstrucao1 &= "  " & FormatNumber(multaDec, 2) & " % por dia de Atraso "
                    End If
                End If

                If RsConsulta1.Tables(0).Rows(0).Item("instrucao1").ToString.Length > 0 Then
                    TextoInstrucao2 = "             " & RsConsulta1.Tables(0).Rows(0).Item("instrucao1")
                End If
                If RsConsulta1.Tables(0).Rows(0).Item("instrucao2").ToString.Length > 0 Then
                    If TextoInstrucao2.Length > 0 Then
                        TextoInstrucao3 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao2").ToString
                    Else
                        TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao2").ToString
                    End If
                End If
                If RsConsulta1.Tables(0).Rows(0).Item("instrucao3").ToString.Length > 0 Then
                    If TextoInstrucao2.Length > 0 Then
                        If TextoInstrucao3.Length > 0 Then
                            TextoInstrucao3 = TextoInstrucao3 & " " & RsConsulta1.Tables(0).Rows(0).Item("instrucao3").ToString
                        Else
                            TextoInstrucao3 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao3").ToString
                        End If
                    Else
                        TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao3").ToString
                    End If
                End If
                If RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString.Length > 0 Then
                    If TextoInstrucao2.Length > 0 Then
                        If TextoInstrucao2.Length > 0 Then
                            If TextoInstrucao3.Length > 0 Then
                                ' The placeholder is replaced with Receita's due date, and again
                                ' only in this appended case.
                                TextoInstrucao3 = TextoInstrucao3 & " " & RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString.Replace("[VENCIMENTO]", Vencimento)
                            Else
                                TextoInstrucao3 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString
                            End If
                        Else
                            TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString
                        End If
                    Else
                        TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao4").ToString
                    End If
                End If
                If RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString.Length > 0 Then
                    If TextoInstrucao2.Length > 0 Then
                        If TextoInstrucao2.Length > 0 Then
                            If TextoInstrucao3.Length > 0 Then
                                TextoInstrucao3 = TextoInstrucao3 & " " & RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString
                            Else
                                TextoInstrucao3 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString
                            End If
                        Else
                            TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString
                        End If
                    Else
                        TextoInstrucao2 = "            " & RsConsulta1.Tables(0).Rows(0).Item("instrucao5").ToString
                    End If
                End If

            End If


            Dim lcGeraBoleto As Boolean

            lcGeraBoleto = True

            ' Same due-date cutoff as GerarBoleto, so a flagged call can end without producing any
            ' slip.
            If SoComDataMaior210225 AndAlso objBoleto.Vencimento < New DateTime(2025, 2, 22) Then
                lcGeraBoleto = False
            End If

            If lcGeraBoleto Then
                Dim DocumentoSacado As String = ""

                If ListaCliente(0).CNPJ.Replace(" ", "").Replace("\", "").Replace("/", "").Replace(".", "").Replace("-", "").Replace(",", "").Length > 0 Then
                    DocumentoSacado = ListaCliente(0).CNPJ
                Else
                    DocumentoSacado = ListaCliente(0).CPF
                End If

                objBoleto.Agencia = ContaAgencia
                objBoleto.Cedente = ContaCodigo
                objBoleto.Conta = ContaDigitoGer
                objBoleto.ContaDigito = ContaDigitoConv
                objBoleto.Carteira = Carteira
                objBoleto.BairroSacado = ListaCliente(0).Bairro
                objBoleto.CepSacado = ListaCliente(0).CEP
                objBoleto.CidadeSacado = If(ListaCliente(0).Cidade Is Nothing, "", ListaCliente(0).Cidade)
                objBoleto.CnpjSacado = "CNPJ/CPF:" & DocumentoSacado
                objBoleto.DataDocumento = Format(Date.Now, "dd/MM/yy")
                objBoleto.EnderecoSacado = ListaCliente(0).Endereco & "," & ListaCliente(0).Numero
                objBoleto.EspecieDoc = "DP"
                objBoleto.EstadoSacado = ListaCliente(0).Estado
                objBoleto.IncricaoSacado = ListaCliente(0).InscricaoEstaduas
                objBoleto.Instrucao1 = TextoInstrucao1
                objBoleto.Instrucao2 = TextoInstrucao2
                objBoleto.Instrucao3 = TextoInstrucao3
                objBoleto.Instrucao4 = TextoInstrucao4
                objBoleto.NomeSacado = ListaCliente(0).Nome
                objBoleto.RgSacado = ""
                objBoleto.Especie = "R$"
                objBoleto.Aceite = "N"

                ' The launch date replaces the formatted today's date only when IsDate accepts it.
                If IsDate(DataEmissao) Then
                    objBoleto.DataDocumento = CDate(DataEmissao)
                End If
                objBoleto.NomeProjeto = UtilNFe.Gl_NomeProjeto
                objBoleto.NossoNumero = Nossonumero
                objBoleto.Escolher_Impressora = Selecionar_Impressora

                objBoleto.So_Exportar = So_Exportar
                objBoleto.Caminho_ArquivoPDF = LcCaminho
                objBoleto.CódigoCliente = Me.Receita.Cliente
                objBoleto.GeraBoleto(0)

                Dim _Nosso_Numero As String = objBoleto.NossoNumero
                ' Only the file name is kept on the instance; the nosso número, barcode and
                ' digitable line read below are not saved by this method.
                Nome_Completo_Arquivo_Boleto = objBoleto.Nome_Completo_Arquivo_Boleto
                _Nosso_Numero &= objBoleto.DigitoNossoNumero
                Dim _Codigo_Barra = objBoleto.CodigoBarra
                Dim _Linha_Digitavel = objBoleto.linhaDigitavel

            End If
        Catch ex As Exception
            Variaveis.GeraLog("Classe BoletoBancario - GerarBoleto" & ex.ToString, _NotaFiscal.NumeroNota)
            MsgBox("Erro Ocorrido: Classe BoletoBancario - GerarBoleto" & ex.ToString)
        Finally
            Try
                If Not BeltaRex.Variaveis.ClAcesso Is Nothing Then
                    BeltaRex.Variaveis.ClAcesso.Dispose()
                End If
                BeltaRex.Variaveis.ClAcesso = Nothing
            Catch ex As Exception

            End Try

        End Try


    End Sub
    Private Sub Bradesco()

    End Sub
    ''' <summary>
    ''' Builds every CEF slip for the invoice and lays them out in one call. The Boolean literal
    ''' selects the list-returning overload of GeraBoletoCaixa, so the integer overload is not used
    ''' here. When that overload returns Nothing, GeraLayoutBoletoCaixa fails on the empty input and
    ''' shows the error in its own message box.
    ''' </summary>
    Public Sub Gera_Remessa_Boleto_CEF()
        'Exemplo: http://www.tecnospeed.com.br/boleto-api/api-caixa/
        Dim Cedente As New BoletoNet.ContaBancaria
        Dim ListaBoleto As New List(Of BoletoNet.BoletoBancario)
        GeraLayoutBoletoCaixa(GeraBoletoCaixa(False))

    End Sub
    ''' <summary>
    ''' Builds one CEF slip for the receivable with the given ID. It returns Nothing, after a
    ''' message, when the emitter or account is missing, returns an empty BoletoBancario when the
    ''' receivable or client is not found, and on errors shows the message and returns the partly
    ''' filled object.
    ''' </summary>
    Public Function GeraBoletoCaixa(ContaReceberID As Integer) As BoletoNet.BoletoBancario
        Dim Boleto As New BoletoNet.Boleto
        Dim rgBoleto As New BoletoNet.BoletoBancario
        Dim ListaEmitente As New List(Of Emitente)
        Dim ListaConta As New List(Of PContaBanco)
        Dim ListaCliente As New List(Of BeltaRex.Percistencia.Cliente)
        Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim DaoReceber As New DAOContasReceber

        DaoReceber.Nome_Projeto = UtilNFe.Gl_NomeProjeto
        DaoReceber.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado

        DaoCliente.Nome_Projeto = UtilNFe.Gl_NomeProjeto
        DaoCliente.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado

        Dim Daoemitente As New DAOEmitente
        ListaEmitente = Daoemitente.RecuperaDadosEmitente()
        If ListaEmitente Is Nothing Then
            MsgBox("Cadastre os dados do Recebedor antes de gerar o Arquivo", MsgBoxStyle.OkCancel, "Aviso")
            Return Nothing
        Else
            If ListaEmitente.Count = 0 Then
                MsgBox("Cadastre os dados do Recebedor antes de gerar o Arquivo", MsgBoxStyle.OkCancel, "Aviso")
                Return Nothing
            End If
        End If
        ' If the first lookup yields Nothing or an empty list, the same lookup runs once more
        ' before the account is treated as missing.
        ListaConta = Daoemitente.Recupera_Dados_Conta(0, "CEF")
        If ListaConta Is Nothing Then
            ListaConta = Daoemitente.Recupera_Dados_Conta(0, "CEF")
        ElseIf ListaConta.Count = 0 Then
            ListaConta = Daoemitente.Recupera_Dados_Conta(0, "CEF")
        End If
        If ListaConta Is Nothing Then
            MsgBox("Cadastre os dados da Conta Bancária", MsgBoxStyle.OkCancel, "Aviso")
            Return Nothing
        Else
            If ListaConta.Count = 0 Then
                MsgBox("Cadastre os dados da Conta Bancária", MsgBoxStyle.OkCancel, "Aviso")
                Return Nothing
            End If

        End If

        Try
            Dim Especie_Docto As New BoletoNet.EspecieDocumento_Caixa
            Dim Cedente As New BoletoNet.Cedente
            Dim NossoNr As String = ""

            Dim DaoReceber1 As New DAOContasReceber
            Dim ContaReceber = DaoReceber1.ListaReceita(ContaReceberID, "", "", "", "", "", "", "")
            If Not ContaReceber Is Nothing Then
                If ContaReceber.Count > 0 Then
                    ListaCliente = New List(Of BeltaRex.Percistencia.Cliente)
                    ListaCliente = DaoCliente.PesquisaCliente_Codigo(ContaReceber(0).Cliente)
                    If Not ListaCliente Is Nothing Then
                        If ListaCliente.Count > 0 Then
                            If Not ListaConta Is Nothing Then
                                If ListaConta.Count > 0 Then
                                    Cedente.Nome = UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Nome)
                                    Cedente.Codigo = UtilNFe.SanitizaTextoRemessa(ListaConta(0).CodConvenio)
                                    Cedente.ContaBancaria = RecuperaContaBncaria(ListaConta(0))
                                    Cedente.Convenio = ListaConta(0).CodConvenio
                                    Cedente.CPFCNPJ = UtilNFe.FormatarCNPJAlfanumerico(ListaEmitente(0).CNPJ)
                                    Cedente.DigitoCedente = ListaConta(0).DigitoCedente
                                    ' The cedente address reads "Endereco, Numero[ Complemento]
                                    ' B.: Bairro - Cidade / Estado   CEP.: CEP", each part cleaned
                                    ' by SanitizaTextoRemessa; the complement is added only when
                                    ' its raw text is not empty.
                                    Cedente.Endereco = UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Endereco) & ", " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Numero) &
                                                      IIf(ListaEmitente(0).Complemento.Length > 0, " " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Complemento), "") &
                                                       "  B.: " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Bairro) & " - " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Cidade) &
                                                       " / " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Estado) & "   CEP.: " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).CEP)
                                End If

                                Dim NumeroNota As String = ContaReceber(0).NF
                                ' Only the part before the first hyphen is kept: "123-4" gives
                                ' "123", and a value without a hyphen is kept whole.
                                NossoNr = ContaReceber(0).NossoNumero.Split("-")(0)

                                ' Left-pads to 15 digits, "123" becoming "000000000000123"; a
                                ' longer value keeps its rightmost 15 characters.
                                Dim NossoNr1 As String = Right("000000000000000" & NossoNr, 15)

                                Boleto = New BoletoNet.Boleto(ContaReceber(0).Valor, ListaConta(0).Carteira, NossoNr1, Cedente)
                                Boleto.DataVencimento = ContaReceber(0).Vencimento
                                Boleto.ValorBoleto = ContaReceber(0).Valor

                                ' CodigoBanco tells BoletoNet which bank's layout and rules apply
                                ' to this slip.
                                rgBoleto.CodigoBanco = ListaConta(0).CodigoBanco
                                rgBoleto.OcultarInstrucoes = True
                                Boleto.Carteira = ListaConta(0).Carteira
                                Boleto.NossoNumero = NossoNr1
                                Boleto.TipoRemesa = "01"
                                Especie_Docto.Sigla = ListaConta(0).EspecieDoc

                                ' The species code comes from RecuperaCodigoDuplicata, the same
                                ' table the list overload keeps inline.
                                Especie_Docto.Codigo = RecuperaCodigoDuplicata(Especie_Docto.Sigla)
                                Boleto.EspecieDocumento = Especie_Docto
                                Boleto.Cedente = Cedente
                                Boleto.NumeroDocumento = NumeroNota
                                Boleto.Sacado = RecuperaSacado(ListaCliente(0))
                                Boleto.Sacado.Endereco = RecuperaEnderecoCLiente(ListaCliente(0))
                                Boleto.DataDocumento = ContaReceber(0).DataLançamento

                                ' Instructions whose description contains JUROS get code 1, the
                                ' first numeric word of the text becomes ValorMulta, and DataMulta
                                ' falls on the day after the due date. The JUROS test uses the
                                ' description as stored, while the protesto test upper-cases it
                                ' first.
                                Dim ListaIntrucao As List(Of IInstrucao) = RecuperaInstrucao(ListaConta(0))
                                For i = 0 To ListaIntrucao.Count - 1
                                    If ListaIntrucao(i).Descricao Like "*JUROS*" Then
                                        ListaIntrucao(i).Codigo = 1
                                        Dim Partes() As String = Split(ListaIntrucao(i).Descricao, " ")
                                        For p = 0 To Partes.Length - 1
                                            If IsNumeric(Partes(p).Trim) Then
                                                ' Example: "COBRAR JUROS 3 AO DIA" sets ValorMulta
                                                ' to 3; a text with no numeric word leaves
                                                ' ValorMulta unchanged.
                                                Boleto.ValorMulta = CDbl(Partes(p).Trim)
                                                Exit For
                                            End If
                                        Next
                                        Boleto.DataMulta = Boleto.DataVencimento.AddDays(1)

                                    End If
                                    ' Protest instructions get code 9 with a fixed five-day term.
                                    If ListaIntrucao(i).Descricao.ToUpper Like UCase("*protesto*") Then
                                        ListaIntrucao(i).Codigo = 9
                                        ListaIntrucao(i).QuantidadeDias = 5
                                    End If
                                    Boleto.Instrucoes.Add(ListaIntrucao(i))


                                Next
                                rgBoleto.Boleto = Boleto
                                rgBoleto.Boleto.Valida()
                                ' LocalPagamento carries the result of GeraImagemBarra;
                                ' GeraLayoutBoletoCaixa later copies it into the report's
                                ' LocalImagem field.
                                rgBoleto.Boleto.LocalPagamento = rgBoleto.GeraImagemBarra()

                                NossoNr1 = rgBoleto.Boleto.NossoNumero

                            End If
                        End If
                    End If
                End If
            End If
        Catch
            MsgBox(Err.Description, MsgBoxStyle.OkOnly)
        End Try
        Return rgBoleto

    End Function
    ''' <summary>
    ''' Maps a species abbreviation to its two-digit code, for example "DM" to "02". The match is
    ''' exact and case-sensitive, so only lowercase "pc" gives "22", and an unknown abbreviation
    ''' returns an empty string.
    ''' </summary>
    Public Function RecuperaCodigoDuplicata(Especie As String) As String
        Dim Codigo As String = ""
        Select Case Especie
            Case "CH"
                Codigo = "01"
            Case "DM"
                Codigo = "02"
            Case "DMI"
                Codigo = "03"
            Case "DS"
                Codigo = "04"
            Case "DSI"
                Codigo = "05"
            Case "DR"
                Codigo = "06"
            Case "NP"
                Codigo = "12"
            Case "NPR"
                Codigo = "13"
            Case "NS"
                Codigo = "16"
            Case "RC"
                Codigo = "17"
            Case "FAT"
                Codigo = "18"
            Case "ND"
                Codigo = "19"
            Case "pc"
                Codigo = "22"

        End Select
        Return Codigo
    End Function
    ''' <summary>
    ''' Builds one CEF slip per installment of NotaFiscal. Each slip reuses the nosso número saved
    ''' on its receivable when one exists; otherwise it takes the account counter, and both the
    ''' local copy and the stored counter advance. Example: counter 100, three installments, the
    ''' second already saved as "555-1": slips get 100, 555 and 101. Cancelamento sets TipoRemesa to
    ''' "02" instead of "01".
    ''' </summary>
    Public Function GeraBoletoCaixa(Optional Cancelamento As Boolean = False) As List(Of BoletoNet.BoletoBancario)
        Dim ListaBoleto As New List(Of BoletoNet.BoletoBancario)
        Dim ListaEmitente As New List(Of Emitente)
        Dim ListaConta As New List(Of PContaBanco)
        Dim ListaCliente As New List(Of BeltaRex.Percistencia.Cliente)
        Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
        Dim DaoReceber As New DAOContasReceber

        DaoReceber.Nome_Projeto = UtilNFe.Gl_NomeProjeto
        DaoReceber.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado

        DaoCliente.Nome_Projeto = UtilNFe.Gl_NomeProjeto
        DaoCliente.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado

        Dim Daoemitente As New DAOEmitente
        ListaEmitente = Daoemitente.RecuperaDadosEmitente()
        If ListaEmitente Is Nothing Then
            MsgBox("Cadastre os dados do Recebedor antes de gerar o Arquivo", MsgBoxStyle.OkCancel, "Aviso")
            Return Nothing
        Else
            If ListaEmitente.Count = 0 Then
                MsgBox("Cadastre os dados do Recebedor antes de gerar o Arquivo", MsgBoxStyle.OkCancel, "Aviso")
                Return Nothing
            End If
        End If
        ListaConta = Daoemitente.Recupera_Dados_Conta(0, "CEF")
        If ListaConta Is Nothing Then
            ListaConta = Daoemitente.Recupera_Dados_Conta(0, "CEF")
        ElseIf ListaConta.Count = 0 Then
            ListaConta = Daoemitente.Recupera_Dados_Conta(0, "CEF")
        End If
        If ListaConta Is Nothing Then
            MsgBox("Cadastre os dados da Conta Bancária", MsgBoxStyle.OkCancel, "Aviso")
            Return Nothing
        Else
            If ListaConta.Count = 0 Then
                MsgBox("Cadastre os dados da Conta Bancária", MsgBoxStyle.OkCancel, "Aviso")
                Return Nothing
            End If

        End If
        ListaCliente = New List(Of BeltaRex.Percistencia.Cliente)
        ' The client lookup sits outside the Try; an empty result only fails later, when
        ' ListaCliente(0) is read inside the loop.
        ListaCliente = DaoCliente.PesquisaCliente_Codigo(_NotaFiscal.Cliente)

        Try
            Dim Especie_Docto As New BoletoNet.EspecieDocumento_Caixa
            Dim Cedente As New BoletoNet.Cedente
            Dim NossoNr As Integer = 0
            If Not ListaConta Is Nothing Then
                If ListaConta.Count > 0 Then
                    NossoNr = ListaConta(0).NossoNumero
                    Cedente.Nome = UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Nome)
                    Cedente.Codigo = ListaConta(0).CodConvenio
                    Cedente.ContaBancaria = RecuperaContaBncaria(ListaConta(0))
                    Cedente.Convenio = ListaConta(0).CodConvenio
                    Cedente.CPFCNPJ = UtilNFe.FormatarCNPJAlfanumerico(ListaEmitente(0).CNPJ)
                    Cedente.DigitoCedente = ListaConta(0).DigitoCedente
                    ' Here the complement check uses the sanitized text, while the per-ID overload
                    ' checks the raw complement.
                    Cedente.Endereco = UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Endereco) & ", " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Numero) &
                                        IIf(UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Complemento).Length > 0, " " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Complemento), "") &
                                        "  B.: " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Bairro) & " - " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Cidade) &
                                        " / " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).Estado) & "   CEP.: " & UtilNFe.SanitizaTextoRemessa(ListaEmitente(0).CEP)
                End If
            End If
            ' The count is Decimal, so the loop runs while p is at or below it: 2.5 installments
            ' produce parcels 1 and 2.
            Dim NumeroParcela As Decimal = _NotaFiscal.QuantidadeParcela
            Dim p As Decimal = 1
            While p <= NumeroParcela
                Dim atualizaNossoNumero As Boolean = True

                ' Decimal 1 concatenates as "1", so Right gives "01" and the lookup key becomes
                ' "nota/01".
                Dim NumeroNota As String = _NotaFiscal.NumeroNota & "/" & Right("00" & p, 2)

                Dim DaoReceber1 As New DAOContasReceber
                Dim ListaReceber As List(Of ContasReceber) = DaoReceber1.ListaReceita(0, NumeroNota, "", "", "", "", "", "")

                Dim NossoNumero As String = ""
                If ListaReceber.Count > 0 Then
                    NossoNumero = ListaReceber(0).NossoNumero
                End If
                If NossoNumero.Contains("-") Then
                    NossoNumero = NossoNumero.Split("-")(0)
                End If

                ' The counter is padded to 15 digits; a number saved on the receivable replaces it
                ' and turns off the counter advance for this parcel.
                Dim NossoNr1 As String = Right("000000000000000" & CStr(NossoNr), 15)
                If NossoNumero.Trim.Length > 0 Then
                    NossoNr1 = Right("000000000000000" & NossoNumero, 15)
                    atualizaNossoNumero = False
                End If
                Dim aceita As String = "1"
                Dim Rgboleto As New BoletoNet.BoletoBancario
                Dim Boleto As BoletoNet.Boleto
                ' Parcels above 10 match no case, leaving Boleto as Nothing; the next access
                ' throws, the Catch shows the message, and the slips built so far are returned.
                Select Case p
                    Case 1
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria1, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento1
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria1
                    Case 2
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria2, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento2
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria2
                    Case 3
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria3, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento3
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria3
                    Case 4
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria4, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento4
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria4
                    Case 5
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria5, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento5
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria5
                    Case 6
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria6, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento6
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria6
                    Case 7
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria7, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento7
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria7
                    Case 8
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria8, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento8
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria8
                    Case 9
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria9, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento9
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria9
                    Case 10
                        Boleto = New BoletoNet.Boleto(_NotaFiscal.ValorPromissoria10, ListaConta(0).Carteira, NossoNr1, Cedente)
                        Boleto.DataVencimento = _NotaFiscal.Vencimento10
                        Boleto.ValorBoleto = _NotaFiscal.ValorPromissoria10
                End Select
                Rgboleto.CodigoBanco = ListaConta(0).CodigoBanco
                Rgboleto.OcultarInstrucoes = True
                Boleto.Carteira = ListaConta(0).Carteira
                Boleto.NossoNumero = NossoNr1
                Boleto.TipoRemesa = IIf(Cancelamento, "02", "01")
                Especie_Docto.Sigla = ListaConta(0).EspecieDoc

                ' This table duplicates RecuperaCodigoDuplicata, so a change to either needs the
                ' same change in the other.
                Select Case Especie_Docto.Sigla
                    Case "CH"
                        Especie_Docto.Codigo = "01"
                    Case "DM"
                        Especie_Docto.Codigo = "02"
                    Case "DMI"
                        Especie_Docto.Codigo = "03"
                    Case "DS"
                        Especie_Docto.Codigo = "04"
                    Case "DSI"
                        Especie_Docto.Codigo = "05"
                    Case "DR"
                        Especie_Docto.Codigo = "06"
                    Case "NP"
                        Especie_Docto.Codigo = "12"
                    Case "NPR"
                        Especie_Docto.Codigo = "13"
                    Case "NS"
                        Especie_Docto.Codigo = "16"
                    Case "RC"
                        Especie_Docto.Codigo = "17"
                    Case "FAT"
                        Especie_Docto.Codigo = "18"
                    Case "ND"
                        Especie_Docto.Codigo = "19"
                    Case "pc"
                        Especie_Docto.Codigo = "22"


                End Select
                Boleto.EspecieDocumento = Especie_Docto
                Boleto.Cedente = Cedente
                Dim Numparcela As String = p
                ' Non-empty invoice numbers get the "/NN" suffix; an empty one is used as it is.
                Boleto.NumeroDocumento = IIf(_NotaFiscal.NumeroNota.Length > 0, _NotaFiscal.NumeroNota & "/" & Right("00" & Numparcela.ToString, 2), _NotaFiscal.NumeroNota)
                Boleto.Sacado = RecuperaSacado(ListaCliente(0))
                Boleto.Sacado.Endereco = RecuperaEnderecoCLiente(ListaCliente(0))
                ' The document date is today, whereas the per-ID overload uses the receivable's
                ' launch date.
                Boleto.DataDocumento = Date.Today.Date

                Dim ListaIntrucao As List(Of IInstrucao) = RecuperaInstrucao(ListaConta(0))
                For i = 0 To ListaIntrucao.Count - 1
                    If ListaIntrucao(i).Descricao Like "*JUROS*" Then
                        ListaIntrucao(i).Codigo = 1
                        Dim Partes() As String = Split(ListaIntrucao(i).Descricao, " ")
                        For j = 0 To Partes.Length - 1
                            If IsNumeric(Partes(j).Trim) Then
                                Boleto.ValorMulta = CDbl(Partes(j).Trim)
                                Exit For
                            End If
                        Next
                        Boleto.DataMulta = Boleto.DataVencimento.AddDays(1)

                    End If
                    If ListaIntrucao(i).Descricao.ToUpper Like UCase("*protesto*") Then
                        ListaIntrucao(i).Codigo = 9
                        ListaIntrucao(i).QuantidadeDias = 5
                    End If
                    Boleto.Instrucoes.Add(ListaIntrucao(i))


                Next


                Rgboleto.Boleto = Boleto
                Rgboleto.Boleto.Valida()
                Rgboleto.Boleto.LocalPagamento = Rgboleto.GeraImagemBarra
                NossoNr1 = Rgboleto.Boleto.NossoNumero

                ListaBoleto.Add(Rgboleto)

                ' Only numbers drawn from the counter advance it, so reused numbers never consume
                ' a new value.
                If atualizaNossoNumero Then
                    Daoemitente.AtualizaNossoNumero(ListaConta(0).Conta)
                    NossoNr += 1
                End If

                p += 1
            End While

        Catch
            ' The list built so far is still returned after an error, so GeraLayoutBoletoCaixa
            ' lays out and saves only those slips.
            MsgBox(Err.Description, MsgBoxStyle.OkOnly)
        End Try
        Return ListaBoleto

    End Function

    ''' <summary>
    ''' Copies account, agency and agency digit into a BoletoNet.ContaBancaria, with OperacaConta
    ''' always blank.
    ''' </summary>
    Public Function RecuperaContaBncaria(ContaBanco As PContaBanco) As BoletoNet.ContaBancaria
        Dim Conta As New BoletoNet.ContaBancaria
        Conta.Conta = ContaBanco.Conta
        Conta.OperacaConta = ""
        Conta.Agencia = ContaBanco.Agencia
        Conta.DigitoAgencia = ContaBanco.DVAgencia

        Return Conta
    End Function
    ''' <summary>
    ''' When UtilNFe.RetiraCaracteresCNPJ evaluates True for the CNPJ, the formatted CNPJ is used as
    ''' payer document; otherwise the CPF is used as stored.
    ''' </summary>
    Public Function RecuperaSacado(ListaCliente As BeltaRex.Percistencia.Cliente) As BoletoNet.Sacado
        Dim Sacado As New BoletoNet.Sacado
        If UtilNFe.RetiraCaracteresCNPJ(ListaCliente.CNPJ) Then
            Sacado.CPFCNPJ = UtilNFe.FormatarCNPJAlfanumerico(ListaCliente.CNPJ)
        Else
            Sacado.CPFCNPJ = ListaCliente.CPF
        End If

        Sacado.Endereco = RecuperaEnderecoCLiente(ListaCliente)
        Sacado.Nome = ListaCliente.Nome

        Return Sacado

    End Function

    ''' <summary>
    ''' Each address field is cleaned with SanitizaTextoRemessa, and a Nothing result becomes an
    ''' empty string; End and Logradouro both take the street line.
    ''' </summary>
    Public Function RecuperaEnderecoCLiente(ListaCliente As BeltaRex.Percistencia.Cliente) As BoletoNet.Endereco
        Dim Endereco As New BoletoNet.Endereco
        Endereco.Bairro = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.Bairro), "")
        Endereco.CEP = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.CEP), "")
        Endereco.Cidade = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.Cidade), "")
        Endereco.Complemento = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.Complemento), "")
        Endereco.Email = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.Email), "")
        Endereco.End = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.Endereco), "")
        Endereco.Logradouro = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.Endereco), "")
        Endereco.Numero = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.Numero), "")
        Endereco.UF = If(UtilNFe.SanitizaTextoRemessa(ListaCliente.Estado), "")

        Return Endereco

    End Function
    ''' <summary>
    ''' Turns the account's five instruction texts into BoletoNet instructions in order, skipping
    ''' empty ones. Only the first two are parsed for a code: an "NN-" prefix becomes the
    ''' instruction code, and codes in the list take their percentage from PercMora1 or PercMora2. A
    ''' positive percentage produces an Instrucao_Itau carrying code and percentage; otherwise a
    ''' plain Instrucao is added.
    ''' </summary>
    Public Function RecuperaInstrucao(ListaConta As PContaBanco) As List(Of BoletoNet.IInstrucao)
        Dim ListaIntrucao As New List(Of BoletoNet.IInstrucao)
        Dim Instrucao As New BoletoNet.Instrucao(ListaConta.CodigoBanco)
        If ListaConta.Instrucao1.Length > 0 Then
            Dim Percentual As Integer = 0

            Instrucao.Descricao = UtilNFe.SanitizaTextoRemessa(ListaConta.Instrucao1)
            ' Example: "09-PROTESTAR" has "-" as third character, so "09" becomes the code and
            ' selects the PercMora1 branch; text without that dash keeps the constructor's default
            ' code and a zero percentage.
            If Mid(ListaConta.Instrucao1, 3, 1) = "-" Then
                Instrucao.Codigo = Mid(ListaConta.Instrucao1, 1, 2)
                Select Case Instrucao.Codigo
                    Case 2
                        Percentual = ListaConta.PercMora1
                    Case 3
                        Percentual = ListaConta.PercMora1
                    Case 5
                        Percentual = 0
                    Case 6
                        Percentual = ListaConta.PercMora1
                    Case 7
                        Percentual = ListaConta.PercMora1
                    Case 8
                        Percentual = ListaConta.PercMora1
                    Case 9
                        Percentual = ListaConta.PercMora1
                    Case 10
                        Percentual = 0
                    Case "11"
                        Percentual = ListaConta.PercMora1
                    Case "12"
                        Percentual = ListaConta.PercMora1
                    Case "13"
                        Percentual = ListaConta.PercMora1
                    Case "14"
                        Percentual = ListaConta.PercMora1
                    Case "15"
                        Percentual = ListaConta.PercMora1
                    Case "16"
                        Percentual = ListaConta.PercMora1
                    Case "17"
                        Percentual = ListaConta.PercMora1
                    Case "18"
                        Percentual = ListaConta.PercMora1
                    Case "19"
                        Percentual = ListaConta.PercMora1
                    Case "20"
                        Percentual = ListaConta.PercMora1
                    Case "21"
                        Percentual = ListaConta.PercMora1
                    Case "22"
                        Percentual = ListaConta.PercMora1
                    Case "23"
                        Percentual = ListaConta.PercMora1
                    Case "24"
                        Percentual = ListaConta.PercMora1
                    Case "25"
                        Percentual = ListaConta.PercMora1
                    Case "26"
                        Percentual = ListaConta.PercMora1
                    Case "27"
                        Percentual = ListaConta.PercMora1
                    Case "28"
                        Percentual = ListaConta.PercMora1
                    Case "29"
                        Percentual = ListaConta.PercMora1
                    Case "31"
                        Percentual = ListaConta.PercMora1
                    Case "32"
                        Percentual = ListaConta.PercMora1
                    Case "34"
                        Percentual = ListaConta.PercMora1
                    Case "35"
                        Percentual = ListaConta.PercMora1
                    Case "39"
                        Percentual = 0
                    Case "44"
                        Percentual = 0
                    Case "66"
                        Percentual = ListaConta.PercMora1
                    Case Else
                        Percentual = 0
                End Select
            End If
            ' A zero percentage, from an excluded code, an unlisted code or an empty rate, falls
            ' back to the plain instruction object.
            If Percentual > 0 Then
                Dim Itau As New BoletoNet.Instrucao_Itau(Instrucao.Codigo, Percentual)
                Itau.Descricao = UtilNFe.SanitizaTextoRemessa(Instrucao.Descricao)
                Itau.Codigo = Instrucao.Codigo
                ListaIntrucao.Add(Itau)
            Else
                ListaIntrucao.Add(Instrucao)
            End If

        End If
        If ListaConta.instrucao2.Length > 0 Then
            ' A fresh object is created for each later instruction so entries already in the list
            ' are not changed.
            Instrucao = New BoletoNet.Instrucao(ListaConta.CodigoBanco)
            Instrucao.Descricao = UtilNFe.SanitizaTextoRemessa(ListaConta.instrucao2)
            Dim Percentual As Integer = 0

            If Mid(ListaConta.instrucao2, 3, 1) = "-" Then
                Instrucao.Codigo = Mid(ListaConta.instrucao2, 1, 2)
                Select Case Instrucao.Codigo
                    Case 2
                        Percentual = ListaConta.PercMora2
                    Case 3
                        Percentual = ListaConta.PercMora2
                    Case 5
                        Percentual = 0
                    Case 6
                        Percentual = ListaConta.PercMora2
                    Case 7
                        Percentual = ListaConta.PercMora2
                    Case 8
                        Percentual = ListaConta.PercMora2
                    Case 9
                        Percentual = ListaConta.PercMora2
                    Case 10
                        Percentual = 0
                    Case "11"
                        Percentual = ListaConta.PercMora2
                    Case "12"
                        Percentual = ListaConta.PercMora2
                    Case "13"
                        Percentual = ListaConta.PercMora2
                    Case "14"
                        Percentual = ListaConta.PercMora2
                    Case "15"
                        Percentual = ListaConta.PercMora2
                    Case "16"
                        Percentual = ListaConta.PercMora2
                    Case "17"
                        Percentual = ListaConta.PercMora2
                    Case "18"
                        Percentual = ListaConta.PercMora2
                    Case "19"
                        Percentual = ListaConta.PercMora2
                    Case "20"
                        Percentual = ListaConta.PercMora2
                    Case "21"
                        Percentual = ListaConta.PercMora2
                    Case "22"
                        Percentual = ListaConta.PercMora2
                    Case "23"
                        Percentual = ListaConta.PercMora2
                    Case "24"
                        Percentual = ListaConta.PercMora2
                    Case "25"
                        Percentual = ListaConta.PercMora2
                    Case "26"
                        Percentual = ListaConta.PercMora2
                    Case "27"
                        Percentual = ListaConta.PercMora2
                    Case "28"
                        Percentual = ListaConta.PercMora2
                    Case "29"
                        Percentual = ListaConta.PercMora2
                    Case "31"
                        Percentual = ListaConta.PercMora2
                    Case "32"
                        Percentual = ListaConta.PercMora2
                    Case "34"
                        Percentual = ListaConta.PercMora2
                    Case "35"
                        Percentual = ListaConta.PercMora2
                    Case "39"
                        Percentual = 0
                    Case "44"
                        Percentual = 0
                    Case "66"
                        Percentual = ListaConta.PercMora2
                    Case Else
                        Percentual = 0
                End Select
            End If
            If Percentual > 0 Then
                Dim Itau As New BoletoNet.Instrucao_Itau(Instrucao.Codigo, Percentual)
                Itau.Descricao = UtilNFe.SanitizaTextoRemessa(Instrucao.Descricao)
                Itau.Codigo = Instrucao.Codigo
                ListaIntrucao.Add(Itau)
            Else
                ListaIntrucao.Add(Instrucao)
            End If

        End If
        ' Instructions 3 to 5 carry only their cleaned description, with no code parsing.
        If ListaConta.Instrucao3.Length > 0 Then
            Instrucao = New BoletoNet.Instrucao(ListaConta.CodigoBanco)
            Instrucao.Descricao = UtilNFe.SanitizaTextoRemessa(ListaConta.Instrucao3)
            ListaIntrucao.Add(Instrucao)
        End If

        If ListaConta.Instrucao4.Length > 0 Then
            Instrucao = New BoletoNet.Instrucao(ListaConta.CodigoBanco)
            Instrucao.Descricao = UtilNFe.SanitizaTextoRemessa(ListaConta.Instrucao4)
            ListaIntrucao.Add(Instrucao)
        End If

        If ListaConta.Instrucao5.Length > 0 Then
            Instrucao = New BoletoNet.Instrucao(ListaConta.CodigoBanco)
            Instrucao.Descricao = UtilNFe.SanitizaTextoRemessa(ListaConta.Instrucao5)
            ListaIntrucao.Add(Instrucao)
        End If

        Return ListaIntrucao
    End Function

    ''' <summary>
    ''' Turns each BoletoBancario into a PBoleto report row, saves its nosso número and digitable
    ''' line, marks the receivable, then exports one PDF per slip. Unless mvarSoExporta is set, it
    ''' then prints or previews all slips together. Any failure ends in a message box, and a failure
    ''' while marking stops before the PDFs are written.
    ''' </summary>
    Public Sub GeraLayoutBoletoCaixa(lbb As List(Of BoletoNet.BoletoBancario))
        Try
            Dim Relatorio As New CryCaixaBoleto
            Dim ListaBoletoCaixa As New List(Of PBoleto)
            Dim Pboleto As New PBoleto
            Dim Codigo As Integer = 1
            For Each Item As BoletoNet.BoletoBancario In lbb
                Pboleto.Beneficiario = Item.Cedente.Nome
                ' A new row is created per slip; the assignment just above writes to the previous
                ' row before it is replaced.
                Pboleto = New PBoleto
                Pboleto.Aceite = Item.Boleto.Aceite
                ' Built as agency "/" padded cedente code "-" cedente digit; codes at or above
                ' 1100000 are padded to seven digits and smaller ones to six, so agency 1234, code
                ' 123456 and digit 7 give "1234/123456-7".
                Pboleto.AgenciaCodBeneficiario = Item.Boleto.Cedente.ContaBancaria.Agencia & "/" &
                                                 IIf(Item.Boleto.Cedente.Codigo >= 1100000, Right("0000000" & Item.Boleto.Cedente.Codigo, 7), Right("000000" & Item.Boleto.Cedente.Codigo, 6)) &
                                                 "-" & Item.Boleto.Cedente.DigitoCedente
                Pboleto.Barra = Item.Boleto.CodigoBarra.LinhaDigitavel
                Pboleto.Beneficiario = Item.Boleto.Cedente.Nome
                ' Carteira "14" prints as "RG"; every other carteira prints as "SR".
                Pboleto.Carteira = IIf(Item.Boleto.Carteira = "14", "RG", "SR")
                Pboleto.CNPJCPFPagador = UtilNFe.FormatarCNPJAlfanumerico(Item.Boleto.Sacado.CPFCNPJ)
                Pboleto.Codigo = Codigo
                Pboleto.CPFCNPJBeneficiario = UtilNFe.FormatarCNPJAlfanumerico(Item.Boleto.Cedente.CPFCNPJ)
                Pboleto.DataDoc = Format(Item.Boleto.DataDocumento, "dd/MM/yyyy")
                Pboleto.DataProcess = Format(Item.Boleto.DataProcessamento, "dd/MM/yyyy")
                Pboleto.EnderecoBeneficiario = Item.Boleto.Cedente.Endereco
                Pboleto.EnderecoPagador = Item.Boleto.Sacado.Endereco.End & ", " & Item.Boleto.Sacado.Endereco.Numero & "  " & Item.Boleto.Sacado.Endereco.Complemento &
                                          " - B.: " & Item.Boleto.Sacado.Endereco.Bairro & " - " & Item.Boleto.Sacado.Endereco.Cidade & "/" & Item.Boleto.Sacado.Endereco.UF &
                                          "  CEP.: " & Item.Boleto.Sacado.Endereco.CEP
                Pboleto.Especie = Item.Boleto.EspecieDocumento.Sigla
                Pboleto.EspecieMoeda = Item.Boleto.Especie
                ' Only the first three instructions reach the layout; the loop exits after the
                ' third.
                For i = 0 To Item.Boleto.Instrucoes.Count - 1
                    If i = 0 Then
                        Pboleto.Instrucao1 = Item.Boleto.Instrucoes(0).Descricao
                    End If
                    If i = 1 Then
                        Pboleto.Instrucao2 = Item.Boleto.Instrucoes(1).Descricao
                    End If
                    If i = 2 Then
                        Pboleto.Instrucao3 = Item.Boleto.Instrucoes(2).Descricao
                        Exit For
                    End If
                Next
                ' A late charge found by GeraBoletoCaixa in a JUROS instruction is shown as an
                ' amount; otherwise the field is blank.
                If CDec(Item.Boleto.ValorMulta) > 0 Then
                    Pboleto.MoraMulta = "R$ " & FormatNumber(Item.Boleto.ValorMulta, 2)
                Else
                    Pboleto.MoraMulta = ""
                End If
                Pboleto.Vencimento = Format(Item.Boleto.DataVencimento, "dd/MM/yyyy")
                Pboleto.NossoNumero = Item.Boleto.NossoNumero
                Pboleto.NumeroDoc = Item.Boleto.NumeroDocumento
                Pboleto.Pagador = Item.Boleto.Sacado.Nome
                Pboleto.ValorDocumento = "R$ " & FormatNumber(Item.Boleto.ValorBoleto, 2)
                Pboleto.LocalImagem = Item.Boleto.LocalPagamento
                ' The barcode and digitable-line arguments both receive the digitable line, and
                ' the empty digit leaves the padded number unchanged.
                GravaNossoNumero(Pboleto.NossoNumero, "", Pboleto.Vencimento, Pboleto.NumeroDoc, Pboleto.Barra, Item.Boleto.CodigoBarra.LinhaDigitavel)
                ListaBoletoCaixa.Add(Pboleto)
                ' Each receivable is committed in its own transaction, so slips processed before a
                ' failure stay marked.
                MarcaBoletoCaixa(Pboleto.NumeroDoc)
                Codigo += 1
            Next

            Relatorio.SetDataSource(ListaBoletoCaixa)
            Try
                For Each BoletoPdf As PBoleto In ListaBoletoCaixa
                    Dim ListaUnica As New List(Of PBoleto)
                    ListaUnica.Add(BoletoPdf)
                    Relatorio.SetDataSource(ListaUnica)
                    ' The file name comes from the output folder, document number and document
                    ' date; each slip overwrites the stored path, which ends up pointing at the
                    ' last PDF.
                    Dim NomeArquivo As String = Boleto_Net.Utilitario.NomePdf(mvarCaminho_Arquivo_PDF, BoletoPdf.NumeroDoc, CDate(BoletoPdf.DataDoc))
                    ExportarRelatorioPDF(Relatorio, NomeArquivo)
                    Nome_Completo_Arquivo_Boleto = NomeArquivo
                Next
            Catch ex As Exception
                Variaveis.GeraLog("Erro ao exportar PDF Boleto CEF: " & ex.ToString, _NotaFiscal.NumeroNota)
                ' The error is logged with the invoice number and passed on to the outer Catch,
                ' which shows it and skips printing and preview.
                Throw ex
            End Try

            If Not mvarSoExporta Then
                If TipoImpressao = Impressora.imprimir Then
                    ' The export loop left only the last slip bound, so the full list is rebound
                    ' before printing or previewing.
                    Relatorio.SetDataSource(ListaBoletoCaixa)
                    If nvarEscolherImpressora Then
                        Using Dialogo As New PrintDialog
                            If Dialogo.ShowDialog() = DialogResult.OK Then
                                Relatorio.PrintToPrinter(Dialogo.PrinterSettings, Dialogo.PrinterSettings.DefaultPageSettings, False)
                            End If
                        End Using
                    Else
                        ' Prints one uncollated copy of every page on the report's current
                        ' printer, with no dialog.
                        Relatorio.PrintToPrinter(1, False, 0, 0)
                    End If
                Else
                    Dim Tela As New Visualizar With {.Text = "Boleto Bancário. Caixa Econômica Federal"}
                    Relatorio.SetDataSource(ListaBoletoCaixa)
                    Tela.Crystal.ReportSource = Relatorio
                    Tela.ShowDialog()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Printer-selection choice used by Escolher_Impressora and Selecionar_Impressora.
    ''' </summary>
    Public Enum EscolherImpressora
        sim = 1
        Nao = 0

    End Enum

    ''' <summary>
    ''' Output mode for GeraLayoutBoletoCaixa: preview window or direct printing.
    ''' </summary>
    Public Enum Impressora
        visualizar = 0
        imprimir = 1
    End Enum
    ''' <summary>
    ''' Set only through Escolher_Impressora; when True, GeraLayoutBoletoCaixa shows a PrintDialog
    ''' and prints with the chosen settings.
    ''' </summary>
    Private nvarEscolherImpressora As Boolean
    ''' <summary>
    ''' Writes the report to caminhoDestino as PDF. It first tries the late-bound Export with
    ''' disk-file options, and on failure falls back to ExportToStream and writes the bytes itself.
    ''' It returns True on success and throws when both attempts fail, so it never returns False.
    ''' </summary>
    Private Function ExportarRelatorioPDF(crystal As Object, caminhoDestino As String) As Boolean
        Try
            Dim expOptions = New CrystalDecisions.[Shared].ExportOptions()
            Dim options = New CrystalDecisions.[Shared].DiskFileDestinationOptions()

            Try
                options.DiskFileName = caminhoDestino
                expOptions.ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                expOptions.ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat
                expOptions.DestinationOptions = options
                crystal.Export(expOptions)

                Return True

            Catch ex As Exception
                ' Rethrown with a message so the outer Catch runs the stream fallback, and its
                ' text is kept for the final error.
                Throw (New Exception("Crystal Export falhou, tentando fallback: " & ex.Message))
            End Try

        Catch ex As Exception
            ' Tenta sem especificar opções (fallback)
            Try

                Dim Stream = DirectCast(crystal.ExportToStream(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat), IO.Stream)
                Try
                    Using memoryStream As IO.MemoryStream = New IO.MemoryStream
                        Stream.CopyTo(memoryStream)
                        ' WriteAllBytes creates the file or overwrites an existing one at the same
                        ' path.
                        IO.File.WriteAllBytes(caminhoDestino, memoryStream.ToArray())
                    End Using
                Finally
                    ' Closing in Finally releases the export stream even when the copy or the file
                    ' write fails.
                    Stream.Close()
                    Stream.Dispose()
                End Try

                Return True

            Catch exFallback As Exception
                Throw New Exception("Todas as tentativas de exportação falharam: Crystal=" & ex.Message & " | Stream=" & exFallback.Message)
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Builds one PBoleto per installment of NotaFiscal from the account configured under the
    ''' SICOOB key and the invoice's client, advancing the stored nosso número once per added slip.
    ''' ClassBoleto.Gera_Boleto_Remessa then produces slips and the remessa file with both of its
    ''' flags True, and the resulting list is kept for GeraBoletoNovo's reporting. Missing emitter
    ''' or account data ends with a message before anything is built.
    ''' </summary>
    Public Sub Gera_Remessa_Boleto_Sicoob()

        Try

            Dim dllboleto As New ClassBoleto(False, True, False, False)
            Dim Pboleto As DllBoleto.PBoleto

            Dim ListaEmitente As New List(Of Emitente)
            Dim ListaConta As New List(Of PContaBanco)

            Dim Banco_Sicoob As New DllBoleto.PCedente
            Dim Banco_Cliente As New DllBoleto.PPagador
            Dim ListaCliente As New List(Of BeltaRex.Percistencia.Cliente)
            Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Dim DaoReceber As New DAOContasReceber
            ListaBoleto = New List(Of PBoleto)

            DaoReceber.Nome_Projeto = UtilNFe.Gl_NomeProjeto
            DaoReceber.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado

            DaoCliente.Nome_Projeto = UtilNFe.Gl_NomeProjeto
            DaoCliente.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado
            Dim EncontraNota As Boolean = False

            Dim DaoEmitente As New DAOEmitente
            ListaEmitente = DaoEmitente.RecuperaDadosEmitente()
            If ListaEmitente Is Nothing Then
                MsgBox("Cadastre os dados do Recebedor antes de gerar o Arquivo", MsgBoxStyle.OkCancel, "Aviso")
                Exit Sub
            Else
                If ListaEmitente.Count = 0 Then
                    MsgBox("Cadastre os dados do Recebedor antes de gerar o Arquivo", MsgBoxStyle.OkCancel, "Aviso")
                    Exit Sub
                End If
            End If
            ListaConta = DaoEmitente.Recupera_Dados_Conta(0, "SICOOB")
            If ListaConta Is Nothing Then
                MsgBox("Cadastre os dados da Conta Bancária", MsgBoxStyle.OkCancel, "Aviso")
                Exit Sub
            Else
                If ListaConta.Count = 0 Then
                    MsgBox("Cadastre os dados da Conta Bancária", MsgBoxStyle.OkCancel, "Aviso")
                    Exit Sub
                End If
            End If

            'Caminho do Arquivo
            If IO.Directory.Exists(ListaConta(0).ArquivoRemessa) = False Then
                ' CreateDirectory also creates any missing parent folders of the remessa path.
                IO.Directory.CreateDirectory(ListaConta(0).ArquivoRemessa)
            End If
            Dim NumeroParcela As Decimal = _NotaFiscal.QuantidadeParcela
            Dim p As Decimal = 1
            While p <= NumeroParcela
                Pboleto = New PBoleto

                'POCEDENTE
                Banco_Sicoob = New DllBoleto.PCedente
                ' An agency written with a hyphen loses its last two characters, so "1234-5"
                ' becomes "1234"; without a hyphen it is used whole.
                Banco_Sicoob.Agencia = IIf(ListaConta(0).Agencia.Contains("-"), Mid(ListaConta(0).Agencia, 1, (ListaConta(0).Agencia.Length) - 2), ListaConta(0).Agencia)
                ' An empty stored agency digit is taken from the agency's last character: "1234-5"
                ' or "12345" both give "5".
                Banco_Sicoob.DVAgencia = IIf(ListaConta(0).DVAgencia.Length > 0, ListaConta(0).DVAgencia, Mid(ListaConta(0).Agencia, ListaConta(0).Agencia.Length, 1))

                ' Same fallback for the account digit, taken from the last character of the
                ' account number when none is stored.
                Banco_Sicoob.DigitoConta = IIf(ListaConta(0).DigitoConta.Length > 0, ListaConta(0).DigitoConta, Mid(ListaConta(0).Conta, ListaConta(0).Conta.Length, 1))

                Banco_Sicoob.Conta = IIf(ListaConta(0).Conta.Contains("-"), Mid(ListaConta(0).Conta, 1, (ListaConta(0).Conta.Length) - 2), ListaConta(0).Conta)

                Banco_Sicoob.ArquivoRemessa = ListaConta(0).ArquivoRemessa
                Banco_Sicoob.Banco = ListaConta(0).Banco
                Banco_Sicoob.Carteira = ListaConta(0).Carteira
                Banco_Sicoob.CodConvenio = ListaConta(0).CodConvenio
                Banco_Sicoob.CodigoBanco = ListaConta(0).CodigoBanco
                Banco_Sicoob.CodigoCarteira = ListaConta(0).CodigoCarteira
                Banco_Sicoob.CodInstrucao1 = ListaConta(0).CodInstrucao1
                Banco_Sicoob.CPF_CNPJ = UtilNFe.FormatarCNPJAlfanumerico(ListaEmitente(0).CNPJ)
                Banco_Sicoob.DiasInstrucao2 = ListaConta(0).DiasInstrucao2
                Banco_Sicoob.DigitoConta = IIf(ListaConta(0).DigitoConta.Length > 0, ListaConta(0).DigitoConta, Banco_Sicoob.DigitoConta)
                Banco_Sicoob.EspecieDoc = ListaConta(0).EspecieDoc
                Banco_Sicoob.Instrucao1 = ListaConta(0).Instrucao1
                Banco_Sicoob.instrucao2 = ListaConta(0).instrucao2
                Banco_Sicoob.Instrucao3 = ListaConta(0).Instrucao3
                Banco_Sicoob.Instrucao4 = ListaConta(0).Instrucao4
                Banco_Sicoob.Instrucao5 = ListaConta(0).Instrucao5
                Banco_Sicoob.NossoNumero = ListaConta(0).NossoNumero
                Banco_Sicoob.NumRemessa = ListaConta(0).NumRemessa
                Banco_Sicoob.ValorInstrucao1 = ListaConta(0).ValorInstrucao1
                Banco_Sicoob.Nome_Emitente = ListaEmitente(0).Nome

                Pboleto.Lista_Emitente = Banco_Sicoob

                'POCEDENTE

                'PPAGADOR
                ListaCliente = New List(Of BeltaRex.Percistencia.Cliente)
                ' The client is looked up again each iteration; when it is not found, that
                ' installment is skipped and the counter does not advance.
                ListaCliente = DaoCliente.PesquisaCliente_Codigo(_NotaFiscal.Cliente)
                If ListaCliente.Count > 0 Then
                    EncontraNota = True
                    Pboleto.Aceite = "N"
                    Pboleto.CodInstrucao1 = Banco_Sicoob.CodInstrucao1
                    Pboleto.Instrucao1 = Banco_Sicoob.Instrucao1
                    Pboleto.MoraMulta = Banco_Sicoob.ValorInstrucao1
                    Pboleto.Instrucao2 = Banco_Sicoob.instrucao2
                    Pboleto.DiasInstrucao2 = Banco_Sicoob.DiasInstrucao2
                    Pboleto.Instrucao3 = Banco_Sicoob.Instrucao3
                    Pboleto.Instrucao4 = Banco_Sicoob.Instrucao4
                    Pboleto.Instrucao5 = Banco_Sicoob.Instrucao5
                    Pboleto.EspecieMoeda = "09"
                    Pboleto.DataDoc = Date.Today
                    ' The bare invoice number is used as document number, without the "/NN" suffix
                    ' used by GerarBoleto.
                    Pboleto.NumeroDoc = _NotaFiscal.NumeroNota
                    Pboleto.Especie = "02"
                    Pboleto.IdContasReceber = 0
                    ' The account row is read once before the loop, so numbers run on from its
                    ' stored value: counter 100 gives 101, 102 and so on for parcels 1, 2 and
                    ' later.
                    Pboleto.NossoNumero = Banco_Sicoob.NossoNumero + p
                    Select Case p
                        Case 1
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria1
                            Pboleto.Vencimento = _NotaFiscal.Vencimento1
                        Case 2
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria2
                            Pboleto.Vencimento = _NotaFiscal.Vencimento2
                        Case 3
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria3
                            Pboleto.Vencimento = _NotaFiscal.Vencimento3
                        Case 4
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria4
                            Pboleto.Vencimento = _NotaFiscal.Vencimento4
                        Case 5
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria5
                            Pboleto.Vencimento = _NotaFiscal.Vencimento5
                        Case 6
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria6
                            Pboleto.Vencimento = _NotaFiscal.Vencimento6
                        Case 7
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria7
                            Pboleto.Vencimento = _NotaFiscal.Vencimento7
                        Case 8
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria8
                            Pboleto.Vencimento = _NotaFiscal.Vencimento8
                        Case 9
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria9
                            Pboleto.Vencimento = _NotaFiscal.Vencimento9
                        Case 10
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria10
                            Pboleto.Vencimento = _NotaFiscal.Vencimento10
                    End Select

                    Banco_Cliente = New DllBoleto.PPagador
                    Banco_Cliente.Bairro_Pagador = ListaCliente(0).Bairro
                    Banco_Cliente.CEP_Pagador = ListaCliente(0).CEP
                    Banco_Cliente.Cidade_Pagador = ListaCliente(0).Cidade
                    Banco_Cliente.Codigo = ListaCliente(0).Codigo
                    ' The formatted CNPJ is used when anything remains after removing . - / and
                    ' spaces; otherwise the CPF is used as stored.
                    If ListaCliente(0).CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(" ", "").Trim.Length > 0 Then
                        Banco_Cliente.CPF_CNPJ_Pagador = UtilNFe.FormatarCNPJAlfanumerico(ListaCliente(0).CNPJ)
                    Else
                        Banco_Cliente.CPF_CNPJ_Pagador = ListaCliente(0).CPF
                    End If
                    Banco_Cliente.Estado_Pagador = ListaCliente(0).Estado
                    Banco_Cliente.Endereco_Pagador = ListaCliente(0).Endereco & ", " & ListaCliente(0).Numero & IIf(ListaCliente(0).Complemento.Length > 0, " " & ListaCliente(0).Complemento, "")
                    Banco_Cliente.Nome_Pagador = ListaCliente(0).Nome

                    Pboleto.Lista_Pagador = Banco_Cliente

                    ' The stored counter is advanced right after each slip is added, keeping the
                    ' database in step with the numbers assigned by p.
                    ListaBoleto.Add(Pboleto)
                    'PPAGADOR
                    DaoEmitente.AtualizaNossoNumero(ListaConta(0).Conta)
                End If
                p += 1
            End While

            ' EncontraNota is True once any installment found its client; otherwise a message
            ' explains that nothing was selected.
            If EncontraNota Then
                Dim LcgeraRemessa As Boolean = True
                Dim LcmarcaImpresso As Boolean = True
                dllboleto.Gera_Boleto_Remessa(LcmarcaImpresso, LcgeraRemessa, ListaBoleto)
                ' This list is what GeraBoletoNovo later walks to report each slip.
                ListaBoletoImpresso = dllboleto.Lista_de_Boleto
            Else
                MsgBox("Não foi selecionado nenhum boleto para a geração do Arquivo!", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If

        Catch ex As Exception
            ' Errors are shown and swallowed, so GeraBoletoNovo goes on to its reporting step.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as Gera_Remessa_Boleto_Sicoob with three differences: ClassBoleto is built with
    ''' different constructor flags, the account lookup retries with an accented spelling of the
    ''' key, and each slip's Especie is "01".
    ''' </summary>
    Public Sub Gera_Remessa_Boleto_Itau()

        Try

            Dim dllboleto As New ClassBoleto(True, False, False, False)
            Dim Pboleto As DllBoleto.PBoleto

            Dim ListaEmitente As New List(Of Emitente)
            Dim ListaConta As New List(Of PContaBanco)

            Dim Banco_Itau As New DllBoleto.PCedente
            Dim Banco_Cliente As New DllBoleto.PPagador
            Dim ListaCliente As New List(Of BeltaRex.Percistencia.Cliente)
            Dim DaoCliente As New DAOCliente(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            Dim DaoReceber As New DAOContasReceber
            ListaBoleto = New List(Of PBoleto)

            DaoReceber.Nome_Projeto = UtilNFe.Gl_NomeProjeto
            DaoReceber.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado

            DaoCliente.Nome_Projeto = UtilNFe.Gl_NomeProjeto
            DaoCliente.Sistema_Implementado = UtilNFe.Gl_SistemaImplementado
            Dim EncontraNota As Boolean = False

            Dim DaoEmitente As New DAOEmitente
            ListaEmitente = DaoEmitente.RecuperaDadosEmitente()
            If ListaEmitente Is Nothing Then
                MsgBox("Cadastre os dados do Recebedor antes de gerar o Arquivo", MsgBoxStyle.OkCancel, "Aviso")
                Exit Sub
            Else
                If ListaEmitente.Count = 0 Then
                    MsgBox("Cadastre os dados do Recebedor antes de gerar o Arquivo", MsgBoxStyle.OkCancel, "Aviso")
                    Exit Sub
                End If
            End If

            ' If the first key yields Nothing or an empty list, the accented key is tried before
            ' the account is treated as missing.
            ListaConta = DaoEmitente.Recupera_Dados_Conta(0, "ITAU")
            If ListaConta Is Nothing Then
                ListaConta = DaoEmitente.Recupera_Dados_Conta(0, "ITAÚ")
            ElseIf ListaConta.Count = 0 Then
                ListaConta = DaoEmitente.Recupera_Dados_Conta(0, "ITAÚ")
            End If
            If ListaConta Is Nothing Then
                MsgBox("Cadastre os dados da Conta Bancária", MsgBoxStyle.OkCancel, "Aviso")
                Exit Sub
            Else
                If ListaConta.Count = 0 Then
                    MsgBox("Cadastre os dados da Conta Bancária", MsgBoxStyle.OkCancel, "Aviso")
                    Exit Sub
                End If
            End If

            'Caminho do Arquivo
            If IO.Directory.Exists(ListaConta(0).ArquivoRemessa) = False Then
                IO.Directory.CreateDirectory(ListaConta(0).ArquivoRemessa)
            End If
            Dim NumeroParcela As Decimal = _NotaFiscal.QuantidadeParcela
            Dim p As Decimal = 1
            While p <= NumeroParcela
                Pboleto = New PBoleto

                'POCEDENTE
                Banco_Itau = New DllBoleto.PCedente
                ' Agency, agency digit, account and account digit are split exactly as in the
                ' Sicoob routine.
                Banco_Itau.Agencia = IIf(ListaConta(0).Agencia.Contains("-"), Mid(ListaConta(0).Agencia, 1, (ListaConta(0).Agencia.Length) - 2), ListaConta(0).Agencia)
                Banco_Itau.DVAgencia = IIf(ListaConta(0).DVAgencia.Length > 0, ListaConta(0).DVAgencia, Mid(ListaConta(0).Agencia, ListaConta(0).Agencia.Length, 1))

                Banco_Itau.DigitoConta = IIf(ListaConta(0).DigitoConta.Length > 0, ListaConta(0).DigitoConta, Mid(ListaConta(0).Conta, ListaConta(0).Conta.Length, 1))

                Banco_Itau.Conta = IIf(ListaConta(0).Conta.Contains("-"), Mid(ListaConta(0).Conta, 1, (ListaConta(0).Conta.Length) - 2), ListaConta(0).Conta)

                Banco_Itau.ArquivoRemessa = ListaConta(0).ArquivoRemessa
                Banco_Itau.Banco = ListaConta(0).Banco
                Banco_Itau.Carteira = ListaConta(0).Carteira
                Banco_Itau.CodConvenio = ListaConta(0).CodConvenio
                Banco_Itau.CodigoBanco = ListaConta(0).CodigoBanco
                Banco_Itau.CodigoCarteira = ListaConta(0).CodigoCarteira
                Banco_Itau.CodInstrucao1 = ListaConta(0).CodInstrucao1
                Banco_Itau.CPF_CNPJ = UtilNFe.FormatarCNPJAlfanumerico(ListaEmitente(0).CNPJ)
                Banco_Itau.DiasInstrucao2 = ListaConta(0).DiasInstrucao2
                Banco_Itau.DigitoConta = IIf(ListaConta(0).DigitoConta.Length > 0, ListaConta(0).DigitoConta, Banco_Itau.DigitoConta)
                Banco_Itau.EspecieDoc = ListaConta(0).EspecieDoc
                Banco_Itau.Instrucao1 = ListaConta(0).Instrucao1
                Banco_Itau.instrucao2 = ListaConta(0).instrucao2
                Banco_Itau.Instrucao3 = ListaConta(0).Instrucao3
                Banco_Itau.Instrucao4 = ListaConta(0).Instrucao4
                Banco_Itau.Instrucao5 = ListaConta(0).Instrucao5
                Banco_Itau.NossoNumero = ListaConta(0).NossoNumero
                Banco_Itau.NumRemessa = ListaConta(0).NumRemessa
                Banco_Itau.ValorInstrucao1 = ListaConta(0).ValorInstrucao1
                Banco_Itau.Nome_Emitente = ListaEmitente(0).Nome

                Pboleto.Lista_Emitente = Banco_Itau

                'POCEDENTE

                'PPAGADOR
                ListaCliente = New List(Of BeltaRex.Percistencia.Cliente)
                ListaCliente = DaoCliente.PesquisaCliente_Codigo(_NotaFiscal.Cliente)
                If ListaCliente.Count > 0 Then
                    EncontraNota = True
                    Pboleto.Aceite = "N"
                    Pboleto.CodInstrucao1 = Banco_Itau.CodInstrucao1
                    Pboleto.Instrucao1 = Banco_Itau.Instrucao1
                    Pboleto.MoraMulta = Banco_Itau.ValorInstrucao1
                    Pboleto.Instrucao2 = Banco_Itau.instrucao2
                    Pboleto.DiasInstrucao2 = Banco_Itau.DiasInstrucao2
                    Pboleto.Instrucao3 = Banco_Itau.Instrucao3
                    Pboleto.Instrucao4 = Banco_Itau.Instrucao4
                    Pboleto.Instrucao5 = Banco_Itau.Instrucao5
                    Pboleto.EspecieMoeda = "09"
                    Pboleto.DataDoc = Date.Today
                    Pboleto.NumeroDoc = _NotaFiscal.NumeroNota
                    Pboleto.Especie = "01"
                    Pboleto.IdContasReceber = 0
                    ' Numbers continue from the account's stored counter, p added for each
                    ' installment, as in the Sicoob routine.
                    Pboleto.NossoNumero = Banco_Itau.NossoNumero + p
                    Select Case p
                        Case 1
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria1
                            Pboleto.Vencimento = _NotaFiscal.Vencimento1
                        Case 2
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria2
                            Pboleto.Vencimento = _NotaFiscal.Vencimento2
                        Case 3
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria3
                            Pboleto.Vencimento = _NotaFiscal.Vencimento3
                        Case 4
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria4
                            Pboleto.Vencimento = _NotaFiscal.Vencimento4
                        Case 5
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria5
                            Pboleto.Vencimento = _NotaFiscal.Vencimento5
                        Case 6
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria6
                            Pboleto.Vencimento = _NotaFiscal.Vencimento6
                        Case 7
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria7
                            Pboleto.Vencimento = _NotaFiscal.Vencimento7
                        Case 8
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria8
                            Pboleto.Vencimento = _NotaFiscal.Vencimento8
                        Case 9
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria9
                            Pboleto.Vencimento = _NotaFiscal.Vencimento9
                        Case 10
                            Pboleto.ValorDocumento = _NotaFiscal.ValorPromissoria10
                            Pboleto.Vencimento = _NotaFiscal.Vencimento10
                    End Select

                    Banco_Cliente = New DllBoleto.PPagador
                    Banco_Cliente.Bairro_Pagador = ListaCliente(0).Bairro
                    Banco_Cliente.CEP_Pagador = ListaCliente(0).CEP
                    Banco_Cliente.Cidade_Pagador = ListaCliente(0).Cidade
                    Banco_Cliente.Codigo = ListaCliente(0).Codigo
                    If ListaCliente(0).CNPJ.Replace(".", "").Replace("-", "").Replace("/", "").Replace(" ", "").Trim.Length > 0 Then
                        Banco_Cliente.CPF_CNPJ_Pagador = UtilNFe.FormatarCNPJAlfanumerico(ListaCliente(0).CNPJ)
                    Else
                        Banco_Cliente.CPF_CNPJ_Pagador = ListaCliente(0).CPF
                    End If
                    Banco_Cliente.Estado_Pagador = ListaCliente(0).Estado
                    Banco_Cliente.Endereco_Pagador = ListaCliente(0).Endereco & ", " & ListaCliente(0).Numero & IIf(ListaCliente(0).Complemento.Length > 0, " " & ListaCliente(0).Complemento, "")
                    Banco_Cliente.Nome_Pagador = ListaCliente(0).Nome

                    Pboleto.Lista_Pagador = Banco_Cliente

                    ListaBoleto.Add(Pboleto)
                    'PPAGADOR
                    DaoEmitente.AtualizaNossoNumero(ListaConta(0).Conta)
                End If
                p += 1
            End While

            If EncontraNota Then
                Dim LcgeraRemessa As Boolean = True
                Dim LcmarcaImpresso As Boolean = True
                ' Both flags are True, so the remessa is generated and the slips are marked as
                ' printed in the same call.
                dllboleto.Gera_Boleto_Remessa(LcmarcaImpresso, LcgeraRemessa, ListaBoleto)
                ListaBoletoImpresso = dllboleto.Lista_de_Boleto
            Else
                MsgBox("Não foi selecionado nenhum boleto para a geração do Arquivo!", MsgBoxStyle.Information, "Aviso")
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
