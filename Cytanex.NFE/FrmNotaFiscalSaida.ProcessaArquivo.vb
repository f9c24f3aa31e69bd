' Reads a text export of an outgoing invoice into the form's shared state. It also spreads
' note-level freight, other expenses, insurance and discount over the item lines, and marks grid
' rows whose NCM is not registered. ProcessaArquivo walks the file line by line. A header line
' picks the current block, each key=value line after it goes to that block's parser
' (processaDifal, processaFormaPag, ProcessaEntrega and others), and a line beginning "Fim" runs
' the block's save step. The parsers write into shared objects such as DadosForma, DadosEntrega
' and _DifalPadrao, and the Produto save step clears several of them, so the order of blocks in
' the file matters. The Rateia methods work on List_NotaDados together with the form's total
' fields.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.XML
Imports System.IO
Imports System.Web
Imports System.IO.Compression
Imports System.Text
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports BeltaRex
Partial Public Class FrmNotaFiscalSaida
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acao holds the last header seen. It decides which parser gets each data line and which save
    ''' step a "Fim" line runs. Any exception from parsing or saving stops reading the rest of the
    ''' file and is shown in a message box.
    ''' </summary>
    Public Sub ProcessaArquivo(ByVal NomeArquivo As String)
        GeraLog("FrmNotaFiscalSaida.ProcessaArquivo- Iniciando ProcessaArquivo", "")
        Dim linha As String
        Dim Acao As String = ""

        Try
            ' PadraoDifal is given a new DifalPadrao on every call, so values left in it by an
            ' earlier import are discarded.
            PadraoDifal = New DifalPadrao
            ' The file is decoded as ISO-8859-1 (Latin-1), so accented keys and values read
            ' correctly only when the file was written in that encoding.
            Using s As New StreamReader(NomeArquivo, System.Text.Encoding.GetEncoding("ISO-8859-1"))

                linha = s.ReadLine
                ' Single quotes are doubled on this first line. An empty file gives Nothing here,
                ' Replace throws, and the Catch reports it.
                linha = linha.Replace("'", "''")


                ' Only end of file (Nothing) ends reading. A blank line goes to the current
                ' block, where it matches no key, and the blocks after it are still read.
                While linha IsNot Nothing
                    If linha IsNot Nothing Then
                        ' Headers are matched against the whole line. A header with surrounding
                        ' spaces or any other text becomes a data line of the current block.
                        ' Before the first header Acao is empty, so data lines reach no parser.
                        Select Case linha
                            Case "Cliente"
                                Acao = "Cliente"
                            Case "Produto"
                                Acao = "Produto"
                            Case "Informacoes Nota"
                                Acao = "Informacoes Nota"
                            Case "Transportadora"
                                Acao = "Transportadora"
                            Case "Endereco de Entrega"
                                Acao = "Endereco de Entrega"
                            Case "Forma Pagamento"
                                Acao = "Forma Pagamento"
                            Case "DIFAL"
                                Acao = "DIFAL"
                            Case Else
                                Dim FimBloco As Boolean = False
                                ' A line that starts with "Fim" ends the current block. A data
                                ' value holding that text further on is parsed as any other.
                                If linha.StartsWith("Fim") Then
                                    FimBloco = True
                                End If
                                If FimBloco = False Then
                                    Select Case Acao
                                        Case "Cliente"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Cliente", "")
                                            ProcessaClente(linha)
                                        Case "Produto"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Produto", "")
                                            ProcessaProduto(linha)
                                        Case "Informacoes Nota"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Informacoes Nota", "")
                                            ProcessaDadosNota(linha)
                                        Case "Transportadora"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Transportadora", "")
                                            ProcessaTransportadora(linha)
                                        Case "Endereco de Entrega"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Endereço de Entrega", "")
                                            ProcessaEntrega(linha)
                                        Case "Forma Pagamento"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Forma Pagamento", "")
                                            processaFormaPag(linha)
                                        Case "DIFAL"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando DIFAL", "")
                                            processaDifal(linha)
                                    End Select
                                Else
                                    ' Acao is not reset after "Fim", so data lines after it still
                                    ' go to the same block's parser. Endereco de Entrega and Forma
                                    ' Pagamento have no save step here, and Informacoes Nota only
                                    ' logs. A "Fim" while Acao is empty does nothing.
                                    Select Case Acao
                                        Case "Cliente"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Salvando Cliente", "")
                                            SalvarCliente()
                                            ' DadosItemNota is replaced by a new NotaFiscalDados
                                            ' once the client is saved, before any product lines
                                            ' are parsed.
                                            DadosItemNota = New NotaFiscalDados
                                        Case "Produto"
                                            ' NumeroItem is raised before salvaProdutos runs, so
                                            ' each product is saved with its count already
                                            ' incremented. This method never resets it.
                                            NumeroItem += 1
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Salvando Cliente", "Utem " + CStr(NumeroItem))
                                            salvaProdutos()
                                            ' After each product, the transport, delivery and
                                            ' payment objects become Nothing and the item data is
                                            ' replaced. processaFormaPag and ProcessaEntrega write
                                            ' into DadosForma and DadosEntrega without a Nothing
                                            ' check, so those objects need a new instance before
                                            ' their blocks are read again.
                                            DadosTransp = Nothing
                                            DadosEntrega = Nothing
                                            DadosForma = Nothing
                                            DadosItemNota = New NotaFiscalDados
                                        Case "Informacoes Nota"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Salvando Informacoes da nota", "")
                                        Case "Transportadora"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Salvando Transportadora", "")
                                            SalvaTransportadora()
                                        Case "DIFAL"
                                            GeraLog("FrmNotaFiscalSaida.ProcessaArquivo - Processando Salvando o padrão difal", "")
                                            SalvaDIFAL()
                                    End Select
                                End If
                        End Select
                    End If
                    linha = s.ReadLine
                End While

                s.Close()

            End Using
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub AcertaCST()

    End Sub
    ''' <summary>
    ''' Spreads Frete over the items in proportion to each ValorTotal, then adds any positive
    ''' rounding remainder to item 0. Example: freight 10.00 over three items of 100.00 (total
    ''' 300.00) gives Fator 0.033333. Each share is 3.3333, rounded to 3.33, so the sum is 9.99 and
    ''' the 0.01 remainder makes item 0 3.34. A negative remainder, where shares add up to more than
    ''' the freight, is left as is.
    ''' </summary>
    Public Sub RateiaFrete()

        Dim FreteRateadoNota As Decimal = 0
        Dim FreteAcumulado As Decimal = 0
        Dim Fator As Decimal = 0

        ' If freight or the product total is non-numeric or not above zero, Fator stays 0 and the
        ' loop sets every item's Frete to 0.
        If IsNumeric(Frete.Text) And IsNumeric(TxtTotalProdutos.Text) Then
            If CDec(Frete.Text) > 0 AndAlso CDec(TxtTotalProdutos.Text) > 0 Then
                Fator = Math.Round(CDec(Frete.Text) / CDec(TxtTotalProdutos.Text), 6)
            End If
        End If

        For i As Integer = 0 To List_NotaDados.Count - 1
            FreteRateadoNota = Math.Round(List_NotaDados(i).ValorTotal * Fator, 2)
            List_NotaDados(i).Frete = Math.Round(FreteRateadoNota, 2)
            FreteAcumulado += List_NotaDados(i).Frete
        Next

        ' When freight is positive and a remainder exists, item 0 is indexed directly, so at least
        ' one item must be present.
        If IsNumeric(Frete.Text) And IsNumeric(TxtTotalProdutos.Text) Then
            If CDec(Frete.Text) > 0 Then
                Dim Resto As Decimal = CDec(Frete.Text) - FreteAcumulado
                If Resto > 0 Then
                    List_NotaDados(0).Frete += Resto
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same ratio method as RateiaFrete, writing into each item's Outras, but applies any
    ''' non-zero remainder, so an overshoot is pulled back too. Example: 2.00 over three items of
    ''' 100.00 gives Fator 0.006667 and shares of 0.67 each. The sum is 2.01, the remainder is
    ''' -0.01, and item 0 ends at 0.66.
    ''' </summary>
    Public Sub RateiaDespesasAcessorias()

        Dim DespesasRateadoNota As Decimal = 0
        Dim DespesasAcumulado As Decimal = 0
        Dim Fator As Decimal = 0
        ' The product total is the divisor and is not checked here, so it must be non-zero
        ' whenever the expenses are positive.
        If IsNumeric(OutrasDespesas.Text) And IsNumeric(TxtTotalProdutos.Text) Then
            If CDec(OutrasDespesas.Text) > 0 Then
                Fator = Math.Round(CDec(OutrasDespesas.Text) / CDec(TxtTotalProdutos.Text), 6)
            End If
        End If

        For i As Integer = 0 To List_NotaDados.Count - 1
            DespesasRateadoNota = Math.Round(List_NotaDados(i).ValorTotal * Fator, 2)
            List_NotaDados(i).Outras = Math.Round(DespesasRateadoNota, 2)
            DespesasAcumulado += List_NotaDados(i).Outras
        Next
        If IsNumeric(OutrasDespesas.Text) And IsNumeric(TxtTotalProdutos.Text) Then
            If CDec(OutrasDespesas.Text) > 0 Then
                Dim Resto As Decimal = CDec(OutrasDespesas.Text) - DespesasAcumulado
                If Resto <> 0 Then
                    List_NotaDados(0).Outras += Resto
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Insurance is spread into each item's Seguro by the same ratio. As with freight, only a
    ''' positive remainder is added to item 0.
    ''' </summary>
    Public Sub RateiaSeguro()
        Dim SeguroRateadoNota As Decimal = 0
        Dim SeguroAcumulado As Decimal = 0
        Dim Fator As Decimal = 0
        If IsNumeric(Seguro.Text) And IsNumeric(TxtTotalProdutos.Text) Then
            If CDec(Seguro.Text) > 0 Then
                Fator = Math.Round(CDec(Seguro.Text) / CDec(TxtTotalProdutos.Text), 6)
            End If
        End If
        For i As Integer = 0 To List_NotaDados.Count - 1
            SeguroRateadoNota = Math.Round(List_NotaDados(i).ValorTotal * Fator, 2)
            List_NotaDados(i).Seguro = Math.Round(SeguroRateadoNota, 2)
            SeguroAcumulado += List_NotaDados(i).Seguro
        Next
        If IsNumeric(Seguro.Text) And IsNumeric(TxtTotalProdutos.Text) Then
            If CDec(Seguro.Text) > 0 Then
                Dim Resto As Decimal = CDec(Seguro.Text) - SeguroAcumulado
                If Resto > 0 Then
                    List_NotaDados(0).Seguro += Resto
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Spreads TxtDescontos into each item's Desconto. A discount above 0 and below 1 is not
    ''' spread: it goes wholly to item 0. Larger discounts follow the ValorTotal ratio, and any
    ''' non-zero remainder goes to item 0.
    ''' </summary>
    Public Sub RateiaDesconto()

        Dim DescontoRateadoNota As Decimal = 0
        Dim DescontoAcumulado As Decimal = 0
        Dim Fator As Decimal = 0
        Dim RatiaDescontoFix As Boolean = False

        If IsNumeric(TxtDescontos.Text) And IsNumeric(TxtTotalProdutos.Text) Then
            If CDec(TxtDescontos.Text) > 0 Then
                ' Example: a discount of 0.50 sets item 0 to 0.50 and skips the loop, so the other
                ' items keep whatever Desconto they already had. A discount of 0.505 rounds to
                ' 0.50 here, and the 0.005 remainder later brings item 0 back to 0.505.
                If CDec(TxtDescontos.Text) < 1 Then
                    Fator = 0
                    List_NotaDados(0).Desconto = Math.Round(CDec(TxtDescontos.Text), 2)
                    DescontoAcumulado += List_NotaDados(0).Desconto
                    RatiaDescontoFix = True
                Else
                    ' Example: 1.00 over items of 100.00 and 200.00 gives Fator 0.003333. The
                    ' shares are 0.33 and 0.67 (0.6666 rounded), which sum to 1.00 and leave no
                    ' remainder.
                    Fator = Math.Round(CDec(TxtDescontos.Text) / CDec(TxtTotalProdutos.Text), 6)
                End If
            End If
        End If

        ' A discount that is not positive or not numeric leaves Fator at 0, so this loop sets
        ' every item's Desconto to 0.
        If RatiaDescontoFix = False Then
            For i As Integer = 0 To List_NotaDados.Count - 1
                DescontoRateadoNota = Math.Round(List_NotaDados(i).ValorTotal * Fator, 2)
                List_NotaDados(i).Desconto = Math.Round(DescontoRateadoNota, 2)
                DescontoAcumulado += List_NotaDados(i).Desconto
            Next
        End If
        If IsNumeric(TxtDescontos.Text) And IsNumeric(TxtTotalProdutos.Text) Then
            If CDec(TxtDescontos.Text) > 0 Then
                Dim Resto As Decimal = CDec(TxtDescontos.Text) - DescontoAcumulado
                If Resto <> 0 Then
                    If List_NotaDados IsNot Nothing Then
                        If List_NotaDados.Count > 0 Then
                            List_NotaDados(0).Desconto += Resto
                        End If
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Checks each grid row's Clasificacaofiscal value with its own ExisteNCM lookup. A row not
    ''' found turns red and gets a message in its Erro cell; a row found turns black. A row that
    ''' passes keeps any Erro text written by an earlier run.
    ''' </summary>
    Public Sub MarcaNCMInvalido()

        For i As Integer = 0 To Itens.Rows.Count - 1
            Dim NcmLinha As String

            NcmLinha = CStr(Itens.Rows(i).Cells("Clasificacaofiscal").Value)
            If ExisteNCM(NcmLinha) = False Then
                Itens.Rows(i).DefaultCellStyle.ForeColor = Color.Red
                Itens.Rows(i).Cells("Erro").Value = "NCM não encontrado no cadastro."
            Else
                Itens.Rows(i).DefaultCellStyle.ForeColor = Color.Black
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True unless the DAO leaves Cest equal to the text "NCM não encontrado no cadastro.".
    ''' An empty Cest or any other value counts as found. An exception during the lookup is
    ''' swallowed and gives False, so a failed lookup marks that row as invalid.
    ''' </summary>
    Public Function ExisteNCM(ByVal Ncm As String) As Boolean
        Dim ret As Boolean = False
        Try

            Dim Dao As New DAOProduto
            Dim Cest As String = ""
            Dim ncm_aux As String = ""
            ' Only Cest is inspected after this call; ncm_aux is not read.
            Dao.RecuperaInformacaoNCM(Ncm, Cest, ncm_aux)
            If Cest = "NCM não encontrado no cadastro." Then
                ret = False
            Else
                ret = True
            End If

        Catch ex As Exception

        End Try
        Return (ret)
    End Function
    ''' <summary>
    ''' Parses one DIFAL line into _DifalPadrao and creates it on first use. The split is on every
    ''' "=", so only the text between the first and second "=" becomes the value. A recognised key
    ''' with no "=" throws on the missing value, and unknown keys are ignored.
    ''' </summary>
    Public Sub processaDifal(ByVal linha As String)
        Dim Linha_split() As String = linha.Split("="c)

        If _DifalPadrao Is Nothing Then
            _DifalPadrao = New DifalPadrao
        End If
        Select Case Linha_split(0)
            ' For CFOP, CST and Estado, a "|" is appended when text already exists, but the
            ' following assignment replaces the whole field. Each key therefore keeps only the
            ' value from its last line: CFOP=6102 followed by CFOP=6108 leaves "6108".
            Case "CFOP"
                If _DifalPadrao IsNot Nothing Then
                    If _DifalPadrao.CFOP IsNot Nothing Then
                        If _DifalPadrao.CFOP.ToString.Length > 0 Then
                            _DifalPadrao.CFOP += "|"
                        End If
                        _DifalPadrao.CFOP = Linha_split(1)
                    Else
                        _DifalPadrao.CFOP = Linha_split(1)
                    End If
                Else
                    _DifalPadrao.CFOP = Linha_split(1)
                End If
            Case "CST"
                If _DifalPadrao IsNot Nothing Then
                    If _DifalPadrao.CST IsNot Nothing Then
                        If _DifalPadrao.CST.ToString.Length > 0 Then
                            _DifalPadrao.CST += "|"
                        End If
                        _DifalPadrao.CST = Linha_split(1)
                    Else
                        _DifalPadrao.CST = Linha_split(1)
                    End If
                Else
                    _DifalPadrao.CST = Linha_split(1)
                End If
            Case "Estado"
                If _DifalPadrao IsNot Nothing Then
                    If _DifalPadrao.Estado IsNot Nothing Then
                        If _DifalPadrao.Estado.ToString.Length > 0 Then
                            _DifalPadrao.Estado += "|"
                        End If
                        _DifalPadrao.Estado = Linha_split(1)
                    Else
                        _DifalPadrao.Estado = Linha_split(1)
                    End If
                Else
                    _DifalPadrao.Estado = Linha_split(1)
                End If
            ' Each percentage takes the line's value when IsNumeric accepts it, and 0 otherwise,
            ' so "PerFCP=abc" gives 0. IsNumeric and CDec follow the current culture's decimal
            ' separator.
            Case "PerFCP"
                If _DifalPadrao IsNot Nothing Then
                    If IsNumeric(Linha_split(1)) Then
                        If IsNumeric(Linha_split(1)) Then
                            _DifalPadrao.PerFCP = CDec(Linha_split(1))
                        Else
                            _DifalPadrao.PerFCP = 0
                        End If
                    Else
                        _DifalPadrao.PerFCP = 0
                    End If
                Else
                    _DifalPadrao.PerFCP = 0
                End If

            Case "PerInterEstadual"
                If _DifalPadrao IsNot Nothing Then
                    If IsNumeric(Linha_split(1)) Then
                        If IsNumeric(Linha_split(1)) Then
                            _DifalPadrao.PerInterEstadual = CDec(Linha_split(1))
                        Else
                            _DifalPadrao.PerInterEstadual = 0
                        End If
                    Else
                        _DifalPadrao.PerInterEstadual = 0
                    End If
                Else
                    _DifalPadrao.PerInterEstadual = 0
                End If
            Case "PerInterno"
                If _DifalPadrao IsNot Nothing Then
                    If IsNumeric(Linha_split(1)) Then
                        If IsNumeric(Linha_split(1)) Then
                            _DifalPadrao.PerInterno = CDec(Linha_split(1))
                        Else
                            _DifalPadrao.PerInterno = 0
                        End If
                    Else
                        _DifalPadrao.PerInterno = 0
                    End If
                Else
                    _DifalPadrao.PerInterno = 0
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Collects payment entries by appending each value to its key's field with "|" between values.
    ''' The n-th entry of Dias, Documento, Valor or Vencimento comes from the n-th line with that
    ''' key: Dias=30 followed by Dias=60 gives "30|60". DadosForma must exist before the first line
    ''' arrives, and the split on every "=" works as in processaDifal.
    ''' </summary>
    Public Sub processaFormaPag(ByVal linha As String)
        Dim Linha_split() As String = linha.Split("="c)
        Select Case Linha_split(0)
            Case "Dias"
                ' Nothing takes the first value directly. An empty string also gets no leading
                ' "|", because the separator is added only when the field already holds text.
                If DadosForma.Dias IsNot Nothing Then
                    If DadosForma.Dias.ToString.Length > 0 Then
                        DadosForma.Dias += "|"
                    End If
                    DadosForma.Dias += Linha_split(1)
                Else
                    DadosForma.Dias = (Linha_split(1))
                End If
            Case "Documento"
                If DadosForma.Documento IsNot Nothing Then
                    If DadosForma.Documento.ToString.Length > 0 Then
                        DadosForma.Documento += "|"
                    End If
                    DadosForma.Documento += Linha_split(1)
                Else
                    DadosForma.Documento = (Linha_split(1))
                End If
            Case "Valor"
                If DadosForma.Valor IsNot Nothing Then
                    If DadosForma.Valor.ToString.Length > 0 Then
                        DadosForma.Valor += "|"
                    End If
                    DadosForma.Valor += Linha_split(1)
                Else
                    DadosForma.Valor = (Linha_split(1))
                End If
            Case "Vencimento"
                If DadosForma.Vencimento IsNot Nothing Then
                    If DadosForma.Vencimento.ToString.Length > 0 Then
                        DadosForma.Vencimento += "|"
                    End If
                    DadosForma.Vencimento += Linha_split(1)
                Else
                    DadosForma.Vencimento = (Linha_split(1))
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Fills DadosEntrega from one line, splitting only at the first "=" so that any later "="
    ''' stays in the value. A repeated key overwrites the earlier value, and EstadoEntrega is
    ''' upper-cased, so "sp" is stored as "SP".
    ''' </summary>
    Public Sub ProcessaEntrega(ByVal Linha As String)
        Dim Linha_split() As String = Linha.Split(New Char() {"="c}, 2)
        Select Case Linha_split(0)
            Case "EnderecoEntrega"
                DadosEntrega.EnderecoEntrega = Linha_split(1)
            Case "NumeroEntrega"
                DadosEntrega.NumeroEntrega = Linha_split(1)
            Case "BairroEntrega"
                DadosEntrega.BairroEntrega = Linha_split(1)
            Case "MunicipioEntrega"
                DadosEntrega.MunicipioEntrega = Linha_split(1)
            Case "EstadoEntrega"
                DadosEntrega.EstadoEntrega = Linha_split(1).ToUpper
        End Select
    End Sub

End Class
