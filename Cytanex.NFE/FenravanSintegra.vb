' Turns stored fiscal data into the record lists for a Sintegra report. Entrada covers notes from
' suppliers and their items, Saida covers issued notes and their items, and CupomFiscal builds the
' type 60 records for fiscal-coupon sales. Each public method writes a query into the shared
' StrSql, calls IniciaBase and reads a DataSet through ClAcesso.ObtemDataset. It then passes the
' first table to a private builder that maps each row to one record. Failures are reported through
' each class's ErroEncontrado event rather than thrown, and Entrada and Saida also store the
' message in GlErro.
Imports BeltaRex
''' <summary>
''' Acts only as a container. All behaviour lives in the three nested classes, and this outer class
''' holds no fields of its own.
''' </summary>
Public Class FenravanSintegra

    ''' <summary>
    ''' Reads notes joined to tblFornecedor, together with their item lines. Every method takes
    ''' SistemaDBF: True reads COMPRAS and ITENS002, while False reads tblNotaFiscalEntrada and
    ''' tblNFEProduto, with tblMercadoria supplying description, unit and NCM. Each Busca method
    ''' passes its flag on to its builder, because the two queries return differently named columns.
    ''' </summary>
    Class Entrada
        Implements ISintegra
        ''' <summary>
        ''' Returns one record per item line of note CodigoNota, numbered in the order the query
        ''' returns the rows. On a failure anywhere, in the query or in CriaListaDados, the result
        ''' is Nothing rather than an empty list, and ErroEncontrado is raised.
        ''' </summary>
        Function BuscaDadosNota(CodigoNota As Long, Optional SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegra) Implements ISintegra.BuscaDadosNota
            ' Starts as an empty list, so a note whose query succeeds but finds no item rows
            ' returns an empty list, not Nothing.
            Dim local As New List(Of NotaFiscalDadosParaSintegra)
            Try
                Dim Dt As DataSet
                If SistemaDBF Then
                    ' SubTotal adds the stored DESCONTO back onto TOTAL. CriaListaDados uses this
                    ' gross figure for Valor and for the ICMS bases, and Base is the percentage of
                    ' it that is taxed.
                    StrSql = "SELECT ITENS002.NUMERONF, ITENS002.CODIGO, ITENS002.DESCRICAO, ITENS002.QUANTIDADE, [itens002].[TOTAL]+[DESCONTO]  AS SubTotal, ITENS002.UNITARIO, ITENS002.ICM, ITENS002.IPI, ITENS002.CST, ITENS002.CFOP, ITENS002.DESCRICAO, ITENS002.base"
                    StrSql &= " FROM ITENS002"
                    ' ITENS002 stores the note number as text. Format zero-pads it to six digits,
                    ' so note 42 is matched as '000042'.
                    StrSql &= " WHERE ITENS002.NUMERONF='" & Format(CodigoNota, "000000") & "'"
                Else
                    StrSql = "SELECT tblNFEProduto.CodNFE, tblNFEProduto.CodMercadoria, tblNFEProduto.Quantidade, tblNFEProduto.ValorTotal, tblNFEProduto.ValorUnitario, tblNFEProduto.Icms, tblNFEProduto.Ipi, tblNFEProduto.Cst, tblNFEProduto.CFOP, tblMercadoria.ClassificacaoFiscal, tblMercadoria.Descricao, tblMercadoria.Unidade"
                    ' The RIGHT JOIN keeps every item row even when its CodMercadoria has no
                    ' tblMercadoria match. Such rows come back with empty description, unit and
                    ' NCM once ToString is applied.
                    StrSql &= " FROM tblMercadoria RIGHT JOIN tblNFEProduto ON tblMercadoria.CodMercadoria = tblNFEProduto.CodMercadoria"
                    ' CodNFE is compared as a number here, so CodigoNota goes into the SQL
                    ' unquoted.
                    StrSql &= " WHERE (((tblNFEProduto.CodNFE)=" & CodigoNota & "))"
                End If
                ' IniciaBase is called before every ObtemDataset in this file. Because StrSql is
                ' shared, each query is built immediately before it runs, with no other query
                ' assigned in between.
                IniciaBase()
                Dt = ClAcesso.ObtemDataset(StrSql, "")
                ' SistemaDBF is passed on because CriaListaDados reads different column names in
                ' each branch. A flag that does not match the query makes the Item lookups throw.
                local = CriaListaDados(Dt, SistemaDBF)
            Catch ex As Exception
                ' GlErro keeps the message for callers that read it instead of handling the event.
                ' With no handler attached, RaiseEvent does nothing.
                GlErro = ex.Message
                local = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try
            Return local
        End Function
        ''' <summary>
        ''' Returns one total per distinct combination of ICMS, CST, IPI and CFOP on the note.
        ''' CodigoNota is matched the same way as in BuscaDadosNota: as six-digit text in ITENS002
        ''' and as a plain number in tblNFEProduto. A failure returns Nothing and raises the event.
        ''' </summary>
        Function BuscaDadosNotaAgrupadoCFOP(CodigoNota As Long, Optional SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegraCFOP) Implements ISintegra.BuscaDadosNotaAgrupadoCFOP

            Dim local As New List(Of NotaFiscalDadosParaSintegraCFOP)
            Try
                Dim Dt As DataSet
                If SistemaDBF Then
                    ' Each DBF line contributes (TOTAL + DESCONTO + VL_ICMSST) scaled by BASE
                    ' percent. For example, TOTAL 90, DESCONTO 10, VL_ICMSST 5 and BASE 60 add 105
                    ' × 0.6 = 63. A null in any of these makes that line's product null, and Sum
                    ' skips nulls, so the line adds nothing.
                    StrSql = "SELECT Sum( ([itens002].[TOTAL]+[DESCONTO]+[itens002].[VL_ICMSST])*([itens002].[BASE]/100)) AS Soma, ITENS002.ICM, ITENS002.Cst, ITENS002.Ipi, ITENS002.CFOP"
                    StrSql &= " FROM(ITENS002)"
                    StrSql &= " WHERE ITENS002.NUMERONF='" & Format(CodigoNota, "000000") & "'"
                    StrSql &= " GROUP BY ITENS002.ICM, ITENS002.Cst, ITENS002.Ipi, ITENS002.CFOP"
                Else
                    ' Without the DBF base, Soma is plain ValorTotal, with no base percentage and
                    ' no ST amount. The two branches therefore compute Soma differently.
                    StrSql = "SELECT Sum(tblNFEProduto.ValorTotal) AS Soma, tblNFEProduto.Icms, tblNFEProduto.Cst, tblNFEProduto.Ipi, tblNFEProduto.CFOP"
                    StrSql &= " FROM(tblNFEProduto)"
                    StrSql &= " WHERE(((tblNFEProduto.CodNFE) = " & CodigoNota & "))"
                    StrSql &= " GROUP BY tblNFEProduto.Icms, tblNFEProduto.Cst, tblNFEProduto.Ipi, tblNFEProduto.CFOP"
                End If
                IniciaBase()
                Dt = ClAcesso.ObtemDataset(StrSql, "")
                local = CriaListaDadosAgrupados(Dt, SistemaDBF)
            Catch ex As Exception
                GlErro = ex.Message
                local = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try
            Return local
        End Function
        ''' <summary>
        ''' Lists the notes dated within dataI..DataF, with both ends included. Unlike the item
        ''' methods, a failure in the query leaves the empty list as the result. Only a failure
        ''' inside CriaLista turns the result into Nothing.
        ''' </summary>
        Function BuscaNota(dataI As Date, DataF As Date, Optional SistemaDBF As Boolean = False) As List(Of notaFiscalParaSintegra) Implements ISintegra.BuscaNota
            ' The list is created before the Try, so when ObtemDataset throws, the caller still
            ' gets an empty list rather than Nothing.
            Dim local As New List(Of notaFiscalParaSintegra)
            Try
                ' Clearing GlErro first means that a non-empty GlErro after the call comes from
                ' this call, either from the query or from CriaLista.
                GlErro = ""
                If SistemaDBF Then
                    StrSql = "SELECT COMPRAS.NUMERONF, COMPRAS.SERIE, COMPRAS.MODELO, COMPRAS.FORNECEDOR, COMPRAS.OPERACAO, COMPRAS.EMISSAO, COMPRAS.FRETE, COMPRAS.SEGURO,"
                    StrSql &= " COMPRAS.DESPESAS, COMPRAS.VOLUMES, COMPRAS.ESPECIE, COMPRAS.MARCA, COMPRAS.TRANSPORTA, COMPRAS.FRETE12, COMPRAS.SAIDAH,"
                    StrSql &= " COMPRAS.SAIDAD, COMPRAS.DUPLICATAS, COMPRAS.BASEICM, COMPRAS.ICMS, COMPRAS.ICMSSUBSTI, COMPRAS.BASESUBSTI, COMPRAS.ALIQUOTA,"
                    StrSql &= " COMPRAS.ISS, COMPRAS.IPI, COMPRAS.TOTAL, COMPRAS.MERCADORIA, COMPRAS.COMPLEMEN1, COMPRAS.COMPLEMEN2, COMPRAS.COMPLEMEN3,"
                    StrSql &= " COMPRAS.COMPLEMEN4, COMPRAS.EMITIDA, COMPRAS.SERVICOS, COMPRAS.DESCRICAO1, COMPRAS.DESCRICAO2, COMPRAS.DESCRICAO3, COMPRAS.PESOBRUTO, COMPRAS.PESOLIQUI,"
                    StrSql &= " COMPRAS.DESCPROD, COMPRAS.CODIGOBASE, tblFornecedor.CGC,tblFornecedor.UF,tblFornecedor.inscest"
                    ' The DBF side links purchases to suppliers by name, matching FORNECEDOR
                    ' against tblFornecedor.RazaoSocial. The INNER JOIN drops any purchase whose
                    ' name matches no supplier.
                    StrSql &= " FROM COMPRAS INNER JOIN tblFornecedor ON COMPRAS.FORNECEDOR = tblFornecedor.RazaoSocial"
                    ' The backslash in MM\/dd\/yy makes the slash literal. The # date literal is
                    ' therefore always month/day/two-digit-year, whatever the culture's date
                    ' separator is.
                    StrSql &= " WHERE (COMPRAS.EMISSAO>=#" & Format(dataI, "MM\/dd\/yy") & "# And COMPRAS.EMISSAO<=#" & Format(DataF, "MM\/dd\/yy") & "#)"
                Else
                    ' IIf(Len([serie])>0,[serie],'1') reports series 1 for a note whose series is
                    ' empty. CriaLista reads the result through the alias SerieNFE.
                    StrSql = "SELECT tblFornecedor.CGC, tblFornecedor.InscEst, tblNotaFiscalEntrada.Entrada, tblFornecedor.UF, IIf(Len([serie])>0,[serie],'1') AS SerieNFE, tblNotaFiscalEntrada.MODELO, tblNotaFiscalEntrada.NumNFE, tblNotaFiscalEntrada.CodNFE"
                    ' The RIGHT JOIN keeps notes whose supplier is missing; they carry empty CGC,
                    ' UF and InscEst. The WHERE clause limits the list to notes flagged
                    ' sintegra=true, with Between inclusive at both ends.
                    StrSql &= " FROM tblFornecedor RIGHT JOIN tblNotaFiscalEntrada ON tblFornecedor.CodFornecedor = tblNotaFiscalEntrada.CodFornec"
                    StrSql &= " WHERE ((tblNotaFiscalEntrada.Entrada) Between #" & Format(dataI, "MM\/dd\/yy") & "# And #" & Format(DataF, "MM\/dd\/yy") & "#) and tblNotaFiscalEntrada.sintegra=true"
                End If
                IniciaBase()
                Dim Dt = ClAcesso.ObtemDataset(StrSql, "")
                local = CriaLista(Dt, SistemaDBF)
            Catch ex As Exception
                GlErro = ex.Message
                RaiseEvent ErroEncontrado(GlErro)
            End Try
            Return local
        End Function
        Event ErroEncontrado(Erro As String)
        ''' <summary>
        ''' Maps each note row to a notaFiscalParaSintegra, using the column names of whichever
        ''' query produced Dt. Any conversion or missing-column error stops the loop. It discards
        ''' everything built so far, raises ErroEncontrado and returns Nothing, so the caller gets
        ''' either all the rows or none.
        ''' </summary>
        Private Function CriaLista(Dt As DataSet, Optional SistemaDBF As Boolean = False) As List(Of notaFiscalParaSintegra)
            Dim Retorno As New List(Of notaFiscalParaSintegra)
            Try
                Dim DT1 = Dt.Tables(0)
                ' Rows are read in the order the query returns them; neither query has an ORDER
                ' BY.
                For auxcont As Integer = 0 To DT1.Rows.Count - 1
                    Dim auxitem = New notaFiscalParaSintegra
                    If SistemaDBF Then

                        auxitem.Cnpj = DT1.Rows(auxcont).Item("Cgc").ToString
                        If Len(auxitem.Cnpj) = 0 Then
                            ' A blank CNPJ is passed on as read.
                        End If
                        If auxitem.Cnpj = "   .   .   /    -  " Then
                            ' A mask-only CNPJ is passed on as read.
                        End If
                        ' Suppliers are identified by CNPJ only, so CPF is always blank for these
                        ' notes.
                        auxitem.CPF = ""
                        ' The DBF table has no separate key, so NUMERONF serves as both CodNF and
                        ' NumeroNF.
                        auxitem.CodNF = DT1.Rows(auxcont).Item("NUMERONF").ToString
                        ' Data is set only when the value parses as a date. Otherwise the record
                        ' keeps whatever default its Data property has.
                        If IsDate(DT1.Rows(auxcont).Item("emissao")) Then
                            auxitem.Data = DT1.Rows(auxcont).Item("emissao")
                        End If
                        ' UF and InscEst come from the supplier row matched by name in the DBF
                        ' query.
                        auxitem.Estado = DT1.Rows(auxcont).Item("Uf").ToString
                        auxitem.Inscricao = DT1.Rows(auxcont).Item("InscEst").ToString
                        auxitem.Modelo = DT1.Rows(auxcont).Item("Modelo").ToString
                        auxitem.NumeroNF = DT1.Rows(auxcont).Item("NUMERONF").ToString
                        auxitem.Serie = DT1.Rows(auxcont).Item("Serie").ToString
                        ' A null amount becomes an empty string, which CSng and CDec cannot convert,
                        ' so it ends the whole list through the Catch.
                        auxitem.Despesas = CSng(DT1.Rows(auxcont).Item("DESPESAS").ToString)
                        auxitem.ICMSSub = CDec(DT1.Rows(auxcont).Item("ICMSSUBSTI").ToString)
                        auxitem.IPI = CSng(DT1.Rows(auxcont).Item("ipi").ToString)
                        auxitem.Total = CDec(DT1.Rows(auxcont).Item("total").ToString)
                    Else
                        ' In this branch CodNF is the key CodNFE, which BuscaDadosNota filters on,
                        ' and NumeroNF comes from NumNFE, so the two fields can differ.
                        auxitem.Cnpj = DT1.Rows(auxcont).Item("Cgc").ToString
                        auxitem.CPF = ""
                        auxitem.CodNF = DT1.Rows(auxcont).Item("Codnfe").ToString
                        If IsDate(DT1.Rows(auxcont).Item("Entrada")) Then
                            auxitem.Data = DT1.Rows(auxcont).Item("Entrada")
                        End If
                        auxitem.Estado = DT1.Rows(auxcont).Item("Uf").ToString
                        auxitem.Inscricao = DT1.Rows(auxcont).Item("InscEst").ToString
                        auxitem.Modelo = DT1.Rows(auxcont).Item("Modelo").ToString
                        auxitem.NumeroNF = DT1.Rows(auxcont).Item("NumNFE").ToString
                        ' SerieNFE is the IIf alias from BuscaNota, already set to '1' when the
                        ' series was empty.
                        auxitem.Serie = DT1.Rows(auxcont).Item("SerieNFE").ToString
                    End If

                    ' Cancelada is fixed at False for every note built here, whichever base was
                    ' read.
                    auxitem.Cancelada = False
                    Retorno.Add(auxitem)
                Next
                DT1 = Nothing
            Catch ex As Exception
                GlErro = ex.Message
                ' Setting Retorno to Nothing drops the rows already converted, so a single bad row
                ' empties the whole result.
                Retorno = Nothing
                RaiseEvent ErroEncontrado(GlErro)

            End Try
            Return Retorno
        End Function
        ''' <summary>
        ''' Builds the item records for BuscaDadosNota. NumeroItem is the 1-based row position, so
        ''' it follows the query's row order. The ICMS rate decides which base receives the line
        ''' value. In the DBF branch each item costs one extra query, to estoque, to find its unit.
        ''' </summary>
        Private Function CriaListaDados(Dt As DataSet, Optional SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegra)
            Dim Retorno As New List(Of NotaFiscalDadosParaSintegra)
            Try
                Dim DT1 = Dt.Tables(0)
                For auxcont As Integer = 0 To DT1.Rows.Count - 1
                    Dim auxitem = New NotaFiscalDadosParaSintegra
                    If SistemaDBF Then
                        ' StrSql can be reused here because the item query has already been read
                        ' into Dt. IniciaBase is repeated for each item, as before every
                        ' ObtemDataset call.
                        IniciaBase()
                        ' Quotes in the product code are doubled so that a code such as 12'A stays
                        ' a single string literal in the SQL.
                        StrSql = "Select * From estoque where codigo='" & Replace(DT1.Rows(auxcont).Item("CODIGO").ToString, "'", "''") & "'"
                        Dim dt2 As DataSet = ClAcesso.ObtemDataset(StrSql)
                        auxitem.AliquotaICms = CSng(DT1.Rows(auxcont).Item("Icm").ToString)

                        auxitem.AliquotaIPI = CSng(DT1.Rows(auxcont).Item("Ipi").ToString)
                        ' A positive ICMS rate puts the taxed part of the line into the normal
                        ' base and sets the ST base to 0. A zero or negative rate puts the whole
                        ' line into the ST base and sets the normal base to 0.
                        If auxitem.AliquotaICms > 0 Then
                            ' Base is a percentage, and 100 is used when it is missing or not
                            ' numeric. SubTotal 200 with Base 60 gives 200 × 60 / 100 = 120, and
                            ' with Base empty it gives 200.
                            auxitem.BaseCalculoIcms = CDec(DT1.Rows(auxcont).Item("SubTotal").ToString) * (CDec(IIf(IsNumeric(DT1.Rows(auxcont).Item("Base").ToString), DT1.Rows(auxcont).Item("Base").ToString, 100)) / 100)
                            auxitem.BaseCalculoIcmsST = 0
                        Else
                            auxitem.BaseCalculoIcms = 0
                            auxitem.BaseCalculoIcmsST = CSng(DT1.Rows(auxcont).Item("SubTotal").ToString)
                        End If
                        ' The unit comes from the first estoque row found for the code. With no
                        ' row, or with a null medida, it falls back to UN.
                        If dt2.Tables(0).Rows.Count > 0 Then
                            If Not IsDBNull(dt2.Tables(0).Rows(0).Item("medida")) Then
                                auxitem.Unidade = dt2.Tables(0).Rows(0).Item("medida").ToString
                            Else
                                auxitem.Unidade = "UN"
                            End If
                        Else
                            auxitem.Unidade = "UN"
                        End If


                        ' This branch never sets Ncm, because ITENS002 has no classification
                        ' column in the query.
                        auxitem.CFOP = DT1.Rows(auxcont).Item("CFOP").ToString
                        ' CodNf here is the NUMERONF text as stored, zero-padded. The other branch
                        ' gives the numeric CodNFE.
                        auxitem.CodNf = DT1.Rows(auxcont).Item("NumeroNF").ToString
                        auxitem.CodProduto = DT1.Rows(auxcont).Item("CODIGO").ToString
                        auxitem.CST = DT1.Rows(auxcont).Item("cst").ToString
                        ' Discounts, accessory expenses and base reductions are not carried into
                        ' item records; both fields are fixed at 0.
                        auxitem.Desconto_Despesa_Acessoria = 0
                        auxitem.Descricao = DT1.Rows(auxcont).Item("DESCRICAO").ToString
                        auxitem.NumeroItem = auxcont + 1
                        ' Quantidade goes through CSng of the text, so a null quantity throws and
                        ' ends the whole list.
                        auxitem.Quantidade = CSng(DT1.Rows(auxcont).Item("Quantidade").ToString)
                        auxitem.ReducaoBaseCalculo = 0
                        ' Valor is converted from the raw field rather than its text. A null
                        ' SubTotal therefore throws here as well.
                        auxitem.Valor = CDec(DT1.Rows(auxcont).Item("SubTotal"))
                        ' The IPI value is the rate as a percentage of Valor: a rate of 10 on
                        ' 200.00 gives 20.00. No rounding is applied.
                        auxitem.ValorIPI = (auxitem.AliquotaIPI / 100) * auxitem.Valor

                    Else
                        auxitem.AliquotaICms = CSng(DT1.Rows(auxcont).Item("Icms").ToString)

                        auxitem.AliquotaIPI = CSng(DT1.Rows(auxcont).Item("Ipi").ToString)

                        If auxitem.AliquotaICms > 0 Then
                            ' Columns.Contains guards against tables that have no Base column. The
                            ' tblNFEProduto query selects none, so the factor is 100 / 100 and the
                            ' normal base equals ValorTotal.
                            auxitem.BaseCalculoIcms = CDec(DT1.Rows(auxcont).Item("ValorTotal").ToString) * (CDec(If(DT1.Columns.Contains("Base") AndAlso IsNumeric(DT1.Rows(auxcont).Item("Base").ToString), DT1.Rows(auxcont).Item("Base").ToString, "100")) / 100)
                            auxitem.BaseCalculoIcmsST = 0
                        Else
                            auxitem.BaseCalculoIcms = 0
                            ' Follows the same rule as the DBF branch, applied to ValorTotal.
                            auxitem.BaseCalculoIcmsST = CSng(DT1.Rows(auxcont).Item("ValorTotal").ToString)
                        End If
                        auxitem.CFOP = DT1.Rows(auxcont).Item("CFOP").ToString
                        auxitem.CodNf = DT1.Rows(auxcont).Item("CodNFE").ToString
                        auxitem.CodProduto = DT1.Rows(auxcont).Item("CodMercadoria").ToString
                        auxitem.CST = DT1.Rows(auxcont).Item("cst").ToString
                        auxitem.Desconto_Despesa_Acessoria = 0
                        auxitem.Descricao = DT1.Rows(auxcont).Item("Descricao").ToString
                        ' NCM, description and unit come from tblMercadoria through the RIGHT
                        ' JOIN, so unmatched products give empty text.
                        auxitem.Ncm = DT1.Rows(auxcont).Item("ClassificacaoFiscal").ToString
                        auxitem.NumeroItem = auxcont + 1
                        auxitem.Quantidade = CSng(DT1.Rows(auxcont).Item("Quantidade").ToString)
                        auxitem.ReducaoBaseCalculo = 0
                        ' An unmatched product gets an empty unit here, not the UN fallback used
                        ' by the DBF branch.
                        auxitem.Unidade = DT1.Rows(auxcont).Item("Unidade").ToString
                        auxitem.Valor = CDec(DT1.Rows(auxcont).Item("ValorTotal"))
                        auxitem.ValorIPI = (auxitem.AliquotaIPI / 100) * auxitem.Valor

                    End If
                    Retorno.Add(auxitem)
                Next
                DT1 = Nothing
            Catch ex As Exception
                GlErro = ex.Message
                Retorno = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try

            Return Retorno
        End Function
        ''' <summary>
        ''' Maps each grouped row to one CFOP total. The ICMS column is named Icm in ITENS002 and
        ''' Icms in tblNFEProduto, so SistemaDBF must match the flag used for the query. Otherwise
        ''' the Item lookup throws and the result is Nothing.
        ''' </summary>
        Private Function CriaListaDadosAgrupados(Dt As DataSet, Optional SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegraCFOP)
            Dim Retorno As New List(Of NotaFiscalDadosParaSintegraCFOP)
            Try
                Dim DT1 = Dt.Tables(0)
                For auxcont As Integer = 0 To DT1.Rows.Count - 1
                    Dim auxitem = New NotaFiscalDadosParaSintegraCFOP

                    ' CFOP and CST are taken as text, so their stored formatting passes through
                    ' unchanged.
                    auxitem.CFOP = DT1.Rows(auxcont).Item("CFOP").ToString
                    ' Valor receives Soma's text as produced by the grouped query, without the
                    ' Base handling that CriaListaDados applies.
                    auxitem.Valor = DT1.Rows(auxcont).Item("Soma").ToString
                    auxitem.CST = DT1.Rows(auxcont).Item("CST").ToString
                    If SistemaDBF Then
                        auxitem.Icms = CSng(DT1.Rows(auxcont).Item("Icm").ToString)
                    Else
                        auxitem.Icms = CSng(DT1.Rows(auxcont).Item("Icms").ToString)
                    End If

                    ' IPI here is the grouping key read from the Ipi column, not a sum. CSng of an
                    ' empty value throws and ends the list.
                    auxitem.IPI = CSng(DT1.Rows(auxcont).Item("Ipi").ToString)
                    Retorno.Add(auxitem)
                Next
                DT1 = Nothing
            Catch ex As Exception
                GlErro = ex.Message
                Retorno = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try

            Return Retorno
        End Function
    End Class
    ''' <summary>
    ''' Reads issued notes from NotaFiscalSaida and their lines from dadosNfSaida. The SistemaDBF
    ''' parameter is accepted for ISintegra but never read, so either flag runs the same queries.
    ''' </summary>
    Class Saida
        Implements ISintegra
        ''' <summary>
        ''' Returns the item lines of note CodigoNota. The line value is computed in SQL as
        ''' quantidade × valorunitario, so 3 × 12.50 gives 37.50. A failure returns Nothing and
        ''' raises the event.
        ''' </summary>
        Function BuscaDadosNota(CodigoNota As Long, Optional SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegra) Implements ISintegra.BuscaDadosNota
            Dim local As New List(Of NotaFiscalDadosParaSintegra)
            Try
                StrSql = "SELECT dadosNfSaida.codnota, dadosNfSaida.codproduto, dadosNfSaida.quantidade,dadosNfSaida.valorunitario, (dadosNfSaida.quantidade * dadosNfSaida.valorunitario) AS valortotal, dadosNfSaida.pis, dadosNfSaida.confins, dadosNfSaida.Icms, dadosNfSaida.AliquotaIPI, dadosNfSaida.Cst, dadosNfSaida.CFOP, tblMercadoria.ClassificacaoFiscal, tblMercadoria.Descricao, tblMercadoria.Unidade"
                StrSql &= " FROM tblMercadoria RIGHT JOIN dadosNfSaida ON tblMercadoria.CodMercadoria = dadosNfSaida.codproduto"
                ' codnota is compared as quoted text, with no zero padding, so note 42 matches
                ' only the text '42'.
                StrSql &= " WHERE dadosNfSaida.codnota='" & CodigoNota & "'"
                IniciaBase()
                Dim Dt = ClAcesso.ObtemDataset(StrSql, "")
                ' The Saida builders take no flag, since their column names do not depend on
                ' SistemaDBF.
                local = CriaListaDados(Dt)
            Catch ex As Exception
                GlErro = ex.Message
                local = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try
            Return local
        End Function
        ''' <summary>
        ''' Lists the notes emitted within dataI..DataF, both ends inclusive, and marked
        ''' transmitida. Cancelled notes are kept and flagged rather than filtered out. As in
        ''' Entrada, a failing query leaves an empty list, while a failing CriaLista returns
        ''' Nothing.
        ''' </summary>
        Function BuscaNota(dataI As Date, DataF As Date, Optional SistemaDBF As Boolean = False) As List(Of notaFiscalParaSintegra) Implements ISintegra.BuscaNota
            Dim local As New List(Of notaFiscalParaSintegra)
            Try
                GlErro = ""
                ' Besides the identity fields, the query brings the note's discount, freight,
                ' insurance, other charges and product total. CriaLista copies each of these into
                ' the record.
                StrSql = "SELECT tblCliente.CGC,tblCliente.CPF,tblCliente.TipoCliente, tblCliente.IE,NotaFiscalSaida.TipoNota,NotaFiscalSaida.status, NotaFiscalSaida.emissao, tblCliente.UF, IIf(Len([serie])>0,[serie],'1') AS SerieNFE, NotaFiscalSaida.CodNota, NotaFiscalSaida.Codigo, NotaFiscalSaida.Desconto, NotaFiscalSaida.valorfrete, NotaFiscalSaida.valorSeguro, NotaFiscalSaida.outrasdespacessorias,NotaFiscalSaida.valortotalproduto"
                ' The RIGHT JOIN keeps notes whose client is missing; their CGC, CPF, IE and UF
                ' come back empty.
                StrSql &= " FROM tblCliente RIGHT JOIN NotaFiscalSaida ON tblCliente.CodCliente = NotaFiscalSaida.CodCliente"
                StrSql &= " WHERE (((NotaFiscalSaida.emissao) Between #" & Format(dataI, "MM\/dd\/yy") & "# And #" & Format(DataF, "MM\/dd\/yy") & "#) and transmitida=true)"
                IniciaBase()
                Dim Dt = ClAcesso.ObtemDataset(StrSql, "")
                local = CriaLista(Dt)
            Catch ex As Exception
                GlErro = ex.Message
                RaiseEvent ErroEncontrado(GlErro)

            End Try
            Return local
        End Function
        ''' <summary>
        ''' Carries the message typed as Object, whereas Entrada's event uses String. Each class
        ''' needs its own handler.
        ''' </summary>
        Event ErroEncontrado(GlErro As Object)
        ''' <summary>
        ''' Maps each note row. Unlike Entrada, both CNPJ and CPF are carried, so whoever consumes
        ''' the record decides which one identifies the client. The money fields fall back to 0 when
        ''' not numeric, so nulls there do not end the list, but a missing column still does.
        ''' </summary>
        Private Function CriaLista(Dt As DataSet) As List(Of notaFiscalParaSintegra)
            Dim Retorno As New List(Of notaFiscalParaSintegra)
            Try
                Dim DT1 = Dt.Tables(0)
                For auxcont As Integer = 0 To DT1.Rows.Count - 1
                    Dim auxitem = New notaFiscalParaSintegra

                    auxitem.Cnpj = DT1.Rows(auxcont).Item("Cgc").ToString
                    auxitem.CPF = DT1.Rows(auxcont).Item("CPF").ToString
                    ' NumeroNF takes codnota, the column that BuscaDadosNota and
                    ' BuscaDadosNotaAgrupadoCFOP filter items by. CodNF takes Codigo.
                    auxitem.CodNF = DT1.Rows(auxcont).Item("Codigo").ToString
                    If IsDate(DT1.Rows(auxcont).Item("Emissao")) Then
                        auxitem.Data = DT1.Rows(auxcont).Item("Emissao")
                    End If
                    auxitem.Estado = DT1.Rows(auxcont).Item("Uf").ToString
                    auxitem.Inscricao = DT1.Rows(auxcont).Item("IE").ToString
                    ' Model follows TipoNota, compared upper-cased so that nfe or NFe also match.
                    ' NFE gives 55, and any other value, including empty, gives 01.
                    If DT1.Rows(auxcont).Item("TipoNota").ToString.ToUpper = "NFE" Then
                        auxitem.Modelo = "55"
                    Else
                        auxitem.Modelo = "01"
                    End If
                    ' Each amount is copied only when IsNumeric accepts its text. Null, empty or
                    ' non-numeric values become 0, and the same pattern repeats for freight,
                    ' insurance, other charges and total.
                    If IsNumeric(DT1.Rows(auxcont).Item("Desconto").ToString) Then
                        auxitem.Desconto = DT1.Rows(auxcont).Item("Desconto").ToString
                    Else
                        auxitem.Desconto = 0
                    End If

                    If IsNumeric(DT1.Rows(auxcont).Item("ValorFrete").ToString) Then
                        auxitem.Frete = DT1.Rows(auxcont).Item("ValorFrete").ToString
                    Else
                        auxitem.Frete = 0
                    End If

                    If IsNumeric(DT1.Rows(auxcont).Item("ValorSeguro").ToString) Then
                        auxitem.Seguro = DT1.Rows(auxcont).Item("ValorSeguro").ToString
                    Else
                        auxitem.Seguro = 0
                    End If

                    If IsNumeric(DT1.Rows(auxcont).Item("outrasdespacessorias").ToString) Then
                        auxitem.Outras = DT1.Rows(auxcont).Item("outrasdespacessorias").ToString
                    Else
                        auxitem.Outras = 0
                    End If

                    If IsNumeric(DT1.Rows(auxcont).Item("valortotalproduto").ToString) Then
                        auxitem.Total = DT1.Rows(auxcont).Item("valortotalproduto").ToString
                    Else
                        auxitem.Total = 0
                    End If
                    auxitem.NumeroNF = DT1.Rows(auxcont).Item("codnota").ToString
                    auxitem.Serie = DT1.Rows(auxcont).Item("SerieNfe").ToString
                    ' Cancelada is True only when Status equals CANCELADA; any other status text
                    ' leaves the note active.
                    auxitem.Cancelada = IIf(DT1.Rows(auxcont).Item("Status") = "CANCELADA", True, False)
                    Retorno.Add(auxitem)
                Next
                DT1 = Nothing
            Catch ex As Exception
                GlErro = ex.Message
                Retorno = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try
            Return Retorno
        End Function
        ''' <summary>
        ''' Unlike Entrada, there is no Base percentage: a positive ICMS rate puts all of ValorTotal
        ''' into the normal base, and otherwise all of it goes to the ST base. IPI, PIS and COFINS
        ''' are guarded with IsNumeric and fall back to 0. ICMS, ValorTotal and Quantidade are not
        ''' guarded, so a null in any of them throws and the whole list becomes Nothing.
        ''' </summary>
        Private Function CriaListaDados(Dt As DataSet) As List(Of NotaFiscalDadosParaSintegra)
            Dim Retorno As New List(Of NotaFiscalDadosParaSintegra)
            Try
                Dim DT1 = Dt.Tables(0)
                For auxcont As Integer = 0 To DT1.Rows.Count - 1
                    Dim auxitem = New NotaFiscalDadosParaSintegra

                    auxitem.AliquotaICms = CSng(DT1.Rows(auxcont).Item("Icms").ToString)
                    If auxitem.AliquotaICms > 0 Then
                        auxitem.BaseCalculoIcms = CSng(DT1.Rows(auxcont).Item("ValorTotal").ToString)
                        auxitem.BaseCalculoIcmsST = 0
                    Else
                        auxitem.BaseCalculoIcms = 0
                        auxitem.BaseCalculoIcmsST = CSng(DT1.Rows(auxcont).Item("ValorTotal").ToString)
                    End If
                    auxitem.CFOP = DT1.Rows(auxcont).Item("CFOP").ToString
                    auxitem.CodNf = DT1.Rows(auxcont).Item("CodNota").ToString
                    auxitem.CodProduto = DT1.Rows(auxcont).Item("CodProduto").ToString
                    auxitem.CST = DT1.Rows(auxcont).Item("cst").ToString
                    auxitem.Desconto_Despesa_Acessoria = 0
                    auxitem.Descricao = DT1.Rows(auxcont).Item("Descricao").ToString
                    auxitem.Ncm = DT1.Rows(auxcont).Item("ClassificacaoFiscal").ToString
                    auxitem.NumeroItem = auxcont + 1
                    auxitem.Quantidade = CSng(DT1.Rows(auxcont).Item("Quantidade").ToString)
                    auxitem.ReducaoBaseCalculo = 0
                    auxitem.Unidade = DT1.Rows(auxcont).Item("Unidade").ToString
                    ' ValorTotal is the SQL product quantidade × valorunitario, so it is null when
                    ' either operand is null, and CDec of a null throws.
                    auxitem.Valor = CDec(DT1.Rows(auxcont).Item("ValorTotal"))
                    If IsNumeric(DT1.Rows(auxcont).Item("AliquotaIpi").ToString) Then
                        auxitem.AliquotaIPI = CSng(DT1.Rows(auxcont).Item("AliquotaIpi").ToString)
                        ' For example, AliquotaIpi 5 on a Valor of 37.50 gives 1.875, kept
                        ' unrounded.
                        auxitem.ValorIPI = (auxitem.AliquotaIPI / 100) * auxitem.Valor
                    Else
                        auxitem.AliquotaIPI = 0
                        auxitem.ValorIPI = 0
                    End If
                    If IsNumeric(DT1.Rows(auxcont).Item("pis").ToString) Then
                        auxitem.Pis = CDec(DT1.Rows(auxcont).Item("pis").ToString)
                    Else
                        auxitem.Pis = 0
                    End If
                    If IsNumeric(DT1.Rows(auxcont).Item("Confins").ToString) Then
                        ' The column is read as Confins, the name selected by BuscaDadosNota's
                        ' query.
                        auxitem.Cofins = CDec(DT1.Rows(auxcont).Item("Confins").ToString)
                    Else
                        auxitem.Cofins = 0
                    End If

                    Retorno.Add(auxitem)
                Next
                DT1 = Nothing
            Catch ex As Exception
                GlErro = ex.Message
                Retorno = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try
            Return Retorno
        End Function
        ''' <summary>
        ''' Maps the grouped rows from BuscaDadosNotaAgrupadoCFOP. Here IPi is the summed ValorIPi
        ''' of the group, an amount rather than a rate. The Sum is null when every line's ValorIPi
        ''' is null, which is why it is checked with IsNumeric and falls back to 0.
        ''' </summary>
        Private Function CriaListaDadosAgrupados(Dt As DataSet) As List(Of NotaFiscalDadosParaSintegraCFOP)
            Dim Retorno As New List(Of NotaFiscalDadosParaSintegraCFOP)
            Try
                Dim DT1 = Dt.Tables(0)
                For auxcont As Integer = 0 To DT1.Rows.Count - 1
                    Dim auxitem = New NotaFiscalDadosParaSintegraCFOP

                    auxitem.CFOP = DT1.Rows(auxcont).Item("CFOP").ToString
                    auxitem.Valor = DT1.Rows(auxcont).Item("Soma").ToString
                    auxitem.CST = DT1.Rows(auxcont).Item("CST").ToString
                    auxitem.Icms = CSng(DT1.Rows(auxcont).Item("Icms").ToString)
                    If IsNumeric(DT1.Rows(auxcont).Item("Ipi").ToString) Then
                        auxitem.IPI = CSng(DT1.Rows(auxcont).Item("Ipi").ToString)
                    Else
                        auxitem.IPI = 0
                    End If
                    Retorno.Add(auxitem)
                Next
                DT1 = Nothing
            Catch ex As Exception
                GlErro = ex.Message
                Retorno = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try
            Return Retorno
        End Function
        ''' <summary>
        ''' Produces one row per combination of icms, cst and CFOP; IPI is summed here rather than
        ''' used as a grouping key. Soma is recomputed from quantidade × valorunitario, matching the
        ''' item value in BuscaDadosNota. Lines of 2 × 10 and 1 × 5 with the same keys give 25.
        ''' </summary>
        Function BuscaDadosNotaAgrupadoCFOP(CodigoNota As Long, Optional SistemaDBF As Boolean = False) As List(Of NotaFiscalDadosParaSintegraCFOP) Implements ISintegra.BuscaDadosNotaAgrupadoCFOP
            Dim local As New List(Of NotaFiscalDadosParaSintegraCFOP)
            Try
                StrSql = "SELECT Sum(quantidade*valorunitario) AS Soma, dadosNfSaida.icms, dadosNfSaida.cst, Sum(dadosNfSaida.ValorIPi) AS IPi, dadosNfSaida.CFOP"
                StrSql &= " FROM(dadosNfSaida)"
                StrSql &= "  WHERE(((dadosNfSaida.codnota) = '" & CodigoNota & "'))"
                StrSql &= " GROUP BY dadosNfSaida.icms, dadosNfSaida.cst, dadosNfSaida.CFOP;"
                IniciaBase()
                Dim Dt = ClAcesso.ObtemDataset(StrSql, "")
                local = CriaListaDadosAgrupados(Dt)
            Catch ex As Exception
                GlErro = ex.Message
                local = Nothing
                RaiseEvent ErroEncontrado(GlErro)
            End Try
            Return local
        End Function

    End Class
    ''' <summary>
    ''' Builds type 60 records for fiscal-coupon sales from the REDUCOES and ALTERACA tables. Each
    ''' generator reads data only when SistemaDBF is True. Otherwise its new DataSet has no tables,
    ''' Tables(0) throws, ErroEncontrado is raised and an empty list is returned. Errors never
    ''' replace a list with Nothing; records built before a failure are still returned.
    ''' </summary>
    Public Class CupomFiscal
        Implements ICupomFiscal
        ''' <summary>
        ''' BaseDados and SistemaDBF take GlBaseDBF's value when the instance is created, so a later
        ''' change to GlBaseDBF affects only new instances. Both properties can also be set
        ''' directly.
        ''' </summary>
        Public Property BaseDados As String = GlBaseDBF
        Public Conexao As New AcessoDados.AcessoAdoNet
        Public Property SistemaDBF As Boolean = (GlBaseDBF.Length > 0)
        ''' <summary>
        ''' Set by GeraRegistro60M from the reductions it reads and used by
        ''' GeraRegistro60_Resumo_diario. It is shared because each DAOSintegra.CupomFiscal call makes a
        ''' new instance; 60M must run first or every 60D record carries an empty series.
        ''' </summary>
        Private Shared SerieEquipamento As String = ""
        ''' <summary>
        ''' Raised with the exception message when a generator fails. Unlike in Entrada and Saida,
        ''' GlErro is not touched.
        ''' </summary>
        Public Event ErroEncontrado(GlErro As Object)
        ''' <summary>
        ''' Emits one 60M record for each reduction whose data falls in DataI..Dataf. Every REDUCOES
        ''' row is fetched, ordered by DATA, and filtered in code, and rows whose data is not a date
        ''' are skipped. Counters are zero-padded on the left and the series is space-padded to 20
        ''' characters.
        ''' </summary>
        Public Function GeraRegistro60M(DataI As Date, Dataf As Date) As List(Of Registro60M) Implements ICupomFiscal.GeraRegistro60M
            Dim local As New List(Of Registro60M)
            Try
                Dim Dt As New DataSet
                Dim auxtotalf As String
                Dim auxTotalI As Single
                Dim auxTfinal As String
                Dim dif As Single
                If SistemaDBF Then
                    StrSql = "Select * from REDUCOES ORDER BY DATA"
                    IniciaBase()
                    Dt = ClAcesso.ObtemDataset(StrSql)

                End If
                Dim dt1 = Dt.Tables(0)
                For i As Integer = 0 To dt1.Rows.Count - 1
                    ' The working values are reset for each row, so a row never carries over the
                    ' previous row's totals.
                    dif = 0
                    auxtotalf = ""
                    auxTotalI = 0
                    auxTfinal = ""
                    If IsDate(dt1.Rows(i).Item("data").ToString()) Then
                        ' The data text is converted back to a date for the comparison with the
                        ' Date parameters, and both ends are inclusive.
                        If dt1.Rows(i).Item("data").ToString >= DataI And dt1.Rows(i).Item("data").ToString <= Dataf Then
                            If IsDBNull(dt1.Rows(i).Item("Totalf")) Then
                                ' A null final total counts as 0. Since auxtotalf is a string,
                                ' this stores the text 0.
                                auxtotalf = 0
                            Else
                                auxtotalf = AcessoDados.Utilitarios.AcertaNumero(dt1.Rows(i).Item("Totalf"), 2)
                            End If
                            If IsDBNull(dt1.Rows(i).Item("Totali")) Then
                                auxTotalI = 0
                            Else
                                auxTotalI = AcessoDados.Utilitarios.AcertaNumero(dt1.Rows(i).Item("Totali"), 2)
                            End If
                            ' The day's gross sale is the final grand total minus the initial one:
                            ' 1500.50 − 1200.25 = 300.25. The text is converted for the
                            ' subtraction and the result is stored back as text.
                            auxTfinal = auxtotalf - auxTotalI
                            dif = 0
                            ' dif = totalf − (totalf − totali), which gives totali apart from
                            ' Single rounding: 1500.50 − 300.25 = 1200.25.
                            dif = CSng(auxtotalf) - CSng(auxTfinal)
                            auxTfinal = Variaveis.Arredonda(auxTfinal, 2)
                            auxtotalf = Variaveis.Arredonda(auxtotalf, 2)
                            ' Both separators are stripped, so the figure carries implied
                            ' decimals. The text 1500,50 becomes 150050, and padding to 16 turns
                            ' it into 0000000000150050.
                            auxtotalf = Replace(auxtotalf, ",", "")
                            auxtotalf = Replace(auxtotalf, ".", "")
                            auxTfinal = Replace(auxTfinal, ",", "")
                            auxTfinal = Replace(auxTfinal, ".", "")
                            Dim x As New Registro60M
                            ' Right with leading zeros pads to six characters, so a CupomF of 123
                            ' gives 000123.
                            x.contadorFimDia = Right("000000" & dt1.Rows(i).Item("CupomF").ToString(), 6)
                            x.ContadorInicioDia = Right("000000" & dt1.Rows(i).Item("Cupomi").ToString(), 6)
                            ' Both counters come from CONTADORZ, padded to 6 and 3 digits: 57
                            ' gives 000057 and 057. A value above 999 keeps only its last three
                            ' digits in the 3-digit field.
                            x.ContadorReduzaoZ = Right("000000" & dt1.Rows(i).Item("CONTADORZ").ToString(), 6)
                            x.ContadorReinicioOperacao = Right("000" & dt1.Rows(i).Item("CONTADORZ").ToString(), 3)
                            x.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                            x.Modelo = "2D"
                            ' Appending 20 spaces and taking Left 20 pads or truncates the series
                            ' to exactly 20 characters.
                            x.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                            x.NumeroOrdemEquipamento = Right("000" & dt1.Rows(i).Item("PDV").ToString, 3)
                            x.SubTipo = "M"
                            x.Tipo = "60"
                            ' Right keeps the last 16 characters, so short values are zero-filled
                            ' and a value longer than 16 digits loses its leading digits.
                            x.ValorTotalizadorGeral = Right("0000000000000000" & auxtotalf, 16)
                            x.ValorVendaBruta = Right("0000000000000000" & auxTfinal, 16)
                            ' Brancos is the filler for the record. Each record type here has its
                            ' own width: 37 for 60M, 79 for 60A, 19 for 60D, 16 for 60I and 54 for
                            ' 60R.
                            x.Brancos = Space(37)
                            x.Diferenca = dif
                            local.Add(x)
                            ' The series has already been padded to 20 characters, so every
                            ' in-range row updates SerieEquipamento. After the loop it holds the
                            ' series of the last such reduction in DATA order.
                            If x.NSerieEquipamento.Length > 0 Then
                                SerieEquipamento = x.NSerieEquipamento
                            End If
                        End If
                    End If

                Next
            Catch ex As Exception
                ' The records added before the failure stay in local and are returned along with
                ' the event.
                RaiseEvent ErroEncontrado(ex.Message)

            End Try

            Return local
        End Function

        ''' <summary>
        ''' For each reduction in DataI..Dataf, emits one 60A record per positive total. These come
        ''' from the fifteen aliquotaNN columns labelled by their AliquNN code, plus ALIQUOTA19
        ''' labelled F, CANCELAMEN labelled CANC and DESCONTOS labelled DESC. One reduction can
        ''' therefore yield up to eighteen records, and null or zero totals emit nothing.
        ''' </summary>
        Public Function GeraRegistro60A(DataI As Date, Dataf As Date) As List(Of Registro60A) Implements ICupomFiscal.GeraRegistro60A
            Dim local As New List(Of Registro60A)
            Try
                Dim Dt As New DataSet
                If SistemaDBF Then
                    StrSql = "Select * from reducoes order by data"
                    IniciaBase()
                    Dt = ClAcesso.ObtemDataset(StrSql)
                End If

                Dim dt1 = Dt.Tables(0)

                For i As Integer = 0 To dt1.Rows.Count - 1
                    ' There is no IsDate check here, unlike in GeraRegistro60M. A reduction whose
                    ' data text is not a date makes the comparison throw, and the list stops at
                    ' that row.
                    If dt1.Rows(i).Item("data").ToString >= DataI And dt1.Rows(i).Item("data").ToString <= Dataf Then
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota01")) Then
                            ' Nulls are excluded by the test above, but a non-numeric text makes
                            ' CSng throw. Negative totals are skipped along with zero.
                            If CSng(dt1.Rows(i).Item("aliquota01")) > 0 Then
                                Dim x1 As New Registro60A
                                Dim auxvalor1 As String = ""
                                auxvalor1 = dt1.Rows(i).Item("aliquota01").ToString
                                ' Separators are removed as in 60M: the text 123,45 becomes 12345,
                                ' padded to 000000012345 in the 12-character field.
                                auxvalor1 = AcessoDados.Utilitarios.AcertaNumero(auxvalor1, 2)
                                auxvalor1 = Replace(auxvalor1, ",", "")
                                auxvalor1 = Replace(auxvalor1, ".", "")
                                x1.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                x1.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                ' The code is copied from the matching AliquNN column as stored,
                                ' without padding, unlike the fixed labels used for ALIQUOTA19,
                                ' CANC and DESC.
                                x1.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu01").ToString
                                x1.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor1, 12)
                                x1.Brancos = Space(79)
                                x1.SubTipo = "A"
                                x1.Tipo = "60"
                                local.Add(x1)
                            End If
                        End If
                        ' Blocks 02 to 15 repeat the same steps with only the aliquotaNN and
                        ' AliquNN column pair changed. A change to one block's format has to be
                        ' repeated in all of them.
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota02")) Then
                            If CSng(dt1.Rows(i).Item("aliquota02")) > 0 Then
                                Dim x2 As New Registro60A
                                Dim auxvalor2 As String = ""
                                auxvalor2 = dt1.Rows(i).Item("aliquota02").ToString
                                auxvalor2 = AcessoDados.Utilitarios.AcertaNumero(auxvalor2, 2)
                                auxvalor2 = Replace(auxvalor2, ",", "")
                                auxvalor2 = Replace(auxvalor2, ".", "")
                                x2.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                x2.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                x2.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu02").ToString
                                x2.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor2, 12)
                                x2.Brancos = Space(79)
                                x2.SubTipo = "A"
                                x2.Tipo = "60"
                                local.Add(x2)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota03")) Then
                            If CSng(dt1.Rows(i).Item("aliquota03")) > 0 Then
                                Dim x3 As New Registro60A
                                Dim auxvalor3 As String = ""
                                auxvalor3 = dt1.Rows(i).Item("aliquota03").ToString
                                auxvalor3 = AcessoDados.Utilitarios.AcertaNumero(auxvalor3, 2)
                                auxvalor3 = Replace(auxvalor3, ",", "")
                                auxvalor3 = Replace(auxvalor3, ".", "")
                                x3.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                x3.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                x3.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu03").ToString
                                x3.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor3, 12)
                                x3.Brancos = Space(79)
                                x3.SubTipo = "A"
                                x3.Tipo = "60"
                                local.Add(x3)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota04")) Then
                            If CSng(dt1.Rows(i).Item("aliquota04")) > 0 Then
                                Dim x4 As New Registro60A
                                Dim auxvalor4 As String = ""
                                auxvalor4 = dt1.Rows(i).Item("aliquota04").ToString
                                auxvalor4 = AcessoDados.Utilitarios.AcertaNumero(auxvalor4, 2)
                                auxvalor4 = Replace(auxvalor4, ",", "")
                                auxvalor4 = Replace(auxvalor4, ".", "")
                                x4.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                x4.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                x4.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu04").ToString
                                x4.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor4, 12)
                                x4.Brancos = Space(79)
                                x4.SubTipo = "A"
                                x4.Tipo = "60"
                                local.Add(x4)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota05")) Then
                            If CSng(dt1.Rows(i).Item("aliquota05")) > 0 Then
                                Dim x5 As New Registro60A
                                Dim auxvalor5 As String = ""
                                auxvalor5 = dt1.Rows(i).Item("aliquota05").ToString
                                auxvalor5 = AcessoDados.Utilitarios.AcertaNumero(auxvalor5, 2)
                                auxvalor5 = Replace(auxvalor5, ",", "")
                                auxvalor5 = Replace(auxvalor5, ".", "")
                                x5.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                x5.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                x5.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu05").ToString
                                x5.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor5, 12)
                                x5.Brancos = Space(79)
                                x5.SubTipo = "A"
                                x5.Tipo = "60"
                                local.Add(x5)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota06")) Then
                            If CSng(dt1.Rows(i).Item("aliquota06")) > 0 Then
                                Dim xx6 As New Registro60A
                                Dim auxvalor6 As String = ""
                                auxvalor6 = dt1.Rows(i).Item("aliquota06").ToString
                                auxvalor6 = AcessoDados.Utilitarios.AcertaNumero(auxvalor6, 2)
                                auxvalor6 = Replace(auxvalor6, ",", "")
                                auxvalor6 = Replace(auxvalor6, ".", "")
                                xx6.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx6.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx6.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu06").ToString
                                xx6.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor6, 12)
                                xx6.Brancos = Space(79)
                                xx6.SubTipo = "A"
                                xx6.Tipo = "60"
                                local.Add(xx6)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota07")) Then
                            If CSng(dt1.Rows(i).Item("aliquota07")) > 0 Then
                                Dim xx7 As New Registro60A
                                Dim auxvalor7 As String = ""
                                auxvalor7 = dt1.Rows(i).Item("aliquota07").ToString
                                auxvalor7 = AcessoDados.Utilitarios.AcertaNumero(auxvalor7, 2)
                                auxvalor7 = Replace(auxvalor7, ",", "")
                                auxvalor7 = Replace(auxvalor7, ".", "")
                                xx7.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx7.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx7.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu07").ToString
                                xx7.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor7, 12)
                                xx7.Brancos = Space(79)
                                xx7.SubTipo = "A"
                                xx7.Tipo = "60"
                                local.Add(xx7)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota08")) Then
                            If CSng(dt1.Rows(i).Item("aliquota08")) > 0 Then
                                Dim xx8 As New Registro60A
                                Dim auxvalor8 As String = ""
                                auxvalor8 = dt1.Rows(i).Item("aliquota08").ToString
                                auxvalor8 = AcessoDados.Utilitarios.AcertaNumero(auxvalor8, 2)
                                auxvalor8 = Replace(auxvalor8, ",", "")
                                auxvalor8 = Replace(auxvalor8, ".", "")
                                xx8.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx8.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx8.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu08").ToString
                                xx8.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor8, 12)
                                xx8.Brancos = Space(79)
                                xx8.SubTipo = "A"
                                xx8.Tipo = "60"
                                local.Add(xx8)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota09")) Then
                            If CSng(dt1.Rows(i).Item("aliquota09")) > 0 Then
                                Dim xx9 As New Registro60A
                                Dim auxvalor9 As String = ""
                                auxvalor9 = dt1.Rows(i).Item("aliquota09").ToString
                                auxvalor9 = AcessoDados.Utilitarios.AcertaNumero(auxvalor9, 2)
                                auxvalor9 = Replace(auxvalor9, ",", "")
                                auxvalor9 = Replace(auxvalor9, ".", "")
                                xx9.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx9.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx9.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu09").ToString
                                xx9.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor9, 12)
                                xx9.Brancos = Space(79)
                                xx9.SubTipo = "A"
                                xx9.Tipo = "60"
                                local.Add(xx9)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota10")) Then
                            If CSng(dt1.Rows(i).Item("aliquota10")) > 0 Then
                                Dim xx1 As New Registro60A
                                Dim auxvalor1 As String = ""
                                auxvalor1 = dt1.Rows(i).Item("aliquota10").ToString
                                auxvalor1 = AcessoDados.Utilitarios.AcertaNumero(auxvalor1, 2)
                                auxvalor1 = Replace(auxvalor1, ",", "")
                                auxvalor1 = Replace(auxvalor1, ".", "")
                                xx1.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx1.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx1.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu10").ToString
                                xx1.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor1, 12)
                                xx1.Brancos = Space(79)
                                xx1.SubTipo = "A"
                                xx1.Tipo = "60"
                                local.Add(xx1)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota11")) Then
                            If CSng(dt1.Rows(i).Item("aliquota11")) > 0 Then
                                Dim xx11 As New Registro60A
                                Dim auxvalor11 As String = ""
                                auxvalor11 = dt1.Rows(i).Item("aliquota11").ToString
                                auxvalor11 = AcessoDados.Utilitarios.AcertaNumero(auxvalor11, 2)
                                auxvalor11 = Replace(auxvalor11, ",", "")
                                auxvalor11 = Replace(auxvalor11, ".", "")
                                xx11.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx11.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx11.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu11").ToString
                                xx11.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor11, 12)
                                xx11.Brancos = Space(79)
                                xx11.SubTipo = "A"
                                xx11.Tipo = "60"
                                local.Add(xx11)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota12")) Then
                            If CSng(dt1.Rows(i).Item("aliquota12")) > 0 Then
                                Dim xx12 As New Registro60A
                                Dim auxvalor12 As String = ""
                                auxvalor12 = dt1.Rows(i).Item("aliquota12").ToString
                                auxvalor12 = AcessoDados.Utilitarios.AcertaNumero(auxvalor12, 2)
                                auxvalor12 = Replace(auxvalor12, ",", "")
                                auxvalor12 = Replace(auxvalor12, ".", "")
                                xx12.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx12.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx12.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu12").ToString
                                xx12.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor12, 12)
                                xx12.Brancos = Space(79)
                                xx12.SubTipo = "A"
                                xx12.Tipo = "60"
                                local.Add(xx12)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota13")) Then
                            If CSng(dt1.Rows(i).Item("aliquota13")) > 0 Then
                                Dim xx13 As New Registro60A
                                Dim auxvalor13 As String = ""
                                auxvalor13 = dt1.Rows(i).Item("aliquota13").ToString
                                auxvalor13 = AcessoDados.Utilitarios.AcertaNumero(auxvalor13, 2)
                                auxvalor13 = Replace(auxvalor13, ",", "")
                                auxvalor13 = Replace(auxvalor13, ".", "")
                                xx13.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx13.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx13.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu13").ToString
                                xx13.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor13, 12)
                                xx13.Brancos = Space(79)
                                xx13.SubTipo = "A"
                                xx13.Tipo = "60"
                                local.Add(xx13)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota14")) Then
                            If CSng(dt1.Rows(i).Item("aliquota14")) > 0 Then
                                Dim xx14 As New Registro60A
                                Dim auxvalor14 As String = ""
                                auxvalor14 = dt1.Rows(i).Item("aliquota14").ToString
                                auxvalor14 = AcessoDados.Utilitarios.AcertaNumero(auxvalor14, 2)
                                auxvalor14 = Replace(auxvalor14, ",", "")
                                auxvalor14 = Replace(auxvalor14, ".", "")
                                xx14.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx14.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx14.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu14").ToString
                                xx14.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor14, 12)
                                xx14.Brancos = Space(79)
                                xx14.SubTipo = "A"
                                xx14.Tipo = "60"
                                local.Add(xx14)
                            End If
                        End If
                        If Not IsDBNull(dt1.Rows(i).Item("aliquota15")) Then
                            If CSng(dt1.Rows(i).Item("aliquota15")) > 0 Then
                                Dim xx15 As New Registro60A
                                Dim auxvalor15 As String = ""
                                auxvalor15 = dt1.Rows(i).Item("aliquota15").ToString
                                auxvalor15 = AcessoDados.Utilitarios.AcertaNumero(auxvalor15, 2)
                                auxvalor15 = Replace(auxvalor15, ",", "")
                                auxvalor15 = Replace(auxvalor15, ".", "")
                                xx15.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx15.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx15.SituacaoTrib_Aliquota = dt1.Rows(i).Item("Aliqu15").ToString
                                xx15.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor15, 12)
                                xx15.Brancos = Space(79)
                                xx15.SubTipo = "A"
                                xx15.Tipo = "60"
                                local.Add(xx15)
                            End If
                        End If
                        ' ALIQUOTA19 gets the fixed code F padded to four characters instead of an
                        ' AliquNN column. Its value is assigned without ToString, which gives the
                        ' same text for a non-null field.
                        If Not IsDBNull(dt1.Rows(i).Item("ALIQUOTA19")) Then
                            If CSng(dt1.Rows(i).Item("ALIQUOTA19")) > 0 Then
                                Dim xx19 As New Registro60A
                                Dim auxvalor19 As String = ""
                                auxvalor19 = dt1.Rows(i).Item("ALIQUOTA19")
                                auxvalor19 = AcessoDados.Utilitarios.AcertaNumero(auxvalor19, 2)
                                auxvalor19 = Replace(auxvalor19, ",", "")
                                auxvalor19 = Replace(auxvalor19, ".", "")
                                xx19.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xx19.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xx19.SituacaoTrib_Aliquota = "F   "
                                xx19.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvalor19, 12)
                                xx19.Brancos = Space(79)
                                xx19.SubTipo = "A"
                                xx19.Tipo = "60"
                                local.Add(xx19)
                            End If
                        End If
                        ' The day's cancelled sales become their own 60A record, labelled CANC.
                        If Not IsDBNull(dt1.Rows(i).Item("CANCELAMEN")) Then
                            If CSng(dt1.Rows(i).Item("CANCELAMEN")) > 0 Then
                                Dim xxC As New Registro60A
                                Dim auxvaloC As String = ""
                                auxvaloC = dt1.Rows(i).Item("CANCELAMEN").ToString
                                auxvaloC = AcessoDados.Utilitarios.AcertaNumero(auxvaloC, 2)
                                auxvaloC = Replace(auxvaloC, ",", "")
                                auxvaloC = Replace(auxvaloC, ".", "")
                                xxC.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xxC.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xxC.SituacaoTrib_Aliquota = "CANC"
                                xxC.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvaloC, 12)
                                xxC.Brancos = Space(79)
                                xxC.SubTipo = "A"
                                xxC.Tipo = "60"
                                local.Add(xxC)
                            End If
                        End If
                        ' Discounts become a DESC record. The variable names repeat those of the
                        ' CANC block, but each pair is scoped to its own If block.
                        If Not IsDBNull(dt1.Rows(i).Item("DESCONTOS")) Then
                            If CSng(dt1.Rows(i).Item("DESCONTOS")) > 0 Then
                                Dim xxC As New Registro60A
                                Dim auxvaloC As String = ""
                                auxvaloC = dt1.Rows(i).Item("DESCONTOS").ToString
                                auxvaloC = AcessoDados.Utilitarios.AcertaNumero(auxvaloC, 2)
                                auxvaloC = Replace(auxvaloC, ",", "")
                                auxvaloC = Replace(auxvaloC, ".", "")
                                xxC.Emissao = Variaveis.AcertaDataSintegra(dt1.Rows(i).Item("data").ToString())
                                xxC.NSerieEquipamento = Left(dt1.Rows(i).Item("Serie").ToString & "                    ", 20)
                                xxC.SituacaoTrib_Aliquota = "DESC"
                                xxC.ValorTotal_Dia_Aliquota = Right("000000000000" & auxvaloC, 12)
                                xxC.Brancos = Space(79)
                                xxC.SubTipo = "A"
                                xxC.Tipo = "60"
                                local.Add(xxC)
                            End If
                        End If
                    End If

                Next
            Catch ex As Exception
                RaiseEvent ErroEncontrado(ex.Message)

            End Try
            Return local
        End Function
        ''' <summary>
        ''' Emits one 60D record per day, product code, description, ICMS code and CAIXA in the
        ''' range. Rows described as Desconto and rows with a blank code are skipped. Because CAIXA
        ''' is a grouping key, the same product on the same day yields one record per CAIXA value.
        ''' The day's discount ratio reduces each row's total.
        ''' </summary>
        Public Function GeraRegistro60_Resumo_diario(DataI As Date, Dataf As Date) As List(Of Registro60RD) Implements ICupomFiscal.GeraRegistro60_Resumo_diario
            Dim local As New List(Of Registro60RD)
            Try
                Dim DT As New DataSet
                If SistemaDBF Then
                    StrSql = "SELECT ALTERACA.DATA, ALTERACA.CODIGO, ALTERACA.DESCRICAO, Sum(ALTERACA.QUANTIDADE) AS SomaDeQUANTIDADE, Sum(ALTERACA.TOTAL) AS SomaDeTOTAL, Sum(ALTERACA.VALORICM) AS SomaDeVALORICM, ALTERACA.ALIQUICM, ALTERACA.CAIXA "
                    StrSql &= " FROM(ALTERACA) GROUP BY ALTERACA.DATA, ALTERACA.CODIGO, ALTERACA.DESCRICAO, ALTERACA.ALIQUICM, ALTERACA.CAIXA "
                    ' The date range and the Desconto exclusion sit in HAVING, applied after
                    ' grouping. Both test grouped columns, so the groups are the same as WHERE
                    ' would give.
                    StrSql &= " HAVING (ALTERACA.DATA>=#" & Format(DataI, "MM\/dd\/yy") & "# And ALTERACA.DATA<=#" & Format(Dataf, "MM\/dd\/yy") & "#) AND ALTERACA.DESCRICAO<>'Desconto'"
                    StrSql &= " ORDER BY ALTERACA.DATA"
                    IniciaBase()
                    DT = ClAcesso.ObtemDataset(StrSql)
                End If
                Dim Dt1 = DT.Tables(0)
                For a As Integer = 0 To Dt1.Rows.Count - 1
                    ' Codes made only of spaces are skipped, because Replace removes the spaces
                    ' before the length is measured.
                    If Dt1.Rows(a).Item("codigo").ToString.Replace(" ", "").Length > 0 Then
                        Dim aux1 As New Registro60RD
                        ' The discount ratio is looked up for the row's day, with one query per
                        ' row. With a ratio of 0.05, a total of 200.00 is reported as 200 − 0.05 ×
                        ' 200 = 190.00.
                        Dim auxdesconto As Single = RecuperaDescontoData(Dt1.Rows(a).Item("DATA").ToString)
                        Dim auxTotal As Single = CSng(Dt1.Rows(a).Item("SomaDeTOTAL").ToString)
                        Dim auxquantidade As String = ""
                        ' Quantity keeps three implied decimals: the text 2,500 becomes 2500 and
                        ' then 0000000002500 in 13 characters.
                        auxquantidade = AcessoDados.Utilitarios.AcertaNumero(Dt1.Rows(a).Item("SomaDeQUANTIDADE").ToString, 3)
                        auxquantidade = Replace(auxquantidade, ",", "")
                        auxquantidade = Replace(auxquantidade, ".", "")
                        auxTotal = auxTotal - (auxdesconto * auxTotal)
                        Dim auxTotalS As String = ""
                        ' The discounted Single is formatted through its ToString, so its decimal
                        ' separator follows the current culture before both separators are
                        ' stripped.
                        auxTotalS = AcessoDados.Utilitarios.AcertaNumero(auxTotal.ToString, 2)
                        auxTotalS = Replace(auxTotalS, ",", "")
                        auxTotalS = Replace(auxTotalS, ".", "")
                        Dim auxValorICM As String = ""
                        auxValorICM = AcessoDados.Utilitarios.AcertaNumero(Dt1.Rows(a).Item("SomaDeVALORICM").ToString, 2)
                        auxValorICM = Replace(auxValorICM, ",", "")
                        auxValorICM = Replace(auxValorICM, ".", "")
                        aux1.Tipo = "60"
                        aux1.SubTipo = "D"
                        aux1.Emissao = Variaveis.AcertaDataSintegra(Dt1.Rows(a).Item("data").ToString())
                        aux1.NSerieEquipamento = SerieEquipamento
                        aux1.Quantidade = Right("0000000000000" & auxquantidade, 13)
                        ' FFF is rewritten as F followed by three spaces; any other ALIQUICM text
                        ' is copied unpadded.
                        aux1.SituacaoTributaria_Aliquota = IIf(Dt1.Rows(a).Item("ALIQUICM").ToString = "FFF", "F   ", Dt1.Rows(a).Item("ALIQUICM").ToString)
                        aux1.Codigo_Produto_Servico = Left(Dt1.Rows(a).Item("codigo").ToString & "              ", 14)
                        aux1.ValorLiquido = Right("0000000000000000" & auxTotalS, 16)
                        ' ValorLiquido and BaseCalculoIcms both get the discounted total in 16
                        ' characters. ValorIcms is the summed VALORICM and is not reduced by the
                        ' discount.
                        aux1.BaseCalculoIcms = Right("0000000000000000" & auxTotalS, 16)
                        aux1.ValorIcms = Right("0000000000000" & auxValorICM, 13)
                        aux1.Brancos = Space(19)
                        local.Add(aux1)
                    End If

                Next
            Catch ex As Exception

                RaiseEvent ErroEncontrado(ex.Message)
            End Try
            Return local
        End Function
        ''' <summary>
        ''' Emits one 60I record per ALTERACA row in range with a non-blank code, ordered by data
        ''' only. Each row's total is reduced by its coupon's discount ratio from RecuperaDesconto,
        ''' queried once per row. Unlike the 60D and 60R queries, rows described as Desconto are not
        ''' excluded; they are emitted whenever their code is non-blank.
        ''' </summary>
        Public Function GeraRegistro60I(DataI As Date, Dataf As Date) As List(Of Registro60I) Implements ICupomFiscal.GeraRegistro60I
            Dim local As New List(Of Registro60I)
            Try
                Dim DT As New DataSet
                If SistemaDBF Then
                    StrSql = "Select * from alteraca where data>=#" & Format(DataI, "MM\/dd\/yy") & "# And data<=#" & Format(Dataf, "MM\/dd\/yy") & "# order by data"
                    IniciaBase()
                    DT = ClAcesso.ObtemDataset(StrSql)
                End If
                Dim DT1 = DT.Tables(0)
                ' auxerror and auxPedido persist across iterations to number the items within a
                ' coupon. auxPedido starts empty, so the first row always yields item 001.
                Dim auxerror As Integer = 0
                Dim auxPedido As String = ""
                For a As Integer = 0 To DT1.Rows.Count - 1
                    If DT1.Rows(a).Item("codigo").ToString.Replace(" ", "").Length > 0 Then
                        Dim aux1 As New Registro60I
                        Dim auxdesconto As Single = RecuperaDesconto(DT1.Rows(a).Item("pedido").ToString)
                        Dim auxTotal As Single = CSng(DT1.Rows(a).Item("total").ToString)
                        auxTotal = auxTotal - (auxdesconto * auxTotal)
                        Dim auxquantidade As String = ""
                        auxquantidade = AcessoDados.Utilitarios.AcertaNumero(DT1.Rows(a).Item("QUANTIDADE").ToString, 3)
                        auxquantidade = Replace(auxquantidade, ",", "")
                        auxquantidade = Replace(auxquantidade, ".", "")
                        Dim auxTotalS As String = ""
                        auxTotalS = AcessoDados.Utilitarios.AcertaNumero(auxTotal.ToString, 2)
                        auxTotalS = Replace(auxTotalS, ",", "")
                        auxTotalS = Replace(auxTotalS, ".", "")
                        Dim auxValorICM As String = ""
                        auxValorICM = AcessoDados.Utilitarios.AcertaNumero(DT1.Rows(a).Item("VALORICM").ToString, 2)
                        auxValorICM = Replace(auxValorICM, ",", "")
                        auxValorICM = Replace(auxValorICM, ".", "")
                        ' The item number restarts at 1 whenever pedido differs from the previous
                        ' row's value, so pedidos 17, 17, 18 give items 001, 002, 001. Rows are
                        ' ordered by data only, so a coupon's rows must be adjacent for its
                        ' numbering to run without restarting.
                        If DT1.Rows(a).Item("pedido").ToString <> auxPedido Then
                            auxPedido = DT1.Rows(a).Item("pedido").ToString
                            auxerror = 1
                        Else
                            auxerror = auxerror + 1
                        End If
                        aux1.Tipo = "60"
                        aux1.SubTipo = "I"
                        aux1.Emissao = Variaveis.AcertaDataSintegra(DT1.Rows(a).Item("data").ToString())
                        ' Unlike 60D, 60I takes the series from each ALTERACA row rather than from
                        ' SerieEquipamento.
                        aux1.NSerieEquipamento = Left(DT1.Rows(a).Item("Serie").ToString & "                    ", 20)
                        aux1.Modelo = "2D"
                        ' Right keeps the last six characters of the coupon number, zero-filled on
                        ' the left.
                        aux1.NumeroOrdemOperacao_NumeroCupom = Right("000000" & DT1.Rows(a).Item("pedido").ToString, 6)
                        aux1.NumeroItem = Right("000" & auxerror, 3)
                        aux1.Codigo_Produto_Servico = Left(DT1.Rows(a).Item("codigo").ToString & "              ", 14)
                        aux1.Quantidade = Right("0000000000000" & auxquantidade, 13)
                        ' The net value has 13 characters but the ICMS base only 12. A total of 13
                        ' digits keeps all its digits in the net value but loses its leading digit
                        ' in the base.
                        aux1.Valor_Liquido = Right("0000000000000" & auxTotalS, 13)
                        aux1.BaseCalculoICMS = Right("000000000000" & auxTotalS, 12)
                        aux1.SituacaoTributaria_Aliquota = IIf(DT1.Rows(a).Item("ALIQUICM").ToString = "FFF", "F   ", DT1.Rows(a).Item("ALIQUICM").ToString)
                        aux1.ValorIcms = Right("000000000000" & auxValorICM, 12)
                        aux1.Brancos = Space(16)
                        local.Add(aux1)
                    End If

                Next
            Catch ex As Exception
                RaiseEvent ErroEncontrado(ex.Message)

            End Try

            Return local
        End Function

        ''' <summary>
        ''' Builds one 60R record per product and tax code over the range, labelled with the month
        ''' of DataI. On an error ErroEncontrado is raised and the rows built so far are returned.
        ''' </summary>
        Public Function GeraRegistro60RM(DataI As Date, Dataf As Date) As List(Of Registro60RM) Implements ICupomFiscal.GeraRegistro60RM
            Dim local As New List(Of Registro60RM)
            Try
                Dim DT As New DataSet
                If SistemaDBF Then
                    ' Rows are grouped by code, description and ICMS code over the whole range
                    ' with no date key. Each product and tax code therefore yields one row,
                    ' however many days it sold.
                    StrSql = "SELECT ALTERACA.CODIGO, ALTERACA.DESCRICAO, Sum(ALTERACA.QUANTIDADE) AS SomaDeQUANTIDADE, Sum(ALTERACA.TOTAL) AS SomaDeTOTAL, ALTERACA.ALIQUICM"
                    StrSql &= " FROM(ALTERACA)"
                    StrSql &= " WHERE ALTERACA.DATA>=#" & Format(DataI, "MM\/dd\/yy") & "# And ALTERACA.DATA<=#" & Format(Dataf, "MM\/dd\/yy") & "#"
                    StrSql &= " GROUP BY ALTERACA.CODIGO, ALTERACA.DESCRICAO, ALTERACA.ALIQUICM"
                    StrSql &= " HAVING (((ALTERACA.DESCRICAO)<>'Desconto'));"
                    IniciaBase()
                    DT = ClAcesso.ObtemDataset(StrSql)
                End If
                Dim DT1 = DT.Tables(0)
                For a As Integer = 0 To DT1.Rows.Count - 1
                    ' A blank code skips the row, as in 60D and 60I.
                    If DT1.Rows(a).Item("codigo").ToString.Replace(" ", "").Length > 0 Then
                        Dim aux1 As New Registro60RM
                        ' RecuperaDescontoMes depends only on DataI and Dataf, so every row gets
                        ' the same ratio, but the query runs again for each row.
                        Dim auxDesconto As Single = RecuperaDescontoMes(DataI, Dataf)
                        Dim auxTotal As Single = CSng(DT1.Rows(a).Item("SomaDeTOTAL").ToString)
                        auxTotal = auxTotal - (auxDesconto * auxTotal)
                        Dim auxquantidade As String = ""
                        ' Quantity is summed over the range and keeps three implied decimals in 13
                        ' characters, as in 60D.
                        auxquantidade = AcessoDados.Utilitarios.AcertaNumero(DT1.Rows(a).Item("SomaDeQUANTIDADE").ToString, 3)
                        auxquantidade = Replace(auxquantidade, ",", "")
                        auxquantidade = Replace(auxquantidade, ".", "")
                        Dim auxTotalS As String = ""
                        auxTotalS = AcessoDados.Utilitarios.AcertaNumero(auxTotal.ToString, 2)
                        auxTotalS = Replace(auxTotalS, ",", "")
                        auxTotalS = Replace(auxTotalS, ".", "")
                        aux1.Tipo = "60"
                        aux1.SubTipo = "R"
                        ' MMyyyy writes the month as two digits followed by the four-digit year,
                        ' six characters in all.
                        aux1.Mes_Ano = Format(DataI, "MMyyyy")
                        aux1.Codigo_Produto_Servico = Left(DT1.Rows(a).Item("codigo").ToString & "              ", 14)
                        aux1.Quantidade_Total_Mes = Right("0000000000000" & auxquantidade, 13)
                        aux1.Valor_Liquido_Total_Mes = Right("0000000000000000" & auxTotalS, 16)
                        ' The net value and the ICMS base share the same discounted total, each
                        ' right-aligned in 16 zero-filled characters.
                        aux1.BaseCalculoIcms_Total_Mes = Right("0000000000000000" & auxTotalS, 16)
                        aux1.SituacaoTributaria_Aliquota = IIf(DT1.Rows(a).Item("ALIQUICM").ToString = "FFF", "F   ", DT1.Rows(a).Item("ALIQUICM").ToString)
                        aux1.Brancos = Space(54)
                        local.Add(aux1)
                    End If
                Next
            Catch ex As Exception
                RaiseEvent ErroEncontrado(ex.Message)
            End Try

            Return local
        End Function
        ''' <summary>
        ''' Returns the discount of coupon numeroDoc as a fraction of its other lines; Desconto rows
        ''' are stored negative. Lines of 80 and 20 with a Desconto row of −10 give 10 / 100 = 0.1.
        ''' When several Desconto rows exist, the last one read is used. Without SistemaDBF, or with
        ''' no positive discount, it returns 0, which leaves totals unchanged.
        ''' </summary>
        Private Function RecuperaDesconto(numeroDoc As String) As Single
            Dim auxretorno As Single = 0
            Dim dt As New DataSet
            Dim auxDesconto As Single = 0
            Dim auxTotal As Single = 0
            If SistemaDBF Then
                ' Quotes in the coupon number are doubled so that it stays a single string
                ' literal.
                StrSql = "Select * from alteraca where pedido='" & Replace(numeroDoc, "'", "''") & "'"
                IniciaBase()
                dt = ClAcesso.ObtemDataset(StrSql)
                For a = 0 To dt.Tables(0).Rows.Count - 1
                    ' Rows whose Descricao is not Desconto count as goods and add to auxTotal.
                    If dt.Tables(0).Rows(a).Item("Descricao") = "Desconto" Then
                        auxDesconto = CSng(dt.Tables(0).Rows(a).Item("total").ToString)
                        auxDesconto = auxDesconto * -1
                    Else
                        ' Line totals are read with CDbl and accumulated into a Single.
                        auxTotal = auxTotal + CDbl(dt.Tables(0).Rows(a).Item("total").ToString)
                    End If
                Next
            End If
            ' If the stored Desconto total is zero or positive, auxDesconto stays at or below 0
            ' and no ratio is applied.
            If auxDesconto > 0 Then
                auxretorno = auxDesconto / auxTotal
            End If
            Return auxretorno
        End Function
        ''' <summary>
        ''' Returns the ratio of the day's Desconto total to the day's goods total, from ALTERACA
        ''' grouped by code and description for that date. Data is the row's data text from
        ''' GeraRegistro60_Resumo_diario. It returns 0 without SistemaDBF or when the day has no
        ''' negative Desconto total.
        ''' </summary>
        Private Function RecuperaDescontoData(Data As String) As Single
            Dim auxretorno As Single = 0
            Dim dt As New DataSet
            Dim auxDesconto As Single = 0
            Dim auxquantidade As Single = 0
            Dim auxTotal As Single = 0
            If SistemaDBF Then
                StrSql = "SELECT ALTERACA.DATA, ALTERACA.CODIGO, ALTERACA.DESCRICAO, Sum(ALTERACA.QUANTIDADE) AS SomaDeQUANTIDADE, Sum(ALTERACA.TOTAL) AS SomaDeTOTAL"
                StrSql &= " FROM(ALTERACA)GROUP BY ALTERACA.DATA, ALTERACA.CODIGO, ALTERACA.DESCRICAO "
                ' CDate parses the text using the current culture, and Format writes it back as a
                ' month/day/two-digit-year literal.
                StrSql &= "HAVING (((ALTERACA.DATA)=#" & Format(CDate(Data), "MM\/dd\/yy") & "#));"
                IniciaBase()
                dt = ClAcesso.ObtemDataset(StrSql)
                For a = 0 To dt.Tables(0).Rows.Count - 1
                    If dt.Tables(0).Rows(a).Item("Descricao") = "Desconto" Then
                        auxDesconto = CSng(dt.Tables(0).Rows(a).Item("SomaDeTOTAL").ToString)
                        auxDesconto = auxDesconto * -1
                        Exit For
                    Else
                        auxquantidade = auxquantidade + CDbl(dt.Tables(0).Rows(a).Item("SomaDeQUANTIDADE").ToString)
                        auxTotal = auxTotal + CDbl(dt.Tables(0).Rows(a).Item("SomaDeTOTAL").ToString)
                    End If
                Next
            End If
            If auxDesconto > 0 Then
                auxretorno = auxDesconto / auxTotal
            End If
            Return auxretorno
        End Function
        ''' <summary>
        ''' Applies the same calculation as RecuperaDescontoData across the whole range
        ''' DataI..Dataf, grouped by code, description and ICMS code. It returns 0 without
        ''' SistemaDBF or when no negative Desconto total is found.
        ''' </summary>
        Private Function RecuperaDescontoMes(DataI As Date, Dataf As Date) As Single
            Dim auxretorno As Single = 0
            Dim dt As New DataSet
            Dim auxDesconto As Single = 0
            Dim auxquantidade As Single = 0
            Dim auxTotal As Single = 0
            If SistemaDBF Then
                StrSql = "SELECT ALTERACA.CODIGO, ALTERACA.DESCRICAO, Sum(ALTERACA.QUANTIDADE) AS SomaDeQUANTIDADE, Sum(ALTERACA.TOTAL) AS SomaDeTOTAL, ALTERACA.ALIQUICM"
                StrSql &= " FROM(ALTERACA) WHERE (((ALTERACA.DATA)>=#" & Format(DataI, "MM\/dd\/yy") & "# And (ALTERACA.DATA)<=#" & Format(Dataf, "MM\/dd\/yy") & "#)) "
                StrSql &= " GROUP BY ALTERACA.CODIGO, ALTERACA.DESCRICAO, ALTERACA.ALIQUICM;"
                IniciaBase()
                dt = ClAcesso.ObtemDataset(StrSql)
                For a = 0 To dt.Tables(0).Rows.Count - 1
                    If dt.Tables(0).Rows(a).Item("Descricao") = "Desconto" Then
                        auxDesconto = CSng(dt.Tables(0).Rows(a).Item("SomaDeTOTAL").ToString)
                        auxDesconto = auxDesconto * -1
                        Exit For
                    Else
                        auxquantidade = auxquantidade + CDbl(dt.Tables(0).Rows(a).Item("SomaDeQUANTIDADE").ToString)
                        auxTotal = auxTotal + CDbl(dt.Tables(0).Rows(a).Item("SomaDeTOTAL").ToString)
                    End If
                Next
            End If
            ' The result is a Single fraction; GeraRegistro60RM multiplies each total by it and
            ' subtracts the product.
            If auxDesconto > 0 Then
                auxretorno = auxDesconto / auxTotal
            End If
            Return auxretorno
        End Function
    End Class
End Class
