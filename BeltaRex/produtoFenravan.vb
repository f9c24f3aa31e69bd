' Implements IProduto over the tblmercadoria product table, the produtoimposto tax-rule table, the
' group tables and two stock ledgers, sending hand-built SQL text through ClAcesso. Each product
' has two balances, Quantidade and QuantFiscal. The note-level entry points check the ConfigSoma
' flags and pass the item list to AlteraEstoqueProduto and/or AlteraEstoqueProdutoFiscal. Those
' run each item through a read-then-update step and then append a row to tblFichaEstoque or
' TblFichaEstoqueF. Product searches share CriaLista to turn rows into Produto objects, while the
' tax methods map, save and replicate produtoimposto rows. Most methods that touch ClAcesso call
' InciciaAcessoBase first, and SQL text is built with commas in numbers turned into dots and
' single quotes in text doubled.
Imports System.IO
Imports System.Windows.Forms
Imports AcessoDados
Imports LordeRio
''' <summary>
''' The instance keeps little state of its own: the last error text, the project name and the
''' progress event. All product, tax and stock data is read from and written to the database on each
''' call, so two instances see the same rows.
''' </summary>
Public Class produtoFenravan
    Implements IProduto

    ''' <summary>
    ''' Holds the message of the last exception caught by ProcessaBaixaEstoque or
    ''' ProcessaBaixaEstoqueFiscal. Nothing in this class clears it, so after a later successful
    ''' call it can still hold an older message; read it only right after one of those calls has
    ''' returned False.
    ''' </summary>
    Public Property Erro As String Implements IProduto.Erro
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Raised by Replica_Icms once for every product in the full list, with text of the form
    ''' "Processando produto N" where N counts from 1. Handlers run synchronously inside the
    ''' replication loop, so a slow handler slows the whole run.
    ''' </summary>
    Public Event RegistroAtual(ByVal Descricao As Object)

    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace-only value leaves Gl_NomeProjeto untouched, and the field is
            ' then copied from Gl_NomeProjeto either way. Setting "Loja" stores "Loja" in both;
            ' setting "  " afterwards keeps "Loja". So the getter returns whatever Gl_NomeProjeto
            ' holds after the set.
            If Not String.IsNullOrWhiteSpace(value) Then
                Gl_NomeProjeto = value
            End If
            GlNomeProjeto = Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Moves one item's fiscal balance (QuantFiscal) for a note. It reads the product row, computes
    ''' the new balance, writes it back and then appends a fiscal ledger row through
    ''' LancaFichaEstoqueF. Returns True only when both the update and the ledger insert report
    ''' success. Any exception, including the one raised when the update fails, is caught: its
    ''' message goes to Erro and the result is False.
    ''' </summary>
    Private Function ProcessaBaixaEstoqueFiscal(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal Quantidade As Decimal, ByVal Codigo As Long, Optional com As Integer = 1, Optional ByVal ValorUnitario As Single = 0, Optional ByVal Unidade As String = "UN",
                                      Optional ByVal NumeroDoc As String = "", Optional ByVal Cliente As String = "", Optional ByVal Tipo As Integer = 0) As Boolean

        If Not IsNumeric(Quantidade) Then
            Quantidade = 0
        End If
        If Not IsNumeric(com) Then
            com = 0
        End If

        If IsNumeric(Codigo) Then
            Dim Ds As DataSet
            Dim QuantidadeAtual As Single = 0
            Dim QuantidadeNova As Single = 0
            ' The movement is the item quantity scaled by com. For example, Quantidade 3 with com
            ' 12 moves 36 units. A com of 0 gives a zero movement, but the balance is still
            ' rewritten and a ledger row is still added.
            Dim QuantidadeMovimento As Single = Quantidade * com
            Dim StatusGravacao As Boolean = False
            Dim Descricao As String = ""
            Try
                ' Prepares ClAcesso before the select. LancaFichaEstoqueF, called below, does not
                ' do this itself and relies on this call having been made.
                InciciaAcessoBase()
                Dim Sql As String = ("Select * from tblmercadoria where CodMercadoria=" & Codigo)

                Ds = ClAcesso.ObtemDataset(Sql, "")
                ' If the product code matches no row, QuantidadeAtual stays 0 and Descricao stays
                ' empty. The update below then matches no row, but a ledger row is still inserted
                ' for that code.
                If Ds.Tables(0).Rows.Count > 0 Then
                    ' A missing QuantFiscal column, or a null or non-numeric value in it, counts
                    ' as a current balance of 0 instead of raising an error.
                    If Ds.Tables(0).Columns.Contains("QuantFiscal") Then
                        If IsNumeric(Ds.Tables(0).Rows(0)("QuantFiscal")) Then
                            QuantidadeAtual = CType(Ds.Tables(0).Rows(0)("QuantFiscal"), Single)
                        Else
                            QuantidadeAtual = 0
                        End If
                    Else
                        QuantidadeAtual = 0
                    End If
                    Descricao = Ds.Tables(0).Rows(0)("Descricao").ToString
                End If
                ' Tipo 0 is an outgoing movement and any other value is incoming. Example:
                ' QuantFiscal 10 and a movement of 12 give -2 for Tipo 0 and 22 for Tipo 1.
                ' Nothing prevents a negative balance.
                If Tipo = 0 Then
                    QuantidadeNova = QuantidadeAtual - QuantidadeMovimento
                Else
                    QuantidadeNova = QuantidadeAtual + QuantidadeMovimento
                End If
                ' Under a culture that writes decimals with a comma, 7,5 would break the SQL, so
                ' the comma is replaced to give 7.5. The same replacement is used for every
                ' numeric value written in this class.
                Sql = ("UPDATE tblmercadoria SET QuantFiscal=" & QuantidadeNova.ToString.Replace(",", "."))
                Sql += " Where CodMercadoria=" & Codigo
                ' The ledger row is written only after the balance update succeeds. A False result
                ' can therefore mean the balance has already changed but the ledger insert failed.
                ' The ledger label comes only from Tipo: "Venda - NF-eletronica" for 0 and
                ' "Entrada por NFe" otherwise.
                If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
                    StatusGravacao = LancaFichaEstoqueF(Codigo, Descricao, QuantidadeMovimento, QuantidadeNova, Dadosnota.NumeroNota, Dadosnota.NomeCliente, IIf(Tipo = 0, "Venda - NF-eletronica", "Entrada por NFe"))
                Else
                    StatusGravacao = False
                    ' Throwing here sends the ClAcesso error text through the same catch, so it
                    ' ends up in Erro like any other failure.
                    Throw New Exception(ClAcesso.ErroOcorrido)
                End If
            Catch ex As Exception
                StatusGravacao = False
                Me.Erro = ex.Message()
            End Try
            Return StatusGravacao
        End If
    End Function

    ''' <summary>
    ''' Appends one row to the fiscal stock ledger TblFichaEstoqueF and returns whether ClAcesso
    ''' reports the insert as executed. It expects ClAcesso to be ready already and does not call
    ''' InciciaAcessoBase. Cliente must not be Nothing, because its Length is read first.
    ''' </summary>
    Function LancaFichaEstoqueF(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Single, ByVal Saldo As Single, ByVal NumeroNota As String, ByVal Cliente As String, ByVal tipo As String) As Boolean
        Dim Status As Boolean = False
        Dim strCliente As String = Cliente
        ' Client names of 50 characters or more are cut to their first 50. A name of exactly 50
        ' passes through unchanged, and shorter names are kept as they are.
        If Cliente.Length >= 50 Then
            strCliente = Cliente.Substring(0, 50)
        End If
        Dim Sql As String = "insert into TblFichaEstoqueF (CodMercadoria,Data,Tipo,Quantidade,Saldo,Cliente)values("
        ' The date is today's date, written month first with a two-digit year and literal slashes
        ' between # marks, whatever the culture's date separator. The Tipo text has the note
        ' number appended after a space, for example "Venda - NF-eletronica 123", or is used alone
        ' when NumeroNota is empty.
        Sql += codigo & ",#" & Format(Date.Today, "MM\/dd\/yy") & "#,'" & tipo & IIf(NumeroNota.Length > 0, " " & NumeroNota, "") & "'," & Quantidade.ToString.Replace(",", ".") & "," & Saldo.ToString.Replace(",", ".")
        Sql += ",'" & strCliente.Replace("'", "''") & "')"
        If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
            Status = True
        End If

        Return Status
    End Function

    ''' <summary>
    ''' Writes a fiscal ledger row for a reversal, in the same layout as LancaFichaEstoqueF, but
    ''' only when the product code and the quantity are both nonzero. For a zero code or a zero
    ''' quantity nothing is written and the Boolean default False is returned.
    ''' </summary>
    Function LancaEstornonaFichaEstoqueF(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Single, ByVal Saldo As Single, ByVal NumeroNota As String, ByVal Cliente As String, ByVal Tipo As String) As Boolean
        Dim Status As Boolean = False
        Dim strCliente As String = ""
        If IsNumeric(codigo) AndAlso codigo <> 0 Then
            If IsNumeric(Quantidade) Then
                If Not Quantidade = 0 Then
                    strCliente = Cliente
                    If Cliente.Length >= 50 Then
                        strCliente = Cliente.Substring(0, 50)
                    End If

                    Dim Sql As String = "insert into TblFichaEstoqueF (CodMercadoria,Data,Tipo,Quantidade,Saldo,Cliente)values("
                    Sql += codigo & ",#" & Format(Date.Today, "MM\/dd\/yy") & "#,'" & Tipo & IIf(NumeroNota.Length > 0, " " & NumeroNota, "") & "'," & Quantidade.ToString.Replace(",", ".") & "," & Saldo.ToString.Replace(",", ".")
                    Sql += ",'" & strCliente.Replace("'", "''") & "')"
                    If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
                        Status = True
                    End If

                    Return Status
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Applies a note to the fiscal balance one item at a time through ProcessaBaixaEstoqueFiscal,
    ''' passing Tipo through (0 removes stock, other values add it). DadosItemNota must not be
    ''' Nothing, since Count is read without a check. Unlike AlteraEstoqueProduto, this path does
    ''' not look for naobaixa.txt.
    ''' </summary>
    Public Function AlteraEstoqueProdutoFiscal(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados),
                                          Optional ByVal Tipo As Integer = 0) As Boolean Implements IProduto.AlteraEstoqueProdutoFiscal
        Dim Linha As Integer = 0
        Dim Status As Boolean = False

        For Linha = 0 To DadosItemNota.Count - 1
            ' The unit value is the item price minus its per-unit discount rounded to two places.
            ' For example, ValorUnitario 10.00 with Desconto 3 on Quantidade 4 gives 10.00 - 0.75
            ' = 9.25. The item's Com is converted to Integer before being passed as the
            ' multiplier.
            Status = ProcessaBaixaEstoqueFiscal(Dadosnota, DadosItemNota(Linha).Quantidade, DadosItemNota(Linha).CodProduto, CType(DadosItemNota(Linha).Com, Integer), CType(DadosItemNota(Linha).ValorUnitario - Math.Round(DadosItemNota(Linha).Desconto / DadosItemNota(Linha).Quantidade, 2), Single), DadosItemNota(Linha).Unidade, "", "", Tipo)
        Next
        ' Status is overwritten on each pass, so the result reflects only the last item: an
        ' earlier item that failed is hidden if the last one succeeds. An empty list returns
        ' False.
        Return Status
    End Function

    ''' <summary>
    ''' Puts a sold quantity back on the fiscal balance. It reads QuantFiscal, adds
    ''' QuantidadeEstornar, writes the sum back and logs a reversal row through
    ''' LancaEstornonaFichaEstoqueF labelled "Estorno - NF-eletronica de Venda". Any exception is
    ''' swallowed, and whatever step had completed before it stays done.
    ''' </summary>
    Function Estorna_ItemFiscal(Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, Optional ByVal QuantidadeEstornar As Single = 0, Optional ByVal Cliente As String = "", Optional ByVal ValorUnitario As Double = 0) As Boolean Implements IProduto.Estorna_ItemFiscal

        Dim Descricao As String = ""
        Dim Saldo As Integer = 0
        Dim Ds As DataSet
        InciciaAcessoBase()
        Try

            Dim Sql As String = "Select * from tblMercadoria where CodMercadoria=" & Codigo_Produto
            Ds = ClAcesso.ObtemDataset(Sql, "")
            If Ds.Tables(0).Rows.Count > 0 Then
                If IsNumeric(Ds.Tables(0).Rows(0)("QuantFiscal")) Then
                    ' Saldo is an Integer, so a fractional fiscal balance is rounded to the
                    ' nearest whole number, with halves going to the even number. For example, 4.5
                    ' becomes 4.
                    Saldo = CType(Ds.Tables(0).Rows(0)("QuantFiscal"), Integer)
                Else
                    Saldo = 0
                End If
                ' Descricao is read without a null check, so a null description raises an error
                ' here and the update below is skipped.
                Descricao = Ds.Tables(0).Rows(0)("Descricao")
            End If
            ' The DataSet is disposed here and again in Finally. The second call sits in its own
            ' Try so that a Ds left unassigned by a failed query does not raise a new error.
            Ds.Dispose()

            ' Example: a stored balance of 4 plus 2.5 to return gives 6.5, which is stored as 6.
            ' If no product row was found, the base is 0 and the update matches no row.
            Saldo = CType(Saldo + QuantidadeEstornar, Integer)
            Sql = ("update  tblMercadoria set QuantFiscal=" & Saldo.ToString.Replace(",", ".") & " where CodMercadoria=" & Codigo_Produto)
            ' The update's result is not checked, so the reversal ledger row is written even when
            ' the balance update did not take effect.
            ClAcesso.ExecutaSql(Sql, False, 0, False)
            LancaEstornonaFichaEstoqueF(Codigo_Produto, Descricao, QuantidadeEstornar, Saldo, Nf, Cliente, "Estorno - NF-eletronica de Venda")
        Catch ex As Exception

        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try

    End Function

#Region "Baixa estoque pelo arquivo"
    ''' <summary>
    ''' Reports whether a file named naobaixa.txt exists in the application's startup folder.
    ''' AlteraEstoqueProduto uses it as a switch: while the file is present, the regular
    ''' (non-fiscal) stock is not moved at all and success is reported.
    ''' </summary>
    Public Function TemArquivoTXT() As Boolean
        Dim Retorno As Boolean = False
        Dim Caminho As String = Application.StartupPath
        ' The startup path may come without a trailing backslash, so one is added before the file
        ' name to avoid joining the folder and file names together.
        If Right(Caminho, 1) <> "\" Then
            Caminho += "\"
        End If
        Caminho += "naobaixa.txt"
        If File.Exists(Caminho) Then
            Retorno = True
        End If
        Return Retorno
    End Function
