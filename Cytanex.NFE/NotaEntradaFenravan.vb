' Reads purchase invoice headers and their item lines from the database into NFEntrada and
' NFEntradaDados objects. Lista and ListaDados build a SELECT in the global
' BeltaRex.Variaveis.StrSql, adding a WHERE clause only for the filters that were supplied. Each
' then opens a reader through the connection from Variaveis.IniciaBase and hands it to CriarLista
' or CriarListaDados, which map one object per row in reader order. The reader is closed in a
' Finally block, and any error from closing it is ignored. ListaCodigos turns a comma-separated
' code list into checked integers before they go into an IN clause.
Imports BeltaRex
Imports AcessoDados
Public Class NotaEntradaFenravan
    Implements INotaEntrada
    ''' <summary>
    ''' Maps every row of the reader to an NFEntrada and returns them in query order. An empty
    ''' reader gives an empty list, not Nothing.
    ''' </summary>
    Friend Function CriarLista(dr As IDataReader) As List(Of NFEntrada)
        Dim lista As New List(Of NFEntrada)
        Dim nfeAlter As Boolean = False
        Try
            Do While dr.Read
                Dim p As New NFEntrada
                p.CodNFE = dr!CodNFE
                p.Finalizado = dr!Finalizado
                p.EstoqueNormal = dr!EstoqueNormal
                p.EstoqueFiscal = dr!EstoqueFiscal
                p.Sintegra = dr!Sintegra
                p.Entrada = dr!Entrada
                p.Emissao = dr!Emissao
                ' Lancamento is filled from the Emissao column, not from a column of its own.
                ' CDate throws if Emissao is NULL.
                p.Lancamento = CDate(dr!Emissao)
                ' Calling ToString on a NULL column gives an empty string, so these text fields
                ' never fail on NULL.
                p.ChaveAcesso = dr!ChaveAcesso.ToString
                p.Protocolo = dr!ProtocoloAutorizacao.ToString
                p.Avulsa = dr!Avulsa

                ' EntradaFinanceiro is set only when the column is non-NULL and parses as a date;
                ' otherwise it keeps its default value.
                If Not IsDBNull(dr!EntradaFinanceiro) AndAlso IsDate(dr!EntradaFinanceiro) Then
                    p.EntradaFinanceiro = dr!EntradaFinanceiro
                End If
                p.CodFornecedor = dr!CodFornec
                p.NumNFE = dr!NumNFE.ToString
                p.Natureza = dr!Especie.ToString
                p.Serie = dr!Serie.ToString
                p.Modelo = dr!CodFiscal.ToString
                p.Fornecedor = dr!RazaoSocial.ToString
                p.Referencia = dr!Referencia.ToString
                ' Any nonzero numeric value counts as a branch invoice, so 1 gives True and 0
                ' gives False. A NULL here makes CSng throw.
                p.Filial = CSng(dr!Filial) <> 0
                p.Observacao = dr!COMPLEMEN1.ToString
                ' A NULL total becomes 0 instead of raising an error. The same pattern is used for
                ' the seven totals that follow, all stored in single precision.
                If Not IsDBNull(dr!Frete) Then
                    p.TFrete = CSng(dr!Frete)
                Else
                    p.TFrete = 0
                End If
                If Not IsDBNull(dr!OutrasDesp) Then
                    p.TOutrasDesp = CSng(dr!OutrasDesp)
                Else
                    p.TOutrasDesp = 0
                End If
                If Not IsDBNull(dr!Seguro) Then
                    p.TSeguro = CSng(dr!Seguro)
                Else
                    p.TSeguro = 0
                End If
                If Not IsDBNull(dr!Desconto) Then
                    p.TDesconto = CSng(dr!Desconto)
                Else
                    p.TDesconto = 0
                End If
                If Not IsDBNull(dr!Pis) Then
                    p.TPis = CSng(dr!Pis)
                Else
                    p.TPis = 0
                End If
                If Not IsDBNull(dr!BaseCalcPis) Then
                    p.TBaseCalcPIS = CSng(dr!BaseCalcPis)
                Else
                    p.TBaseCalcPIS = 0
                End If

                If Not IsDBNull(dr!Cofins) Then
                    p.TCofins = CSng(dr!Cofins)
                Else
                    p.TCofins = 0
                End If
                If Not IsDBNull(dr!BaseCalcCofins) Then
                    p.TBaseCalcCofins = CSng(dr!BaseCalcCofins)
                Else
                    p.TBaseCalcCofins = 0
                End If

                ' nfeAlter chooses between the E-suffixed columns, which also fill the Alter
                ' totals, and the plain columns. As it is set above, rows take the Else branch.
                If nfeAlter Then
                    p.TBaseCalcIcms = CDec(dr!BaseCalcIcmsE)
                    p.TIcms = CDec(dr!IcmsE)
                    p.TBaseCalcSIcms = CDec(dr!BaseCalcSIcmsE)
                    p.TSubIcms = CDec(dr!SubIcmsE)
                    p.TValorIpi = CDec(dr!ValorIpiE)
                    p.TTotalMerc = CDec(dr!TotalMerc)
                    p.TTotalMercAlter = CDec(dr!TotalMercE)
                    p.TTotalNFE = CDec(dr!TotalNFE)
                    p.TTotalNFEAlter = CDec(dr!TotalNFEE)

                    If Not IsDBNull(dr!DiferencaICMSE) Then
                        p.TDiferencaICMS = CSng(dr!DiferencaICMSE)
                    Else
                        p.TDiferencaICMS = 0
                    End If
                Else
                    ' These CDec calls have no NULL check. A NULL in any of these columns throws
                    ' InvalidCastException, and the Catch below passes it on to the caller.
                    p.TBaseCalcIcms = CDec(dr!BaseCalcIcms)
                    p.TIcms = CDec(dr!Icms)
                    p.TBaseCalcSIcms = CDec(dr!BaseCalcSIcms)
                    p.TSubIcms = CDec(dr!SubIcms)
                    p.TValorIpi = CDec(dr!ValorIpi)
                    p.TTotalMerc = CDec(dr!TotalMerc)
                    p.TTotalNFE = CDec(dr!TotalNFE)

                    If Not IsDBNull(dr!DiferencaICMS) Then
                        p.TDiferencaICMS = CSng(dr!DiferencaICMS)
                    Else
                        p.TDiferencaICMS = 0
                    End If
                End If
                lista.Add(p)
            Loop
        Catch ex As Exception
            ' Rethrowing keeps the original stack trace and discards the rows mapped so far.
            Throw
        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Each filter applies only when it is positive or non-empty, and all applied filters are
    ''' joined with AND. Calling with no arguments returns every invoice.
    ''' </summary>
    Public Function Lista(Optional CodNFE As Integer = 0, Optional CodFornec As Integer = 0, Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional NumNF As String = "", Optional Chave As String = "", Optional Protocolo As String = "") As List(Of NFEntrada) Implements INotaEntrada.Lista
        Dim dr As IDataReader
        Dim lst As New List(Of NFEntrada)
        Try
            ' acesso is disposed at End Using, before the Finally block closes the reader.
            Using acesso = Variaveis.IniciaBase(Nothing, False)
                Dim StrW As String = ""
                ' The LEFT JOIN keeps invoices whose supplier code has no match. RazaoSocial is
                ' then NULL, so Fornecedor becomes an empty string.
                BeltaRex.Variaveis.StrSql = "SELECT tblNotaFiscalEntrada.*, tblFornecedor.RazaoSocial, tblFornecedor.CGC, tblFornecedor.Rua,"
                BeltaRex.Variaveis.StrSql &= "tblFornecedor.Numero, tblFornecedor.Complemento, tblFornecedor.Bairro, tblFornecedor.Cidade, tblFornecedor.UF,"
                BeltaRex.Variaveis.StrSql &= "tblFornecedor.CEP, tblFornecedor.Fone1"
                BeltaRex.Variaveis.StrSql &= " FROM tblNotaFiscalEntrada LEFT JOIN tblFornecedor ON tblNotaFiscalEntrada.CodFornec = tblFornecedor.CodFornecedor"
                If CodNFE > 0 Then
                    ' The first filter added opens the clause with " Where ", and each later one
                    ' is prefixed with " and ".
                    If StrW.Length = 0 Then
                        StrW = " Where "
                    Else
                        StrW &= " and "
                    End If
                    StrW &= "tblNotaFiscalEntrada.CodNFE=" & CodNFE
                End If
                If CodFornec > 0 Then
                    If StrW.Length = 0 Then
                        StrW = " Where "
                    Else
                        StrW &= " and "
                    End If
                    StrW &= "tblNotaFiscalEntrada.CodFornec=" & CodFornec
                End If
                ' The date range applies only when both bounds are given; a single bound is
                ' ignored. CDate reads the input in the current culture. The value is then written
                ' month first with literal slashes between # delimiters, so "2024-03-05" becomes
                ' #03/05/24#. BETWEEN includes both ends.
                If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                    If StrW.Length = 0 Then
                        StrW = " Where "
                    Else
                        StrW &= " and "
                    End If
                    StrW &= "(tblNotaFiscalEntrada.Emissao Between #" & Format(CDate(EmissaoI), "MM\/dd\/yy") & "# and #" & Format(CDate(EmissaoF), "MM\/dd\/yy") & "#)"
                End If
                If NumNF.Length > 0 Then
                    If StrW.Length = 0 Then
                        StrW = " Where "
                    Else
                        StrW &= " and "
                    End If
                    ' Single quotes are doubled so the value stays inside the SQL literal; for
                    ' example, O'1 becomes 'O''1'.
                    StrW &= "tblNotaFiscalEntrada.NumNFE='" & NumNF.Replace("'", "''") & "'"
                End If
                If Chave.Length > 0 Then
                    If StrW.Length = 0 Then
                        StrW = " Where "
                    Else
                        StrW &= " and "
                    End If
                    StrW &= "tblNotaFiscalEntrada.ChaveAcesso='" & Chave.Replace("'", "''") & "'"
                End If
                If Protocolo.Length > 0 Then
                    If StrW.Length = 0 Then
                        StrW = " Where "
                    Else
                        StrW &= " and "
                    End If
                    StrW &= "tblNotaFiscalEntrada.ProtocoloAutorizacao='" & Protocolo.Replace("'", "''") & "'"
                End If
                BeltaRex.Variaveis.StrSql &= StrW
                ' CodNFE breaks ties between invoices with the same emission date, which keeps the
                ' order the same from call to call.
                BeltaRex.Variaveis.StrSql &= " order by tblNotaFiscalEntrada.Emissao,tblNotaFiscalEntrada.CodNFE"
                ' The reader is read to the end by CriarLista while the connection is still open
                ' inside the Using block.
                dr = acesso.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
                lst = CriarLista(dr)
            End Using
        Catch ex As Exception
            Throw
        Finally
            Try
                ' If the query never ran, dr is still Nothing, and the resulting exception is
                ' swallowed by the empty Catch. Errors from closing never hide an exception raised
                ' in the Try block.
                dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' Maps item rows to NFEntradaDados. Item numbers rows 1, 2, 3 in reader order, which
    ''' ListaDados sets to CodCompra order.
    ''' </summary>
    Friend Function CriarListaDados(dr As IDataReader) As List(Of NFEntradaDados)
        Dim lista As New List(Of NFEntradaDados)
        Dim Cont As Long = 1
        Try
            Do While dr.Read
                Dim p As New NFEntradaDados
                p.Item = Cont
                p.CodCompra = dr!CodCompra.ToString
                ' CodPesquisa and CodMercadoria both come from the same column.
                p.CodPesquisa = dr!CodMercadoria.ToString
                p.CodNFE = dr!CodNFE.ToString
                p.CodMercadoria = dr!CodMercadoria.ToString
                p.Descricao = dr!Descricao.ToString
                If Not IsDBNull(dr!Quantidade) Then
                    p.Quantidade = dr!Quantidade
                End If
                If Not IsDBNull(dr!ValorUnitario) Then
                    p.ValorUnitario = dr!ValorUnitario
                End If
                ' ValorTotal is assigned without a NULL check, unlike the fields around it.
                p.ValorTotal = dr!ValorTotal
                If Not IsDBNull(dr!PrecoParaVenda) Then
                    p.PrecoParaVenda = dr!PrecoParaVenda
                End If
                If Not IsDBNull(dr!Ipi) Then
                    p.Ipi = dr!Ipi
                End If
                If Not IsDBNull(dr!CustoMedio) Then
                    p.CustoMedio = dr!CustoMedio.ToString
                End If
                p.CST = dr!Cst.ToString
                p.NCM = dr!NCM.ToString
                p.CFOP = dr!CFOP.ToString
                If Not IsDBNull(dr!CodProdutoFornecedor) Then
                    p.CodFornecedor = dr!CodProdutoFornecedor.ToString
                End If
                If Not IsDBNull(dr!DescricaoFornecedor) Then
                    p.DescricaoFornecedor = dr!DescricaoFornecedor
                End If

                If Not IsDBNull(dr!Unidade) Then
                    p.Unidade = dr!Unidade
                End If

                p.CSTPis = dr!CST_PIS.ToString
                If Not IsDBNull(dr!VL_BC_PIS) Then
                    p.BaseCalcPis = dr!VL_BC_PIS
                End If
                If Not IsDBNull(dr!ALIQ_PIS) Then
                    p.AliquotaPIS = dr!ALIQ_PIS
                End If
                If Not IsDBNull(dr!QUANT_BC_PIS) Then
                    p.QuantBaseCalcPis = dr!QUANT_BC_PIS
                End If
                If Not IsDBNull(dr!ALIQ_PIS_Real) Then
                    p.AliquotaPisReal = dr!ALIQ_PIS_Real
                End If
                If Not IsDBNull(dr!VL_PIS) Then
                    p.ValorPis = dr!VL_PIS
                End If

                p.CSTCofins = dr!CST_COFINS.ToString
                If Not IsDBNull(dr!VL_BC_COFINS) Then
                    p.BaseCalcCofins = dr!VL_BC_COFINS
                End If
                If Not IsDBNull(dr!ALIQ_COFINS) Then
                    p.AliquotaCofins = dr!ALIQ_COFINS
                End If
                If Not IsDBNull(dr!QUANT_BC_COFINS) Then
                    p.QuantBaseCalcCofins = dr!QUANT_BC_COFINS
                End If
                If Not IsDBNull(dr!ALIQ_COFINS_Real) Then
                    p.AliquotaCofinsReal = dr!ALIQ_COFINS_Real
                End If
                If Not IsDBNull(dr!VL_COFINS) Then
                    p.ValorCofins = dr!VL_COFINS
                End If

                If Not IsDBNull(dr!ValorIPI) Then
                    p.ValorIPI = dr!ValorIPI
                End If
                If Not IsDBNull(dr!BC_Icms_Sub) Then
                    p.BaseICMSSub = dr!BC_Icms_Sub
                End If
                If Not IsDBNull(dr!Valor_Icms_Sub) Then
                    p.ValorICMSSub = dr!Valor_Icms_Sub
                End If
                If Not IsDBNull(dr!Icms) Then
                    p.Icms = dr!Icms
                End If

                ' ValorICMS is worked out from ValorTotal and the Icms rate rather than read from
                ' a column. For example, 150 × 18 / 100 = 27.000, rounded to three decimals. When
                ' Icms is NULL or 0, ValorICMS keeps its default value.
                If p.Icms > 0 Then
                    p.ValorICMS = Math.Round(p.ValorTotal * p.Icms / 100, 3)
                End If

                Cont += 1
                lista.Add(p)
            Loop
        Catch ex As Exception
            Throw
        End Try
        Return lista
    End Function
    ''' <summary>
    ''' CodNFE and Parametros are joined with AND, so when both are given the row must match CodNFE
    ''' and also appear in the list. With neither, every item row of every invoice is returned.
    ''' </summary>
    Public Function ListaDados(Optional CodNFE As Long = 0, Optional Parametros As String = "") As List(Of NFEntradaDados) Implements INotaEntrada.ListaDados
        Dim dr As IDataReader
        Dim lst As New List(Of NFEntradaDados)
        Try
            Using acesso = Variaveis.IniciaBase(Nothing, False)
                Dim StrW As String = ""
                BeltaRex.Variaveis.StrSql = "SELECT tblNFEProduto.*, tblMercadoria.Descricao"
                BeltaRex.Variaveis.StrSql &= " FROM tblNFEProduto LEFT JOIN tblMercadoria ON tblNFEProduto.CodMercadoria = tblMercadoria.CodMercadoria"
                If CodNFE > 0 Then
                    If StrW.Length = 0 Then
                        StrW = " Where "
                    Else
                        StrW &= " and "
                    End If
                    StrW &= " tblNFEProduto.CodNFE=" & CodNFE
                End If
                If Parametros.Length > 0 Then
                    If StrW.Length = 0 Then
                        StrW = " Where "
                    Else
                        StrW &= " and "
                    End If
                    ' ListaCodigos checks and normalizes every code before it is placed in the
                    ' SQL, and throws ArgumentException for any entry that is not an integer.
                    StrW &= " tblNFEProduto.CodNFE in(" & ListaCodigos(Parametros) & ")"
                End If
                BeltaRex.Variaveis.StrSql &= StrW
                BeltaRex.Variaveis.StrSql &= " order by tblNFEProduto.CodCompra"
                dr = acesso.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
                lst = CriarListaDados(dr)
            End Using
        Catch ex As Exception
            Throw
        Finally
            Try
                dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' Splits the input on commas, trims each piece, and parses it as an invariant-culture integer,
    ''' then joins the parsed values back with commas. For example, " 12, 7" gives "12,7" and "+5"
    ''' gives "5". Input such as "12,,7" has an empty piece, which fails TryParse and throws
    ''' ArgumentException.
    ''' </summary>
    Private Function ListaCodigos(valores As String) As String
        Dim codigos As New List(Of String)
        For Each item As String In valores.Split(","c)
            Dim codigo As Long
            If Not Long.TryParse(item.Trim, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, codigo) Then
                Throw New ArgumentException("Parametros")
            End If
            codigos.Add(codigo.ToString(Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", codigos)
    End Function

End Class
