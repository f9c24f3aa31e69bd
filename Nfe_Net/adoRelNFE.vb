' Builds reports of incoming invoices (notas fiscais de entrada) from the database as lists of
' RelNFE. Lista and ResumirProdutos each assemble a SELECT from optional filters, call
' ClUtil.IniciaBase, fetch a DataSet through ClAcesso.ObtemDataset and hand it to CriaLista, which
' maps each row to a RelNFE. Any exception is caught and its message is kept in Erro instead of
' being thrown, so callers should check Erro after each call. Dr keeps the last fetched DataSet
' between calls.
Imports BeltaRex
Public Class AdoRelNFE
    ''' <summary>
    ''' Holds the DataSet from the most recent query; each public method overwrites it before
    ''' mapping.
    ''' </summary>
    Private Dr As DataSet
    Private _Erro As String
    Public Enum Status
        Finalizado
        NaoFinalizado
        Todos
    End Enum
    ''' <summary>
    ''' Status: 0 - Finalizado, 1 - NaoFinalizado, 2 - Todos
    ''' </summary>
    Public Function Lista(Optional NumNFE As String = "", Optional DataI As String = "", Optional DataF As String = "", Optional CodFornecedor As Long = 0, Optional Especie As String = "",
                          Optional CFOP As String = "", Optional StatusNota As Status = Status.Todos) As List(Of RelNFE)
        ' Starts empty so that a failed query returns an empty list rather than Nothing.
        Dim listaNFE As New List(Of RelNFE)
        Try
            ' Erro is cleared at the start so it only reports a failure from this call.
            Erro = ""
            StrWhere = ""
            ' The note's CFOP and Icms are aliased as CFOPNota and IcmsNota so they stay apart
            ' from the product columns of the same names. The INNER JOIN yields one row per
            ' product line, and notes with no products are left out.
            StrSql = "SELECT tblNotaFiscalEntrada.CodNFE, tblNotaFiscalEntrada.Entrada, tblNotaFiscalEntrada.Emissao, tblNotaFiscalEntrada.CodFornec, tblNotaFiscalEntrada.NumNFE,"
            StrSql &= " tblNotaFiscalEntrada.CFOP as CFOPNota, tblNotaFiscalEntrada.Especie, tblNotaFiscalEntrada.CodFiscal, tblNotaFiscalEntrada.TotalMerc, tblNotaFiscalEntrada.TotalNFE,"
            StrSql &= " tblNotaFiscalEntrada.Frete, tblNotaFiscalEntrada.OutrasDesp, tblNotaFiscalEntrada.BaseCalcIcms, tblNotaFiscalEntrada.Icms as IcmsNota, tblNotaFiscalEntrada.Seguro,"
            StrSql &= " tblNotaFiscalEntrada.SubIcms, tblNotaFiscalEntrada.ValorIpi, tblNotaFiscalEntrada.Finalizado, tblNotaFiscalEntrada.Desconto, tblNotaFiscalEntrada.DiferencaICMS,"
            StrSql &= " tblNFEProduto.CodMercadoria, tblNFEProduto.Quantidade, tblNFEProduto.ValorUnitario, tblNFEProduto.ValorTotal, tblNFEProduto.Cst, tblNFEProduto.Ipi,tblNFEProduto.CFOP, tblNFEProduto.Icms"
            StrSql &= " FROM tblNFEProduto INNER JOIN tblNotaFiscalEntrada ON tblNFEProduto.CodNFE = tblNotaFiscalEntrada.CodNFE"

            ' Each filter adds " and" only when StrWhere already has text. For example, NumNFE
            ' "12" with CodFornecedor 7 gives " tblNotaFiscalEntrada.NumNFE='12' and
            ' tblNotaFiscalEntrada.CodFornec=7". Single quotes are doubled, so O'X becomes 'O''X'.
            If NumNFE.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " tblNotaFiscalEntrada.NumNFE='" & Replace(NumNFE, "'", "''") & "'"
            End If
            ' Applies only when both bounds parse as dates. The # literals use
            ' month/day/two-digit-year order, and the escaped slashes keep a literal "/" whatever
            ' the culture's separator is. Between includes both ends.
            If IsDate(DataI) And IsDate(DataF) Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " (tblNotaFiscalEntrada.Entrada Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# and #" & Format(CDate(DataF), "MM\/dd\/yy") & "#)"
            End If
            If Especie.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " tblNotaFiscalEntrada.Especie='" & Replace(Especie, "'", "''") & "'"
            End If
            If CFOP.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " tblNotaFiscalEntrada.CFOP='" & Replace(CFOP, "'", "''") & "'"
            End If
            If CodFornecedor > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " tblNotaFiscalEntrada.CodFornec=" & CodFornecedor
            End If
            Select Case StatusNota
                Case Status.Finalizado
                    If StrWhere.Length > 0 Then StrWhere &= " and"
                    StrWhere &= " Finalizado=True"
                Case Status.NaoFinalizado
                    If StrWhere.Length > 0 Then StrWhere &= " and"
                    StrWhere &= " Finalizado=False"
            End Select
            ' With no filters set, no WHERE clause is added and every joined row is returned.
            If StrWhere.Length > 0 Then StrSql &= " where" & StrWhere
            ' IniciaBase is called before every query, ahead of ObtemDataset.
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            ' True asks CriaLista to also read the note-level columns, which only this query
            ' selects.
            listaNFE = CriaLista(Dr, True)
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return listaNFE
    End Function
    ''' <summary>
    ''' Uses the same filters as Lista, except for status, to list product lines per note together
    ''' with the product description.
    ''' </summary>
    Public Function ResumirProdutos(Optional NumNFE As String = "", Optional DataI As String = "", Optional DataF As String = "", Optional CodFornecedor As Long = 0,
                                    Optional Especie As String = "", Optional CFOP As String = "") As List(Of RelNFE)
        Dim lista As New List(Of RelNFE)
        Try
            Erro = ""
            StrWhere = ""
            StrSql = "SELECT tblNotaFiscalEntrada.NumNFE, tblNotaFiscalEntrada.Emissao, tblNotaFiscalEntrada.CodFornec,tblNFEProduto.CodMercadoria, tblmercadoria.Descricao, "
            StrSql &= " tblNFEProduto.Quantidade, tblNFEProduto.ValorUnitario, tblNFEProduto.ValorTotal, tblNFEProduto.CustoMedio, "
            StrSql &= " tblNotaFiscalEntrada.Especie, tblNotaFiscalEntrada.CFOP as CFOPNota"
            ' The LEFT JOINs keep notes with no product lines. Their product columns come back
            ' null, and CriaLista turns them into 0.
            StrSql &= " FROM (tblNotaFiscalEntrada LEFT JOIN tblNFEProduto ON tblNotaFiscalEntrada.CodNFE = tblNFEProduto.CodNFE) LEFT JOIN tblmercadoria ON tblNFEProduto.CodMercadoria = tblmercadoria.CodMercadoria"

            If Len(NumNFE) > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " tblNotaFiscalEntrada.NumNFE='" & Replace(NumNFE, "'", "''") & "'"
            End If
            If IsDate(DataI) And IsDate(DataF) Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " (tblNotaFiscalEntrada.Entrada Between #" & Format(CDate(DataI), "MM\/dd\/yy") & "# and #" & Format(CDate(DataF), "MM\/dd\/yy") & "#)"
            End If
            If CodFornecedor > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " tblNotaFiscalEntrada.CodFornec=" & CodFornecedor
            End If
            If Especie.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " tblNotaFiscalEntrada.Especie='" & Replace(Especie, "'", "''") & "'"
            End If
            If CFOP.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"
                StrWhere &= " tblNotaFiscalEntrada.Cfop='" & Replace(CFOP, "'", "''") & "'"
            End If
            If StrWhere.Length > 0 Then StrSql &= " where" & StrWhere
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            ' False is required because this query lacks CodNFE, Entrada and the other detail
            ' columns. Reading them would throw, and Erro would be set.
            lista = CriaLista(Dr, False)
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return lista
    End Function
    ''' <summary>
    ''' Maps the first table of Dr row by row into RelNFE objects. The detailed branch reads the
    ''' note totals and the product tax fields. The shared part runs for both queries.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet, NotaDetalhada As Boolean) As List(Of RelNFE)
        Dim lista As New List(Of RelNFE)
        Try
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim NFE As New RelNFE
                If NotaDetalhada Then
                    NFE.CodNFE = Dr.Tables(0).Rows(i)("CodNFE")
                    NFE.Entrada = Dr.Tables(0).Rows(i)("Entrada")
                    NFE.CodFiscal = Dr.Tables(0).Rows(i)("CodFiscal")
                    NFE.TotalMerc = Dr.Tables(0).Rows(i)("TotalMerc")
                    NFE.TotalNFE = Dr.Tables(0).Rows(i)("TotalNFE")
                    ' Frete, IcmsNota, Desconto and DiferencaICMS fall back to 0 when null. The
                    ' other detail fields are assigned directly from the row.
                    NFE.Frete = If(IsDBNull(Dr.Tables(0).Rows(i)("Frete")), 0, CDec(Dr.Tables(0).Rows(i)("Frete")))
                    NFE.OutrasDesp = Dr.Tables(0).Rows(i)("OutrasDesp")
                    NFE.BaseCalcIcms = Dr.Tables(0).Rows(i)("BaseCalcIcms")
                    NFE.IcmsNota = IIf(IsDBNull(Dr.Tables(0).Rows(i)("IcmsNota")), 0, Dr.Tables(0).Rows(i)("IcmsNota"))
                    NFE.Seguro = Dr.Tables(0).Rows(i)("Seguro")
                    NFE.SubIcms = Dr.Tables(0).Rows(i)("SubIcms")
                    NFE.ValorIpi = Dr.Tables(0).Rows(i)("ValorIpi")
                    NFE.Finalizado = Dr.Tables(0).Rows(i)("Finalizado")
                    NFE.Desconto = IIf(IsDBNull(Dr.Tables(0).Rows(i)("Desconto")), 0, Dr.Tables(0).Rows(i)("Desconto"))
                    NFE.DiferencalCMS = IIf(IsDBNull(Dr.Tables(0).Rows(i)("DiferencaICMS")), 0, Dr.Tables(0).Rows(i)("DiferencaICMS"))
                    NFE.Cst = Dr.Tables(0).Rows(i)("Cst")
                    NFE.Ipi = Dr.Tables(0).Rows(i)("Ipi")
                    NFE.Icms = Dr.Tables(0).Rows(i)("Icms")
                    ' Here "CFOP" is the product line's column, because the note's CFOP arrives as
                    ' CFOPNota.
                    NFE.CFOP = Dr.Tables(0).Rows(i)("CFOP").ToString
                End If
                ' NumNFE and the product fields fall back to 0 when null, which covers the
                ' note-only rows that ResumirProdutos's LEFT JOIN produces.
                NFE.NumNFE = IIf(IsDBNull(Dr.Tables(0).Rows(i)("NumNFE")), 0, Dr.Tables(0).Rows(i)("NumNFE"))
                NFE.Emissao = Dr.Tables(0).Rows(i)("Emissao")
                NFE.CodFornec = Dr.Tables(0).Rows(i)("CodFornec")
                NFE.CodMercadoria = IIf(IsDBNull(Dr.Tables(0).Rows(i)("CodMercadoria")), 0, Dr.Tables(0).Rows(i)("CodMercadoria"))
                NFE.Quantidade = IIf(IsDBNull(Dr.Tables(0).Rows(i)("Quantidade")), 0, Dr.Tables(0).Rows(i)("Quantidade"))
                NFE.ValorUnitario = IIf(IsDBNull(Dr.Tables(0).Rows(i)("ValorUnitario")), 0, Dr.Tables(0).Rows(i)("ValorUnitario"))
                NFE.ValorTotal = IIf(IsDBNull(Dr.Tables(0).Rows(i)("ValorTotal")), 0, Dr.Tables(0).Rows(i)("ValorTotal"))
                NFE.Especie = Dr.Tables(0).Rows(i)("Especie")
                NFE.CFOPNota = Dr.Tables(0).Rows(i)("CFOPNota").ToString
                lista.Add(NFE)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Holds the message of the last caught exception, or "" after a public call that succeeded.
    ''' </summary>
    Public Property Erro As String
        Get
            Return _Erro
        End Get
        Set(value As String)
            _Erro = value
        End Set
    End Property
End Class
