' Implements the receivables contract for the auto-parts edition, storing installment rows in the
' faturacliente table through SQL text built in the shared BeltaRex.Variaveis.StrSql and run by
' BeltaRex.Variaveis.ClAcesso. Each data method opens the base first, mostly through
' InciciaAcessoBase; LancaReceita calls Variaveis.IniciaBase directly. LancaReceita is the main
' write path: for each installment it calls ListaReceita to find an existing row, and ListaReceita
' turns the reader into ContasReceber objects through criaLista. Because StrSql is shared, a
' statement must be executed before any other method overwrites it. Failures reach callers as a
' Boolean result, the Erro text or a log entry, and no catch block here rethrows.
Imports BeltaRex
''' <summary>
''' Codigo Especifico para Auto pecas
''' </summary>
''' <remarks></remarks>
Public Class ContasReceberAutoPecas
    Implements IContasReceber

    ''' <summary>
    ''' Holds the last failure message. ListaReceita and LancaReceita set it. LancaReceita clears it
    ''' before each lookup so that an earlier message is not read as a new failure.
    ''' </summary>
    Public Property Erro As String Implements IContasReceber.Erro

    ''' <summary>
    ''' Local copy of the project name. The NomeProjeto setter always refreshes it from the global
    ''' value, so it matches the global as of the last assignment.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    Public Sub New()

    End Sub

    Public Property NomeProjeto As String Implements IContasReceber.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or null value leaves the global project name as it is. The field then takes
            ' whatever the global already holds, so assigning an empty string reads the current
            ' name rather than clearing it.
            If String.IsNullOrWhiteSpace(value) = False Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Opens the shared database access. A failure is not thrown. It is passed to TratamentoErro
    ''' with the full exception text and a line number taken from the stack trace.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        Try
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim NovoErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Split(ex.ToString.ToUpper, "LINE")
            NovoErro.DescricaoErro = ex.ToString & vbCr & vbCr
            NovoErro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            NovoErro.LinhaErro = If(Linha.Length > 1, CInt(Val(Linha(1))), 0)
            NovoErro.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Maps each reader row to a ContasReceber. Rows whose auton column is empty are skipped. If
    ''' any conversion fails, the error is reported, a message box is shown and Nothing is returned
    ''' instead of a partial list, so callers can get Nothing as well as an empty list.
    ''' </summary>
    Private Function criaLista(Dr As IDataReader, Optional NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)
        Dim lista As List(Of ContasReceber)
        lista = New List(Of ContasReceber)
        Try
            Do While Dr.Read()

                Dim Produto As ContasReceber
                Produto = New ContasReceber

                Dim Codigo As String
                Codigo = Dr.Item("auton").ToString
                If Codigo.Length > 0 Then

                    ' CLng and CSng below parse the column text with the current culture. A
                    ' non-numeric value throws, which ends the whole read through the catch.
                    Produto.Codigo = CLng(Codigo)
                    Produto.Acrescimo = 0
                    Produto.Cliente = CLng(Dr.Item("codcliente").ToString)
                    Produto.CodigoTipoMonetario = "03"
                    Dim PagamentoData As String
                    PagamentoData = Dr.Item("pagamento").ToString
                    ' Each date column is assigned only when its text parses as a date. An empty
                    ' or invalid value leaves the property at its default instead of failing.
                    If PagamentoData.Length > 0 Then
                        If IsDate(PagamentoData) = True Then
                            Produto.DataPagamento = CDate(PagamentoData)
                        End If
                    End If
                    Dim emissao As String
                    emissao = Dr.Item("emissao").ToString
                    If emissao.Length > 0 Then
                        If IsDate(emissao) = True Then
                            Produto.Emissao = CDate(emissao)
                        End If
                    End If
                    Produto.NF = Dr.Item("Fatura").ToString
                    Produto.Valor = CSng(Dr.Item("Valor").ToString)
                    ' A row counts as fully paid when its payment date is a valid date. ValorPago
                    ' then takes the whole Valor, because the table row holds no separate paid
                    ' amount that is read here.
                    If IsDate(PagamentoData) = True Then
                        Produto.ValorPago = CSng(Dr.Item("Valor").ToString)
                    End If
                    Dim Vencimento As String
                    Vencimento = Dr.Item("Vencimento").ToString
                    If Vencimento.Length > 0 Then
                        If IsDate(Vencimento) = True Then
                            Produto.Vencimento = CDate(Vencimento)
                        End If
                    End If
                    Produto.NossoNumero = Dr.Item("nbanco").ToString
                    lista.Add(Produto)
                End If
            Loop
        Catch ex As Exception
            lista = Nothing
            Dim NovoErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Split(ex.ToString.ToUpper, "LINE")
            NovoErro.DescricaoErro = ex.ToString & vbCr & vbCr
            NovoErro.Metodo = "Produtoscae.crialista" & vbCr
            NovoErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Writes one faturacliente row per installment when the payment condition is exactly "1 - A
    ''' Prazo" after trimming. Any other condition does nothing and returns True. A statement that
    ''' affects no rows sets the result to False, but the loop continues. An exception stops the
    ''' loop, stores its message in Erro and returns False.
    ''' </summary>
    Public Function LancaReceita(DadosNota As BeltaRex.Percistencia.NotaFiscal) As Boolean Implements IContasReceber.LancaReceita
        Dim conseguiu As Boolean = False
        conseguiu = True
        Dim i As Integer = 0
        Dim VtVencimento As Date
        Dim VtValor As Decimal = 0
        Dim DaoCliente As BeltaRex.DAOCliente = New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)

        Try
            If DadosNota.Condicao_Pagamento.Trim = "1 - A Prazo" Then
                Call Variaveis.IniciaBase(Nothing, False)
                Dim Loop_to As Integer = CInt(DadosNota.QuantidadeParcela)
                For i = 1 To Loop_to
                    ' The installment key is the note number plus a two-digit counter. Note 1234
                    ' with i = 3 gives "1234/03", and i = 10 gives Right("0010", 2) = "10".
                    Dim NumeroFatura As String = DadosNota.NumeroNota & "/" & Right("00" & i, 2)

                    Me.Erro = Nothing
                    ' Looks up an existing row with the same installment key. If found, it is
                    ' updated; otherwise a new row is inserted, so running this again for the same
                    ' note rewrites the rows rather than duplicating them.
                    Dim lista As List(Of ContasReceber) = Me.ListaReceita(0, NumeroFatura, "", "", "", "", "", "")
                    If Not String.IsNullOrEmpty(Me.Erro) Then Throw New Exception(Me.Erro)
                    ' Only installments 1 to 10 have their own date and value. For i above 10 no
                    ' case matches, so the previous installment's date and value stay in
                    ' VtVencimento and VtValor.
                    Select Case i
                        Case 1
                            VtVencimento = CDate(DadosNota.Vencimento1)
                            VtValor = DadosNota.ValorPromissoria1
                        Case 2
                            VtVencimento = CDate(DadosNota.Vencimento2)
                            VtValor = DadosNota.ValorPromissoria2
                        Case 3
                            VtVencimento = CDate(DadosNota.Vencimento3)
                            VtValor = DadosNota.ValorPromissoria3
                        Case 4
                            VtVencimento = CDate(DadosNota.Vencimento4)
                            VtValor = DadosNota.ValorPromissoria4
                        Case 5
                            VtVencimento = CDate(DadosNota.Vencimento5)
                            VtValor = DadosNota.ValorPromissoria5
                        Case 6
                            VtVencimento = CDate(DadosNota.Vencimento6)
                            VtValor = DadosNota.ValorPromissoria6
                        Case 7
                            VtVencimento = CDate(DadosNota.Vencimento7)
                            VtValor = DadosNota.ValorPromissoria7
                        Case 8
                            VtVencimento = CDate(DadosNota.Vencimento8)
                            VtValor = DadosNota.ValorPromissoria8
                        Case 9
                            VtVencimento = CDate(DadosNota.Vencimento9)
                            VtValor = DadosNota.ValorPromissoria9
                        Case 10
                            VtVencimento = CDate(DadosNota.Vencimento10)
                            VtValor = DadosNota.ValorPromissoria10
                    End Select
                    ' The client lookup must return at least one entry. Item(0) on an empty list
                    ' throws, and the catch turns that into a False result with Erro set.
                    Dim DadosCliente As List(Of BeltaRex.Percistencia.Cliente) = DaoCliente.PesquisaCliente_Codigo(DadosNota.Cliente)

                    If lista.Count = 0 Then
                        BeltaRex.Variaveis.StrSql = "Insert INTO faturacliente(nota,codcliente,nome,valor,emissao,vencimento,cpf,cnpj,fone,fatura"
                        BeltaRex.Variaveis.StrSql += ")values("
                        BeltaRex.Variaveis.StrSql &= "'" & DadosNota.NumeroNota & "',"
                        BeltaRex.Variaveis.StrSql &= DadosNota.Cliente & ","
                        BeltaRex.Variaveis.StrSql &= "'" & DadosNota.NomeCliente.Replace("'", "''") & "',"

                        ' The decimal text is forced to a dot separator. Under a comma culture,
                        ' 150,5 becomes 150.5 in the SQL.
                        BeltaRex.Variaveis.StrSql &= VtValor.ToString.Replace(",", ".") & ","
                        ' Dates are written as #month/day/two-digit-year# literals. The escaped
                        ' slashes keep the slash from being replaced by the culture's date
                        ' separator.
                        BeltaRex.Variaveis.StrSql &= "#" & Format(DadosNota.Emissao, "MM\/dd\/yy") & "#,"
                        BeltaRex.Variaveis.StrSql &= "#" & Format(VtVencimento, "MM\/dd\/yy") & "#,"
                        BeltaRex.Variaveis.StrSql &= "'" & DadosCliente.Item(0).CPF.Replace("'", "''") & "',"
                        BeltaRex.Variaveis.StrSql &= "'" & DadosCliente.Item(0).CNPJ.Replace("'", "''") & "',"
                        BeltaRex.Variaveis.StrSql &= "'" & DadosCliente.Item(0).Telefone.Replace("'", "''") & "',"
                        BeltaRex.Variaveis.StrSql &= "'" & DadosNota.NumeroNota & "/" & Right("00" & i, 2) & "')"
                    Else
                        BeltaRex.Variaveis.StrSql = "Update faturacliente set "
                        BeltaRex.Variaveis.StrSql &= "nota='" & DadosNota.NumeroNota & "',"
                        BeltaRex.Variaveis.StrSql &= "codcliente=" & DadosNota.Cliente & ","
                        BeltaRex.Variaveis.StrSql &= "nome='" & DadosNota.NomeCliente.Replace("'", "''") & "',"

                        BeltaRex.Variaveis.StrSql &= "valor=" & VtValor.ToString.Replace(",", ".") & ","
                        BeltaRex.Variaveis.StrSql &= "emissao=#" & Format(DadosNota.Emissao, "MM\/dd\/yy") & "#,"
                        BeltaRex.Variaveis.StrSql &= "vencimento=#" & Format(VtVencimento, "MM\/dd\/yy") & "#,"
                        BeltaRex.Variaveis.StrSql &= "cpf='" & DadosCliente.Item(0).CPF.Replace("'", "''") & "',"
                        BeltaRex.Variaveis.StrSql &= "cnpj='" & DadosCliente.Item(0).CNPJ.Replace("'", "''") & "',"
                        BeltaRex.Variaveis.StrSql &= "fone='" & DadosCliente.Item(0).Telefone.Replace("'", "''") & "',"
                        BeltaRex.Variaveis.StrSql &= "fatura='" & DadosNota.NumeroNota & "/" & Right("00" & i, 2) & "'"

                        ' Only the first matching row is updated, identified by its auton key.
                        BeltaRex.Variaveis.StrSql &= " where auton=" & lista.Item(0).Codigo

                    End If
                    ' A zero result from ExecutaSql is treated as failure for this installment.
                    If BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False) = 0 Then
                        conseguiu = False
                    End If
                Next
            End If

        Catch ex As Exception
            conseguiu = False
            Me.Erro = ex.Message
        End Try
        Return conseguiu

    End Function

    ''' <summary>
    ''' Returns the Codigo of the first TblFormaPag row whose name equals Nome. When no row matches
    ''' or the query fails, the function ends without a Return, so it yields Nothing. The reader is
    ''' closed in Finally, and any error there is ignored.
    ''' </summary>
    Public Function BuscaCodigoTipoMonetario(Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario
        Dim Codigo As String
        Dim Dr As IDataReader
        InciciaAcessoBase()
        Try
            BeltaRex.Variaveis.StrSql = "Select * from TblFormaPag where nome='" & Replace(Nome, "'", "''") & "'"
            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
            Do While Dr.Read
                Codigo = CStr(Dr.Item("Codigo"))
                Return Codigo
            Loop
        Catch ex As Exception

        Finally
            Try
                Dr.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Deletes every faturacliente row for the note, whatever its installment suffix. It returns
    ''' True only when ExecutaSql reports a non-zero result. A zero result is turned into an
    ''' exception carrying ClAcesso.ErroOcorrido, which is then swallowed, leaving False.
    ''' </summary>
    Public Function Exclui_Contas(NumeroNF As String, Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas
        Dim executado As Boolean = False
        Try
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "delete from faturacliente  where nota='" & Replace(NumeroNF, "'", "''") & "'"
            Dim resultado As Int16 = BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False)
            If resultado <> 0 Then
                executado = True
            Else
                Throw New Exception(BeltaRex.Variaveis.ClAcesso.ErroOcorrido)
            End If
        Catch ex As Exception

        End Try
        Return executado
    End Function

    Public Function TemContasAtrasadas(CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas

    End Function

    ''' <summary>
    ''' Builds a SELECT over faturacliente from whichever filters are given and joins them with
    ''' "and". For example, Codigo = 5 and NF = "12/01" give "Where auton=5 and fatura='12/01'".
    ''' Results are always ordered by fatura. On failure Erro is set and the returned list is empty,
    ''' or Nothing if criaLista failed.
    ''' </summary>
    Public Function ListaReceita(Optional Codigo As Long = 0, Optional NF As String = "", Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional VencimentoI As String = "", Optional VencimentoF As String = "", Optional Cliente As String = "", Optional Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim Dr As IDataReader
        Dim ListaContas As List(Of ContasReceber)
        ListaContas = New List(Of ContasReceber)
        Try
            Dim filtro As String = ""
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * From faturacliente"
            If Codigo > 0 Then
                If filtro.Length > 0 Then filtro &= " and "
                filtro = filtro & "auton=" & Codigo
            End If

            If NF.Length > 0 Then
                If filtro.Length > 0 Then filtro &= " and "
                filtro = filtro & "fatura='" & NF.Replace("'", "''") & "'"
            End If

            If Cliente.Length > 0 Then
                If filtro.Length > 0 Then filtro &= " and "
                ' Val keeps only the leading number, so "12abc" filters on codcliente=12 and a
                ' non-numeric value gives 0.
                filtro = filtro & "codcliente=" & Val(Cliente)
            End If

            ' A valid start date alone filters on that exact day. A valid end date as well
            ' produces a BETWEEN range. An end date without a valid start date is ignored. The
            ' same rule applies to the due-date filter below.
            If IsDate(EmissaoI) Then
                If IsDate(EmissaoF) Then
                    If filtro.Length > 0 Then filtro &= " and "
                    filtro &= " (emissao Between '" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "' And '" & Format(CDate(EmissaoF), "yyyy-MM-dd") & "')"
                Else
                    If filtro.Length > 0 Then filtro &= " and "
                    filtro &= " emissao = '" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "'"
                End If
            End If


            If IsDate(VencimentoI) Then
                If IsDate(VencimentoF) Then
                    If filtro.Length > 0 Then filtro &= " and "
                    filtro &= " (vencimento Between '" & Format(CDate(VencimentoI), "yyyy-MM-dd") & "' And '" & Format(CDate(VencimentoF), "yyyy-MM-dd") & "')"
                Else
                    If filtro.Length > 0 Then filtro &= " and "
                    filtro &= " vencimento = '" & Format(CDate(VencimentoI), "yyyy-MM-dd") & "'"
                End If
            End If

            If filtro.Length > 0 Then BeltaRex.Variaveis.StrSql &= " Where " & filtro

            BeltaRex.Variaveis.StrSql &= " Order by fatura"

            ' Shows any error already recorded by the access object before the query runs.
            If BeltaRex.Variaveis.ClAcesso.ErroOcorrido.Length > 0 Then
                MsgBox(BeltaRex.Variaveis.ClAcesso.ErroOcorrido)
            End If
            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)

            ListaContas = criaLista(Dr, False)
            Dr.Close()
        Catch ex As Exception
            Me.Erro = ex.Message
        Finally
            Try
                ' The reader may already be closed by the Try block. The second close is guarded
                ' so that it cannot raise a new error.
                If Dr IsNot Nothing Then Dr.Close()
            Catch ex As Exception
            End Try
        End Try
        Return ListaContas
    End Function

    ''' <summary>
    ''' Stores the bank number, digitable line and barcode on the row matched by client, installment
    ''' key and due date. It returns True only when ExecutaSql reports a non-zero result. A due date
    ''' that CDate cannot parse throws, which is logged against LcDoc and returns False.
    ''' </summary>
    Public Function SalvaNossoNumero(LcNossoNumero As String, Venciemnto As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero
        Dim Executado As Boolean = False
        Try
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "update faturacliente set nbanco='" & Replace(LcNossoNumero, "'", "''") & "',LinhaDigitavel='" & Replace(LinhaDigitavel, "'", "''") & "',CodigoBarra='" & Replace(CodigoBarra, "'", "''") & "' where codcliente=" & Val(Cliente) & " and fatura='" & Replace(LcDoc, "'", "''") & "' and vencimento=#" & Format(CDate(Venciemnto), "MM\/dd\/yy") & "#"
            Dim resultado As Int16 = BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False)
            If resultado <> 0 Then
                Executado = True
            End If
        Catch ex As Exception
            Variaveis.GeraLog(ex.ToString, LcDoc)
        End Try
        Return Executado
    End Function

    ''' <summary>
    ''' Appends an audit row with the current timestamp for each bank number issued. The ExecutaSql
    ''' result is not checked, and exceptions are only written to the log with the key "fatura -
    ''' nosso numero".
    ''' </summary>
    Public Sub Grava_Log_Nosso_Numero(NomeCliente As String, CodCliente As String, Fatura As String, Vencimento As String, Valor As Decimal, NossoNumero As String) Implements IContasReceber.Grava_Log_Nosso_Numero
        Try
            Call InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "insert into NossoNumeroEmitido (Emissao,NomeCliente,CodCliente,Fatura,Vencimento,Valor,NossoNumero) values ("
            BeltaRex.Variaveis.StrSql &= "'" & Format(Date.Now, "yyyy-MM-dd HH:mm:ss") & "',"
            BeltaRex.Variaveis.StrSql &= "'" & NomeCliente.Replace("'", "''") & "',"
            BeltaRex.Variaveis.StrSql &= "'" & CodCliente.Replace("'", "''") & "',"
            BeltaRex.Variaveis.StrSql &= "'" & Fatura.Replace("'", "''") & "',"
            ' Vencimento must be text that CDate accepts. Otherwise the exception is caught and
            ' logged, and no row is inserted.
            BeltaRex.Variaveis.StrSql &= "'" & Format(CDate(Vencimento), "yyyy-MM-dd") & "',"
            ' The value is written with a dot as decimal mark under any culture, for example 1234.56.
            BeltaRex.Variaveis.StrSql &= Valor.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
            BeltaRex.Variaveis.StrSql &= "'" & NossoNumero.Replace("'", "''") & "')"
            BeltaRex.Variaveis.ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0, False)
        Catch ex As Exception
            Variaveis.GeraLog(ex.ToString, Fatura & " - " & NossoNumero)
        End Try

    End Sub

    Public Function MarcaBoletoGerado(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoGerado

    End Function

    Public Function QuitaConta(Codigo As Integer, DataPag As String, ValorPago As Double, Acrescimo As Double) As Boolean Implements IContasReceber.QuitaConta

    End Function

    Public Function ListaReceita(NFe1 As Integer, NFe2 As Integer, Nao_Incluir_Pago As Boolean, SoBoleto As Boolean) As List(Of ContasReceber) Implements IContasReceber.ListaReceita

    End Function

    Public Function MarcaBoletoCaixa(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoCaixa

    End Function
End Class
