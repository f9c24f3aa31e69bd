' Reads incoming invoice headers (entradanf) and their item lines (ItensEntradaNf) from the
' database and maps each row into NFEntrada or NFEntradaDados objects. Lista and ListaDados build
' a SELECT with optional filters in the shared BeltaRex.Variaveis.StrSql string, open a reader on
' a connection from Variaveis.IniciaBase, and pass the reader to CriarLista or CriarListaDados.
' Those mappers read the reader to its end, so the caller gets one object per returned row. The
' reader is closed in a Finally block after mapping. Any other code reading StrSql sees the last
' query built here.
Imports System.Globalization
Imports AcessoDados
Imports BeltaRex
Public Class NotaEntradaAutoPecas
    Implements INotaEntrada

    ''' <summary>
    ''' Maps every row left in the reader to one NFEntradaDados, keeping the reader's order.
    ''' Nullable numeric columns are checked with IsDBNull and otherwise left at the property's
    ''' default value.
    ''' </summary>
    Private Function CriarListaDados(dr As IDataReader) As List(Of NFEntradaDados)
        Dim mat As New List(Of NFEntradaDados)
        Try


            ' Item is a 1-based running position, so the first row read gets 1 and the third gets
            ' 3, whatever the row's own Codigo is.
            Dim index As Long = 1
            Do While dr.Read
                Dim m As New NFEntradaDados
                m.Item = index
                ' Codigo, CodigoNota and CodPeca are assigned without a DBNull check, so rows are
                ' expected to carry values in these columns.
                m.CodCompra = dr("Codigo")
                m.CodNFE = dr("CodigoNota")
                m.CodMercadoria = dr("CodPeca")
                ' DBNull.ToString returns an empty string, so text columns read this way become ""
                ' instead of failing when they are NULL.
                m.CodPesquisa = dr("codigopesquisa").ToString
                m.Descricao = dr("Descricao").ToString
                If Not IsDBNull(dr("QTDE")) Then
                    m.Quantidade = dr("QTDE")
                End If
                If Not IsDBNull(dr("VALUNIT")) Then
                    m.ValorUnitario = dr("VALUNIT")
                End If
                If Not IsDBNull(dr("ValorTotal")) Then
                    m.ValorTotal = dr("ValorTotal")
                End If
                m.PrecoParaVenda = 0
                If Not IsDBNull(dr("Icms")) Then
                    m.Icms = dr("Icms")
                End If
                If Not IsDBNull(dr("Ipi")) Then
                    m.Ipi = dr("Ipi")
                End If
                ' CustoMedio copies the unit price only after VALUNIT has been applied, so a NULL
                ' unit price leaves both at the default.
                m.CustoMedio = m.ValorUnitario
                m.CST = dr("Cst").ToString
                m.NCM = dr("ClFiscal").ToString
                m.CFOP = dr("CFOP").ToString
                If Not IsDBNull(dr("CodProdutoFornecedor")) Then
                    m.CodFornecedor = dr("CodProdutoFornecedor").ToString
                End If
                If Not IsDBNull(dr("DescricaoFornecedor")) Then
                    m.DescricaoFornecedor = dr("DescricaoFornecedor")
                End If
                If Not IsDBNull(dr("unimed")) Then
                    m.Unidade = dr("unimed")
                End If
                m.CSTPis = dr("CST_PIS").ToString
                If Not IsDBNull(dr("VL_BC_PIS")) Then
                    m.BaseCalcPis = dr("VL_BC_PIS")
                End If
                If Not IsDBNull(dr("ALIQ_PIS")) Then
                    m.AliquotaPIS = dr("ALIQ_PIS")
                End If
                If Not IsDBNull(dr("QUANT_BC_PIS")) Then
                    m.QuantBaseCalcPis = dr("QUANT_BC_PIS")
                End If
                If Not IsDBNull(dr("ALIQ_PIS_Real")) Then
                    m.AliquotaPisReal = dr("ALIQ_PIS_Real")
                End If
                If Not IsDBNull(dr("VL_PIS")) Then
                    m.ValorPis = dr("VL_PIS")
                End If


                m.CSTCofins = dr("CST_COFINS").ToString
                If Not IsDBNull(dr("VL_BC_COFINS")) Then
                    m.BaseCalcCofins = dr("VL_BC_COFINS")
                End If
                If Not IsDBNull(dr("ALIQ_COFINS")) Then
                    m.AliquotaCofins = dr("ALIQ_COFINS")
                End If
                If Not IsDBNull(dr("QUANT_BC_COFINS")) Then
                    m.QuantBaseCalcCofins = dr("QUANT_BC_COFINS")
                End If
                If Not IsDBNull(dr("ALIQ_COFINS_Real")) Then
                    m.AliquotaCofinsReal = dr("ALIQ_COFINS_Real")
                End If
                If Not IsDBNull(dr("VL_COFINS")) Then
                    m.ValorCofins = dr("VL_COFINS")
                End If

                If Not IsDBNull(dr("ValorIPI")) Then
                    m.ValorIPI = dr("ValorIPI")
                End If

                If Not IsDBNull(dr("BC_Icms_Sub")) Then
                    m.BaseICMSSub = dr("BC_Icms_Sub")
                End If

                If Not IsDBNull(dr("Valor_Icms_Sub")) Then
                    m.ValorICMSSub = dr("Valor_Icms_Sub")
                End If

                ' The ICMS base and value are only derived for a positive rate; with a zero or
                ' NULL rate both keep their defaults, and the stored BC_Icms_Sub and
                ' Valor_Icms_Sub values are kept in all cases.
                If m.Icms > 0 Then
                    m.BaseICMS = m.ValorTotal
                    ' The value is the line total times the percentage, rounded to three decimals;
                    ' for example, a total of 33.33 at a rate of 7 gives 2.3331, stored as 2.333.
                    m.ValorICMS = Math.Round(((m.ValorTotal * m.Icms) / 100), 3)
                End If
                mat.Add(m)
                index += 1
            Loop
        Catch ex As Exception
            Throw

        End Try
        Return mat
    End Function

    ''' <summary>
    ''' Maps every remaining reader row to one NFEntrada header. Optional money columns become 0
    ''' when NULL. EntradaFinanceiro, Referencia and Filial are set to fixed values, not read from
    ''' the row.
    ''' </summary>
    Private Function CriarLista(dr As IDataReader) As List(Of NFEntrada)
        Dim mat As New List(Of NFEntrada)
        Try
            Do While dr.Read
                Dim m As New NFEntrada

                m.CodNFE = dr("Codigo")
                m.Finalizado = dr("Finalizado")
                m.EstoqueNormal = dr("EstoqueNormal")
                m.EstoqueFiscal = dr("EstoqueFiscal")
                m.Sintegra = dr("Sintegra")
                m.Entrada = dr("Entrada")
                ' Both the emission date and the posting date come from the same Data column.
                m.Emissao = dr("Data")
                m.Lancamento = dr("Data")
                m.EntradaFinanceiro = ""
                m.CodFornecedor = dr("Codigofor")
                m.NumNFE = dr("NF").ToString
                m.Natureza = dr("Natureza").ToString
                m.Serie = dr("Serie").ToString
                m.Modelo = dr("CodigoFiscal").ToString
                m.Avulsa = dr("Avulsa")
                ' Single-precision conversion is used for the optional totals (freight, other
                ' costs, insurance, discount, PIS and COFINS) once they are known not to be NULL.
                If Not IsDBNull(dr("Frete")) Then
                    m.TFrete = CSng(dr("Frete"))
                Else
                    m.TFrete = 0
                End If
                If Not IsDBNull(dr("Outras")) Then
                    m.TOutrasDesp = CSng(dr("Outras"))
                Else
                    m.TOutrasDesp = 0
                End If
                If Not IsDBNull(dr("Seguro")) Then
                    m.TSeguro = CSng(dr("Seguro"))
                Else
                    m.TSeguro = 0
                End If
                ' The ICMS, substitution, IPI and invoice totals are read without a DBNull check,
                ' so the query must return values for them.
                m.TBaseCalcIcms = dr("BaseIcms")
                m.TIcms = dr("Icms")
                m.TBaseCalcSIcms = dr("BaseCalculoIcmsSubstituicao")
                m.TSubIcms = dr("ValorIcmsSubstituicao")
                m.TValorIpi = dr("Ipi")
                m.TTotalMerc = dr("ValorProduto")
                m.TTotalNFE = dr("Valor")
                If Not IsDBNull(dr("TotalDesconto")) Then
                    m.TDesconto = CSng(dr("TotalDesconto"))
                Else
                    m.TDesconto = 0
                End If
                m.ChaveAcesso = dr("ChaveAcesso").ToString
                m.Protocolo = dr("ProtocoloAutorizacao").ToString
                If Not IsDBNull(dr("Pis")) Then
                    m.TPis = CSng(dr("Pis"))
                Else
                    m.TPis = 0
                End If
                If Not IsDBNull(dr("BaseCalcPis")) Then
                    m.TBaseCalcPIS = CSng(dr("BaseCalcPis"))
                Else
                    m.TBaseCalcPIS = 0
                End If
                If Not IsDBNull(dr("Cofins")) Then
                    m.TCofins = CSng(dr("Cofins"))
                Else
                    m.TCofins = 0
                End If
                If Not IsDBNull(dr("BaseCalcCofins")) Then
                    m.TBaseCalcCofins = CSng(dr("BaseCalcCofins"))
                Else
                    m.TBaseCalcCofins = 0
                End If

                ' A NULL FinanceiroLiberado is treated as not released.
                If Not IsDBNull(dr("FinanceiroLiberado")) Then
                    m.FinanceiroLiberado = dr("FinanceiroLiberado")
                Else
                    m.FinanceiroLiberado = False
                End If

                m.Fornecedor = dr("CLICRED").ToString
                m.Referencia = ""
                m.Filial = False
                mat.Add(m)
            Loop
        Catch ex As Exception
            Throw

        End Try
        Return mat
    End Function

    ''' <summary>
    ''' Returns invoice headers matching every filter given; a zero or empty argument leaves that
    ''' filter out, and with no filters every header is returned, ordered by date then code.
    ''' </summary>
    Public Function Lista(Optional CodNFE As Integer = 0, Optional CodFornec As Integer = 0, Optional EmissaoI As String = "", Optional EmissaoF As String = "", Optional NumNF As String = "", Optional Chave As String = "", Optional Protocolo As String = "") As System.Collections.Generic.List(Of NFEntrada) Implements INotaEntrada.Lista
        Dim mat As New List(Of NFEntrada)
        Dim dr As IDataReader = Nothing
        Try
            ' The connection is disposed when the Using block ends, whether the query succeeds or
            ' throws.
            Using conex As AcessoDadosST = Variaveis.IniciaBase(Nothing, False)
                Dim Where As String = ""

                ' The query text is built in the shared StrSql variable, not in a local string, so
                ' it is overwritten on every call.
                BeltaRex.Variaveis.StrSql = "SELECT entradanf.*, Fornecedor.RazaoSoc, Fornecedor.CGC, [Fornecedor].[End],"
                BeltaRex.Variaveis.StrSql += "Fornecedor.Complemento, Fornecedor.Bairro, Fornecedor.Cidade, Fornecedor.Estado,"
                BeltaRex.Variaveis.StrSql += "Fornecedor.CEP, Fornecedor.Fone1"
                BeltaRex.Variaveis.StrSql += " FROM entradanf LEFT JOIN Fornecedor ON entradanf.Codigofor = Fornecedor.Codigo"

                ' Each filter opens the clause with " Where " if it is the first one and otherwise
                ' adds " and ", so filters can be combined in any mix.
                If CodNFE > 0 Then
                    If Where.Length = 0 Then
                        Where = " Where "
                    Else
                        Where += " and "
                    End If
                    Where += "entradanf.Codigo=" & CodNFE
                End If
                If CodFornec > 0 Then
                    If Where.Length = 0 Then
                        Where = " Where "
                    Else
                        Where += " and "
                    End If
                    Where += "entradanf.Codigofor=" & CodFornec
                End If

                ' The date range is applied only when both bounds are given. CDate parses each
                ' string with the current culture and throws if it cannot. The escaped slashes
                ' keep a literal "/" in the month-first #..# literal, regardless of the culture's
                ' date separator.
                If EmissaoI.Length > 0 And EmissaoF.Length > 0 Then
                    If Where.Length = 0 Then
                        Where = " Where "
                    Else
                        Where += " and "
                    End If
                    Where += "(entradanf.DATA Between #" & Format(CDate(EmissaoI), "MM\/dd\/yy") & "# and #" & Format(CDate(EmissaoF), "MM\/dd\/yy") & "#)"
                End If

                ' Single quotes in the text filters are doubled, so a value such as O'X is
                ' compared as the literal text O'X.
                If NumNF.Length > 0 Then
                    If Where.Length = 0 Then
                        Where = " Where "
                    Else
                        Where += " and "
                    End If
                    Where += "entradanf.NF='" & NumNF.Replace("'", "''") & "'"
                End If

                If Chave.Length > 0 Then
                    If Where.Length = 0 Then
                        Where = " Where "
                    Else
                        Where += " and "
                    End If
                    Where += "entradanf.ChaveAcesso='" & Chave.Replace("'", "''") & "'"
                End If
                If Protocolo.Length > 0 Then
                    If Where.Length = 0 Then
                        Where = " Where "
                    Else
                        Where += " and "
                    End If
                    Where += "entradanf.ProtocoloAutorizacao='" & Protocolo.Replace("'", "''") & "'"
                End If

                ' The WHERE clause, when any filter was set, is appended before ORDER BY.
                BeltaRex.Variaveis.StrSql += Where
                BeltaRex.Variaveis.StrSql += " order by entradanf.DATA,entradanf.Codigo"

                ' The reader is opened here and consumed entirely by CriarLista before the Using
                ' block ends.
                dr = conex.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
                mat = CriarLista(dr)
            End Using
        Catch ex As Exception
            Throw

        Finally
            ' Close runs after both success and failure. If the reader was never opened, the error
            ' from calling Close on Nothing is caught and ignored, so only the original exception
            ' reaches the caller.
            Try
                dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return mat
    End Function

    ''' <summary>
    ''' Returns item lines for one invoice code, for a comma-separated list of invoice codes, or for
    ''' both combined with AND; with neither, all item lines are returned, ordered by item code.
    ''' </summary>
    Public Function ListaDados(Optional CodNFE As Long = 0, Optional Parametros As String = "") As List(Of NFEntradaDados) Implements INotaEntrada.ListaDados
        Dim mat As New List(Of NFEntradaDados)
        Dim dr As IDataReader = Nothing
        Try
            Using conex As AcessoDadosST = Variaveis.IniciaBase(Nothing, False)
                Dim Where As String = ""

                BeltaRex.Variaveis.StrSql = "SELECT ItensEntradaNf.*, alid009.Nome"
                BeltaRex.Variaveis.StrSql += " FROM ItensEntradaNf LEFT JOIN alid009 ON ItensEntradaNf.CodPeca = alid009.Codigo"

                ' A code of zero or less adds no filter.
                If CodNFE > 0 Then
                    If Where.Length = 0 Then
                        Where = " Where "
                    Else
                        Where += " and "
                    End If
                    Where += " ItensEntradaNf.CodigoNota=" & CodNFE
                End If

                ' ListaCodigos throws on an invalid code. That exception passes on to the
                ' caller.
                If Parametros.Length > 0 Then
                    If Where.Length = 0 Then
                        Where = " Where "
                    Else
                        Where += " and "
                    End If
                    Where += " ItensEntradaNf.CodigoNota in(" & ListaCodigos(Parametros) & ")"
                End If
                ' Filters are optional, so Where may still be empty here and only the ORDER BY is
                ' appended.
                BeltaRex.Variaveis.StrSql += Where & " order by ItensEntradaNf.Codigo"

                dr = conex.ObtemDataRead(BeltaRex.Variaveis.StrSql, False)
                mat = CriarListaDados(dr)
            End Using
        Catch ex As Exception
            Throw

        Finally
            Try
                dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return mat
    End Function

    ''' <summary>
    ''' Turns a comma-separated list of codes into a normalized list for an IN clause. Each part is
    ''' trimmed and must parse as a whole Long in invariant culture.
    ''' </summary>
    Private Shared Function ListaCodigos(Parametros As String) As String
        Dim codigos As New List(Of String)
        For Each parte As String In Parametros.Split(","c)
            Dim codigo As Long
            ' NumberStyles.Integer allows a leading sign and surrounding spaces, but an empty part
            ' fails, so "1,,2" or a trailing comma throws.
            If Not Long.TryParse(parte.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, codigo) Then
                Throw New ArgumentException("Codigo de nota invalido.", "Parametros")
            End If
            codigos.Add(codigo.ToString(CultureInfo.InvariantCulture))
        Next
        ' For example, " 10, 20 ,30" becomes "10,20,30".
        Return String.Join(",", codigos)
    End Function

End Class
