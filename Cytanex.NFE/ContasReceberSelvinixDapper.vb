' Reads and writes receivable instalments in table alid015 through Dapper, using the connection
' and transaction supplied to the constructor. LancaReceita turns an invoice into one row per
' instalment, inserting new rows and updating existing ones. The two ListaReceita overloads build
' a filtered SELECT and pass the raw rows through CriaLista, which adds the payment type name and
' client name from lookup lists loaded once per call. The remaining methods update single rows by
' Codigo or by client, invoice and due date. Failures are caught and reported through Erro instead
' of being thrown.
Imports System.Data
Imports Dapper

Public Class ContasReceberSelvinixDapper
    Inherits BeltaRex.AdoBase
    Implements IContasReceber
    ''' <summary>
    ''' Holds the message of the last caught exception; no method clears it, so a message can remain
    ''' from an earlier call after a later call succeeds.
    ''' </summary>
    Dim _Erro As String

    ''' <summary>
    ''' Backing value for NomeProjeto, always re-read from the shared
    ''' BeltaRex.UtilNFe.Gl_NomeProjeto rather than stored directly.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String

    ''' <summary>
    ''' Kept apart from the base class so that every Dapper call in this class runs on this
    ''' connection and inside _trans; committing or rolling back is left to whoever owns the
    ''' transaction.
    ''' </summary>
    Private _conn As IDbConnection
    Private _trans As IDbTransaction

    Public Property Erro() As String Implements IContasReceber.Erro
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    Public Property NomeProjeto() As String Implements IContasReceber.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(ByVal value As String)
            ' A blank value leaves the shared global unchanged, so the property then reports the
            ' project name already set there.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            Me.GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    Public Sub New(ByVal conn As IDbConnection, ByVal trans As IDbTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Copies each queried row into a new ContasReceber, turning dates, flags and codes into
    ''' display values and resolving names. All payment types and all clients are loaded once before
    ''' the loop and then searched in memory for each row. Any exception discards the whole result
    ''' and returns Nothing with Erro set, so callers can get Nothing rather than a partial list.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of ContasReceber), Optional ByVal NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)
        Dim lista As New List(Of ContasReceber)
        Dim it As ContasReceber
        Dim Conta As ContasReceber
        Dim Tipo As TipoMonetario
        Dim Dao As New DaoTipoMonetario
        Dim ListaTipoMoneta As List(Of TipoMonetario) = Dao.PesquisaTipo_Todos()

        Dim GLCliente As New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
        Dim ListaCliente As List(Of BeltaRex.Percistencia.Cliente) = GLCliente.PesquisaCliente_Todos()

        Try
            'Converte de um valor decimal para um text
            For Each it In dados
                Conta = New ContasReceber
                Dim Valor As String
                Valor = it.Codigo.ToString()
                ' Rows whose Codigo gives empty text are skipped entirely and do not appear in the
                ' result.
                If Valor.Length > 0 Then
                    Conta.Codigo = CLng(Valor)
                    Conta.Acrescimo = CSng(it.Acrescimo.ToString())
                    Conta.Cliente = it.Cliente
                    If Not it.CodigoTipoMonetario Is Nothing Then
                        Conta.CodigoTipoMonetario = it.CodigoTipoMonetario.ToString()
                    Else
                        Conta.CodigoTipoMonetario = ""
                    End If

                    Dim DataHora As String
                    DataHora = it.DataPagamento.ToString()
                    ' A date is copied only when the text is non-empty, parses as a date and
                    ' differs from the zero time value CDate("0:00"), so empty date columns leave
                    ' the target property at its default.
                    If DataHora.Length > 0 AndAlso IsDate(DataHora) AndAlso DataHora <> CDate("0:00") Then
                        Conta.DataPagamento = CDate(DataHora)
                    End If
                    DataHora = it.Emissao.ToString()
                    If DataHora.Length > 0 AndAlso IsDate(DataHora) AndAlso DataHora <> CDate("0:00") Then
                        Conta.Emissao = CDate(DataHora)
                    End If

                    Conta.NF = it.NF.ToString()
                    Conta.Valor = CSng(it.Valor.ToString())
                    Conta.ValorPago = CSng(it.ValorPago.ToString())

                    Conta.NossoNumero = If(it.NossoNumero IsNot Nothing, it.NossoNumero.ToString(), "")

                    ' DataLançamento is built from the payment date, not the emission date, as
                    ' dd/MM/yyyy text; for example 5 March 2024 at 14:30 gives "05/03/2024", and
                    ' an unpaid row gives "".
                    DataHora = it.DataPagamento.ToString()
                    If IsDate(DataHora) AndAlso DataHora <> CDate("0:00") Then
                        Conta.DataLançamento = Format(CDate(DataHora), "dd/MM/yyyy")
                    Else
                        Conta.DataLançamento = ""
                    End If
                    ' Null or missing Gerado shows as "Não"; any numeric value other than 0, such
                    ' as -1, shows as "Sim".
                    If Not IsDBNull(it.Gerado) AndAlso Not it.Gerado Is Nothing Then
                        If CDbl(it.Gerado.ToString) = 0 Then
                            Conta.Gerado = "Não"
                        Else
                            Conta.Gerado = "Sim"
                        End If
                    Else
                            Conta.Gerado = "Não"
                    End If


                    Dim Vencimento As String
                    Vencimento = it.Vencimento.ToString()
                    If Vencimento.Length > 0 AndAlso IsDate(Vencimento) AndAlso Vencimento <> CDate("0:00") Then
                        Conta.Vencimento = CDate(Vencimento)
                    End If

                    ' The payment type is matched on CodigoUsuario, the same code LancaReceita
                    ' stores in TPMONET; when several match, the first name wins, and no match
                    ' gives "".
                    Dim Filtra = ListaTipoMoneta.FindAll(Function(p) p.CodigoUsuario = Conta.CodigoTipoMonetario)
                    If Filtra.Count > 0 Then
                        Conta.TipoMonetario = Filtra.Item(0).Nome
                    Else
                        Conta.TipoMonetario = ""
                    End If

                    ' The client name is matched on Conta.Cliente as read from the row, so the
                    ' same padded form must be used on both sides for the lookup to succeed.
                    Dim Filtro = ListaCliente.FindAll(Function(p) p.Codigo = Conta.Cliente)
                    If Filtro.Count > 0 Then
                        Conta.Nome_CLiente = Filtro.Item(0).Nome
                    Else
                        Conta.Nome_CLiente = ""
                    End If

                    lista.Add(Conta)
                End If
            Next
        Catch ex As Exception
            lista = Nothing
            Erro = ex.Message
        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Writes one alid015 row per instalment of the invoice and returns True when at least one
    ''' insert or update affected a row. A failure in a later instalment returns False with Erro
    ''' set, but rows already written for earlier instalments stay in the transaction.
    ''' </summary>
    Public Function LancaReceita(DadosNota As BeltaRex.Percistencia.NotaFiscal) As Boolean Implements IContasReceber.LancaReceita
        Dim ret As Boolean = False
        Dim sql As String
        Dim Dao As New DaoTipoMonetario
        Dim TiposMonetarios As New List(Of TipoMonetario)
        Dim CodTipoMoeda As String = ""
        Dim lista As List(Of ContasReceber)

        Try
            TiposMonetarios = Dao.PesquisaTipo_Todos()

            ' The payment type code is found by matching the invoice's numeric payment code
            ' against Codigo, or, when that code is zero, negative or not numeric, by a
            ' case-insensitive match of FormaPagamanto against Nome. With no match CodTipoMoeda
            ' stays "" and is stored as the TPMONET value.
            If IsNumeric(DadosNota.CodFormaPag) Then
                If DadosNota.CodFormaPag > 0 Then
                    For i As Integer = 0 To TiposMonetarios.Count - 1
                        If TiposMonetarios.Item(i).Codigo.ToUpper = DadosNota.CodFormaPag Then
                            CodTipoMoeda = TiposMonetarios.Item(i).CodigoUsuario
                            Exit For
                        End If
                    Next
                Else
                    For i As Integer = 0 To TiposMonetarios.Count - 1
                        If TiposMonetarios.Item(i).Nome.ToUpper = DadosNota.FormaPagamanto.ToUpper Then
                            CodTipoMoeda = TiposMonetarios.Item(i).CodigoUsuario
                            Exit For
                        End If
                    Next
                End If
            Else
                For i As Integer = 0 To TiposMonetarios.Count - 1
                    If TiposMonetarios.Item(i).Nome.ToUpper = DadosNota.FormaPagamanto.ToUpper Then
                        CodTipoMoeda = TiposMonetarios.Item(i).CodigoUsuario
                        Exit For
                    End If
                Next
            End If

            ' Zero instalments is treated as one; this also changes the value on the caller's
            ' DadosNota object.
            If DadosNota.QuantidadeParcela = 0 Then
                DadosNota.QuantidadeParcela = 1
            End If
            For x As Decimal = 1 To DadosNota.QuantidadeParcela
                Dim Vencimento As Date
                Dim ValorPromisoria As Decimal = 0
                Dim ValorPago As Decimal = 0
                Dim NF As String

                ' Only the first five instalments have their own due date and value on the
                ' invoice; any instalment from the sixth on falls due on the emission date with a
                ' value of 0.
                Select Case x
                    Case 1
                        Vencimento = CDate(DadosNota.Vencimento1)
                        ValorPromisoria = Convert.ToDecimal(DadosNota.ValorPromissoria1)
                    Case 2
                        Vencimento = CDate(DadosNota.Vencimento2)
                        ValorPromisoria = Convert.ToDecimal(DadosNota.ValorPromissoria2)
                    Case 3
                        Vencimento = CDate(DadosNota.Vencimento3)
                        ValorPromisoria = Convert.ToDecimal(DadosNota.ValorPromissoria3)
                    Case 4
                        Vencimento = CDate(DadosNota.Vencimento4)
                        ValorPromisoria = Convert.ToDecimal(DadosNota.ValorPromissoria4)
                    Case 5
                        Vencimento = CDate(DadosNota.Vencimento5)
                        ValorPromisoria = Convert.ToDecimal(DadosNota.ValorPromissoria5)
                    Case Else
                        Vencimento = DadosNota.Emissao
                        ValorPromisoria = 0
                End Select
                ' The instalment key is the invoice number, a slash and the last two digits of the
                ' instalment number: invoice 123, instalment 2 gives "00" & 2 = "002", so
                ' "123/02", and instalment 12 gives "0012", so "123/12".
                NF = DadosNota.NumeroNota & "/" & Right("00" & x, 2)

                ' An existing row with this NF is looked up without filtering by client, so a
                ' matching row is updated whichever client it belongs to.
                lista = ListaReceita(0, NF, "", "", "", "", "", "")
                If lista.Count = 0 Then
                    ' An instalment due today is recorded as already paid in full, with the due
                    ' date as payment date; otherwise the payment value is 0 and the payment date
                    ' is the zero time value.
                    If Vencimento.Date = Date.Today Then
                        ValorPago = ValorPromisoria
                    Else
                        ValorPago = 0
                    End If

                    sql = "INSERT INTO alid015 (nf, cliente, TPMONET, valor, data, DTVENC, DTPAGTO, VALPAGO, Acrescimo, TIPORD) " &
                            "VALUES (@nf, @cliente, @tpmonet, @valor, @data, @dtvenc, @dtpagto, @valpago, @acrescimo, @tipord)"
                    ' The client code is left-padded with zeros to five characters, so 42 becomes
                    ' "00042", and a longer code keeps only its last five characters. Execute
                    ' returns the affected row count, which converts to True when it is not zero.
                    If _conn.Execute(sql, New With {.nf = NF, .cliente = Right("00000" & DadosNota.Cliente.ToString(), 5),
                                     .tpmonet = CodTipoMoeda, .valor = ValorPromisoria, .data = DadosNota.Emissao,
                                     .dtvenc = Vencimento, .dtpagto = If(Vencimento.Date = Date.Today, Vencimento, CDate("0:00")),
                                     .valpago = ValorPago, .acrescimo = DadosNota.Acrescimo, .tipord = "NFE"}, _trans) Then
                        ret = True
                    End If
                Else
                    ' Re-launching an invoice changes only the payment type, value and due date of
                    ' the existing row, so payments already recorded on it are kept.
                    sql = "UPDATE alid015 SET TPMONET = @tpmonet, valor = @valor, DTVENC = @dtvenc " &
                            "WHERE Codigo = @codigo"
                    If _conn.Execute(sql, New With {.tpmonet = CodTipoMoeda, .valor = ValorPromisoria,
                                     .dtvenc = Vencimento,
                                     .codigo = lista(0).Codigo}, _trans) Then
                        ret = True
                    End If
                End If
            Next
        Catch ex As Exception
            ret = False
            Erro = ex.Message
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Deletes every instalment of the given invoice for one client and returns True only when at
    ''' least one row was deleted; zero matching rows give False, the same as an error.
    ''' </summary>
    Public Function Exclui_Contas(ByVal NumeroNF As String, ByVal Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas
        Dim ret As Boolean = False
        Dim sql As String


        Try
            sql = "DELETE FROM alid015 " &
                    "WHERE NF LIKE @nf AND cliente = @cliente"
            ' The slash and trailing wildcard match every "/nn" instalment of the given invoice
            ' and no other invoice.
            If _conn.Execute(sql, New With {.nf = NumeroNF & "/%", .cliente = Right("00000" & Cliente, 5)}, _trans) Then
                ret = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns the sum of values for the client's unpaid rows whose due date is earlier than now,
    ''' including the time of day. SUM over no rows returns NULL, which reaches here as an empty
    ''' Decimal? and leaves 0. An error also returns 0, so Erro has to be checked to tell the two
    ''' apart.
    ''' </summary>
    Public Function TemContasAtrasadas(ByVal CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas
        Dim ret As Single = 0
        Dim sql As String
        Dim dt As DataTable
        Dim aux As Decimal?

        Try
            sql = "SELECT SUM(valor) FROM alid015 " &
                "WHERE cliente = @cliente AND DTVENC < @data AND VALPAGO = 0"

            aux = _conn.QueryFirstOrDefault(Of Decimal?)(sql, New With {.cliente = Right("00000" & CodigoCliente, 5), .data = Date.Now}, _trans)
            If aux.HasValue Then
                ret = Convert.ToSingle(aux.Value)
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Builds the WHERE clause from whichever filters are given, leaving a filter out when it is 0,
    ''' empty or not a valid date. Only the emission start date filters on that exact date, both
    ''' dates give an inclusive BETWEEN, and an end date on its own is ignored; the due date filters
    ''' work the same way. The result is the empty list when the query fails and Nothing when
    ''' CriaLista fails.
    ''' </summary>
    Public Function ListaReceita(Optional ByVal Codigo As Long = 0, Optional ByVal NF As String = "", Optional ByVal EmissaoI As String = "", Optional ByVal EmissaoF As String = "", Optional ByVal VencimentoI As String = "", Optional VencimentoF As String = "", Optional Cliente As String = "", Optional ByVal Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim ret As New List(Of ContasReceber)

        Try
            Dim Sql As String = "SELECT * FROM alid015 WHERE 1=1"
            Dim DictionaryParams = New Dictionary(Of String, Object)

            DictionaryParams("tipoPadrao") = "03"
            If Codigo > 0 Then
                Sql += " AND Codigo = @codigo"
                DictionaryParams("codigo") = Codigo
            End If
            If NF.Length > 0 Then
                Sql += " AND nf = @nf"
                DictionaryParams("nf") = NF
            End If
            If Cliente.Length > 0 Then
                Sql += " AND Cliente = @cliente"
                ' Padded to five characters like the client codes written by LancaReceita, so "42"
                ' matches the stored "00042".
                DictionaryParams("cliente") = Right("00000" & Cliente, 5)
            End If
            If Gerado.Length > 0 Then
                Sql += " AND Boletogerado = @gerado"
                DictionaryParams("gerado") = Gerado
            End If
            If IsDate(EmissaoI) AndAlso IsDate(EmissaoF) Then
                Sql += " AND (DATA BETWEEN @emissaoi AND @emissaof)"
                DictionaryParams("emissaoi") = CDate(EmissaoI)
                DictionaryParams("emissaof") = CDate(EmissaoF)
            ElseIf IsDate(EmissaoI) Then
                Sql += " AND DATA = @emissao"
                DictionaryParams("emissao") = CDate(EmissaoI)
            End If
            If IsDate(VencimentoI) AndAlso IsDate(VencimentoF) Then
                Sql += " AND (DTVENC BETWEEN @vencimentoi AND @vencimentof)"
                DictionaryParams("vencimentoi") = CDate(VencimentoI)
                DictionaryParams("vencimentof") = CDate(VencimentoF)
            ElseIf IsDate(VencimentoI) Then
                Sql += " AND DTVENC = @vencimento"
                DictionaryParams("vencimento") = CDate(VencimentoI)
            End If
            Sql += " ORDER BY NF"

            ' Only the entries in the dictionary become Dapper parameters, each added under its
            ' dictionary key.
            Dim parametro = New DynamicParameters()
            For Each keyValue As KeyValuePair(Of String, Object) In DictionaryParams
                parametro.Add(keyValue.Key, keyValue.Value)
            Next

            Dim lista = _conn.Query(Of ContasReceber)(Sql, parametro, _trans).ToList()
            ret = CriaLista(lista, False)
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Stores the bank's number on the rows that match client, invoice and due date, and returns
    ''' True when at least one row changed. A due date that CDate cannot parse throws inside the
    ''' Try, so the call returns False with Erro set.
    ''' </summary>
    Public Function SalvaNossoNumero(ByVal LcNossoNumero As String, ByVal Venciemnto As String, ByVal LcDoc As String,
                                         ByVal Cliente As String, ByVal LinhaDigitavel As String, ByVal CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero
        Try
            Dim Sql As String = "UPDATE alid015 SET NossoNumero = @nosso" &
                        " WHERE cliente = @cliente AND Nf = @nf AND DTVENC = @dtvenc"
            Return _conn.Execute(Sql, New With {.nosso = LcNossoNumero, .cliente = Right("00000" & Cliente, 5), .nf = LcDoc, .dtvenc = CDate(Venciemnto)}, _trans)
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the payment date, amount paid and surcharge of the row with this Codigo; passing
    ''' a paid value of 0 makes the row count as unpaid again in TemContasAtrasadas.
    ''' </summary>
    Public Function QuitaConta(ByVal Codigo As Integer, ByVal DataPag As String, ByVal ValorPago As Double, ByVal Acrescimo As Double) As Boolean Implements IContasReceber.QuitaConta
        Try
            Dim Sql As String = "UPDATE alid015 SET DTPAGTO = @dtpagto, VALPAGO = @valpago, Acrescimo = @acrescimo WHERE Codigo = @codigo"
            Return _conn.Execute(Sql, New With {.dtpagto = CDate(DataPag), .valpago = ValorPago, .acrescimo = Acrescimo, .codigo = Codigo}, _trans)
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    Public Function MarcaBoletoGerado(ByVal Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoGerado
        Try
            Dim Sql As String = "UPDATE alid015 SET Boletogerado = @gerado WHERE Codigo = @codigo"
            ' The flag is set to -1, a value other than 0, so CriaLista's rule for Gerado shows
            ' such a value as "Sim".
            Return _conn.Execute(Sql, New With {.gerado = -1, .codigo = Codigo}, _trans)
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    Public Sub Grava_Log_Nosso_Numero(ByVal NomeCliente As String, ByVal CodCliente As String, ByVal Fatura As String, ByVal Vencimento As String, ByVal Valor As Decimal, ByVal NossoNumero As String) Implements IContasReceber.Grava_Log_Nosso_Numero
    End Sub

    Public Function MarcaBoletoCaixa(ByVal Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoCaixa
        Try
            ' Sets the BoletoCaixa flag on one row and returns True when that row exists.
            Dim Sql As String = "UPDATE alid015 SET BoletoCaixa = 1 WHERE Codigo = @codigo"
            Return _conn.Execute(Sql, New With {.gerado = -1, .codigo = Codigo}, _trans)
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists instalments by invoice number, optionally only unpaid ones or only rows with payment
    ''' type "03". With both numbers above zero it matches every invoice in the range; with only the
    ''' first it uses a prefix match without the slash, so 12 matches "12/01" as well as "120/01". A
    ''' first number of 0 or less applies no invoice filter.
    ''' </summary>
    Public Function ListaReceita(ByVal NFe1 As Integer, ByVal NFe2 As Integer,
                                 ByVal Nao_Incluir_Pago As Boolean, ByVal SoBoleto As Boolean) As List(Of ContasReceber) Implements IContasReceber.ListaReceita

        Dim ret As New List(Of ContasReceber)
        Dim strNFe As String

        Try
            Dim Sql As String = "SELECT * FROM alid015 WHERE 1=1"
            Dim dc = New Dictionary(Of String, Object)
            If NFe1 > 0 Then
                If NFe2 > 0 Then
                    ' The range clause is built as literal SQL text rather than parameters, and it
                    ' is made only from the two Integer values.
                    strNFe = GeraLike_NFe(NFe1, NFe2)
                    Sql = Sql & " AND (" & strNFe & ")"
                Else
                    Sql += " AND NF LIKE @nfe1"
                    dc("nfe1") = CStr(NFe1) & "%"
                End If
            End If
            If Nao_Incluir_Pago Then
                Sql += " AND VALPAGO = 0"
            End If
            If SoBoleto Then
                Sql += " AND TPMONET = '03'"
            End If
            Sql = Sql & " ORDER BY NF"

            Dim pm = New DynamicParameters
            For Each kvp As KeyValuePair(Of String, Object) In dc
                pm.Add(kvp.Key, kvp.Value)
            Next
            Dim lista = _conn.Query(Of ContasReceber)(Sql, pm, _trans).ToList()
            ret = CriaLista(lista, False)
        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Builds one LIKE test per invoice number joined with OR; for example 10 and 12 give "NF LIKE
    ''' '10/%' OR NF LIKE '11/%' OR NF LIKE '12/%'", where the slash keeps 10 from matching
    ''' "100/01".
    ''' </summary>
    Private Function GeraLike_NFe(ByVal NF1 As Integer, ByVal NF2 As Integer) As String
        Dim ret = ""
        For x As Integer = NF1 To NF2
            If ret.Length > 0 Then
                ret = ret & " OR "
            End If
            ret = ret & "NF LIKE '" & x.ToString & "/%'"
        Next
        Return ret
    End Function


    Public Sub InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        Try
            ' Any exception from Variaveis.IniciaBase is recorded in Erro rather than passed on to
            ' the caller.
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Reverse of the lookup in CriaLista: the CodigoUsuario of the first payment type with this
    ''' name, or "" when none matches.
    ''' </summary>
    Public Function BuscaCodigoTipoMonetario(ByVal Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario
        Dim Codigo As String = ""
        Try
            ' The name must match exactly, including case, which differs from LancaReceita's
            ' case-insensitive name matching.
            Dim Achados As List(Of TipoMonetario) = New DaoTipoMonetario().PesquisaTipo_Todos().FindAll(Function(p) p.Nome = Nome)
            If Achados.Count > 0 Then Codigo = Achados(0).CodigoUsuario
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Codigo
    End Function
End Class
