' Reads and writes receivable instalment rows in the alid015 table, turning a NotaFiscal's
' instalments into rows and turning rows back into ContasReceber objects. Methods that touch
' alid015 get a fresh AcessoDadosST from InciciaAcessoBase inside a Using block, and most of them
' build their statement in the shared Variaveis.StrSql. Failures are caught and reported through
' Erro, Variaveis.GlErro or a message box, or simply end in False; the second ListaReceita
' overload is the exception, because it has no handler. LancaReceita uses the first ListaReceita
' overload to choose between an insert and an update. Both overloads pass their DataSet to
' CriaLista. Instalment rows are keyed in NF as note number, slash and a two-digit instalment,
' which the LIKE patterns in Exclui_Contas and GeraLike_NFe depend on.
Imports System.Collections.Generic
Imports AcessoDados
Imports BeltaRex
Imports BeltaRex.Percistencia
Public Class ContasReceberSelvinix : Implements IContasReceber
    ''' <summary>
    ''' Project name as read back from BeltaRex.utilnfe.Gl_NomeProjeto by the NomeProjeto setter.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
#Region "Propriedades"
    ''' <summary>
    ''' Set only when a method fails and never cleared, so it may still hold a message from an
    ''' earlier call.
    ''' </summary>
    Private _Erro As String
    Public Property Erro As String Implements IContasReceber.Erro
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property
    Public Property NomeProjeto As String Implements IContasReceber.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the utilnfe project name unchanged. Either way the field is
            ' then reloaded from utilnfe, so the getter returns that value rather than necessarily
            ' the one passed in.
            If Not String.IsNullOrWhiteSpace(value) Then
                Beltarex.utilnfe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = Beltarex.utilnfe.Gl_NomeProjeto
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Returns a new AcessoDadosST on each call, which callers dispose through Using. If IniciaBase
    ''' throws, the error goes to TratamentoErro and the function returns Nothing.
    ''' </summary>
    Private Function InciciaAcessoBase() As AcessoDadosST
        Try
            InciciaAcessoBase = Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim trataerro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()

            Dim arrayErro As String() = Split(ex.ToString.ToUpper, "LINE")
            trataerro.DescricaoErro = ex.ToString & vbCr & vbCr
            trataerro.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If arrayErro.Length > 1 Then trataerro.LinhaErro = CInt(Val(arrayErro(1)))
            trataerro.ProcessaErro()
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal: O'Neil becomes
    ''' O''Neil. Callers add the surrounding quotes themselves.
    ''' </summary>
    Private Function TextoSql(Valor As String) As String
        Return Replace(Valor, "'", "''")
    End Function

    ''' <summary>
    ''' Builds one ContasReceber for each row of the first table whose Codigo is non-empty. Payment
    ''' types and clients are loaded once before the loop and then searched in memory for every row.
    ''' An exception inside the loop shows a message box and makes the result Nothing.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet, Optional ByVal NaoConcideraUnidade As Boolean = False) As List(Of ContasReceber)
        Dim RefreshLista As New List(Of ContasReceber)
        Dim DaoTipo As New DaoTipoMonetario, DaoCliente As New DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, Beltarex.utilnfe.Gl_SistemaImplementado)
        Dim ListaTipoMonetario As List(Of TipoMonetario) = DaoTipo.PesquisaTipo_Todos, ListaclienteTodos As List(Of BeltaRex.Percistencia.Cliente) = DaoCliente.PesquisaCliente_Todos

        Try
            For Tnx As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Rx As DataRow = Dr.Tables(0).Rows(Tnx)
                Dim LcReceber As New ContasReceber
                Dim LcCodUnidade As String = Rx("Codigo").ToString
                If LcCodUnidade.Length > 0 Then
                    LcReceber.Codigo = LcCodUnidade
                    LcReceber.Acrescimo = Rx("Acrescimo").ToString
                    LcReceber.Cliente = Rx("cliente").ToString
                    LcReceber.CodigoTipoMonetario = Rx("TPMONET").ToString
                    ' A date column is copied only when its text parses as a date; otherwise the
                    ' property keeps its default.
                    Dim lcData As String = Rx("DTPAGTO").ToString
                    If lcData.Length > 0 Then
                        If IsDate(lcData) Then
                            LcReceber.DataPagamento = lcData
                        End If
                    End If
                    lcData = Rx("DATA").ToString
                    If lcData.Length > 0 Then
                        If IsDate(lcData) Then
                            LcReceber.Emissao = lcData
                        End If
                    End If
                    LcReceber.NF = Rx("Nf").ToString
                    LcReceber.Valor = Rx("Valor").ToString
                    LcReceber.ValorPago = Rx("VALPAGO").ToString
                    LcReceber.NossoNumero = Rx("NossoNumero").ToString
                    ' DataRow looks up column names without regard to case here, so "data" reads
                    ' the same DATA column as Emissao. It is stored as dd/MM/yyyy, or as "" when
                    ' it is not a date.
                    LcReceber.DataLançamento = Rx("data").ToString
                    If IsDate(LcReceber.DataLançamento) Then
                        LcReceber.DataLançamento = Format(CDate(LcReceber.DataLançamento), "dd/MM/yyyy")
                    Else
                        LcReceber.DataLançamento = ""
                    End If
                    ' Any nonzero number, such as the -1 written by MarcaBoletoGerado, gives
                    ' "Sim". A 0, or text that is not numeric (including an empty value), gives
                    ' "Não".
                    If IsNumeric(Rx("Boletogerado").ToString) Then
                        If CDbl(Rx("Boletogerado").ToString) = 0 Then
                            LcReceber.Gerado = "Não"
                        Else
                            LcReceber.Gerado = "Sim"
                        End If
                    Else
                        LcReceber.Gerado = "Não"
                    End If
                    lcData = Rx("DTVENC").ToString
                    If lcData.Length > 0 Then
                        If IsDate(lcData) Then
                            LcReceber.Vencimento = lcData
                        End If
                    End If
                    ' The row holds the user code in TPMONET. The display name comes from the
                    ' first payment type whose CodigoUsuario equals that code, or is "" when none
                    ' matches.
                    Dim TiposEncontrados As List(Of TipoMonetario) = ListaTipoMonetario.FindAll(Function(p) p.CodigoUsuario = LcReceber.CodigoTipoMonetario)
                    If TiposEncontrados.Count > 0 Then
                        LcReceber.TipoMonetario = TiposEncontrados(0).Nome
                    Else
                        LcReceber.TipoMonetario = ""
                    End If
                    If Not (Rx("BoletoCaixa") Is Nothing) Then
                        LcReceber.BoletoCaixa = Rx("BoletoCaixa")
                    Else
                        LcReceber.BoletoCaixa = False
                    End If
                    ' The client name is resolved by comparing the row's cliente text with each
                    ' Cliente.Codigo; with no match, Nome_CLiente stays empty.
                    Dim ClientesEncontrados As List(Of BeltaRex.Percistencia.Cliente) = ListaclienteTodos.FindAll(Function(p) p.Codigo = LcReceber.Cliente)
                    If ClientesEncontrados.Count > 0 Then
                        LcReceber.Nome_CLiente = ClientesEncontrados(0).Nome
                    Else
                        LcReceber.Nome_CLiente = ""
                    End If
                    RefreshLista.Add(LcReceber)
                End If
                Rx = Nothing
            Next

        Catch ex As Exception
            ' A failure on any row discards the rows already read, so callers receive Nothing
            ' rather than a partial list.
            RefreshLista = Nothing

            Dim trataerro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Dim arrayErro As String() = Split(ex.ToString.ToUpper, "LINE")
            trataerro.DescricaoErro = ex.ToString & vbCr & vbCr
            trataerro.Metodo = "Produtolidis.crialista" & vbCr
            trataerro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCr & ex.Message, vbCritical, "Erro Criando Lista")
        End Try
        Return RefreshLista
    End Function

    ''' <summary>
    ''' Writes one alid015 row per instalment, inserting a new row or updating an existing one with
    ''' the same document key. It returns True when at least one statement reports a nonzero result.
    ''' An exception stops the loop, returns False and puts the message in Variaveis.GlErro, even if
    ''' earlier instalments were already written.
    ''' </summary>
    Public Function LancaReceita(DadosNota As NotaFiscal) As Boolean Implements IContasReceber.LancaReceita
        LancaReceita = False
        Dim Pos As Integer = 0, Dtx As Date, Vlmora As Decimal = 0, ValorParc As Decimal = 0, itx As Integer, BuscaTpmonet As String = ""
        Dim DaoTipo As New DaoTipoMonetario, ListaTipoMonetario As New List(Of TipoMonetario)
        BeltaRex.Variaveis.GlErro = ""
        Try
            ListaTipoMonetario = DaoTipo.PesquisaTipo_Todos
            ' A numeric CodFormaPag above zero is matched against each type's numeric Codigo.
            ' Otherwise FormaPagamanto is matched against type names, ignoring case. The first
            ' match supplies CodigoUsuario; with no match the code stays "".
            If IsNumeric(DadosNota.CodFormaPag) Then
                If DadosNota.CodFormaPag > 0 Then
                    For Tpmx As Integer = 0 To ListaTipoMonetario.Count - 1
                        If CDbl(ListaTipoMonetario(Tpmx).Codigo.ToUpper) = DadosNota.CodFormaPag Then
                            BuscaTpmonet = ListaTipoMonetario(Tpmx).CodigoUsuario
                            Exit For
                        End If
                    Next

                Else
                    For Tpmx As Integer = 0 To ListaTipoMonetario.Count - 1
                        If ListaTipoMonetario(Tpmx).Nome.ToUpper = DadosNota.FormaPagamanto.ToUpper Then
                            BuscaTpmonet = ListaTipoMonetario(Tpmx).CodigoUsuario
                            Exit For
                        End If
                    Next
                End If

            Else

                For Tpmx As Integer = 0 To ListaTipoMonetario.Count - 1
                    If ListaTipoMonetario(Tpmx).Nome.ToUpper = DadosNota.FormaPagamanto.ToUpper Then
                        BuscaTpmonet = ListaTipoMonetario(Tpmx).CodigoUsuario
                        Exit For
                    End If
                Next
            End If

            ' A count of zero is treated as a single instalment, so the loop still writes one row.
            If DadosNota.QuantidadeParcela = 0 Then
                DadosNota.QuantidadeParcela = 1
            End If
            For Nx As Integer = 1 To CInt(DadosNota.QuantidadeParcela)
                Select Case Nx
                    Case 1
                        Dtx = CDate(DadosNota.Vencimento1)
                        ValorParc = DadosNota.ValorPromissoria1
                    Case 2
                        Dtx = CDate(DadosNota.Vencimento2)
                        ValorParc = DadosNota.ValorPromissoria2

                    Case 3
                        Dtx = CDate(DadosNota.Vencimento3)
                        ValorParc = DadosNota.ValorPromissoria3

                    Case 4
                        Dtx = CDate(DadosNota.Vencimento4)
                        ValorParc = DadosNota.ValorPromissoria4

                    Case 5
                        Dtx = CDate(DadosNota.Vencimento5)
                        ValorParc = DadosNota.ValorPromissoria5

                End Select
                ' Note 1234, instalment 3 gives the key "1234/03".
                Dim LcDoc As String = DadosNota.NumeroNota & "/" & Right("00" & CStr(Nx), 2)

                ' This overload always adds TPMONET='03', so only rows with that code count as
                ' existing; any other row with the same key leads to an insert.
                Dim ReceitasExistentes As List(Of ContasReceber) = ListaReceita(0, LcDoc, "", "", "", "", "", "")
                If ReceitasExistentes.Count = 0 Then
                    Variaveis.StrSql = "Insert alid015 (nf,cliente,TPMONET,valor,data,DTVENC,"
                    ' An instalment due today is recorded as paid on entry: DTPAGTO is added and
                    ' VALPAGO gets the full instalment value. For any other date, VALPAGO is 0 and
                    ' DTPAGTO is omitted.
                    If Dtx.Date = Date.Today Then
                        Variaveis.StrSql += "DTPAGTO,"
                        Vlmora = ValorParc
                    Else
                        Vlmora = 0
                    End If
                    Variaveis.StrSql += "VALPAGO,Acrescimo,TIPORD) values("
                    Variaveis.StrSql &= "'" & TextoSql(LcDoc) & "',"
                    ' Client codes are stored as five-character, zero-padded text: client 42
                    ' becomes '00042'.
                    Variaveis.StrSql &= "'" & Right("00000" & DadosNota.Cliente.ToString, 5) & "',"
                    Variaveis.StrSql &= "'" & TextoSql(BuscaTpmonet) & "',"
                    ' Writes numbers with a dot whatever the culture, so 12,5 becomes 12.5.
                    Variaveis.StrSql &= ValorParc.ToString.Replace(",", ".") & ","
                    ' The escaped slashes keep a literal "/" in the #MM/dd/yy# literal instead of
                    ' the culture's date separator.
                    Variaveis.StrSql &= "#" & Format(DadosNota.Emissao, "MM\/dd\/yy") & "#,"
                    Variaveis.StrSql &= "#" & Format(Dtx, "MM\/dd\/yy") & "#,"
                    ' Mirrors the optional DTPAGTO column added above, so the values stay aligned
                    ' with the column list.
                    If Dtx.Date = Date.Today Then
                        Variaveis.StrSql &= "#" & Format(Dtx, "MM\/dd\/yy") & "#,"
                    End If

                    Variaveis.StrSql &= Vlmora.ToString.Replace(",", ".") & ","
                    Variaveis.StrSql &= DadosNota.Acrescimo.ToString.Replace(",", ".") & ","
                    Variaveis.StrSql &= "'NFE')"
                Else
                    ' Only payment type, value and due date are refreshed, and only on the first
                    ' matching row, selected by its Codigo. Client, emission date and payment
                    ' fields are left as they were.
                    Variaveis.StrSql = "Update alid015 set "
                    Variaveis.StrSql &= "TPMONET='" & TextoSql(BuscaTpmonet) & "',"
                    Variaveis.StrSql &= "valor=" & ValorParc.ToString.Replace(",", ".") & ","
                    Variaveis.StrSql &= "DTVENC=#" & Format(Dtx, "MM\/dd\/yy") & "#"
                    Variaveis.StrSql &= " Where Codigo=" & ReceitasExistentes(0).Codigo

                End If
                itx = 0

                Using db As AcessoDadosST = InciciaAcessoBase()
                    itx = db.ExecutaSql(Variaveis.StrSql, False, 0, False)
                End Using
                ' Each instalment's statement and result are logged against the note number,
                ' whether or not the statement succeeded.
                Variaveis.GeraLog("ContasReceberSelvinix.LancaReceita - Gravado parcela " & Nx & " - " & Variaveis.StrSql & " Resposta=" & itx, DadosNota.NumeroNota)
                ' itx is tested as a Boolean, so any nonzero result counts as success.
                If itx Then
                    LancaReceita = True
                End If
            Next
        Catch ex As Exception
            LancaReceita = False
            BeltaRex.Variaveis.GlErro = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Returns True when ExecutaSql reports a nonzero result. On an exception it sets Erro and
    ''' returns False.
    ''' </summary>
    Public Function Exclui_Contas(NumeroNF As String, Cliente As Long) As Boolean Implements IContasReceber.Exclui_Contas
        Exclui_Contas = False
        Try

            ' The slash and wildcard remove every "/nn" instalment row of the note and no other
            ' note, for that client only.
            Variaveis.StrSql = "Delete From alid015 where NF Like'" & TextoSql(NumeroNF) & "/%' and cliente='" & Right("00000" & Cliente.ToString, 5) & "'"
            Dim itx As Int16 = 0

            Using db As AcessoDadosST = InciciaAcessoBase()
                itx = db.ExecutaSql(Variaveis.StrSql, False, 0, False)
            End Using

            If itx Then
                Exclui_Contas = True
            End If
        Catch ex As Exception
            Erro = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Totals VALOR over the client's rows whose due date is before today and whose VALPAGO is 0.
    ''' It returns 0 when there are no such rows, or when an exception occurs before any value is
    ''' added, in which case Erro is set.
    ''' </summary>
    Public Function TemContasAtrasadas(CodigoCliente As Long) As Single Implements IContasReceber.TemContasAtrasadas
        TemContasAtrasadas = 0.0F
        Try
            Variaveis.StrSql = "Select * From alid015 where  cliente='" & Right("00000" & CodigoCliente, 5) & "' and " &
                     "DTVENC<#" & Format(Date.Now, "MM\/dd\/yy") & "# and VALPAGO=0;"
            Variaveis.StrSql = AcessoDados.Utilitarios.AcertaSql(Variaveis.StrSql)

            Using db As AcessoDadosST = InciciaAcessoBase()

                Using Dr As DataSet = db.ObtemDataset(Variaveis.StrSql, "")
                    Dim TamanhoErro As Integer = db.ErroOcorrido.Length
                    Dim dt As DataTable = Dr.Tables(0)
                    With dt
                        For PX As Integer = 0 To dt.Rows.Count - 1
                            TemContasAtrasadas += dt.Rows(PX).Item("VALOR")
                        Next
                    End With
                End Using
            End Using

        Catch ex As Exception
            Erro = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Returns the rows matching the given filters, ordered by NF; each filter applies only when
    ''' its argument is set. On an exception raised here, Erro is set and the list stays empty. If
    ''' CriaLista fails, Nothing is returned.
    ''' </summary>
    Public Function ListaReceita(Optional Codigo As Long = 0, Optional ByVal NF As String = "", Optional ByVal EmissaoI As String = "", Optional ByVal EmissaoF As String = "", Optional ByVal VencimentoI As String = "", Optional ByVal VencimentoF As String = "", Optional ByVal Cliente As String = "", Optional ByVal Gerado As String = "") As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        Dim Lista As New List(Of ContasReceber)
        Try
            Dim XWhere As String = " TPMONET='03'"

            Variaveis.StrSql = "Select * From alid015"
            If Codigo > 0 Then
                ' XWhere starts with the TPMONET condition, so every added filter is joined with "
                ' and ".
                If XWhere.Length > 0 Then XWhere &= " and "
                XWhere &= "Codigo=" & Codigo
            End If
            If NF.Length > 0 Then
                If XWhere.Length > 0 Then XWhere &= " and "
                XWhere &= "nf='" & TextoSql(NF) & "'"
            End If
            If Cliente.Length > 0 Then
                If XWhere.Length > 0 Then XWhere &= " and "
                XWhere &= "Cliente='" & TextoSql(Right("00000" & Cliente, 5)) & "'"
            End If
            If Gerado.Length > 0 Then
                If XWhere.Length > 0 Then XWhere &= " and "
                ' Val turns the text into a number: "-1" filters on -1, while non-numeric text
                ' such as "Sim" filters on 0.
                XWhere &= "Boletogerado=" & CStr(Val(Gerado))
            End If
            ' With both dates valid the filter is a BETWEEN range, and with only the start valid
            ' it matches that day. An invalid start date drops the filter even if the end date is
            ' valid. These dates are 'yyyy-MM-dd' text, unlike the #MM/dd/yy# literals written by
            ' LancaReceita.
            If IsDate(EmissaoI) Then
                If IsDate(EmissaoF) Then
                    If XWhere.Length > 0 Then XWhere &= " and "
                    XWhere &= " (DATA Between '" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "' And '" & Format(CDate(EmissaoF), "yyyy-MM-dd") & "')"
                Else
                    If XWhere.Length > 0 Then XWhere &= " and "
                    XWhere &= " DATA = '" & Format(CDate(EmissaoI), "yyyy-MM-dd") & "'"
                End If
            End If

            If IsDate(VencimentoI) Then
                If IsDate(VencimentoF) Then
                    If XWhere.Length > 0 Then XWhere &= " and "
                    XWhere &= " (DTVENC Between '" & Format(CDate(VencimentoI), "yyyy-MM-dd") & "' And '" & Format(CDate(VencimentoF), "yyyy-MM-dd") & "')"
                Else
                    If XWhere.Length > 0 Then XWhere &= " and "
                    XWhere &= " DTVENC = '" & Format(CDate(VencimentoI), "yyyy-MM-dd") & "'"
                End If
            End If

            If XWhere.Length > 0 Then
                Variaveis.StrSql &= " Where " & XWhere
            End If
            Variaveis.StrSql &= " Order by NF"
            Using db As AcessoDadosST = InciciaAcessoBase()
                ' A connection error is only shown to the user; the query below is still
                ' attempted.
                If db.ErroOcorrido.Length > 0 Then
                    MsgBox(db.ErroOcorrido)
                End If
                Using Dr As DataSet = db.ObtemDataset(Variaveis.StrSql, "")
                    Lista = CriaLista(Dr, False)
                End Using
            End Using

        Catch ex As Exception
            Erro = ex.Message
        Finally

        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Stores the bank reference on the row matched by client, document and due date. Any failure,
    ''' including an unparsable date, ends in False without setting Erro.
    ''' </summary>
    Public Function SalvaNossoNumero(LcNossoNumero As String, Venciemnto As String, LcDoc As String, Cliente As String, LinhaDigitavel As String, CodigoBarra As String) As Boolean Implements IContasReceber.SalvaNossoNumero
        SalvaNossoNumero = False
        Try
            Variaveis.StrSql = "update alid015 set NossoNumero='" & TextoSql(LcNossoNumero) & "' where cliente='" & TextoSql(Right("00000" & Cliente, 5)) & "' and Nf='" & TextoSql(LcDoc) & "' and DTVENC='" & Format(CDate(Venciemnto), "yyyy-MM-dd") & "'"
            Using db As AcessoDadosST = InciciaAcessoBase()
                If db.ExecutaSql(Variaveis.StrSql, False, 0, False) Then
                    SalvaNossoNumero = True
                Else
                    ' Routes a failed ExecutaSql into the empty handler, so the result is simply
                    ' False.
                    Throw New Exception(db.ErroOcorrido)
                End If
            End Using
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Sets payment date, paid amount and surcharge on the row with this Codigo. When ExecutaSql
    ''' fails or the date cannot be parsed, the result is False and Erro holds the message.
    ''' </summary>
    Public Function QuitaConta(Codigo As Integer, DataPag As String, ValorPago As Double, Acrescimo As Double) As Boolean Implements IContasReceber.QuitaConta
        QuitaConta = False
        Try
            Variaveis.StrSql = "update alid015 set DTPAGTO='" & Format(CDate(DataPag), "yyyy-MM-dd") & "',VALPAGO=" & ValorPago.ToString.Replace(",", ".") & ",Acrescimo=" & Acrescimo.ToString.Replace(",", ".") & "   where codigo=" & Codigo
            Using db As AcessoDadosST = InciciaAcessoBase()
                If db.ExecutaSql(Variaveis.StrSql, False, 0, False) Then
                    QuitaConta = True
                Else
                    Throw New Exception(db.ErroOcorrido)
                End If
            End Using
        Catch ex As Exception
            Erro = ex.Message

        End Try
    End Function

    Public Function MarcaBoletoGerado(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoGerado
        MarcaBoletoGerado = False
        Try
            ' CriaLista reads -1 as nonzero and shows it as "Sim".
            Variaveis.StrSql = "update alid015 set Boletogerado=-1 where codigo=" & Codigo
            Using db As AcessoDadosST = InciciaAcessoBase()
                If db.ExecutaSql(Variaveis.StrSql, False, 0, False) Then
                    MarcaBoletoGerado = True
                Else
                    Throw New Exception(db.ErroOcorrido)
                End If
            End Using
        Catch ex As Exception
            Erro = ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Lists rows for a range of note numbers, optionally only unpaid ones and only those with
    ''' TPMONET='03'. With NFe1 at zero or below, the note filter is skipped even if NFe2 is set.
    ''' When no option applies, the query has no Where clause. Errors propagate to the caller.
    ''' </summary>
    Public Function ListaReceita(NFe1 As Integer, NFe2 As Integer, Nao_Incluir_Pago As Boolean, SoBoleto As Boolean) As List(Of ContasReceber) Implements IContasReceber.ListaReceita
        ListaReceita = New List(Of ContasReceber)
        Variaveis.StrSql = "Select * From alid015"
        Dim XWhere = ""
        If NFe1 > 0 Then
            If NFe2 > 0 Then
                XWhere = "(" & GeraLike_NFe(NFe1, NFe2) & ")"
            Else
                ' With only a start note, the pattern has no slash, so it matches any NF that
                ' begins with those digits.
                XWhere = "NF like '" & NFe1 & "%'"
            End If
        End If
        If Nao_Incluir_Pago Then
            If XWhere.Length > 0 Then XWhere &= " and "
            XWhere &= "(VALPAGO=0)"
        End If
        If SoBoleto Then
            If XWhere.Length > 0 Then XWhere &= " and "
            XWhere &= "(TPMONET='03')"
        End If
        If XWhere.Length > 0 Then
            Variaveis.StrSql &= " Where " & XWhere
        End If
        Variaveis.StrSql &= " Order by NF"
        Using db As AcessoDadosST = InciciaAcessoBase()
            If db.ErroOcorrido.Length > 0 Then
                MsgBox(db.ErroOcorrido)
            End If
            Using Dr As DataSet = db.ObtemDataset(Variaveis.StrSql, "")
                ListaReceita = CriaLista(Dr, False)
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Joins one LIKE term per note with " or ": 10 to 12 gives NF like '10/%' or NF like '11/%' or
    ''' NF like '12/%'. When NF2 is below NF1 the result is "".
    ''' </summary>
    Private Function GeraLike_NFe(NF1 As Integer, NF2 As Integer) As String
        GeraLike_NFe = ""

        For NumeroNF As Integer = NF1 To NF2
            If GeraLike_NFe.Length > 0 Then GeraLike_NFe &= " or "
            GeraLike_NFe &= "NF like '" & NumeroNF.ToString & "/%'"
        Next

    End Function

    ''' <summary>
    ''' Satisfies the interface member by creating an access object and discarding it.
    ''' </summary>
    Private Sub IContasReceber_InciciaAcessoBase() Implements IContasReceber.InciciaAcessoBase
        InciciaAcessoBase()
    End Sub

    ''' <summary>
    ''' Reverse of the lookup in CriaLista: the CodigoUsuario of the first payment type with this
    ''' name, or "" when none matches.
    ''' </summary>
    Public Function BuscaCodigoTipoMonetario(Nome As String) As String Implements IContasReceber.BuscaCodigoTipoMonetario
        Dim Codigo As String = ""
        Try
            ' The name comparison here is exact and case-sensitive, unlike the upper-cased
            ' comparison in LancaReceita.
            Dim Achados As List(Of TipoMonetario) = New DaoTipoMonetario().PesquisaTipo_Todos().FindAll(Function(p) p.Nome = Nome)
            If Achados.Count > 0 Then Codigo = Achados(0).CodigoUsuario
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Codigo
    End Function

    Public Function MarcaBoletoCaixa(Codigo As Integer) As Boolean Implements IContasReceber.MarcaBoletoCaixa
        MarcaBoletoCaixa = False
        Try
            Using db As AcessoDadosST = InciciaAcessoBase()
                ' The code is passed as a Dapper parameter. Execute returns the number of affected
                ' rows, so an unknown Codigo gives False.
                MarcaBoletoCaixa = Dapper.SqlMapper.Execute(db.AbreConexao(False, True), "update alid015 set BoletoCaixa=1 where codigo=@codigo", New With {.codigo = Codigo}) > 0
            End Using
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Function

    Public Sub Grava_Log_Nosso_Numero(NomeCliente As String, CodCliente As String, Fatura As String, Vencimento As String, Valor As Decimal, NossoNumero As String) Implements IContasReceber.Grava_Log_Nosso_Numero
    End Sub
End Class
