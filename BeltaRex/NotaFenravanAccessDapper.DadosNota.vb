' Loads the line items of one invoice from the dadosNfSaida table and turns each row into a
' NotaFiscalDados object. Busca_Dados_Nota makes sure a connection exists, runs one joined query
' through Dapper's dynamic Query and hands the rows to CriaListaDados, which copies them column by
' column and fills in defaults. The connection, access object, transaction and vendor list live in
' fields shared with the rest of the class. Errors are logged through TratamentoErro and shown in
' a message box, and the caller gets back either Nothing or an empty list.
Imports System.Data.Common
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports DecisaoControleErros
Imports Dapper

Partial Public Class NotaFenravanAccessDapper
    Inherits AdoBase
    Implements INotaFiscal

    ''' <summary>
    ''' Copies each dynamic row into a NotaFiscalDados, looking up columns by name. Every column
    ''' read here must also appear in the SELECT built by Busca_Dados_Nota, so a new field needs
    ''' changes in both places.
    ''' </summary>
    Private Function CriaListaDados(ByVal Linhas As IEnumerable(Of Object)) As List(Of NotaFiscalDados)
        Dim Lista As New List(Of NotaFiscalDados)
        Try
            ' Each row from Dapper's non-generic Query is a dynamic row that can be read as
            ' IDictionary(Of String, Object), so columns are read with row("name").
            For Each row As IDictionary(Of String, Object) In Linhas
                Dim Item As New NotaFiscalDados
                Item.Codigo = row("Codigo")
                Item.Codigo_Nota_Fiscal = row("codnota")
                ' ToString turns a DBNull into an empty string, so null text columns come through
                ' as "" rather than failing.
                Item.CFOP = row("CFOP").ToString

                Item.ClassificacaoFiscal = row("ClassificacaoFiscal").ToString
                Item.CodProduto = row("codproduto").ToString
                ' The column comes from the LEFT JOIN with tblMercadoria, so an item whose product
                ' code has no matching product gets an empty CodigoUsuario.
                Item.CodigoUsuario = row("CodFabricante").ToString
                Item.Com = row("QTDUM").ToString
                Item.CST = row("cst").ToString
                Item.Icms = row("icms").ToString
                Item.Item = row("Item").ToString
                Item.NomeProduto = row("nomeproduto").ToString
                Item.PercentualValorAgregado = row("PercentualValorAgregado").ToString
                Item.Quantidade = row("quantidade").ToString
                Item.ReducaoBase = row("ReducaoBaseIcms").ToString
                Item.Unidade = row("UNIDADE").ToString
                ' A null or non-numeric value reaches IsNumeric as "" or as text and falls back to
                ' 0. The same test-then-default pattern repeats for most money and rate columns
                ' below.
                Item.ImpostoGeral = If(IsNumeric(row("ImpostoGeral").ToString), row("ImpostoGeral").ToString, 0)
                Item.ValorUnitario = row("valorunitario").ToString
                ' The total must be read before the block below, because that block decides from
                ' it whether to rebuild the total or the unit price.
                If IsNumeric(row("valortotal").ToString) Then
                    Item.ValorTotal = row("valortotal").ToString
                Else
                    Item.ValorTotal = 0
                End If
                ' Either the total or the unit price is derived, never both. A zero or missing
                ' total is rebuilt as unit price times quantity, rounded to 2 places, e.g. 3.335 x
                ' 3 = 10.005 gives 10.00, as the midpoint goes to the even digit. Otherwise the
                ' stored total wins and the unit price is recomputed from it.
                If Item.ValorTotal = 0 Then
                    Item.ValorTotal = Math.Round(Item.ValorUnitario * Item.Quantidade, 2)
                Else
                    Item.ValorUnitario = Item.ValorTotal / Item.Quantidade
                End If
                Item.Pis = row("Pis").ToString
                Item.confins = row("confins").ToString
                'DADOS BASES ICMS SUBITUIÇÃO TRIBUTARIA
                'ALIQUOTA ICMS ST
                If IsNumeric(row("AliquotaIcmsSubst").ToString) Then
                    ' The column name in the table (AliquotaIcmsSubst) differs from the property
                    ' name, so renaming either side needs care.
                    Item.AliquotaICMSST = row("AliquotaIcmsSubst").ToString
                Else
                    Item.AliquotaICMSST = 0
                End If
                'MODALIDADE BASE CALCULO DO ICMS Subst
                Item.ModalidadeBaseICMSSubst = row("ModalidadeBaseIcmsSubst").ToString
                'VALOR BASE ICMS ST
                If IsNumeric(row("ValorBaseCalculoIcmsSubst").ToString) Then
                    Item.BaseCalculoICMSST = row("ValorBaseCalculoIcmsSubst").ToString
                Else
                    Item.BaseCalculoICMSST = 0
                End If
                'VALOR ICMS ST
                If IsNumeric(row("ValorIcmsSubst").ToString) Then
                    Item.ValorIcmsST = row("ValorIcmsSubst").ToString
                Else
                    Item.ValorIcmsST = 0
                End If

                ' OrdemCompra and NumeroOrdemCompra are copied as text without a numeric check, so
                ' a null becomes "".
                Item.OrdemCompra = row("OrdemCompra").ToString
                Item.NumeroOrdemCompra = row("NumeroOrdemCompra").ToString
                If IsNumeric(row("Desconto").ToString) Then
                    Item.Desconto = row("Desconto").ToString
                Else
                    Item.Desconto = 0
                End If
                If IsNumeric(row("Frete").ToString) Then
                    Item.Frete = row("Frete").ToString
                Else
                    Item.Frete = 0
                End If
                If IsNumeric(row("despAcessorias").ToString) Then
                    ' The despAcessorias column is stored in the property Outras.
                    Item.Outras = row("despAcessorias").ToString
                Else
                    Item.Outras = 0
                End If
                If IsNumeric(row("Seguro").ToString) Then
                    Item.Seguro = row("Seguro").ToString
                Else
                    Item.Seguro = 0
                End If
                If IsNumeric(row("BaseIcms").ToString) Then
                    Item.BaseIcms = row("BaseIcms").ToString
                Else
                    Item.BaseIcms = 0
                End If
                If IsNumeric(row("ValorIcms").ToString) Then
                    Item.ValorIcms = row("ValorIcms").ToString
                Else
                    Item.ValorIcms = 0
                End If
                If IsNumeric(row("BasePis").ToString) Then
                    Item.BasePis = row("BasePis").ToString
                Else
                    Item.BasePis = 0
                End If
                If IsNumeric(row("BaseCofins").ToString) Then
                    Item.BaseCofins = row("BaseCofins").ToString
                Else
                    Item.BaseCofins = 0
                End If
                'VALOR IMPOSTO PIS
                If IsNumeric(row("ValorPis").ToString) Then
                    Item.ValorPis = row("ValorPis").ToString
                Else
                    Item.ValorPis = 0
                End If
                'VALOR IMPOSTO COFINS
                If IsNumeric(row("ValorCofins").ToString) Then
                    Item.ValorCofins = row("ValorCofins").ToString
                Else
                    Item.ValorCofins = 0
                End If
                'CST IMPOSTO PIS
                Item.CstPis = row("CstPis").ToString
                'CST IMPOSTO COFINS
                Item.CstCofins = row("CstCofins").ToString

                If IsNumeric(row("pFCPUFDest").ToString) Then
                    Item.pFCPUFDest = row("pFCPUFDest").ToString
                Else
                    Item.pFCPUFDest = 0
                End If
                'VALOR IMPOSTO p ICMS INTER
                Item.pICMSInter = row("pICMSInter").ToString
                'PERCENTUAL PARTILHA ICMS INTER
                If IsNumeric(row("PerPartilhaInterestadual").ToString) Then
                    Item.PerPartilhaInterestadual = row("PerPartilhaInterestadual").ToString
                Else
                    Item.PerPartilhaInterestadual = 0
                End If
                'VALOR ICMS FCP DESTINO
                If IsNumeric(row("VIcmsFCPDestino").ToString) Then
                    Item.VIcmsFCPDestino = row("VIcmsFCPDestino").ToString
                Else
                    Item.VIcmsFCPDestino = 0
                End If
                'VALOR ICMS DESTINO
                If IsNumeric(row("VIcmsDestino").ToString) Then
                    Item.VIcmsDestino = row("VIcmsDestino").ToString
                Else
                    Item.VIcmsDestino = 0
                End If
                'VALOR ICMS REMETENTE
                If IsNumeric(row("VIcmsRemetente").ToString) Then
                    Item.VIcmsRemetente = row("VIcmsRemetente").ToString
                Else
                    Item.VIcmsRemetente = 0
                End If

                If IsNumeric(row("CodigoImposto").ToString) Then
                    Item.CodigoImposto = row("CodigoImposto").ToString
                Else
                    Item.CodigoImposto = 0
                End If
                ' CEST is copied as text, so a null becomes "".
                Item.CEST = row("CEST").ToString

                If IsNumeric(row("AliquotaInternaDestino").ToString) Then
                    Item.AliquotaInternaDestino = row("AliquotaInternaDestino").ToString
                Else
                    Item.AliquotaInternaDestino = 0
                End If
                If IsNumeric(row("AliquotaInternaOrigem").ToString) Then
                    Item.AliquotaInternaOrigem = row("AliquotaInternaOrigem").ToString
                Else
                    Item.AliquotaInternaOrigem = 0
                End If

                If IsNumeric(row("IPI_Devolucao").ToString) Then
                    Item.IPI_Devolucao = row("IPI_Devolucao").ToString
                Else
                    Item.IPI_Devolucao = 0
                End If
                ' These four substitution columns are tested with IsDBNull on the raw value
                ' instead of IsNumeric on its text. A non-null value is therefore assigned as it
                ' is, and only a database null becomes 0.
                If Not IsDBNull(row("vBCSTRet")) Then
                    Item.vBCSTRet = row("vBCSTRet")
                Else
                    Item.vBCSTRet = 0
                End If
                If Not IsDBNull(row("pST")) Then
                    Item.pST = row("pST")
                Else
                    Item.pST = 0
                End If

                If Not IsDBNull(row("vICMSSubstituto")) Then
                    Item.vICMSSubstituto = row("vICMSSubstituto")
                Else
                    Item.vICMSSubstituto = 0
                End If

                If Not IsDBNull(row("vICMSSTRet")) Then
                    Item.vICMSSTRet = row("vICMSSTRet")
                Else
                    Item.vICMSSTRet = 0
                End If

                ' IsNumeric is given the raw object here, and CDec then converts it, so a null or
                ' non-numeric value gives 0.
                If IsNumeric(row("ValorIcmsDesoneracao")) Then
                    Item.ValorIcmsDesoneracao = CDec(row("ValorIcmsDesoneracao"))
                Else
                    Item.ValorIcmsDesoneracao = 0
                End If
                Item.MotivoDesoneracao = row("MotivoDesoneracao").ToString
                ' For the ANP fields, ToString already turns a DBNull into "", so each field ends
                ' up as text.
                Item.CodANP = If(row("CodANP").ToString, "")
                Item.DescricaoANP = If(row("DescricaoANP").ToString, "")
                Item.UFANP = If(row("UFANP").ToString, "")

                ' The raw ModoCalculo value is read through UtilNFe.GetValor and converted by
                ' NotaFiscalDados.ModoCalculoDe, instead of being assigned directly like the other
                ' columns.
                Item.ModoCalculo = NotaFiscalDados.ModoCalculoDe(UtilNFe.GetValor(row, "ModoCalculo"))

                Lista.Add(Item)
            Next

        Catch ex As Exception
            ' Any failure discards the whole list, including rows already mapped. The caller
            ' receives Nothing, never a partial list.
            Lista = Nothing
            ' The full exception text and the method name are logged through TratamentoErro before
            ' the user is told, so the error is recorded even if the message box is dismissed.
            Dim Tra As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim ArrErro() = Split(ex.ToString.ToUpper, "LINE")
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "NotaFenravan.CriaListaDados" & vbCr
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de dados Nota Fiscal:" & vbCr & ex.Message, vbCritical, "Erro Criando Lista")
        End Try
        Return Lista

    End Function

    ''' <summary>
    ''' Returns the line items of the invoice whose codnota equals Codigo_Nota. If the vendor lookup
    ''' or query setup fails, the result is Nothing. If the query itself fails, the result is an
    ''' empty list. If the mapping fails, the result is Nothing.
    ''' </summary>
    Public Function Busca_Dados_Nota(ByVal Codigo_Nota As Long, Optional ByVal NumeroNF As String = "") As List(Of NotaFiscalDados) Implements INotaFiscal.Busca_Dados_Nota
        Dim Lista As New List(Of NotaFiscalDados)
        Try
            ' Refreshes the shared vendor list on every call, before the items are read. If this
            ' lookup throws, the outer handler returns Nothing.
            List_Vendedor = Dao_Vendedor.PesquisaVendedor_Todos
            Dim Sql As String
            ' The column list is split across several appends, and the pieces must keep their
            ' separating commas. The last piece has no trailing comma, so FROM follows it
            ' correctly.
            Sql = "SELECT dadosNfSaida.vBCSTRet,dadosNfSaida.pST,dadosNfSaida.vICMSSubstituto,dadosNfSaida.vICMSSTRet,dadosNfSaida.codigo,dadosNfSaida.OrdemCompra,dadosNfSaida.IPI_Devolucao, dadosNfSaida.NumeroOrdemCompra, dadosNfSaida.codnota, dadosNfSaida.ImpostoGeral, dadosNfSaida.codproduto, dadosNfSaida.nomeproduto, dadosNfSaida.cst, dadosNfSaida.UNIDADE, dadosNfSaida.quantidade, dadosNfSaida.valorunitario, dadosNfSaida.valortotal, dadosNfSaida.icms, dadosNfSaida.Serie, dadosNfSaida.CFOP, dadosNfSaida.ClassificacaoFiscal, dadosNfSaida.Item, dadosNfSaida.PercentualValorAgregado, dadosNfSaida.QTDUM, dadosNfSaida.ReducaoBaseIcms, dadosNfSaida.Pis, dadosNfSaida.confins, dadosNfSaida.Emissao, dadosNfSaida.NUMNF, dadosNfSaida.GALPAO, dadosNfSaida.QTDE, dadosNfSaida.VALUNIT, dadosNfSaida.CONTR, dadosNfSaida.UNIMED, dadosNfSaida.QTDE01, dadosNfSaida.QTDE02, dadosNfSaida.QTDE03, dadosNfSaida.descricao, dadosNfSaida.codProd, dadosNfSaida.CodigoNota, dadosNfSaida.CstIPI, dadosNfSaida.ValorIPi, dadosNfSaida.BaseCalculoIPI, dadosNfSaida.AliquotaIPI,dadosNfSaida.BaseIbsCbs, dadosNfSaida.BaseCalculoIcmsSTRetido, dadosNfSaida.IcmsSTRetido, dadosNfSaida.ModalidadeBaseCalculo, dadosNfSaida.BaseCalculoICMSST, dadosNfSaida.CreditoIcmsAproveitado, dadosNfSaida.AliquotaIcmsSubst, dadosNfSaida.ModalidadeBaseIcmsSubst, dadosNfSaida.ValorBaseCalculoIcmsSubst, dadosNfSaida.ValorIcmsSubst, tblMercadoria.CodFabricante,"
            Sql += "dadosNfSaida.Desconto,dadosNfSaida.Frete,dadosNfSaida.despAcessorias,dadosNfSaida.Seguro,dadosNfSaida.CstPis,dadosNfSaida.CstCofins,dadosNfSaida.BaseIcms,dadosNfSaida.ValorIcms,dadosNfSaida.BasePis,dadosNfSaida.BaseCofins ,dadosNfSaida.ValorPis,dadosNfSaida.ValorCofins,dadosNfSaida.pICMSInter,"
            Sql += "dadosNfSaida.pFCPUFDest,dadosNfSaida.PerPartilhaInterestadual,dadosNfSaida.VIcmsFCPDestino,dadosNfSaida.VIcmsDestino,dadosNfSaida.VIcmsRemetente,dadosNfSaida.CodigoImposto,dadosNfSaida.CEST,dadosNfSaida.AliquotaInternaDestino,dadosNfSaida.AliquotaInternaOrigem,"
            Sql += "dadosNfSaida.ValorIcmsDesoneracao,dadosNfSaida.MotivoDesoneracao,dadosNfSaida.CodANP,dadosNfSaida.DescricaoANP,dadosNfSaida.UFANP,dadosNfSaida.ModoCalculo"
            ' A LEFT JOIN keeps invoice items whose product code has no row in tblMercadoria, so
            ' they are still listed.
            Sql += " FROM dadosNfSaida LEFT JOIN tblMercadoria ON dadosNfSaida.codproduto = tblMercadoria.CodMercadoria "
            ' The ? placeholder is positional, so the single parameter added below fills it
            ' whatever its name is. Adding more placeholders needs parameters added in the same
            ' order.
            Sql += " where codnota=?"
            Dim pam As New DynamicParameters
            pam.Add("CodigoNota", Codigo_Nota)
            Try

                ' A missing or closed connection is replaced with the one held by ClAcesso.
                ' ClAcesso is created first if needed, so later calls reuse the same access
                ' object.
                If IsNothing(Cn) OrElse Cn.State = ConnectionState.Closed Then
                    If IsNothing(ClAcesso) Then
                        ClAcesso = Variaveis.IniciaBase(Nothing)
                    End If
                    Cn = ClAcesso.ConexaoBase
                End If
                ' The query runs inside the shared Transacao when one is set, so items written
                ' earlier in that transaction are visible here.
                Dim row As IEnumerable(Of Object) = Cn.Query(Sql, pam, Transacao)
                ' CriaListaDados handles its own errors and returns Nothing rather than throwing,
                ' so this inner handler only catches failures from the connection and the query.
                Lista = CriaListaDados(row)
            Catch ex As Exception
                ' After a query failure, Lista keeps the empty list created at the start of the
                ' method, so the caller gets zero items instead of Nothing.
                MsgBox(ex.ToString)

            End Try

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Reaching this handler means the vendor lookup or the query setup failed. The result
            ' is set to Nothing before the error is logged and shown.
            Lista = Nothing
            Dim Tra As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim ArrErro() = Split(ex.ToString.ToUpper, "LINE")
            Tra.DescricaoErro = ex.ToString & vbCr & vbCr
            Tra.Metodo = "NotaFenravan.Busca_Dados_Nota" & vbCr
            Tra.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando Dados da Nota:" & vbCr & ex.Message, vbCritical, "Erro encontrado!")
        End Try

        ' Callers must handle three outcomes: a filled list, an empty list, or Nothing.
        Return Lista
    End Function

End Class