#End Region

#Region "Icms produto"
    ''' <summary>
    ''' Initialises the shared data access through Variaveis.IniciaBase before callers use ClAcesso.
    ''' On failure the error is only logged through TratamentoErro and not rethrown, so the caller
    ''' goes on to use ClAcesso anyway and usually fails at its own query.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Try
            Variaveis.IniciaBase(Nothing)
        Catch ex As Exception
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "Fornecedor.InciciaAcessoBase" & vbCrLf
            If Erro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Erro(1)))
            Tratamento.ProcessaErro()
        End Try
    End Sub
#End Region

#Region "Cadastro de Produto"
    ''' <summary>
    ''' Maps every row of a tblmercadoria DataSet to a Produto. Each column read by name must exist
    ''' in the DataSet: a missing column, or a value that cannot be converted, ends the loop, logs
    ''' the error, shows a message box and returns Nothing instead of a partial list. Callers must
    ''' therefore handle a Nothing result.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet, Optional NaoConcideraUnidade As Boolean = False) As List(Of Produto)
        Dim Lista As New List(Of Produto)
        Dim Unidade As New DAOUnidade
        Unidade.PesquisaUnidade_Todos()
        Dim EstoqueFiscal As Boolean = False
        Try
            ' The configuration is reloaded on each call. When NaoBaixaEstoqueFiscal is off, the
            ' fiscal balance becomes the stock shown for every product in the list.
            LeConfiguracaoSomaNFE()
            EstoqueFiscal = Not ConfigSoma.NaoBaixaEstoqueFiscal
            For Linha As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Registro As System.Data.DataRow = Dr.Tables(0).Rows(Linha)
                Dim Produto As New Produto

                Dim ValorTexto As String = Registro("CodMercadoria").ToString
                ' Rows with an empty CodMercadoria are skipped, so the returned list can hold
                ' fewer items than the DataSet has rows.
                If ValorTexto.Length > 0 Then
                    Produto.Codigo = CType(ValorTexto, Long)
                    ' With AcrescetaCodigoFabricante set, the displayed name is the manufacturer
                    ' code, " - " and the description. For example, "AB12" and "Parafuso" give
                    ' "AB12 - Parafuso". CodigoManual gets the code alone either way.
                    If ConfigSoma.AcrescetaCodigoFabricante Then
                        Produto.Nome = (Registro("CodFabricante").ToString) & " - " & (Registro("Descricao").ToString)
                    Else
                        Produto.Nome = (Registro("Descricao").ToString)
                    End If

                    Produto.CodigoManual = (Registro("CodFabricante").ToString)

                    ValorTexto = Registro("Quantidade").ToString
                    If ValorTexto.Length = 0 Then
                        ' Assigning the number 0 to the String turns an empty value into "0", so
                        ' the Single conversion below does not fail. The conversion uses the
                        ' current culture's number format.
                        ValorTexto = 0
                    End If
                    Produto.Estoque = CType(ValorTexto, Single)
                    Produto.EstoqueExibicao = Produto.Estoque
                    If IsNumeric(Registro("QuantFiscal").ToString) Then
                        Produto.QuantFiscal = CType(Registro("QuantFiscal").ToString, Single)
                    Else
                        Produto.QuantFiscal = 0
                    End If


                    ValorTexto = Registro("PrecoCusto").ToString
                    If ValorTexto.Length = 0 Then
                        ValorTexto = 0
                    End If
                    Produto.PrecoCusto = CType(ValorTexto, Single)

                    ' This runs after Estoque and EstoqueExibicao were set from Quantidade, so in
                    ' fiscal mode both are replaced by QuantFiscal. QuantidadeFiscal falls back to
                    ' 0 when the stored value is not numeric.
                    If EstoqueFiscal Then
                        Produto.Estoque = Produto.QuantFiscal
                        Produto.EstoqueExibicao = Produto.QuantFiscal
                    End If
                    ValorTexto = Registro("PrecoFiscal").ToString
                    If ValorTexto.Length = 0 Then
                        ValorTexto = 0
                    End If
                    ' PrecoFiscal is the preferred sale price, and PrecoVenda is used only when
                    ' PrecoFiscal is empty or zero. For example, PrecoFiscal 0 with PrecoVenda
                    ' 12,50 gives a price of 12,50, and PrecoFiscal 11 gives 11.
                    If CType(ValorTexto, Decimal) = 0 Then
                        ValorTexto = Registro("PrecoVenda").ToString
                        If ValorTexto.Length = 0 Then
                            ValorTexto = 0
                        End If
                    End If

                    Produto.PrecoVenda = CType(ValorTexto, Single)
                    Produto.Unidade = Registro("Unidade").ToString
                    If Produto.Unidade.Length = 0 Then
                        Produto.Unidade = "UN"

                    End If
                    ' Com is not read from the row, so the package text uses whatever value the
                    ' new Produto already holds. For example, with Unidade "CX" it reads "CX C/ "
                    ' followed by that value.
                    Produto.Embalagem = Produto.Unidade & " C/ " & Produto.Com
                    Produto.ClassificacaoFiscal = Registro("classificacaofiscal").ToString
                    Produto.Base = ""
                    Produto.Prefixo = ""
                    Produto.Sufixo = ""
                    Produto.CEST = Registro("CEST").ToString
                    Produto.Barra = ""

                    ' These four substitution-tax values are read straight from the row unless
                    ' they are database nulls, in which case they are set to 0.
                    If IsDBNull(Registro("vBCSTRet")) = False Then
                        Produto.vBCSTRet = CType(Registro("vBCSTRet"), Decimal)
                    Else
                        Produto.vBCSTRet = 0
                    End If
                    If IsDBNull(Registro("pST")) = False Then
                        Produto.pST = CType(Registro("pST"), Decimal)
                    Else
                        Produto.pST = 0
                    End If
                    If IsDBNull(Registro("vICMSSubstituto")) = False Then
                        Produto.vICMSSubstituto = CType(Registro("vICMSSubstituto"), Decimal)
                    Else
                        Produto.vICMSSubstituto = 0
                    End If
                    If IsDBNull(Registro("vICMSSTRet")) = False Then
                        Produto.vICMSSTRet = CType(Registro("vICMSSTRet"), Decimal)
                    Else
                        Produto.vICMSSTRet = 0
                    End If
                    Produto.CodANP = If(Registro("CodANP").ToString, "")
                    Produto.DescricaoANP = If(Registro("DescricaoANP").ToString, "")
                    Produto.UFANP = If(Registro("UFANP").ToString, "")
                    Produto.Custo_NFentrada = 0

                    ' Non-numeric or null CBS, IBS and I_S values become 0, while numeric ones are
                    ' converted to Decimal.
                    If IsNumeric(Registro("CBS")) Then
                        Produto.CBS = CType(Registro("CBS"), Decimal)
                    Else
                        Produto.CBS = 0
                    End If
                    If IsNumeric(Registro("IBS")) Then
                        Produto.IBS = CType(Registro("IBS"), Decimal)
                    Else
                        Produto.IBS = 0
                    End If
                    If IsNumeric(Registro("I_S")) Then
                        Produto.I_S = CType(Registro("I_S"), Decimal)
                    Else
                        Produto.I_S = 0
                    End If

                    Produto.cCLASStRIB = Registro("cCLASStRIB").ToString
                    Produto.CSTIbsCbs = Registro("CSTIbsCbs").ToString

                    ' Receives the same row so that ProdutoImpostoLeitura can fill its own fields
                    ' on the Produto before it is added to the list.
                    ProdutoImpostoLeitura.Preencher(Produto, Dr.Tables(0).Rows(Linha))

                    Lista.Add(Produto)
                End If
                Registro = Nothing
            Next
        Catch ex As Exception
            ' Any failure in the loop discards everything read so far, so callers get Nothing and
            ' never a partly filled list.
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoFenravan.crialista" & vbCrLf
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando Lista")
        End Try
        Return Lista

    End Function
    Function AlteraDatauLtimaVEndaProduto(ByVal data As Date, ByVal Codigo As Long) As Boolean Implements IProduto.AlteraDatauLtimaVEndaProduto

    End Function
    ''' <summary>
    ''' Looks up a product by its numeric code and returns a list of at most the matching rows,
    ''' mapped by CriaLista. Unlike the other searches, it opens its own AcessoDadosST and disposes
    ''' of it at the end of the Using, so it does not depend on ClAcesso.
    ''' </summary>
    Function PesquisaProduto_Codigo(ByVal Codigo As Long) As List(Of Produto) Implements IProduto.PesquisaProduto_Codigo
        Dim Lista As New List(Of Produto)
        Try


            Using acesso As AcessoDadosST = IniciaBase(Nothing)
                acesso.AbreConexao(False, True)

                Dim Sql As String = "Select * from tblmercadoria where CodMercadoria=" & Codigo
                Using DR As DataSet = acesso.ObtemDataset(Sql, "")
                    Lista = CriaLista(DR)
                    DR.Dispose()


                End Using
            End Using

        Catch ex As Exception
            ' On failure the raw exception text is shown first, then the error is logged, then a
            ' second, friendlier message box appears. Nothing is returned as the list.
            MsgBox(ex.ToString)
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoFenravan.PesquisaProduto_Codigo" & vbCrLf
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por codigo")
        Finally


        End Try
        Return Lista

    End Function
    ''' <summary>
    ''' Exact match on CodFabricante, so it can return several products when the manufacturer code
    ''' is repeated. IncluirProduto relies on this lookup to find the code of a product it has just
    ''' inserted.
    ''' </summary>
    Function PesquisaProduto_CodigoManual(ByVal codigo_Manual As String) As List(Of Produto) Implements IProduto.PesquisaProduto_CodigoManual
        Dim Lista As New List(Of Produto)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            ' Single quotes in the code are doubled, so a value such as O'B is searched as the
            ' literal text O'B.
            Dim sql As String = "Select * from tblmercadoria where CodFabricante='" & Replace(codigo_Manual, "'", "''") & "'"
            Ds = ClAcesso.ObtemDataset(sql, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()

        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoFenravan.PesquisaProduto_CodigoManual" & vbCrLf
            If Erro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Erro(1)))
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por codigo manual:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por codigo manual")
        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Prefix search on the description, ordered by description. For example, "Para" matches
    ''' "Parafuso" and "Parede". An empty Nome matches every product, and Nome must not be Nothing.
    ''' </summary>
    Function PesquisaProduto_Nome(ByVal Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_Nome
        Dim Lista As New List(Of Produto)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            Dim sql As String = "Select * from tblmercadoria where Descricao like '" & Replace(Nome, "'", "''") & "%' order by Descricao"
            Ds = ClAcesso.ObtemDataset(sql, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()

        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoFenravan.PesquisaProduto_Nome" & vbCrLf
            If Erro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Erro(1)))
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por Nome")

        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Returns every product ordered by description, passing NaoConsideraUnidade on to CriaLista.
    ''' Replica_Icms uses this list as the set of products to copy tax rules into.
    ''' </summary>
    Function Pesquisaprodutos_Todos(Optional NaoConsideraUnidade As Boolean = False) As List(Of Produto) Implements IProduto.Pesquisaprodutos_Todos
        Dim Lista As New List(Of Produto)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            Dim Sql As String = "Select * from tblmercadoria order by Descricao"
            Ds = ClAcesso.ObtemDataset(Sql, "")
            Lista = CriaLista(Ds, NaoConsideraUnidade)
            Ds.Dispose()

        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoFenravan.PesquisaProduto_Nome" & vbCrLf
            If Erro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Erro(1)))
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando todos os produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro uscando todos os produtos:")

        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function

#End Region

#Region "Icms produto"

    ''' <summary>
    ''' Returns the produtoimposto rows that match the filters given, mapped to IcmsProduto and
    ''' ordered by Codigo. A zero code or an empty text filter is left out of the query. Estado,
    ''' Tipo, CFOP and DescricaoCFOP must not be Nothing, because their Length is read. Tipo filters
    ''' the Origem column.
    ''' </summary>
    Public Function IcmsProduto(ByVal CodigoProduto As Long, ByVal Estado As String, Optional ByVal CodigoTributo As Long = 0,
                                Optional ByVal Tipo As String = "", Optional ByVal CFOP As String = "", Optional ByVal DescricaoCFOP As String = "") As List(Of IcmsProduto) Implements IProduto.IcmsProduto

        Dim Lista As New List(Of IcmsProduto)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            Dim Filtro As String = ""

            Dim Sql As String = "Select * from produtoimposto "
            ' Filters are joined with " And " in a fixed order. For example, CodigoProduto 15 with
            ' Estado "SP" gives a WHERE clause of CodigoProduto=15 And Estado='SP'. With every
            ' filter empty, the whole table is returned.
            If CodigoTributo > 0 Then
                Filtro = "Codigo=" & CodigoTributo
            End If
            If CodigoProduto > 0 Then
                If Filtro.Length > 0 Then
                    Filtro += " And "
                End If
                Filtro += " CodigoProduto=" & CodigoProduto
            End If
            If Estado.Length > 0 Then
                If Filtro.Length > 0 Then
                    Filtro += " And "
                End If
                Filtro += " Estado='" & Estado.Replace("'", "''") & "'"
            End If
            If Tipo.Length > 0 Then
                If Filtro.Length > 0 Then
                    Filtro += " And "
                End If
                Filtro += " Origem='" & Tipo.Replace("'", "''") & "'"
            End If
            If CFOP.Length > 0 Then
                If Filtro.Length > 0 Then
                    Filtro += " And "
                End If
                Filtro += " Cfop='" & CFOP.Replace("'", "''") & "'"
            End If
            If DescricaoCFOP.Length > 0 Then
                If Filtro.Length > 0 Then
                    Filtro += " And "
                End If
                Filtro += " DescricaoCFOP='" & DescricaoCFOP.Replace("'", "''") & "'"
            End If
            If Filtro.Length > 0 Then
                Sql += " Where " & Filtro
            End If
            Sql += " order by Codigo"

            ' ClAcesso.Dispose is called right before the query, and the query then runs on the
            ' same ClAcesso object.
            ClAcesso.Dispose()
            Ds = ClAcesso.ObtemDataset(Sql, "")
            For Linha As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                Dim Produto As New IcmsProduto
                ' Columns converted with CType, without a null check, must hold values. A null in
                ' any of them raises an error, and the whole call then returns Nothing.
                Produto.Codigo = CType(Ds.Tables(0).Rows(Linha)("Codigo"), Long)
                Produto.AliquotaICMS = CType(Ds.Tables(0).Rows(Linha)("AliquotaIcms"), Single)
                Produto.AliquotaIcmsSubstituicao = CType(Ds.Tables(0).Rows(Linha)("AliquotaIcmsSubstituicao"), Single)
                Produto.CFOP = Ds.Tables(0).Rows(Linha)("cfop").ToString
                Produto.CodigoProduto = CType(Ds.Tables(0).Rows(Linha)("CodigoProduto"), Long)
                Produto.CST = Ds.Tables(0).Rows(Linha)("TipoTributacao").ToString
                ' An empty AliquotaIPI or ValorPorUnidade becomes "0" before conversion, so only
                ' these two fields (and the IsNumeric-checked ones below) tolerate empty values.
                Dim Temp As String = Ds.Tables(0).Rows(Linha)("AliquotaIPI").ToString
                If Temp.Length = 0 Then
                    Temp = 0
                End If
                Dim Temp1 As String = Ds.Tables(0).Rows(Linha)("ValorPorUnidade").ToString
                If Temp1.Length = 0 Then
                    Temp1 = 0
                End If
                Produto.Origem = Ds.Tables(0).Rows(Linha)("origem").ToString
                Produto.PercentualMargemvalorAgregadoIcmsSubstituicao = CType(Ds.Tables(0).Rows(Linha)("PercentualMargemvalorAgregadoIcmsSubstituicao"), Single)
                Produto.PercentualReducaoBaseCalculo = CType(Ds.Tables(0).Rows(Linha)("PercentualReducaoBaseCalculo"), Single)
                Produto.PercentualReducaoBaseCalculoSubstituicao = CType(Ds.Tables(0).Rows(Linha)("PercentualReducaoBaseCalculoSubstituicao"), Single)
                Produto.Estado = Ds.Tables(0).Rows(Linha)("Estado").ToString
                Produto.InformacaoComplementar = Ds.Tables(0).Rows(Linha)("InformacaoComplementar").ToString
                ' These rates are converted from their text form, so an empty value raises an
                ' error instead of becoming 0.
                Produto.AliquotaIcmsConsumidor = CType(Ds.Tables(0).Rows(Linha)("AliquotaIcmsConsumidor").ToString, Single)


                Produto.AliquotaConfins = CType(Ds.Tables(0).Rows(Linha)("AliquotaConfins").ToString, Single)
                Produto.AliquotaConfinsSt = CType(Ds.Tables(0).Rows(Linha)("AliquotaConfinsst").ToString, Single)
                Produto.AliquotaPis = CType(Ds.Tables(0).Rows(Linha)("Aliquotapis").ToString, Single)
                Produto.AliquotaPisST = CType(Ds.Tables(0).Rows(Linha)("AliquotaPisST").ToString, Single)
                Produto.SituacaoTributariaPIS = Ds.Tables(0).Rows(Linha)("SituacaoTributariaPIS").ToString
                Produto.SituacaoTributariaConfins = Ds.Tables(0).Rows(Linha)("SituacaoTributariaConfins").ToString
                Produto.OrigemProduto = Ds.Tables(0).Rows(Linha)("origemproduto").ToString

                Produto.SituacaoTributariaIPI = Ds.Tables(0).Rows(Linha)("SituacaoTributariaIPI").ToString
                Produto.ClasseEnquadramentoIPI = Ds.Tables(0).Rows(Linha)("ClasseEnquadramentoIPI").ToString
                Produto.CodigoEnquadramentoIPI = Ds.Tables(0).Rows(Linha)("CodigoEnquadramentoIPI").ToString
                Produto.CNPJProdutorIPI = Ds.Tables(0).Rows(Linha)("CNPJProdutorIPI").ToString
                Produto.CodigoSeloControloIPI = Ds.Tables(0).Rows(Linha)("CodigoSeloControloIPI").ToString
                Produto.QuantidadeSeloControle = Ds.Tables(0).Rows(Linha)("QuantidadeSeloControle").ToString
                Produto.TipoCalculoIPI = Ds.Tables(0).Rows(Linha)("TipoCalculoIPI").ToString
                Produto.AliquotaIPI = CType(Temp, Single)
                Produto.ValorPorUnidade = CType(Temp1, Single)
                Produto.ModalidadeBcST = Ds.Tables(0).Rows(Linha)("ModalidadeBcST").ToString
                Produto.ModalidadeST = Ds.Tables(0).Rows(Linha)("ModalidadeST").ToString
                ' Padrao is read only when the column exists, and its text must be a valid Boolean
                ' literal such as True or False.
                If Ds.Tables(0).Columns.Contains("Padrao") Then
                    Produto.Padrao = CType(Ds.Tables(0).Rows(Linha)("Padrao").ToString, Boolean)
                Else
                    Produto.Padrao = False
                End If
                If IsNumeric(Ds.Tables(0).Rows(Linha)("AliquotaInternaDestino").ToString) Then
                    Produto.AliquotaInternaDestino = CType(Ds.Tables(0).Rows(Linha)("AliquotaInternaDestino").ToString, Decimal)
                Else
                    Produto.AliquotaInternaDestino = 0
                End If

                If IsNumeric(Ds.Tables(0).Rows(Linha)("AliquotaInternaOrigem").ToString) Then
                    Produto.AliquotaInternaOrigem = CType(Ds.Tables(0).Rows(Linha)("AliquotaInternaOrigem").ToString, Decimal)
                Else
                    Produto.AliquotaInternaOrigem = 0
                End If

                If IsNumeric(Ds.Tables(0).Rows(Linha)("pFCPUFDest").ToString) Then
                    Produto.pFCPUFDest = CType(Ds.Tables(0).Rows(Linha)("pFCPUFDest").ToString, Decimal)
                Else
                    Produto.pFCPUFDest = 0
                End If
                ' pICMSInter stays as text, which is why Grava_Icms_Produto handles it as a
                ' string.
                Produto.pICMSInter = Ds.Tables(0).Rows(Linha)("pICMSInter").ToString
                Produto.DescricaoCFOP = Ds.Tables(0).Rows(Linha)("DescricaoCFOP").ToString

                If IsNumeric(Ds.Tables(0).Rows(Linha)("ValorIcmsDesoneracao").ToString) Then
                    Produto.ValorIcmsDesoneracao = CType(Ds.Tables(0).Rows(Linha)("ValorIcmsDesoneracao").ToString, Decimal)
                Else
                    Produto.ValorIcmsDesoneracao = 0
                End If

                'Motivo precisa ser Alfa
                Produto.MotivoDesoneracao = Ds.Tables(0).Rows(Linha)("MotivoDesoneracao").ToString
                Lista.Add(Produto)

            Next
        Catch ex As Exception
            ' On any mapping or query error the list becomes Nothing. Replica_Icms reads Count on
            ' this result, so an error here also stops the replication.
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.IcmsProduto" & vbCrLf
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando a Lista de ICMS:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro buscando Buscando a Lista de ICMS:")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Saves one tax rule. A Codigo of 0 means a new row to insert, and any other value updates the
    ''' row with that Codigo. Both branches write the same set of columns. Returns whether ClAcesso
    ''' reports the statement as executed; an exception is logged, shown in a message box and
    ''' returns False. OrigemProduto must not be Nothing, because it is split first.
    ''' </summary>
    Public Function Grava_Icms_Produto(ByVal ListIcmsProduto As IcmsProduto) As Boolean Implements IProduto.Grava_Icms_Produto
        Dim Retorno As Boolean = False

        Try
            Dim Sql As String
            Dim OrigemCorrigido As String()

            ' Only the part of OrigemProduto before the first comma is stored in origemProduto.
            ' For example, "2,abc" stores "2", and a value with no comma is stored whole.
            OrigemCorrigido = ListIcmsProduto.OrigemProduto.Split(",")
            Dim TipoMercadoria As String = ""
            If OrigemCorrigido.Length > 0 Then
                TipoMercadoria = OrigemCorrigido(0)
            Else
                TipoMercadoria = ListIcmsProduto.Origem
            End If
            ' These two fields are replaced with empty strings so that the Replace calls that
            ' build the SQL text do not raise an error on Nothing.
            If ListIcmsProduto.MotivoDesoneracao Is Nothing Then
                ListIcmsProduto.MotivoDesoneracao = ""
            End If
            If ListIcmsProduto.pICMSInter Is Nothing Then
                ListIcmsProduto.pICMSInter = ""
            End If
            ' The row key decides the branch. Replica_Icms sets it to 0 or to an existing rule's
            ' Codigo before each save, to choose between inserting and updating.
            If ListIcmsProduto.Codigo = 0 Then


                Sql = "Insert into produtoimposto(CodigoProduto,Origem,TipoTributacao,AliquotaIcms,PercentualReducaoBaseCalculo,"
                Sql &= "AliquotaIcmsSubstituicao,PercentualReducaoBaseCalculoSubstituicao,PercentualMargemvalorAgregadoIcmsSubstituicao,"
                Sql &= "Estado,CFOP,InformacaoComplementar,AliquotaIcmsConsumidor,SituacaoTributariaPIS,SituacaoTributariaConfins,AliquotaPIs,"
                Sql &= "AliquotaPisST,AliquotaConfins,AliquotaConfinsST,SituacaoTributariaIPI,ClasseEnquadramentoIPI,CodigoEnquadramentoIPI,"
                Sql &= "CNPJProdutorIPI,CodigoSeloControloIPI,QuantidadeSeloControle,TipoCalculoIPI,AliquotaIPI,ValorPorUnidade,origemProduto,ModalidadeBcST,ModalidadeST,Padrao,pFCPUFDest,pICMSInter,"
                Sql &= "DescricaoCFOP,AliquotaInternaDestino,AliquotaInternaOrigem,ValorIcmsDesoneracao,MotivoDesoneracao) values ("

                Sql &= ListIcmsProduto.CodigoProduto & ","
                Sql &= "'" & Replace(ListIcmsProduto.Origem, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.CST, "'", "''") & "',"
                Sql &= ListIcmsProduto.AliquotaICMS.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= "'" & ListIcmsProduto.Estado.ToString.Replace("'", "''") & "',"
                Sql &= "'" & ListIcmsProduto.CFOP.ToString.Replace("'", "''") & "',"
                Sql &= "'" & ListIcmsProduto.InformacaoComplementar.ToString.Replace("'", "''") & "',"
                Sql &= ListIcmsProduto.AliquotaIcmsConsumidor.ToString.Replace(",", ".") & ","
                Sql &= "'" & Replace(ListIcmsProduto.SituacaoTributariaPIS, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.SituacaoTributariaConfins, "'", "''") & "',"
                Sql &= ListIcmsProduto.AliquotaPis.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaPisST.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaConfins.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaConfinsSt.ToString.Replace(",", ".") & ","

                Sql &= "'" & Replace(ListIcmsProduto.SituacaoTributariaIPI, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.ClasseEnquadramentoIPI, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.CodigoEnquadramentoIPI, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.CNPJProdutorIPI, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.CodigoSeloControloIPI, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.QuantidadeSeloControle, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.TipoCalculoIPI, "'", "''") & "',"
                Sql &= ListIcmsProduto.AliquotaIPI.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.ValorPorUnidade.ToString.Replace(",", ".") & ","
                Sql &= "'" & TipoMercadoria.Replace("'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.ModalidadeBcST, "'", "''") & "',"
                Sql &= "'" & Replace(ListIcmsProduto.ModalidadeST, "'", "''") & "',"
                ' The Boolean is joined into the text as the word True or False, with no quotes.
                Sql &= ListIcmsProduto.Padrao & ","
                Sql &= ListIcmsProduto.pFCPUFDest.ToString.Replace(",", ".") & ","
                Sql &= "'" & ListIcmsProduto.pICMSInter.Replace("'", "''") & "',"
                Sql &= "'" & ListIcmsProduto.DescricaoCFOP.ToString.Replace("'", "''") & "',"

                Sql &= ListIcmsProduto.AliquotaInternaDestino.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.AliquotaInternaOrigem.ToString.Replace(",", ".") & ","
                Sql &= ListIcmsProduto.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","
                Sql &= "'" & ListIcmsProduto.MotivoDesoneracao.ToString.Replace("'", "''") & "')"
            Else

                Sql = "Update produtoimposto set "
                Sql &= "CodigoProduto=" & ListIcmsProduto.CodigoProduto & ","
                Sql &= "Origem='" & Replace(ListIcmsProduto.Origem, "'", "''") & "',"
                Sql &= "ModalidadeST='" & Replace(ListIcmsProduto.ModalidadeST, "'", "''") & "',"
                Sql &= "TipoTributacao='" & Replace(ListIcmsProduto.CST, "'", "''") & "',"
                Sql &= "Padrao=" & ListIcmsProduto.Padrao & ","
                Sql &= "AliquotaIcms=" & ListIcmsProduto.AliquotaICMS.ToString.Replace(",", ".") & ","
                Sql &= "PercentualReducaoBaseCalculo=" & ListIcmsProduto.PercentualReducaoBaseCalculo.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaIcmsSubstituicao=" & ListIcmsProduto.AliquotaIcmsSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= "PercentualReducaoBaseCalculoSubstituicao=" & ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= "PercentualMargemvalorAgregadoIcmsSubstituicao=" & ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao.ToString.Replace(",", ".") & ","
                Sql &= "Estado='" & ListIcmsProduto.Estado.ToString.Replace("'", "''") & "',"
                Sql &= "InformacaoComplementar='" & ListIcmsProduto.InformacaoComplementar.ToString.Replace("'", "''") & "',"
                Sql &= "AliquotaIcmsConsumidor=" & ListIcmsProduto.AliquotaIcmsConsumidor.ToString.Replace(",", ".") & ","
                Sql &= "SituacaoTributariaPIS='" & Replace(ListIcmsProduto.SituacaoTributariaPIS, "'", "''") & "',"
                Sql &= "SituacaoTributariaConfins='" & Replace(ListIcmsProduto.SituacaoTributariaConfins, "'", "''") & "',"
                Sql &= "origemProduto='" & Replace(TipoMercadoria, "'", "''") & "',"

                Sql &= "AliquotaPis=" & ListIcmsProduto.AliquotaPis.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaPisST=" & ListIcmsProduto.AliquotaPisST.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaConfins=" & ListIcmsProduto.AliquotaConfins.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaConfinsSt=" & ListIcmsProduto.AliquotaConfinsSt.ToString.Replace(",", ".") & ","
                Sql &= "SituacaoTributariaIPI='" & Replace(ListIcmsProduto.SituacaoTributariaIPI, "'", "''") & "',"
                Sql &= "ClasseEnquadramentoIPI='" & Replace(ListIcmsProduto.ClasseEnquadramentoIPI, "'", "''") & "',"
                Sql &= "CodigoEnquadramentoIPI='" & Replace(ListIcmsProduto.CodigoEnquadramentoIPI, "'", "''") & "',"
                Sql &= "CNPJProdutorIPI='" & Replace(ListIcmsProduto.CNPJProdutorIPI, "'", "''") & "',"
                Sql &= "CodigoSeloControloIPI='" & Replace(ListIcmsProduto.CodigoSeloControloIPI, "'", "''") & "',"
                Sql &= "QuantidadeSeloControle='" & Replace(ListIcmsProduto.QuantidadeSeloControle, "'", "''") & "',"
                Sql &= "TipoCalculoIPI='" & Replace(ListIcmsProduto.TipoCalculoIPI, "'", "''") & "',"
                Sql &= "AliquotaIPI=" & ListIcmsProduto.AliquotaIPI.ToString.Replace(",", ".") & ","
                Sql &= "ModalidadeBcST='" & Replace(ListIcmsProduto.ModalidadeBcST, "'", "''") & "',"
                Sql &= "ValorPorUnidade=" & ListIcmsProduto.ValorPorUnidade.ToString.Replace(",", ".") & ","
                Sql &= "pFCPUFDest=" & ListIcmsProduto.pFCPUFDest.ToString.Replace(",", ".") & ","
                ' The update strips ",00" from pICMSInter, for example turning "12,00" into "12",
                ' while the insert stores the text as given.
                Sql &= "pICMSInter='" & ListIcmsProduto.pICMSInter.Replace(",00", "").Replace("'", "''") & "',"
                Sql &= "DescricaoCFOP='" & ListIcmsProduto.DescricaoCFOP.ToString.Replace("'", "''") & "',"

                Sql &= "AliquotaInternaDestino=" & ListIcmsProduto.AliquotaInternaDestino.ToString.Replace(",", ".") & ","
                Sql &= "AliquotaInternaOrigem=" & ListIcmsProduto.AliquotaInternaOrigem.ToString.Replace(",", ".") & ","
                Sql &= "ValorIcmsDesoneracao=" & ListIcmsProduto.ValorIcmsDesoneracao.ToString.Replace(",", ".") & ","

                Sql &= "MotivoDesoneracao='" & ListIcmsProduto.MotivoDesoneracao.ToString.Replace("'", "''") & "',"
                Sql &= "CFOP='" & ListIcmsProduto.CFOP.ToString.Replace("'", "''") & "' "
                Sql &= " where codigo=" & ListIcmsProduto.Codigo
            End If


            ' ClAcesso is prepared only after the SQL text has been built, just before it is
            ' executed.
            InciciaAcessoBase()
            If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
                Retorno = True
            Else
                Retorno = False
            End If
        Catch ex As Exception
            Retorno = False
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.Grava_Icms_Produto" & vbCrLf
            If Erro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Erro(1)))
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gravando os dados do ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro ravando os dados do ICMS:")
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Deletes one tax rule by its Codigo. A code of 0 returns False without running any query,
    ''' which guards against a delete that matches nothing or a row not yet saved.
    ''' </summary>
    Public Function Exclui_Icms_PRoduto(ByVal Codigo As Long) As Boolean Implements IProduto.Exclui_Icms_PRoduto
        Dim Retorno As Boolean = False
        Try

            If Codigo = 0 Then
                Retorno = False
            Else
                Dim Sql As String
                Sql = "Delete from produtoimposto where codigo=" & Codigo
                InciciaAcessoBase()
                If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
                    Retorno = True
                Else
                    Retorno = False
                End If
            End If
        Catch ex As Exception
            Retorno = False
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoSelvinix.Exclui_Icms_PRoduto" & vbCrLf
            If Erro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Erro(1)))
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Excluindo item do ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Excluindo item do ICMS")

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Copies the tax rules of one product to every other product. CodigoTributo 0 copies all of
    ''' the source's rules, and a positive value copies only that rule. For each target, a rule with
    ''' the same Estado, Origem and CFOP is updated; otherwise a new row is inserted. Returns True
    ''' when the loops finish, whatever the individual saves returned.
    ''' </summary>
    Public Function Replica_Icms(ByVal Codigo_Produto As Long, ByVal CodigoTributo As Long) As Boolean Implements IProduto.Replica_Icms
        ' If the product search fails it returns Nothing. Reading Count on it then lands in the
        ' catch below, and the method returns False before anything is copied.
        Dim Lista_Produto As List(Of Produto) = Me.Pesquisaprodutos_Todos(True)

        ' One instance is reused for every save; the fields below are set again for each rule.
        Dim ProdutoICMS As New IcmsProduto
        Dim Retorno As Boolean = False
        Try
            For Linha As Integer = 0 To Lista_Produto.Count - 1
                Dim MsgTemp As String = "Processando produto " & Linha + 1
                ' Raised before the source-product check, so the progress count includes the
                ' source product and matches the list position.
                RaiseEvent RegistroAtual(MsgTemp)

                ' The source product is skipped so that it is not written over with its own rules.
                If Lista_Produto(Linha).Codigo <> Codigo_Produto Then
                    ' The source's rules are fetched again from the database for each target
                    ' product, so a replication over N products runs this query N times.
                    Dim TribImposto As List(Of IcmsProduto) = Me.IcmsProduto(Codigo_Produto, "", CodigoTributo)
                    For item As Integer = 0 To TribImposto.Count - 1

                        ProdutoICMS.AliquotaICMS = TribImposto(item).AliquotaICMS
                        ProdutoICMS.AliquotaIcmsSubstituicao = TribImposto(item).AliquotaIcmsSubstituicao
                        ProdutoICMS.CFOP = TribImposto(item).CFOP
                        ' Only CodigoProduto changes to the target. Every other field is copied
                        ' from the source rule.
                        ProdutoICMS.CodigoProduto = Lista_Produto(Linha).Codigo
                        ProdutoICMS.CST = TribImposto(item).CST
                        ProdutoICMS.Estado = TribImposto(item).Estado
                        ProdutoICMS.Origem = TribImposto(item).Origem
                        ProdutoICMS.PercentualMargemvalorAgregadoIcmsSubstituicao = TribImposto(item).PercentualMargemvalorAgregadoIcmsSubstituicao
                        ProdutoICMS.PercentualReducaoBaseCalculoSubstituicao = TribImposto(item).PercentualReducaoBaseCalculoSubstituicao
                        ProdutoICMS.AliquotaIcmsConsumidor = TribImposto(item).AliquotaIcmsConsumidor

                        ProdutoICMS.InformacaoComplementar = TribImposto(item).InformacaoComplementar
                        ProdutoICMS.AliquotaConfins = TribImposto(item).AliquotaConfins
                        ProdutoICMS.AliquotaConfinsSt = TribImposto(item).AliquotaConfinsSt
                        ProdutoICMS.AliquotaPis = TribImposto(item).AliquotaPis
                        ProdutoICMS.AliquotaPisST = TribImposto(item).AliquotaPisST
                        ProdutoICMS.SituacaoTributariaConfins = TribImposto(item).SituacaoTributariaConfins
                        ProdutoICMS.SituacaoTributariaPIS = TribImposto(item).SituacaoTributariaPIS
                        ProdutoICMS.pICMSInter = TribImposto(item).pICMSInter
                        ProdutoICMS.pFCPUFDest = TribImposto(item).pFCPUFDest
                        ProdutoICMS.DescricaoCFOP = TribImposto(item).DescricaoCFOP
                        ProdutoICMS.AliquotaInternaDestino = TribImposto(item).AliquotaInternaDestino
                        ProdutoICMS.AliquotaInternaOrigem = TribImposto(item).AliquotaInternaOrigem
                        ProdutoICMS.ValorIcmsDesoneracao = TribImposto(item).ValorIcmsDesoneracao
                        ProdutoICMS.MotivoDesoneracao = TribImposto(item).MotivoDesoneracao
                        ProdutoICMS.PercentualReducaoBaseCalculo = TribImposto(item).PercentualReducaoBaseCalculo
                        ProdutoICMS.SituacaoTributariaIPI = TribImposto(item).SituacaoTributariaIPI
                        ProdutoICMS.ClasseEnquadramentoIPI = TribImposto(item).ClasseEnquadramentoIPI
                        ProdutoICMS.CodigoEnquadramentoIPI = TribImposto(item).CodigoEnquadramentoIPI
                        ProdutoICMS.CNPJProdutorIPI = TribImposto(item).CNPJProdutorIPI
                        ProdutoICMS.CodigoSeloControloIPI = TribImposto(item).CodigoSeloControloIPI
                        ProdutoICMS.QuantidadeSeloControle = TribImposto(item).QuantidadeSeloControle
                        ProdutoICMS.TipoCalculoIPI = TribImposto(item).TipoCalculoIPI
                        ProdutoICMS.AliquotaIPI = TribImposto(item).AliquotaIPI
                        ProdutoICMS.ValorPorUnidade = TribImposto(item).ValorPorUnidade
                        ProdutoICMS.Padrao = TribImposto(item).Padrao
                        ProdutoICMS.ModalidadeBcST = TribImposto(item).ModalidadeBcST
                        ProdutoICMS.ModalidadeST = TribImposto(item).ModalidadeST
                        ProdutoICMS.OrigemProduto = TribImposto(item).OrigemProduto

                        ' Finds a rule that already exists on the target with the same Estado,
                        ' Origem and CFOP. An empty Estado or Origem in the source drops that
                        ' filter, so the first matching row may then differ in that field.
                        Dim P As List(Of IcmsProduto) = Me.IcmsProduto(Lista_Produto(Linha).Codigo, TribImposto(item).Estado, 0, TribImposto(item).Origem, TribImposto(item).CFOP)
                        If P.Count > 0 Then
                            ' Setting Codigo on every pass, including 0 when nothing matches,
                            ' keeps the key of an earlier rule from being carried into this save.
                            ' For example, if the target has an SP/5102 rule with Codigo 40, that
                            ' rule is updated, while a source RJ/6102 rule with no match is
                            ' inserted.
                            ProdutoICMS.Codigo = P(0).Codigo
                        Else
                            ProdutoICMS.Codigo = 0
                        End If

                        ' The save result is ignored. A failed save shows its own message box, and
                        ' the loop moves on to the next rule.
                        Me.Grava_Icms_Produto(ProdutoICMS)

                    Next

                End If
            Next
            Return True
        Catch ex As Exception
            Retorno = False
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoFenravan.Replica_Icms" & vbCrLf
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Replicando o ICMS" & vbCr & ex.Message, MsgBoxStyle.Critical, "ErroReplicando o ICMS:")
        End Try
        Return Retorno
    End Function
#End Region

#Region "Entrada Saida"
    ''' <summary>
    ''' Applies a note's items to the regular stock (Quantidade) through ProcessaBaixaEstoque. Tipo
    ''' 0 removes stock and other values add it. When naobaixa.txt is present, it returns True
    ''' without touching anything, and a Nothing item list returns False. As in the fiscal version,
    ''' only the last item's result is returned.
    ''' </summary>
    Public Function AlteraEstoqueProduto(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados),
                                          Optional ByVal Tipo As Integer = 0, Optional ByVal NumeroPedido As String = "") As Boolean Implements IProduto.AlteraEstoqueProduto

        Dim Linha As Integer = 0
        Dim Status As Boolean = False
        If TemArquivoTXT() Then
            Status = True
            Return Status
        End If
        If DadosItemNota Is Nothing Then
            Exit Function
        End If
        For Linha = 0 To DadosItemNota.Count - 1
            ' The unit value is computed the same way as in the fiscal path. For example, 10.00
            ' with a discount of 3 over 4 units gives 9.25.
            Status = ProcessaBaixaEstoque(Dadosnota, DadosItemNota(Linha).Quantidade, DadosItemNota(Linha).CodProduto, CType(DadosItemNota(Linha).Com, Integer), CType(DadosItemNota(Linha).ValorUnitario - Math.Round(DadosItemNota(Linha).Desconto / DadosItemNota(Linha).Quantidade, 2), Single), DadosItemNota(Linha).Unidade, Tipo)
        Next
        Return Status
    End Function
    ''' <summary>
    ''' Same steps as ProcessaBaixaEstoqueFiscal, applied to the Quantidade column and the
    ''' tblFichaEstoque ledger. It reads the balance, adds or subtracts quantity times com, writes
    ''' the result back, then logs a ledger row. Failures are stored in Erro and return False.
    ''' </summary>
    Private Function ProcessaBaixaEstoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal Quantidade As Single, ByVal Codigo As Long, Optional com As Integer = 1, Optional ByVal ValorUnitario As Single = 0, Optional ByVal Unidade As String = "UN",
                                      Optional ByVal Tipo As Integer = 0) As Boolean
        If Not IsNumeric(Quantidade) Then
            Quantidade = 0
        End If
        If Not IsNumeric(com) Then
            com = 0
        End If

        If IsNumeric(Codigo) Then
            Dim Ds As DataSet
            Dim QuantidadeAtual As Single = 0
            Dim QuantidadeNova As Single = 0
            ' Example: 2 boxes with com 6 move 12 units. A current Quantidade of 20 then becomes 8
            ' for Tipo 0 or 32 for any other Tipo.
            Dim QuantidadeMovimento As Single = Quantidade * com
            Dim StatusGravacao As Boolean = False
            Dim Descricao As String = ""
            Try
                InciciaAcessoBase()
                Dim Sql As String = ("Select * from tblmercadoria where CodMercadoria=" & Codigo)

                Ds = ClAcesso.ObtemDataset(Sql, "")
                ' A product code with no row leaves the balance at 0 and the description empty.
                ' The update then matches nothing, but the ledger row is still inserted.
                If Ds.Tables(0).Rows.Count > 0 Then
                    If Ds.Tables(0).Columns.Contains("Quantidade") Then
                        If IsNumeric(Ds.Tables(0).Rows(0)("Quantidade")) Then
                            QuantidadeAtual = CType(Ds.Tables(0).Rows(0)("Quantidade"), Single)
                        Else
                            QuantidadeAtual = 0
                        End If
                    Else
                        QuantidadeAtual = 0
                    End If
                    Descricao = Ds.Tables(0).Rows(0)("Descricao").ToString
                End If
                If Tipo = 0 Then
                    QuantidadeNova = QuantidadeAtual - QuantidadeMovimento
                Else
                    QuantidadeNova = QuantidadeAtual + QuantidadeMovimento
                End If
                Sql = ("UPDATE tblmercadoria SET Quantidade=" & QuantidadeNova.ToString.Replace(",", "."))
                Sql += " Where CodMercadoria=" & Codigo
                ' The ledger is written only after the update succeeds, so a False result from
                ' LancaFichaEstoque leaves the new balance stored without a matching ledger row.
                If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
                    StatusGravacao = LancaFichaEstoque(Codigo, Descricao, QuantidadeMovimento, QuantidadeNova, Dadosnota.NumeroNota, Dadosnota.NomeCliente, IIf(Tipo = 0, "Venda - NF-eletronica", "Entrada por NFe"))
                Else
                    StatusGravacao = False
                    Throw New Exception(ClAcesso.ErroOcorrido)
                End If
            Catch ex As Exception
                StatusGravacao = False
                Me.Erro = ex.Message()
            End Try
            Return StatusGravacao
        End If
    End Function
    ''' <summary>
    ''' Appends one row to the regular stock ledger tblFichaEstoque, in the same format as
    ''' LancaFichaEstoqueF: today's date, the label with the note number, the quantity, the balance
    ''' and the client cut to 50 characters. Cliente must not be Nothing, and ClAcesso must already
    ''' be prepared by the caller.
    ''' </summary>
    Function LancaFichaEstoque(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Single, ByVal Saldo As Single, ByVal NumeroNota As String, ByVal Cliente As String, ByVal tipo As String) As Boolean
        Dim Status As Boolean = False
        Dim strCliente As String = Cliente
        If Cliente.Length >= 50 Then
            strCliente = Cliente.Substring(0, 50)

        End If
        Dim Sql As String = "insert into tblFichaEstoque(CodMercadoria,Data,Tipo,Quantidade,Saldo,Cliente)values("
        Sql += codigo & ",#" & Format(Date.Today, "MM\/dd\/yy") & "#,'" & tipo & IIf(NumeroNota.Length > 0, " " & NumeroNota, "") & "'," & Quantidade.ToString.Replace(",", ".") & "," & Saldo.ToString.Replace(",", ".")
        Sql += ",'" & strCliente.Replace("'", "''") & "')"
        If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
            Status = True
        End If
        Return Status
    End Function


    ''' <summary>
    ''' Writes a reversal row to tblFichaEstoque. Unlike LancaEstornonaFichaEstoqueF, it writes even
    ''' for a zero code or a zero quantity, and it keeps the full client name without cutting it to
    ''' 50 characters.
    ''' </summary>
    Function LancaEstornonaFichaEstoque(ByVal codigo As Long, ByVal Descricao As String, ByVal Quantidade As Single, ByVal Saldo As Single, ByVal NumeroNota As String, ByVal Cliente As String, ByVal Tipo As String) As Boolean
        Dim Status As Boolean = False
        Dim Sql As String = "insert into tblFichaEstoque(CodMercadoria,Data,Tipo,Quantidade,Saldo,Cliente)values("
        Sql += codigo & ",#" & Format(Date.Today, "MM\/dd\/yy") & "#,'" & Tipo & IIf(NumeroNota.Length > 0, " " & NumeroNota, "") & "'," & Quantidade.ToString.Replace(",", ".") & "," & Saldo.ToString.Replace(",", ".")
        Sql += ",'" & Replace(Cliente, "'", "''") & "')"
        If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
            Status = True
        End If
        Return Status
    End Function

    ''' <summary>
    ''' Returns one balance for a product: QuantFiscal when Fiscal is True, otherwise Quantidade. A
    ''' code with no row returns 0. A null balance fails the cast, the exception is swallowed, and
    ''' the function ends with the Single default of 0.
    ''' </summary>
    Public Function Quantidade_Estoque(ByVal Codigo As Long, ByVal Fiscal As Boolean, ByVal Normal As Boolean) As Single Implements IProduto.Quantidade_Estoque

        Dim Ds As DataSet
        InciciaAcessoBase()
        Dim Retorno As Single = 0
        Try
            Dim Sql As String = ("Select Quantidade,QuantFiscal from tblMercadoria where CodMercadoria=" & Codigo)

            Ds = ClAcesso.ObtemDataset(Sql, "")
            If Ds.Tables(0).Rows.Count > 0 Then
                If Fiscal Then
                    Retorno = CType(Ds.Tables(0).Rows(0)("QuantFiscal"), Single)
                Else
                    Retorno = CType(Ds.Tables(0).Rows(0)("Quantidade"), Single)
                End If
            End If
            Ds.Dispose()
            Return Retorno
        Catch ex As Exception
        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function

    ''' <summary>
    ''' Puts a quantity back on the regular stock. It reads Quantidade, adds QuantidadeEstornar,
    ''' writes the sum and logs an "Estorno - NF-eletronica" row through LancaEstornonaFichaEstoque.
    ''' Exceptions are swallowed. Because the Quantidade cast has no null check, a null balance
    ''' stops the method before anything is written.
    ''' </summary>
    Function Estorna_Item(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, Optional ByVal QuantidadeEstornar As Single = 0, Optional ByVal cliente As String = "", Optional ByVal Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item


        Dim Descricao As String = ""
        Dim Saldo As Integer = 0
        Dim Ds As DataSet
        InciciaAcessoBase()
        Try

            Dim Sql As String = "Select * from tblMercadoria where CodMercadoria=" & Codigo_Produto
            Ds = ClAcesso.ObtemDataset(Sql, "")
            If Ds.Tables(0).Rows.Count > 0 Then
                Saldo = CType(Ds.Tables(0).Rows(0)("Quantidade"), Integer)
                Descricao = Ds.Tables(0).Rows(0)("Descricao")
            End If
            Ds.Dispose()

            ' Saldo is an Integer, so the sum is rounded to the nearest whole number. For example,
            ' 7 plus 3 gives 10, and 7 plus 2.5 gives 9.5, which rounds to the even 10.
            Saldo = CType(Saldo + QuantidadeEstornar, Integer)
            Sql = ("update  tblMercadoria set Quantidade=" & Saldo.ToString.Replace(",", ".") & " where CodMercadoria=" & Codigo_Produto)
            ClAcesso.ExecutaSql(Sql, False, 0, False)
            LancaEstornonaFichaEstoque(Codigo_Produto, Descricao, QuantidadeEstornar, Saldo, Nf, cliente, "Estorno - NF-eletronica")
        Catch ex As Exception

        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function
#End Region

#Region "Produto"
    ''' <summary>
    ''' Overwrites the editable fields of one product, identified by Produto.Codigo, including its
    ''' stock quantity. A Nothing Barra is stored as an empty string. The other text fields are used
    ''' as they are and must not be Nothing.
    ''' </summary>
    Public Function AlteraProduto(ByVal Produto As Produto) As Integer Implements IProduto.AlteraProduto
        Dim Codigo As Integer = 0
        If Produto.Barra Is Nothing Then
            Produto.Barra = ""
        End If
        Dim Sql As String = "Update TblMercadoria Set "
        Sql += "Descricao='" & Replace(Produto.Nome, "'", "''") & "',"
        Sql += "quantidade=" & Produto.Estoque.ToString.Replace(",", ".") & ","
        Sql += "precovenda=" & Produto.PrecoVenda.ToString.Replace(",", ".") & ","
        ' The offer price is always written with the same value as the sale price.
        Sql += "precooferta=" & Produto.PrecoVenda.ToString.Replace(",", ".") & ","
        Sql += "codfabricante='" & Replace(Produto.CodigoManual, "'", "''") & "',"
        Sql += "SubGrupo=" & Produto.SubGrupo & ","
        Sql += "Grupo=" & Produto.Grupo & ","
        Sql += "Unidade='" & Replace(Produto.Unidade, "'", "''") & "',"
        Sql += "barra='" & Replace(Produto.Barra, "'", "''") & "',"

        Sql &= "CBS=" & Produto.CBS.ToString.Replace(",", ".") & ","
        Sql &= "IBS=" & Produto.IBS.ToString.Replace(",", ".") & ","
        Sql &= "I_S=" & Produto.I_S.ToString.Replace(",", ".") & ","
        Sql &= "cCLASStRIB='" & Replace(Produto.cCLASStRIB, "'", "''") & "',"
        Sql &= "CSTIbsCbs='" & Replace(Produto.CSTIbsCbs, "'", "''") & "',"

        Sql += "ClassificacaoFiscal='" & Replace(Produto.ClassificacaoFiscal, "'", "''") & "'"
        Sql += " Where codmercadoria=" & Produto.Codigo
        InciciaAcessoBase()
        If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
            Codigo = CType(Produto.Codigo, Integer)
        End If
        ' The result is Produto.Codigo converted to Integer, whether or not the update ran. A code
        ' above the Integer range makes CType raise an OverflowException here.
        Return CType(Produto.Codigo, Integer)
    End Function

    ''' <summary>
    ''' Finds a group by its exact name in tblgrupos and returns its Contagem value, or 0 when no
    ''' group has that name. If several groups share the name, the first row returned is used.
    ''' </summary>
    Function BuscaGrupo(ByVal NomeGrupo As String) As Integer Implements IProduto.BuscaGrupo
        Dim Retorno As Integer = 0
        Dim Sql As String = "Select * from tblgrupos where razaosocial='" & Replace(NomeGrupo, "'", "''") & "'"
        InciciaAcessoBase()
        Dim TempDs As DataSet
        TempDs = ClAcesso.ObtemDataset(Sql, "")
        If TempDs.Tables(0).Rows.Count > 0 Then
            Retorno = CType(TempDs.Tables(0).Rows(0)("Contagem"), Integer)
        End If

        Return Retorno
    End Function
    ''' <summary>
    ''' Finds a subgroup by exact description within one group and returns its Contagem value, or 0
    ''' when it is not found. The same description under another group is not matched.
    ''' </summary>
    Function BuscaSubGrupo(GrupoID As Integer, ByVal NomeSubGrupo As String) As Integer Implements IProduto.BuscaSubGrupo
        Dim Retorno As Integer = 0
        Dim Sql As String = "Select * from TblSubGrupo " &
            " where Grupo=" & GrupoID & " and Descricao='" & Replace(NomeSubGrupo, "'", "''") & "'"
        InciciaAcessoBase()
        Dim TempDs As DataSet
        TempDs = ClAcesso.ObtemDataset(Sql, "")
        If TempDs.Tables(0).Rows.Count > 0 Then
            Retorno = CType(TempDs.Tables(0).Rows(0)("Contagem"), Integer)
        End If

        Return Retorno
    End Function
    ''' <summary>
    ''' Inserts a group with its numeric settings at 0, then looks it up again to return its new
    ''' Contagem. Returns 0 if the insert fails.
    ''' </summary>
    Function GravaGrupo(ByVal Nome As String) As Integer Implements IProduto.GravaGrupo
        Dim Retorno As Integer = 0
        Dim Sql As String = "Insert into TblGrupos (RazaoSocial,LancaComissao,Valor,ValorPl,MaterialPesado) Values("
        ' The name is cut to 50 characters after its quotes are doubled, so the doubling counts
        ' toward the limit.
        Sql += "'" & Left(Nome.Replace("'", "''"), 50) & "',"
        Sql += "0,0,0,0)"
        InciciaAcessoBase()
        If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
            ' The lookup uses the full, uncut name. A name longer than 50 characters is therefore
            ' not found after the insert, and the method returns 0.
            Retorno = BuscaGrupo(Nome)
        End If

        Return Retorno
    End Function
    ''' <summary>
    ''' Inserts a subgroup under GrupoID with its description cut to 40 characters, then returns its
    ''' Contagem value found through BuscaSubGrupo. The lookup uses the full name, so it returns 0
    ''' when the name is longer than 40 characters or the insert fails.
    ''' </summary>
    Function GravaSubGrupo(GrupoID As Integer, ByVal Nome As String) As Integer Implements IProduto.GravaSubGrupo
        Dim Retorno As Integer = 0
        Dim Sql As String = "Insert into TblSubGrupo (Descricao,Grupo) Values("
        Sql += "'" & Left(Nome.Replace("'", "''"), 40) & "',"
        Sql += GrupoID & ")"
        InciciaAcessoBase()
        If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
            Retorno = BuscaSubGrupo(GrupoID, Nome)
        End If

        Return Retorno
    End Function
    ''' <summary>
    ''' Inserts a new active product and returns its code, found again through its manufacturer
    ''' code. When the insert fails or the lookup finds nothing, the function ends with the Integer
    ''' default of 0.
    ''' </summary>
    Public Function IncluirProduto(ByVal Produto As Produto) As Integer Implements IProduto.IncluirProduto
        If Produto.Barra Is Nothing Then
            Produto.Barra = ""
        End If
        Dim Sql As String = "Insert into TblMercadoria (Descricao,quantidade,precovenda,precooferta,codfabricante,"
        Sql += "SubGrupo,Grupo,Unidade,ClassificacaoFiscal,ativo,barra,CBS,IBS,I_S,cCLASStRIB,CSTIbsCbs) Values("
        ' The description is cut to 250 characters after its quotes are doubled. The prices are
        ' written twice so that the offer price starts equal to the sale price.
        Sql += "'" & Left(Produto.Nome.Replace("'", "''"), 250) & "',"
        Sql += Produto.Estoque.ToString.Replace(",", ".") & ","
        Sql += Produto.PrecoVenda.ToString.Replace(",", ".") & ","
        Sql += Produto.PrecoVenda.ToString.Replace(",", ".") & ","
        Sql += "'" & Replace(Produto.CodigoManual, "'", "''") & "',"
        Sql += Produto.SubGrupo & ","
        Sql += Produto.Grupo & ","
        Sql += "'" & Replace(Produto.Unidade, "'", "''") & "',"
        Sql += "'" & Replace(Produto.ClassificacaoFiscal, "'", "''") & "',"
        Sql += "True,"
        Sql += "'" & Replace(Produto.Barra, "'", "''") & "',"
        Sql &= Produto.CBS.ToString.Replace(",", ".") & ","
        Sql &= Produto.IBS.ToString.Replace(",", ".") & ","
        Sql &= Produto.I_S.ToString.Replace(",", ".") & ","
        Sql &= "'" & Replace(Produto.cCLASStRIB, "'", "''") & "',"
        Sql &= "'" & Replace(Produto.CSTIbsCbs, "'", "''") & "')"

        InciciaAcessoBase()
        If ClAcesso.ExecutaSql(Sql, False, 0, False) Then
            Dim Lista As List(Of Produto)
            ' If another product already has the same CodigoManual, the first row of the search is
            ' returned, which may not be the product just inserted. A Nothing list from a failed
            ' search raises an error at Count.
            Lista = Me.PesquisaProduto_CodigoManual(Produto.CodigoManual)
            If Lista.Count > 0 Then
                Return CType(Lista(0).Codigo, Integer)
            End If

        End If
    End Function
#End Region



#Region "Nota fiscal de devolução"


    ''' <summary>
    ''' Reverses a return on the regular stock by subtracting QuantidadeEstornar from Quantidade,
    ''' writing the result and logging an "Estorno - Devolução de NF-eletronica" row. Errors are
    ''' swallowed, and a null Quantidade stops the method before anything is written.
    ''' </summary>
    Function Estorna_Item_Devolucao(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, Optional ByVal QuantidadeEstornar As Single = 0, Optional ByVal Cliente As String = "", Optional ByVal Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item_Devolucao


        Dim Descricao As String = ""
        Dim Saldo As Integer = 0
        Dim Ds As DataSet
        InciciaAcessoBase()
        Try

            Dim Sql As String = "Select * from tblMercadoria where CodMercadoria=" & Codigo_Produto
            Ds = ClAcesso.ObtemDataset(Sql, "")
            If Ds.Tables(0).Rows.Count > 0 Then
                Saldo = CType(Ds.Tables(0).Rows(0)("Quantidade"), Integer)
                Descricao = Ds.Tables(0).Rows(0)("Descricao")
            End If
            Ds.Dispose()

            ' The quantity is subtracted here, not added as in Estorna_Item. For example, a
            ' balance of 10 with 4 to reverse stores 6, rounded to a whole number because Saldo is
            ' an Integer.
            Saldo = CType(Saldo - QuantidadeEstornar, Integer)
            Sql = ("update  tblMercadoria set Quantidade=" & Saldo.ToString.Replace(",", ".") & " where CodMercadoria=" & Codigo_Produto)
            ClAcesso.ExecutaSql(Sql, False, 0, False)
            LancaEstornonaFichaEstoque(Codigo_Produto, Descricao, QuantidadeEstornar, Saldo, Nf, Cliente, "Estorno - Devolução de NF-eletronica")
        Catch ex As Exception

        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function

    ''' <summary>
    ''' Reverses a return on the fiscal balance by subtracting QuantidadeEstornar from QuantFiscal.
    ''' A missing or non-numeric QuantFiscal counts as 0. The ledger row is written through
    ''' LancaEstornonaFichaEstoqueF, so no row is added when the quantity is 0.
    ''' </summary>
    Function Estorna_ItemFiscal_Devolucao(ByVal Codigo_Produto As Long, ByVal Nf As String, ByVal Data As Date, Optional ByVal QuantidadeEstornar As Single = 0, Optional ByVal Cliente As String = "", Optional ByVal ValorUnitario As Decimal = 0) As Boolean Implements IProduto.Estorna_ItemFiscal_Devolucao

        Dim Descricao As String = ""
        Dim Saldo As Integer = 0
        Dim Ds As DataSet
        InciciaAcessoBase()
        Try

            Dim Sql As String = "Select * from tblMercadoria where CodMercadoria=" & Codigo_Produto
            Ds = ClAcesso.ObtemDataset(Sql, "")
            If Ds.Tables(0).Rows.Count > 0 Then
                If IsNumeric(Ds.Tables(0).Rows(0)("QuantFiscal")) Then
                    Saldo = CType(Ds.Tables(0).Rows(0)("QuantFiscal"), Integer)
                Else
                    Saldo = 0
                End If
                Descricao = Ds.Tables(0).Rows(0)("Descricao")
            End If
            Ds.Dispose()

            ' Example: QuantFiscal 5 with 2 to reverse stores 3. With no product row, the base is
            ' 0, the update matches nothing and the ledger still records -2 as the balance.
            Saldo = CType(Saldo - QuantidadeEstornar, Integer)
            Sql = ("update  tblMercadoria set QuantFiscal=" & Saldo.ToString.Replace(",", ".") & " where CodMercadoria=" & Codigo_Produto)
            ClAcesso.ExecutaSql(Sql, False, 0, False)
            LancaEstornonaFichaEstoqueF(Codigo_Produto, Descricao, QuantidadeEstornar, Saldo, Nf, Cliente, "Estorno  - NF-eletronica de Devolucao")
        Catch ex As Exception

        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
    End Function
#End Region


#Region "Produtos marcados para utilizar no ponto de venda"
    ''' <summary>
    ''' Prefix search on the description, limited to products whose UsarVenda flag is true, ordered
    ''' by description and mapped through CriaLista. An empty Nome returns every flagged product.
    ''' </summary>
    Public Function PesquisaProduto_MarcadoUsarVenda(ByVal Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_MarcadoUsarVenda

        Dim Lista As New List(Of Produto)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            Dim sql As String = "Select * from tblmercadoria where UsarVenda=true and Descricao like '" & Replace(Nome, "'", "''") & "%' order by Descricao"
            Ds = ClAcesso.ObtemDataset(sql, "")
            Lista = CriaLista(Ds)
            Ds.Dispose()

        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoFenravan.PesquisaProduto_Nome" & vbCrLf
            If Erro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Erro(1)))
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Produto por nome:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Produto por Nome")

        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Lista
    End Function
#End Region


    ''' <summary>
    ''' Removes a sold note's items from the stock balances that the configuration allows.
    ''' NaoBaixaEstoque controls the regular balance and NaoBaixaEstoqueFiscal the fiscal one. When
    ''' both are on, nothing moves and the result is True. When both run, the fiscal result replaces
    ''' the regular one, so a failure in the regular update is not reported.
    ''' </summary>
    Public Function Baixa_Estoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados), Optional ByVal NumeroPedido As String = "") As Boolean Implements IProduto.Baixa_Estoque

        LeConfiguracaoSomaNFE()
        Dim Status As Boolean = True
        If Not ConfigSoma.NaoBaixaEstoque Then
            ' The empty argument keeps the default Tipo of 0, meaning an outgoing movement, while
            ' NumeroPedido is passed through by position.
            Status = AlteraEstoqueProduto(Dadosnota, DadosItemNota, , NumeroPedido)
        End If

        If Not ConfigSoma.NaoBaixaEstoqueFiscal Then
            Status = AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota)
        End If
        Return Status
    End Function
    ''' <summary>
    ''' Undoes a sale by running the same two paths with Tipo 1, which adds the quantities back. The
    ''' ledger rows are labelled "Entrada por NFe", since the label depends only on Tipo.
    ''' </summary>
    Public Function Estorna_Venda(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Venda

        LeConfiguracaoSomaNFE()
        Dim Status As Boolean = True
        If Not ConfigSoma.NaoBaixaEstoque Then
            Status = AlteraEstoqueProduto(Dadosnota, DadosItemNota, 1)
        End If

        If Not ConfigSoma.NaoBaixaEstoqueFiscal Then

            Status = AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota, 1)
        End If
        Return Status
    End Function
    ''' <summary>
    ''' Adds an incoming note's items to the balances with Tipo 1. It follows the same configuration
    ''' checks as Baixa_Estoque, and the fiscal result replaces the regular one when both paths run.
    ''' </summary>
    Public Function Entrada_Estoque(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Entrada_Estoque
        LeConfiguracaoSomaNFE()
        Dim Status As Boolean = True
        If Not ConfigSoma.NaoBaixaEstoque Then

            Status = AlteraEstoqueProduto(Dadosnota, DadosItemNota, 1)
        End If

        If Not ConfigSoma.NaoBaixaEstoqueFiscal Then

            Status = AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota, 1)
        End If
        Return Status
    End Function
    ''' <summary>
    ''' Undoes an incoming note by running both paths with the default Tipo 0, which subtracts the
    ''' quantities. The ledger rows are labelled "Venda - NF-eletronica", since the label depends
    ''' only on Tipo.
    ''' </summary>
    Public Function Estorna_Entrada(ByVal Dadosnota As Percistencia.NotaFiscal, ByVal DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Entrada
        LeConfiguracaoSomaNFE()
        Dim Status As Boolean = True
        If Not ConfigSoma.NaoBaixaEstoque Then

            Status = AlteraEstoqueProduto(Dadosnota, DadosItemNota)
        End If

        If Not ConfigSoma.NaoBaixaEstoqueFiscal Then

            Status = AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota)
        End If
        Return Status
    End Function
    ''' <summary>
    ''' Fills Descricao and CEST for an NCM code from the NCM table through ByRef parameters. It is
    ''' private but reachable through IProduto. Any exception is swallowed and leaves both
    ''' parameters unchanged, so callers cannot tell a failure from an untouched result.
    ''' </summary>
    Private Sub RecuperaInformacaoNCM(ByVal NCM As String, ByRef Descricao As String, ByRef CEST As String) Implements IProduto.RecuperaInformacaoNCM
        Try
            If NCM Is Nothing Then
                NCM = ""
            End If
            ' Dots, spaces and commas are removed before the lookup. For example, "8471.30.12" is
            ' searched as "84713012". A Nothing NCM is treated as empty and so searches for an
            ' empty code.
            Dim Sql As String = "Select * from NCM where Ncm='" & NCM.Replace(".", "").Replace(" ", "").Replace(",", "").Replace("'", "''") & "'"
            InciciaAcessoBase()
            Using Dr As DataSet = ClAcesso.ObtemDataset(Sql, "")
                If Dr.Tables(0).Rows.Count > 0 Then
                    Descricao = Dr.Tables(0).Rows(0)("Descricao").ToString

                    CEST = Dr.Tables(0).Rows(0)("CEST").ToString
                Else
                    ' When the code is not found, only Descricao gets the not-found text, and CEST
                    ' keeps whatever value the caller passed in.
                    Descricao = "NCM não encontrado no cadastro."
                End If
                Dr.Dispose()
            End Using


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lists the products with a positive balance, using QuantFiscal when EstoqueFiscal is True and
    ''' Quantidade otherwise, ordered by description. Each Produto carries only its code, balance,
    ''' unit, cost and a Com of 1. A null balance or cost fails its cast and turns the whole result
    ''' into Nothing.
    ''' </summary>
    Public Function Lista_Produto_Contabil(Optional ByVal EstoqueFiscal As Boolean = False) As List(Of Produto) Implements IProduto.Lista_Produto_Contabil
        Dim Lista As New List(Of Produto)
        Dim Ds As DataSet
        Try
            InciciaAcessoBase()
            ' Products with a zero or negative balance in the chosen column are left out, as are
            ' products whose balance is null, since the comparison is not true for them.
            Dim Sql As String = "Select * from tblmercadoria where " & IIf(EstoqueFiscal, "QuantFiscal>0", "Quantidade>0") & " order by Descricao"
            Ds = ClAcesso.ObtemDataset(Sql, "")
            Dim Produto As New Produto
            For Linha As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                Dim Registro As System.Data.DataRow = Ds.Tables(0).Rows(Linha)

                Produto = New Produto
                Produto.Codigo = CType(Registro("CodMercadoria").ToString(), Long)
                If EstoqueFiscal Then
                    Produto.Estoque = CType(Registro("QuantFiscal"), Single)
                Else
                    Produto.Estoque = CType(Registro("Quantidade"), Single)
                End If
                Produto.EstoqueExibicao = Produto.Estoque
                Produto.PrecoCusto = CType(Registro("PrecoCusto"), Single)
                ' The sale price is filled from PrecoCusto as well, so both price fields of these
                ' items hold the cost.
                Produto.PrecoVenda = CType(Registro("PrecoCusto"), Single)
                Produto.Com = 1
                Produto.Unidade = Registro("Unidade").ToString
                Lista.Add(Produto)
                Registro = Nothing
            Next
            Ds.Dispose()
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro = TratamentoErro.IniciaControleErro()
            Dim Erro() As String = Split(ex.ToString.ToUpper, "LINE")
            Tratamento.DescricaoErro = ex.ToString & vbCrLf & vbCrLf
            Tratamento.Metodo = "ProdutoFenravan.Lista_Produto_Contabil" & vbCrLf
            If Erro.Length > 1 Then Tratamento.LinhaErro = CInt(Val(Erro(1)))
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Buscando todos os produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro uscando todos os produtos:")

        Finally
            Try
                Ds.Dispose()
            Catch ex As Exception

            End Try

        End Try
        Return Lista

    End Function

End Class
