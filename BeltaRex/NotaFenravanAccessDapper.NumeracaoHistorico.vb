' Reads and writes issued invoice records, the invoice-number counters and the issuance history
' through Dapper, using Cn within Tran. The search methods build a Where clause one condition at a
' time. They add one value to a DynamicParameters for each ? marker, so the order of the Add calls
' must follow the order of the markers. They then turn the rows into objects through CriaLista or
' CriaListaHistorico. Salva_Numero_Atual_Nfe and Busca_Numero_Atual_Nfe share the numeronota table
' and pick the normal or contingency column by the same flag. Several methods show and log errors
' through TratamentoErro and return Nothing, zero or False, while GravaHistorico rethrows.
Imports Dapper
Imports AcessoDados.AcessoAdoNet
Imports BeltaRex.Percistencia

Partial Public Class NotaFenravanAccessDapper
    Inherits AdoBase
    Implements INotaFiscal






    ''' <summary>
    ''' Returns only invoices that also have a row in ArquivoXML, through the inner join of NF on
    ''' codnota. The number is always a prefix filter, so an empty NumeroNota becomes '%' and
    ''' matches every invoice. A valid DataI with a valid dataF gives a Between range. A valid DataI
    ''' alone matches emissao exactly. An invalid DataI ignores both dates.
    ''' </summary>
    Public Function Pesquisa_Para_Recuperar_XML(Optional NumeroNota As String = "", Optional CLiente As String = "",
                                                Optional DataI As String = "", Optional dataF As String = "") As List(Of NotaFiscal) _
        Implements INotaFiscal.Pesquisa_Para_Recuperar_XML
        Dim List_Nota As New List(Of NotaFiscal)
        Try
            Dim LcSql As String = "SELECT NotaFiscalSaida.* FROM ArquivoXML INNER JOIN NotaFiscalSaida ON ArquivoXML.NF = NotaFiscalSaida.codnota"
            Dim LcSqlW As String = " Where NotaFiscalSaida.codnota like ? "
            Dim Parametro As New DynamicParameters
            ' Added first because the codnota marker comes first in the Where clause, and the
            ' later Adds follow the same order as their markers.
            Parametro.Add("NumeroNota", NumeroNota & "%")

            If CLiente.Length > 0 Then
                LcSqlW &= " And "
                LcSqlW &= " (NotaFiscalSaida.NomeCliente like ?)"
                ' The client is a prefix match, so "ABC" becomes "ABC%".
                Parametro.Add("Cliente", CLiente & "%")
            End If
            If IsDate(DataI) Then
                If IsDate(dataF) Then
                    LcSqlW &= " And  "
                    LcSqlW &= " (NotaFiscalSaida.emissao between ? And ?)"
                    Parametro.Add("DataI", CDate(DataI))
                    Parametro.Add("DataF", CDate(dataF))
                Else
                    LcSqlW &= " And  "
                    LcSqlW &= " (NotaFiscalSaida.emissao = ?)"
                    Parametro.Add("DataI", CDate(DataI))
                End If

            End If
            LcSql &= LcSqlW & " order by NotaFiscalSaida.codnota "
            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)
            Dim Linhas = Cn.Query(LcSql, Parametro, Tran)
            List_Nota = CriaLista(Linhas)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' On failure, callers receive Nothing rather than an empty list, after the error has
            ' been shown and logged.
            List_Nota = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim ErroJ() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "Notascae.Pesquisa_Para_Recuperar_XML" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota Geral:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try
        Return List_Nota
    End Function

    ''' <summary>
    ''' Search over NotaFiscalSaida, newest invoice number first. Every flag that is set adds a
    ''' condition joined with And, so the filters narrow one another. For example,
    ''' SomenteAutorizadas together with SomenteCanceladas can match no row, because no status both
    ''' starts with AUTORIZ and equals CANCELADA.
    ''' </summary>
    Public Function Pesquisa_Nota_Geral(Optional NumeroNota As String = "", Optional CLiente As String = "",
                                        Optional DataI As String = "", Optional dataF As String = "", Optional SoNF As Boolean = False, Optional Chave As String = "", Optional SoNaoCancelada As Boolean = False,
                                        Optional FalhaComunicacao As Boolean = False, Optional Rejeitadas As Boolean = False, Optional SomenteAutorizadas As Boolean = False,
                                        Optional SomenteInutilizadas As Boolean = False, Optional SomenteCanceladas As Boolean = False) As List(Of NotaFiscal) _
        Implements INotaFiscal.Pesquisa_Nota_Geral

        Dim List_Nota As New List(Of NotaFiscal)
        Dim LcSqlWhere As String = ""
        Dim Parametro As New DynamicParameters

        NumeroNota = If(NumeroNota, "")
        ' "123" is numeric and gives an exact codnota match. Any non-numeric value, including an
        ' empty string, gives codnota like '%', which keeps every row, so a partial number does
        ' not act as a prefix here.
        If IsNumeric(NumeroNota) Then
            LcSqlWhere = ("Where codnota=? ")
            Parametro.Add("CodNota", NumeroNota)
        Else
            LcSqlWhere = "Where codnota like '%' "
        End If

        Try
            ' Reloaded inside the Try, so a failure here is handled by the same catch as the
            ' query.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim LcSql As String = "Select * from NotaFiscalSaida "
            If CLiente.Length > 0 Then
                LcSqlWhere &= " And "
                LcSqlWhere &= " (NomeCliente like ?)"
                Parametro.Add("Cliente", CLiente & "%")
            End If
            ' The access key is a prefix match, and its parameter comes after the client's,
            ' matching the order of the markers.
            If Chave.Length > 0 Then
                LcSqlWhere &= " And "
                LcSqlWhere &= " (ChaveAcesso like ?)"
                Parametro.Add("Chave", Chave & "%")
            End If

            If SomenteAutorizadas Then
                LcSqlWhere &= " And "
                LcSqlWhere &= " (Status like 'AUTORIZ%')"
            End If
            If SomenteInutilizadas Then
                LcSqlWhere &= " And "
                LcSqlWhere &= " (Status like '%INUTILIZ%')"
            End If
            ' SomenteCanceladas takes precedence: when both it and SoNaoCancelada are True, only
            ' cancelled invoices are returned.
            If SomenteCanceladas Then
                LcSqlWhere &= " And "
                LcSqlWhere &= " (Status='CANCELADA')"
            ElseIf SoNaoCancelada Then
                LcSqlWhere &= " And "
                LcSqlWhere &= " (Status <> 'CANCELADA')"
            End If

            ' With both flags set, the two groups are joined by Or inside one parenthesis, so the
            ' result is failed-or-pending invoices plus rejected ones, still under all the other
            ' And conditions.
            If FalhaComunicacao And Rejeitadas Then
                LcSqlWhere &= " And ("
                LcSqlWhere &= " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
                LcSqlWhere &= " Or "
                LcSqlWhere &= " (Status like 'Rejeitada%'))"
            ElseIf FalhaComunicacao Then
                LcSqlWhere &= " And "
                LcSqlWhere &= " (Status = 'Falha de Comunicação' Or Status ='Em Lançamento')"
            ElseIf Rejeitadas Then
                LcSqlWhere &= " and "
                LcSqlWhere &= " (Status like 'Rejeitada%')"
            End If

            ' Dates apply only when both are valid. Unlike Pesquisa_Para_Recuperar_XML, a lone
            ' start date is ignored.
            If IsDate(DataI) And IsDate(dataF) Then
                LcSqlWhere &= " And  "
                LcSqlWhere &= " (emissao Between ? And ?)"
                Parametro.Add("DataI", CDate(DataI))
                Parametro.Add("DataF", CDate(dataF))
            End If

            If SoNF Then
                LcSqlWhere &= " And "
                LcSqlWhere &= " (tiponota='Nfe')"
            End If

            LcSql &= LcSqlWhere & " order by codnota desc"
            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)


            Dim Linhas = Cn.Query(LcSql, Parametro, Tran)
            List_Nota = CriaLista(Linhas)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Callers must handle Nothing on failure.
            List_Nota = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim ErroJ() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "Notascae.Pesquisa_Nota_Geral" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota Geral:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try
        Return List_Nota
    End Function

    ''' <summary>
    ''' Returns True when at least one invoice has an emissao strictly later than dataEmissao. An
    ''' invoice on the same date and time does not count.
    ''' </summary>
    Public Function JaEmitidaNotaComDataPosterior(dataEmissao As Date) As Boolean _
        Implements INotaFiscal.JaEmitidaNotaComDataPosterior
        Try
            Dim LsSql As String = "Select * from NotaFiscalSaida where emissao>?"
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            LsSql = UtilNFe.AcertaSql(LsSql, TipoBase)
            ' The single value is bound to the one ? by position, so the property name of the
            ' anonymous object does not affect the match.
            Dim Registro = Cn.Query(LsSql, New DynamicParameters(New With {.DataEmissao = dataEmissao}), Tran)
            Dim ListaNota = CriaLista(Registro)
            Return ListaNota IsNot Nothing AndAlso ListaNota.Count > 0
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Assigning to the function name makes the method return False after an error.
            JaEmitidaNotaComDataPosterior = False
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim ErroJ() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Emissao:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try

    End Function

    ''' <summary>
    ''' Stores Numero as the current normal or contingency invoice number. It updates the existing
    ''' counter row, or creates the first one with the other counters set to '0'. Errors are not
    ''' caught here and reach the caller.
    ''' </summary>
    Public Function Salva_Numero_Atual_Nfe(Numero As String, Contigencia As Boolean) As Boolean Implements INotaFiscal.Salva_Numero_Atual_Nfe
        Dim LcSql As String = "Select * from numeronota"
        ' Checks only whether any row exists. All rows are loaded to count them.
        Dim Achou As Boolean = Cn.Query(LcSql, Nothing, Tran).ToList.Count > 0
        Dim UpOuIn$ = ""
        If Achou Then
            If Contigencia = False Then
                ' The Update has no Where clause, so it writes the column in every row of
                ' numeronota.
                UpOuIn = "Update numeronota set numeronfe=?"
            Else
                UpOuIn = "Update numeronota set NumeroNFEScan=?"
            End If
        Else
            If Contigencia = False Then
                UpOuIn = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values(?,'0','0','0')"
            Else
                UpOuIn = "insert into numeronota (numeronfe,numeronota,numerosd,NumeroNFEScan) values('0','0','0',?)"
            End If
        End If
        ' The one value fills the single ? in whichever of the four statements was chosen.
        Dim Parametro As New DynamicParameters(New With {.numero = Numero})

        ' True when the statement affected at least one row.
        Return 0 < Cn.Execute(UpOuIn, Parametro, Tran)
    End Function

    ''' <summary>
    ''' Marks the row whose codigo matches as cancelled and sets valorproduto and valornota to zero.
    ''' It also stores the reason, the protocol and today's date. It returns True when a row
    ''' changed, and errors reach the caller.
    ''' </summary>
    Public Function Cancela_Nota(Codigo As Long, LcMotivo As String, LcPRotocolo As String) As Boolean Implements INotaFiscal.Cancela_Nota


        Dim LcSql As String = "UPDATE NotaFiscalSaida set status='CANCELADA', valorproduto=0, valornota=0,MotivoCancelamento=@Motivo,ProtocoloCancelamento=@Protocolo,DataCancelamento=@DataCancelamento where codigo=@Codigo"
        LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)
        ' The cancellation date is stored as text in year-month-day form, without a time.
        Dim Parametro = New With {.Motivo = LcMotivo, .Protocolo = LcPRotocolo, .DataCancelamento = Format(Date.Now, "yyyy-MM-dd"), .Codigo = Codigo}
        Return Cn.Execute(LcSql, Parametro, Tran) > 0

    End Function

    ''' <summary>
    ''' Exact match on number, series and model together. It returns Nothing on failure after
    ''' showing and logging the error.
    ''' </summary>
    Public Function Pesquisa_Numero_Serie_Model(NumeroNota As String, Serie As String, Modelo As String) As List(Of NotaFiscal) Implements INotaFiscal.Pesquisa_Numero_Serie_Model
        Dim ListaNotas = New List(Of NotaFiscal)
        Try
            Dim LcSql As String = "Select * from NotaFiscalSaida where codnota=? and serie=? and modelo=?"
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Parametro As New DynamicParameters
            ' The Add order matches codnota, then serie, then modelo.
            Parametro.Add("NumeroNota", NumeroNota)
            Parametro.Add("Serie", Serie)
            Parametro.Add("Modelo", Modelo)
            Dim Linhas = Cn.Query(LcSql, Parametro, Tran)
            ListaNotas = CriaLista(Linhas)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ListaNotas = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim ErroJ() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NotaSelvinix.Pesquisa_Codigo" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando a nota por Codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro encontrado!")
        End Try
        Return ListaNotas
    End Function


    ''' <summary>
    ''' Codigo 0 inserts a history row and returns its new codigo, or 0 if nothing was inserted. Any
    ''' other Codigo updates that row and returns the same Codigo. Every error is rethrown with the
    ''' message and stack trace, so callers must catch it.
    ''' </summary>
    Public Function GravaHistorico(Codigo As Long, Nota As String, Chave As String, Status As String, confirmado As Boolean, cliente As String) As Long _
        Implements INotaFiscal.GravaHistorico
        Dim Retorno As Integer = 0
        Try
            Dim LcSql$ = ""
            Dim Parametro As New DynamicParameters
            If Codigo = 0 Then
                'insert
                LcSql = "insert into HistoricoNFE (data,nf,chave,Retorno,Libera,maquina,cliente) values(?,?,?,?,?,?,?)"
                ' Formatting to day/month/year and parsing the result back keeps only the date
                ' part of the current time.
                Parametro.Add("Data", CDate(Format(Date.Now, "dd/MM/yyyy")))
                Parametro.Add("Nf", Nota)
                Parametro.Add("Chave", Chave)
                ' Status goes into the Retorno column and confirmado into Libera, in the same
                ' order as the column list.
                Parametro.Add("Status", Status)
                Parametro.Add("Confirmado", confirmado)
                Parametro.Add("Maquina", glMaquina)
                Parametro.Add("Cliente", cliente)
            Else
                'Update
                LcSql = "Update HistoricoNFE set "
                LcSql &= "Retorno=?,"
                LcSql &= "Maquina=?,"
                LcSql &= "cliente=?,"
                LcSql &= "Libera=?"
                LcSql &= " where codigo=?"
                ' Added in the order of the Set markers, with Codigo last for the Where clause.
                Parametro.Add("Status", Status)
                Parametro.Add("Maquina", glMaquina)
                Parametro.Add("Cliente", cliente)
                Parametro.Add("Confirmado", confirmado)
                Parametro.Add("Codigo", Codigo)

            End If
            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)

            If Codigo = 0 Then
                Dim LcRetorno = 0 < Cn.Execute(LcSql, Parametro, Tran)
                If LcRetorno Then
                    'Pegar o codigo Gerado pela inclusão
                    Dim SqlUltimoNumero As String = "SELECT top 1 codigo from HistoricoNFE where Nf=? order by codigo desc"
                    Dim ExecuteScale = Cn.ExecuteScalar(SqlUltimoNumero, New DynamicParameters(New With {.nf = Nota}), Tran)
                    If ExecuteScale IsNot Nothing Then
                        ' A non-numeric result leaves Retorno at 0.
                        If IsNumeric(ExecuteScale) Then
                            Retorno = ExecuteScale
                        End If
                    End If
                End If
            Else
                Dim QT As Integer = Cn.Execute(LcSql, Parametro, Tran)
                Retorno = Codigo
                ' An update that matches no row is turned into an error, which the catch below
                ' wraps and rethrows.
                If QT = 0 Then
                    Throw New Exception("Nenhum registro atualizado.")
                End If
            End If

        Catch ex As Exception
            Throw New Exception($"Ocorreu o seguinte erro Gravando o Histórico da nota. {vbCr}Mesagem: {ex.Message}{vbCr}Caminho:{ex.StackTrace}")
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Turns Dapper's dynamic rows, read as dictionaries keyed by column name, into HistoricoNota
    ''' objects. If any row fails to convert, the partial list is discarded and Nothing is returned.
    ''' </summary>
    Private Function CriaListaHistorico(Linhas As IEnumerable(Of Object)) As List(Of HistoricoNota)

        Dim List_Nota As New List(Of HistoricoNota)
        Try
            For Each item As IDictionary(Of String, Object) In Linhas
                Dim NovaNota As New HistoricoNota
                NovaNota.Codigo = item("Codigo")
                NovaNota.ChaveAcesso = item("Chave")
                NovaNota.Data = item("data")
                NovaNota.Libera = item("libera")
                ' nf and Retorno are converted with ToString, while the other columns are assigned
                ' as their column values.
                NovaNota.nf = item("nf").ToString
                NovaNota.Cliente = GetValorString(item, "cliente")
                NovaNota.Retorno = item("Retorno").ToString
                List_Nota.Add(NovaNota)
            Next
        Catch ex As Exception
            List_Nota = Nothing
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim ErroJ() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de dados Nota Fiscal:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return List_Nota
    End Function

    ''' <summary>
    ''' Searches the history with optional filters joined by And. For example, Nf "10" and cliente
    ''' "ABC" give " nf=? and  cliente like ?" with values "10" and "%ABC%". The client is matched
    ''' anywhere in the name, and the number and key must match exactly. Rows are ordered by codigo,
    ''' oldest first.
    ''' </summary>
    Public Function PesquisaHistorico(Nf$, Chave$, dataI$, DataF$, cliente$) As List(Of HistoricoNota) _
       Implements INotaFiscal.PesquisaHistorico
        Dim ListaNotas = New List(Of HistoricoNota)
        Dim LcSqW = ""
        Dim Parametro As New DynamicParameters
        Try

            Dim LcSql As String = "Select * from HistoricoNFE "


            If Nf.Length > 0 Then
                ' The " and " joiner is added only after a first condition exists, so the clause
                ' never starts with it.
                If LcSqW.Length > 0 Then LcSqW &= " and "
                LcSqW &= " nf=?"
                Parametro.Add("Nf", Nf)
            End If

            If Chave.Length > 0 Then
                If LcSqW.Length > 0 Then LcSqW &= " and "
                LcSqW &= " Chave=?"
                Parametro.Add("Chave", Chave)
            End If

            If cliente.Length > 0 Then
                If LcSqW.Length > 0 Then LcSqW &= " and "
                LcSqW &= " cliente like ?"
                Parametro.Add("ClienteLike", "%" & cliente & "%")
            End If

            ' Dates filter only when both are valid.
            If IsDate(dataI) And IsDate(DataF) Then
                If LcSqW.Length > 0 Then LcSqW &= " and "
                LcSqW &= "((HistoricoNFE.data) Between ? And ?)"
                Parametro.Add("DataI", CDate(dataI))
                Parametro.Add("DataF", CDate(DataF))
            End If

            ' With no filters, Where is omitted and every history row is returned.
            If LcSqW.Length > 0 Then
                LcSql &= " Where " & LcSqW
            End If
            LcSql &= " Order by codigo"
            LcSql = UtilNFe.AcertaSql(LcSql, TipoBase)

            Dim Linhas = Cn.Query(LcSql, Parametro, Tran)
            ListaNotas = CriaListaHistorico(Linhas)
        Catch ex As Exception

        End Try
        ' An error before the rows are converted leaves the empty list created at the start. A
        ' conversion failure returns Nothing from CriaListaHistorico.
        Return ListaNotas
    End Function

    ''' <summary>
    ''' Returns the codnota of the newest row, by highest Codigo, for the model and series that
    ''' matches the emission form. It returns 0 when there is no such row or when an error occurs.
    ''' </summary>
    Public Function ObtemUltimoNumeroNfeLancado(modelo As String, Contigencia As Boolean, Serie As String) As Integer Implements INotaFiscal.ObtemUltimoNumeroNfeLancado
        Dim Retorno = 0
        Try
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim SqlM$ = "SELECT TOP 1 NotaFiscalSaida.codnota FROM NotaFiscalSaida"
            SqlM &= " WHERE(((NotaFiscalSaida.Modelo) = ?) And ((NotaFiscalSaida.Serie) = ?)) "
            Dim Parametro As New DynamicParameters
            Parametro.Add("Modelo", modelo)
            Parametro.Add("Serie", Serie)
            ' The first character of FomaEmissao tells normal from contingency. Normal requires
            ' '1'. In contingency, model "65" requires '9' and any other model requires '6', so
            ' "55" uses '6'.
            If Contigencia = False Then
                SqlM &= " And MID(FomaEmissao, 1, 1) = '1' "
            Else
                If modelo = "65" Then
                    SqlM &= " And MID(FomaEmissao, 1, 1) = '9' "
                Else
                    SqlM &= " And MID(FomaEmissao, 1, 1) = '6' "
                End If
            End If
            ' Ordering by Codigo picks the most recently inserted row, not the highest codnota.
            SqlM &= " order by Codigo desc"
            SqlM = UtilNFe.AcertaSql(SqlM, TipoBase)

            Dim ExecuteScale = Cn.QueryFirstOrDefault(Of String)(SqlM, Parametro, Tran)

            If ExecuteScale IsNot Nothing Then
                ' The text value is converted to Integer here. A failed conversion goes to the
                ' catch and returns 0.
                Retorno = CInt(ExecuteScale)
            End If


        Catch ex As Exception
            MsgBox(ex.ToString)
            Retorno = 0
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim ErroJ() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NotaFenravan.ObtemUltimoNumeroNfeLancado" & vbCr
            TrataErro.ProcessaErro()

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Reads the counter that Salva_Numero_Atual_Nfe writes, from the first row of numeronota. It
    ''' picks NumeroNFE or NumeroNFEScan by the same flag. Errors reach the caller.
    ''' </summary>
    Public Function Busca_Numero_Atual_Nfe(Contigencia As Boolean) As String _
        Implements INotaFiscal.Busca_Numero_Atual_Nfe
        Dim NumeroNota = ""
        Dim LcSql As String = "Select * from numeronota"

        ' The untyped QueryFirstOrDefault returns a Dapper row that can be read as a column-name
        ' dictionary, or Nothing when the table is empty.
        Dim Linha As IDictionary(Of String, Object) = Cn.QueryFirstOrDefault(LcSql, Nothing, Tran)

        If Linha IsNot Nothing Then
            If Contigencia = False Then
                NumeroNota = Linha("NumeroNFE").ToString
            Else
                NumeroNota = Linha("NumeroNFEScan").ToString
            End If
        Else
            NumeroNota = "0"
        End If
        ' An empty column value, like a missing row, is returned as "0", so callers always get a
        ' number-like string.
        If NumeroNota.Length = 0 Then
            NumeroNota = "0"
        End If

        Busca_Numero_Atual_Nfe = NumeroNota
    End Function
End Class
