' Reads and writes products, stock balances, stock ledger rows and per-product tax rows through
' Dapper, on one connection and transaction supplied by the caller. Every statement run on _conn
' passes _trans, so the caller decides when all of this work is committed or rolled back. Stock
' moves start at Baixa_Estoque, Estorna_Venda, Entrada_Estoque and Estorna_Entrada, which call
' AlteraEstoqueProduto and AlteraEstoqueProdutoFiscal; these loop over the invoice items and, per
' item, read the balance, write the new balance and append a ledger row. Two balances are kept
' side by side: Quantidade with tblFichaEstoque, and QuantFiscal with TblFichaEstoqueF, each
' skipped when its configuration flag is set. Most methods catch their own exceptions and report
' them through Erro together with a False, 0 or Nothing result.
Imports System.Data.SqlClient
Imports BeltaRex.Percistencia
Imports System.Data
Imports Dapper
Imports System.Collections.Generic

''' <summary>
''' The base class receives the connection but Nothing as its transaction, so the queries in this
''' class depend only on the _trans kept here.
''' </summary>
Public Class produtoFenravanDapper
    Inherits AdoBase
    Implements IProduto
    ''' <summary>
    ''' Raised by Replica_Icms once per product with a progress text such as "Processando produto
    ''' 3", so a screen can show progress during a long replication.
    ''' </summary>
    Public Event RegistroAtual(Descricao As Object)
    ''' <summary>
    ''' Local copy behind NomeProjeto; it is always reloaded from the global UtilNFe.Gl_NomeProjeto
    ''' when the property is set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    ''' <summary>
    ''' Connection and transaction shared by every query in the class; they are kept as given and
    ''' never opened, closed or committed here.
    ''' </summary>
    Private _conn As IDbConnection
    Private _trans As IDbTransaction
    ''' <summary>
    ''' Written only when something fails and never cleared in this class, so after a successful
    ''' call it may still hold the message of an earlier failure.
    ''' </summary>
    Public Property Erro As String Implements IProduto.Erro
    Public Property NomeProjeto As String
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or Nothing value leaves the global name unchanged, so the local copy then
            ' adopts whatever the global already holds.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            Me.GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    ''' <summary>
    ''' The transaction may be Nothing; Dapper then runs each statement on its own, outside any
    ''' transaction.
    ''' </summary>
    Public Sub New(conn As IDbConnection, trans As IDbTransaction)
        MyBase.New(conn, Nothing)
        _conn = conn
        _trans = trans
    End Sub

#Region "CONTROLE DOS ESTOQUES"
    ''' <summary>
    ''' Moves one item in the fiscal balance (QuantFiscal) and appends a row to TblFichaEstoqueF;
    ''' Tipo 0 subtracts as a sale, any other Tipo adds as an entry. Returns True only when both the
    ''' update and the ledger insert report a written row.
    ''' </summary>
    Private Function ProcessaBaixaEstoqueFiscal(Dadosnota As Percistencia.NotaFiscal, Quantidade As Decimal,
                      Codigo As Long, Optional com As Integer = 1, Optional ValorUnitario As Single = 0.0, Optional Unidade As String = "UN", Optional NumeroDoc As String = "", Optional Cliente As String = "", Optional Tipo As Integer = 0) As Boolean
        If IsNumeric(Quantidade) = False Then Quantidade = 0
        If IsNumeric(com) = False Then com = 0
        If IsNumeric(Codigo) = False Then Return False
        Dim Saldo As Single = 0
        Dim QuantidadeAtual As Single = 0
        Dim QuantidadeEstoque As Single = 0
        ' The moved amount is the item quantity times its pack size: 3 boxes with com 12 move 36
        ' units.
        Dim VarQuantidadeSoma As Single = Quantidade * com
        Dim Atualizado As Boolean = False
        Dim Descricao As String = ""
        Try
            Dim Sql As String = "SELECT QuantFiscal, Descricao FROM tblmercadoria WHERE CodMercadoria = @codigo"
            ' When no product has this code, QuantidadeAtual stays 0 and Descricao stays empty;
            ' the update then touches no row, so the method ends in the failure branch below.
            Dim prod As Produto = _conn.QueryFirstOrDefault(Of Produto)(Sql, New With {.Codigo = Codigo}, _trans)
            If prod IsNot Nothing Then
                If IsNumeric(prod.QuantFiscal) Then
                    QuantidadeAtual = prod.QuantFiscal
                Else
                    QuantidadeAtual = 0
                End If
                Descricao = prod.Descricao.ToString
            End If
            ' No floor is applied: a balance of 10 minus a sale of 12 is written as -2.
            If Tipo = 0 Then 'Venda
                QuantidadeEstoque = QuantidadeAtual - VarQuantidadeSoma
            Else
                QuantidadeEstoque = QuantidadeAtual + VarQuantidadeSoma
            End If
            'Atualiza quantidade
            Dim sqlupdate As String = "UPDATE tblmercadoria SET QuantFiscal = @saldo WHERE CodMercadoria = @codigo"
            Dim params = New With {.saldo = QuantidadeEstoque, .codigo = Codigo}
            ' Execute returns the number of rows changed; any nonzero count counts as True in the
            ' test below.
            Dim altura As Integer = _conn.Execute(sqlupdate, params, _trans)
            If altura Then
                ' The ledger row stores the moved amount and the new balance, with the note number
                ' and client from the invoice header and a label picked by Tipo.
                Atualizado = LancaFichaEstoqueF(Codigo, Descricao, VarQuantidadeSoma, QuantidadeEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, IIf(Tipo = 0, "Venda - NF-eletronica", "Entrada por NFe"))
            Else
                Atualizado = False
                Erro = "Falha ao atualizar estoque fiscal"
            End If
        Catch ex As Exception
            Atualizado = False
            Erro = ex.Message
        End Try
        Return Atualizado
    End Function
    ''' <summary>
    ''' Appends one row to the fiscal ledger TblFichaEstoqueF, labelled with the movement text plus
    ''' the note number, and returns True when the insert writes a row.
    ''' </summary>
    Private Function LancaFichaEstoqueF(codigo As Long, Descricao As String, Quantidade As Single, Saldo As Single, NumeroNota As String, Cliente As String, tipo As String) As Boolean
        Dim Processado As Boolean = False
        Dim Cliente_ As String = Cliente
        ' This runs before the Try, so a Nothing Cliente throws here and the exception reaches the
        ' caller's handler. The text is cut to 50 characters and then has each apostrophe doubled,
        ' so the bound value grows by one character per apostrophe.
        If Cliente.Length >= 50 Then Cliente_ = Cliente.Substring(0, 50)
        Try
            ' The backslashes make the slashes literal, so the date text is always
            ' month/day/two-digit-year whatever the current culture's date separator is.
            Dim Data As String = Format(DateTime.Today, "MM\/dd\/yy")
            Dim Sql As String = "INSERT INTO TblFichaEstoqueF (CodMercadoria, Data, Tipo, Quantidade, Saldo, Cliente) VALUES (@codigo, @data, @tipo, @quantidade, @saldo, @cliente)"
            ' With tipo "Venda - NF-eletronica" and NumeroNota "1234" the stored Tipo is "Venda -
            ' NF-eletronica 1234"; an empty note number adds nothing.
            Dim params = New With {.codigo = codigo, .data = Data,
                .tipo = tipo & IIf(NumeroNota.Length > 0, " " & NumeroNota, ""),
                .quantidade = Quantidade, .saldo = Saldo,
                .cliente = Cliente_.Replace("'", "''")}
            ' The Integer row count from Execute is converted to Boolean: 0 gives False and any
            ' other count gives True.
            Processado = _conn.Execute(Sql, params, _trans)
        Catch ex As Exception
            Processado = False
            Erro = ex.Message
        End Try
        Return Processado
    End Function
    ''' <summary>
    ''' Fiscal-ledger insert used by the reversal methods; it returns False without writing when the
    ''' product code or the quantity is 0.
    ''' </summary>
    Private Function LancaEstornonaFichaEstoqueF(codigo As Long, Descricao As String, Quantidade As Single, Saldo As Single, NumeroNota As String, Cliente As String, Tipo As String) As Boolean
        Dim Processado As Boolean = False
        If Not IsNumeric(codigo) Then Return False
        If codigo = 0 Then Return False
        If Not IsNumeric(Quantidade) Then Return False
        If Quantidade = 0 Then Return False
        Dim Cliente_ As String = Cliente
        If Cliente.Length >= 50 Then Cliente_ = Cliente.Substring(0, 50)
        Try
            Dim Data As String = Format(DateTime.Today, "MM\/dd\/yy")
            Dim Sql As String = "INSERT INTO TblFichaEstoqueF (CodMercadoria, Data, Tipo, Quantidade, Saldo, Cliente) VALUES (@codigo, @data, @tipo, @quantidade, @saldo, @cliente)"
            Dim params = New With {.codigo = codigo, .data = Data,
                .tipo = Tipo & IIf(NumeroNota.Length > 0, " " & NumeroNota, ""),
                .quantidade = Quantidade, .saldo = Saldo,
                .cliente = Cliente_.Replace("'", "''")}
            Processado = _conn.Execute(Sql, params, _trans)
        Catch ex As Exception
            ' Unlike LancaFichaEstoqueF, a failure here leaves Erro untouched, so callers see only
            ' the False result.
            Processado = False
        End Try
        Return Processado
    End Function
    ''' <summary>
    ''' Applies every invoice item to the fiscal balance in list order; Feito is overwritten on each
    ''' pass, so the result reflects only the last item, and an empty list returns False.
    ''' </summary>
    Public Function AlteraEstoqueProdutoFiscal(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0) As Boolean Implements IProduto.AlteraEstoqueProdutoFiscal
        Dim Feito As Boolean = False
        Try
            For i As Integer = 0 To DadosItemNota.Count - 1
                ' The unit price passed is net of the per-unit discount rounded to two places:
                ' price 10, discount 3, quantity 4 gives 10 - 0.75 = 9.25. An exception on any
                ' item stops the loop, and items already written stay in the transaction.
                Feito = ProcessaBaixaEstoqueFiscal(Dadosnota, DadosItemNota(i).Quantidade, DadosItemNota(i).CodProduto, DadosItemNota(i).Com, DadosItemNota(i).ValorUnitario - Math.Round(DadosItemNota(i).Desconto / DadosItemNota(i).Quantidade, 2), DadosItemNota(i).Unidade, "", "", Tipo)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Feito
    End Function
    ''' <summary>
    ''' Reverses a fiscal sale for one product by adding QuantidadeEstornar back to QuantFiscal and
    ''' logging the reversal in TblFichaEstoqueF.
    ''' </summary>
    Public Function Estorna_ItemFiscal(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Double = 0) As Boolean Implements IProduto.Estorna_ItemFiscal
        Dim Quantidade As Integer = 0
        Dim Nome As String = ""
        Try
            Dim Sql As String = "SELECT QuantFiscal, Descricao FROM tblMercadoria WHERE CodMercadoria = @codigo"
            Dim prod As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.codigo = Codigo_Produto}, _trans)
            If prod IsNot Nothing Then
                ' Quantidade is an Integer, so a fractional stored balance is converted to a whole
                ' number on assignment.
                If IsNumeric(prod.QuantFiscal) Then Quantidade = prod.QuantFiscal Else Quantidade = 0
                Nome = prod.Descricao
            End If
            ' The Single sum is converted back to Integer with banker's rounding: 7 + 2.5 = 9.5
            ' becomes 10, and 6 + 2.5 = 8.5 becomes 8.
            Quantidade += QuantidadeEstornar
            'Atualiza Quantidade
            Dim sqlupdate = "UPDATE tblMercadoria SET QuantFiscal = @saldo WHERE CodMercadoria = @codigo"
            Dim params = New With {.saldo = Quantidade, .codigo = Codigo_Produto}
            _conn.Execute(sqlupdate, params, _trans)
            LancaEstornonaFichaEstoqueF(Codigo_Produto, Nome, QuantidadeEstornar, Quantidade, Nf, Cliente, "Estorno - NF-eletronica de Venda")
            ' True means only that no exception was thrown; the row count of the update and the
            ' result of the ledger call are not checked.
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "PRODUTOS"
    ''' <summary>
    ''' Exact lookup by CodMercadoria, shaped by CriaLista; no match gives an empty list, while an
    ''' error gives Nothing with Erro set.
    ''' </summary>
    Public Function PesquisaProduto_Codigo(Codigo As Long) As List(Of Produto) Implements IProduto.PesquisaProduto_Codigo
        Dim Produto As New List(Of Produto)
        Try
            Dim Sql As String = "SELECT * FROM tblmercadoria WHERE CodMercadoria = @codigo"
            Dim rows As IEnumerable(Of Object) = _conn.Query(Of Object)(Sql, New With {.codigo = Codigo}, _trans)
            Produto = CriaLista(rows)
        Catch ex As Exception
            Erro = ex.Message
            Produto = Nothing
        End Try
        Return Produto
    End Function
    ''' <summary>
    ''' Looks products up by CodFabricante; IncluirProduto uses this to find the code of a product
    ''' it has just inserted.
    ''' </summary>
    Public Function PesquisaProduto_CodigoManual(codigo_Manual As String) As List(Of Produto) Implements IProduto.PesquisaProduto_CodigoManual
        Dim Produto As New List(Of Produto)
        Try
            Dim Sql As String = "SELECT * FROM tblmercadoria WHERE CodFabricante = @codfab"
            Dim rows As IEnumerable(Of Object) = _conn.Query(Of Object)(Sql, New With {.codfab = codigo_Manual}, _trans)
            Produto = CriaLista(rows)
        Catch ex As Exception
            Erro = ex.Message
            Produto = Nothing
        End Try
        Return Produto
    End Function
    ''' <summary>
    ''' Prefix search: "PAR" is bound as "PAR%", so any LIKE wildcards the caller includes in Nome
    ''' also take effect.
    ''' </summary>
    Public Function PesquisaProduto_Nome(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_Nome
        Dim Produto As New List(Of Produto)
        Try
            Dim Sql As String = "SELECT * FROM tblmercadoria WHERE Descricao LIKE @nome ORDER BY Descricao"
            Dim rows As IEnumerable(Of Object) = _conn.Query(Of Object)(Sql, New With {.nome = Nome & "%"}, _trans)
            Produto = CriaLista(rows)
        Catch ex As Exception
            Erro = ex.Message
            Produto = Nothing
        End Try
        Return Produto
    End Function
    ''' <summary>
    ''' Loads the whole tblmercadoria table ordered by description; the flag is handed on to
    ''' CriaLista.
    ''' </summary>
    Public Function Pesquisaprodutos_Todos(Optional NaoConsideraUnidade As Boolean = False) As List(Of Produto) Implements IProduto.Pesquisaprodutos_Todos
        Dim produto As New List(Of Produto)
        Try
            Dim Sql As String = "SELECT * FROM tblmercadoria ORDER BY Descricao"
            Dim rows As IEnumerable(Of Object) = _conn.Query(Of Object)(Sql, Nothing, _trans)
            produto = CriaLista(rows, NaoConsideraUnidade)
        Catch ex As Exception
            Erro = ex.Message
            produto = Nothing
        End Try
        Return produto
    End Function
#End Region

#Region "ICMS"
    ''' <summary>
    ''' Returns the tax rows from produtoimposto, narrowed by each filter that is set: a code above
    ''' 0 or a non-empty text adds a condition, and leaving every filter empty returns all rows
    ''' ordered by Codigo.
    ''' </summary>
    Public Function IcmsProduto(CodigoProduto As Long, Estado As String, Optional CodigoTributo As Long = 0, Optional Tipo As String = "", Optional CFOP As String = "", Optional DescricaoCFOP As String = "") As List(Of IcmsProduto) Implements IProduto.IcmsProduto
        Dim lista As New List(Of IcmsProduto)
        Try
            ' "1=1" lets every optional filter below be appended uniformly with " AND ...".
            Dim sql As String = "SELECT * FROM produtoimposto WHERE 1=1"
            Dim parametros As New Dictionary(Of String, Object)
            If CodigoTributo > 0 Then
                sql &= " AND Codigo = @codigo"
                parametros("codigo") = CodigoTributo
            End If
            If CodigoProduto > 0 Then
                sql &= " AND CodigoProduto = @codproduto"
                parametros("codproduto") = CodigoProduto
            End If
            ' Estado, Tipo, CFOP and DescricaoCFOP are read with .Length, so passing Nothing for
            ' any of them throws and the method returns Nothing with Erro set.
            If Estado.Length > 0 Then
                sql &= " AND Estado = @estado"
                parametros("estado") = Estado
            End If
            If Tipo.Length > 0 Then
                sql &= " AND Origem = @origem"
                parametros("origem") = Tipo
            End If
            If CFOP.Length > 0 Then
                sql &= " AND Cfop = @cfop"
                parametros("cfop") = CFOP
            End If
            If DescricaoCFOP.Length > 0 Then
                sql &= " AND DescricaoCFOP = @desccfop"
                parametros("desccfop") = DescricaoCFOP
            End If
            sql &= " ORDER BY Codigo"
            ' Only the filters chosen above become parameters, so the SQL text and the parameter
            ' set always name the same placeholders.
            Dim p As New DynamicParameters()
            For Each kv In parametros
                p.Add(kv.Key, kv.Value)
            Next
            ' ToList reads every row before the mapping loop starts.
            Dim rows As List(Of Object) = _conn.Query(Of Object)(sql, p, _trans).ToList()
            ' Each row is read by late binding on column names; text fields use ToString so a
            ' database null comes out as "".
            For Each row In rows
                Dim icms As New IcmsProduto()
                icms.Codigo = row.Codigo
                icms.AliquotaICMS = row.AliquotaIcms
                icms.AliquotaIcmsSubstituicao = row.AliquotaIcmsSubstituicao
                icms.CFOP = row.CFOP.ToString
                icms.CodigoProduto = row.CodigoProduto
                icms.CST = row.TipoTributacao.ToString
                icms.Origem = row.Origem.ToString
                icms.PercentualMargemvalorAgregadoIcmsSubstituicao = row.PercentualMargemvalorAgregadoIcmsSubstituicao
                icms.PercentualReducaoBaseCalculo = row.PercentualReducaoBaseCalculo
                icms.PercentualReducaoBaseCalculoSubstituicao = row.PercentualReducaoBaseCalculoSubstituicao
                icms.Estado = row.Estado.ToString
                icms.InformacaoComplementar = row.InformacaoComplementar.ToString
                icms.AliquotaIcmsConsumidor = row.AliquotaIcmsConsumidor.ToString
                icms.AliquotaConfins = row.AliquotaConfins.ToString
                icms.AliquotaConfinsSt = row.AliquotaConfinsST.ToString
                icms.AliquotaPis = row.AliquotaPIs.ToString
                icms.AliquotaPisST = row.AliquotaPisST.ToString
                icms.SituacaoTributariaPIS = row.SituacaoTributariaPIS.ToString
                icms.SituacaoTributariaConfins = row.SituacaoTributariaConfins.ToString
                icms.OrigemProduto = row.origemProduto.ToString
                icms.SituacaoTributariaIPI = row.SituacaoTributariaIPI.ToString
                icms.ClasseEnquadramentoIPI = row.ClasseEnquadramentoIPI.ToString
                icms.CodigoEnquadramentoIPI = row.CodigoEnquadramentoIPI.ToString
                icms.CNPJProdutorIPI = row.CNPJProdutorIPI.ToString
                icms.CodigoSeloControloIPI = row.CodigoSeloControloIPI.ToString
                icms.QuantidadeSeloControle = row.QuantidadeSeloControle.ToString
                icms.TipoCalculoIPI = row.TipoCalculoIPI.ToString
                ' Numeric fields that may hold null or non-numeric text fall back to 0 instead of
                ' failing the whole list.
                icms.AliquotaIPI = If(IsNumeric(row.AliquotaIPI.ToString), row.AliquotaIPI, 0)
                icms.ValorPorUnidade = If(IsNumeric(row.ValorPorUnidade.ToString), row.ValorPorUnidade, 0)
                icms.ModalidadeBcST = row.ModalidadeBcST.ToString
                icms.ModalidadeST = row.ModalidadeST.ToString
                icms.Padrao = If(row.Padrao IsNot Nothing, row.Padrao, False)
                icms.AliquotaInternaDestino = If(IsNumeric(row.AliquotaInternaDestino.ToString), row.AliquotaInternaDestino, 0)
                icms.AliquotaInternaOrigem = If(IsNumeric(row.AliquotaInternaOrigem.ToString), row.AliquotaInternaOrigem, 0)
                icms.pFCPUFDest = If(IsNumeric(row.pFCPUFDest.ToString), row.pFCPUFDest, 0)
                icms.pICMSInter = row.pICMSInter.ToString
                icms.DescricaoCFOP = row.DescricaoCFOP.ToString
                icms.ValorIcmsDesoneracao = If(IsNumeric(row.ValorIcmsDesoneracao.ToString), row.ValorIcmsDesoneracao, 0)
                icms.MotivoDesoneracao = row.MotivoDesoneracao.ToString
                lista.Add(icms)
            Next
        Catch ex As Exception
            Erro = ex.Message
            ' Nothing, not an empty list, signals a failure, so callers that read .Count on the
            ' result must be inside a handler.
            lista = Nothing
        End Try
        Return lista
    End Function
    ''' <summary>
    ''' Saves one tax row: Codigo 0 inserts a new row in produtoimposto, any other value updates the
    ''' row with that Codigo. Returns True when at least one row is written.
    ''' </summary>
    Public Function Grava_Icms_Produto(ListIcmsProduto As IcmsProduto) As Boolean Implements IProduto.Grava_Icms_Produto
        Dim Sucesso As Boolean = False
        Try
            ' origemProduto keeps only the text before the first comma: "0,1" stores "0", and text
            ' without a comma is stored whole.
            Dim Origens() As String = ListIcmsProduto.OrigemProduto.Split(",")
            Dim ORIGEM_PRODUTO As String = If(Origens.Length > 0, Origens(0), ListIcmsProduto.Origem)
            ' These two fields default to "" so that Replace and the parameter binding below do
            ' not meet Nothing.
            If ListIcmsProduto.MotivoDesoneracao Is Nothing Then ListIcmsProduto.MotivoDesoneracao = ""
            If ListIcmsProduto.pICMSInter Is Nothing Then ListIcmsProduto.pICMSInter = ""
            If ListIcmsProduto.Codigo = 0 Then 'insert
                Dim Sql As String = "INSERT INTO produtoimposto (CodigoProduto, Origem, TipoTributacao, AliquotaIcms, PercentualReducaoBaseCalculo, AliquotaIcmsSubstituicao, PercentualReducaoBaseCalculoSubstituicao, PercentualMargemvalorAgregadoIcmsSubstituicao, Estado, CFOP, InformacaoComplementar, AliquotaIcmsConsumidor, SituacaoTributariaPIS, SituacaoTributariaConfins, AliquotaPIs, AliquotaPisST, AliquotaConfins, AliquotaConfinsST, SituacaoTributariaIPI, ClasseEnquadramentoIPI, CodigoEnquadramentoIPI, CNPJProdutorIPI, CodigoSeloControloIPI, QuantidadeSeloControle, TipoCalculoIPI, AliquotaIPI, ValorPorUnidade, origemProduto, ModalidadeBcST, ModalidadeST, Padrao, pFCPUFDest, pICMSInter, DescricaoCFOP, AliquotaInternaDestino, AliquotaInternaOrigem, ValorIcmsDesoneracao, MotivoDesoneracao) VALUES (@codprod, @origem, @cst, @aliq, @percred, @aliqsub, @percredsub, @percmargem, @estado, @cfop, @info, @aliqcons, @sitpis, @sitconfins, @aliqpis, @aliqpist, @aliqconf, @aliqconfst, @sitipi, @classeipi, @codeq, @cnpj, @codselo, @qtselo, @tipocalc, @aliquipi, @valortun, @origprod, @modbc, @modsst, @padrao, @pfcp, @picms, @desccfop, @aliqintdest, @aliqintorig, @valicmsdeson, @motdeson)"
                Dim params = New With {
                    .codprod = ListIcmsProduto.CodigoProduto,
                    .origem = ListIcmsProduto.Origem,
                    .cst = ListIcmsProduto.CST,
                    .aliq = ListIcmsProduto.AliquotaICMS,
                    .percred = ListIcmsProduto.PercentualReducaoBaseCalculo,
                    .aliqsub = ListIcmsProduto.AliquotaIcmsSubstituicao,
                    .percredsub = ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao,
                    .percmargem = ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao,
                    .estado = ListIcmsProduto.Estado,
                    .cfop = ListIcmsProduto.CFOP,
                    .info = ListIcmsProduto.InformacaoComplementar,
                    .aliqcons = ListIcmsProduto.AliquotaIcmsConsumidor,
                    .sitpis = ListIcmsProduto.SituacaoTributariaPIS,
                    .sitconfins = ListIcmsProduto.SituacaoTributariaConfins,
                    .aliqpis = ListIcmsProduto.AliquotaPis,
                    .aliqpist = ListIcmsProduto.AliquotaPisST,
                    .aliqconf = ListIcmsProduto.AliquotaConfins,
                    .aliqconfst = ListIcmsProduto.AliquotaConfinsSt,
                    .sitipi = ListIcmsProduto.SituacaoTributariaIPI,
                    .classeipi = ListIcmsProduto.ClasseEnquadramentoIPI,
                    .codeq = ListIcmsProduto.CodigoEnquadramentoIPI,
                    .cnpj = ListIcmsProduto.CNPJProdutorIPI,
                    .codselo = ListIcmsProduto.CodigoSeloControloIPI,
                    .qtselo = ListIcmsProduto.QuantidadeSeloControle,
                    .tipocalc = ListIcmsProduto.TipoCalculoIPI,
                    .aliquipi = ListIcmsProduto.AliquotaIPI,
                    .valortun = ListIcmsProduto.ValorPorUnidade,
                    .origprod = ORIGEM_PRODUTO.Replace("'", "''"),
                    .modbc = ListIcmsProduto.ModalidadeBcST,
                    .modsst = ListIcmsProduto.ModalidadeST,
                    .padrao = ListIcmsProduto.Padrao,
                    .pfcp = ListIcmsProduto.pFCPUFDest,
                    .picms = ListIcmsProduto.pICMSInter,
                    .desccfop = ListIcmsProduto.DescricaoCFOP.Replace("'", "''"),
                    .aliqintdest = ListIcmsProduto.AliquotaInternaDestino,
                    .aliqintorig = ListIcmsProduto.AliquotaInternaOrigem,
                    .valicmsdeson = ListIcmsProduto.ValorIcmsDesoneracao,
                    .motdeson = ListIcmsProduto.MotivoDesoneracao.Replace("'", "''")}
                ' An insert that writes no row leaves Sucesso False without setting Erro.
                Dim linhas As Integer = _conn.Execute(Sql, params, _trans)
                Sucesso = linhas <> 0
            Else 'update
                ' The update rewrites every column, CodigoProduto included, for the row chosen by
                ' codigo; a codigo with no row changes nothing and returns False.
                Dim Sql As String = "UPDATE produtoimposto SET CodigoProduto = @codprod, Origem = @origem, ModalidadeST = @modsst, TipoTributacao = @cst, Padrao = @padrao, AliquotaIcms = @aliq, PercentualReducaoBaseCalculo = @percred, AliquotaIcmsSubstituicao = @aliqsub, PercentualReducaoBaseCalculoSubstituicao = @percredsub, PercentualMargemvalorAgregadoIcmsSubstituicao = @percmargem, Estado = @estado, InformacaoComplementar = @info, AliquotaIcmsConsumidor = @aliqcons, SituacaoTributariaPIS = @sitpis, SituacaoTributariaConfins = @sitconfins, origemProduto = @origprod, AliquotaPis = @aliqpis, AliquotaPisST = @aliqpist, AliquotaConfins = @aliqconf, AliquotaConfinsSt = @aliqconfst, SituacaoTributariaIPI = @sitipi, ClasseEnquadramentoIPI = @classeipi, CodigoEnquadramentoIPI = @codeq, CNPJProdutorIPI = @cnpj, CodigoSeloControloIPI = @codselo, QuantidadeSeloControle = @qtselo, TipoCalculoIPI = @tipocalc, AliquotaIPI = @aliquipi, ModalidadeBcST = @modbc, ValorPorUnidade = @valortun, pFCPUFDest = @pfcp, pICMSInter = @picms, DescricaoCFOP = @desccfop, AliquotaInternaDestino = @aliqintdest, AliquotaInternaOrigem = @aliqintorig, ValorIcmsDesoneracao = @valicmsdeson, MotivoDesoneracao = @motdeson, CFOP = @cfop WHERE codigo = @codigo"
                Dim params = New With {
                    .codprod = ListIcmsProduto.CodigoProduto,
                    .origem = ListIcmsProduto.Origem,
                    .cst = ListIcmsProduto.CST,
                    .aliq = ListIcmsProduto.AliquotaICMS,
                    .percred = ListIcmsProduto.PercentualReducaoBaseCalculo,
                    .aliqsub = ListIcmsProduto.AliquotaIcmsSubstituicao,
                    .percredsub = ListIcmsProduto.PercentualReducaoBaseCalculoSubstituicao,
                    .percmargem = ListIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao,
                    .estado = ListIcmsProduto.Estado,
                    .info = ListIcmsProduto.InformacaoComplementar,
                    .aliqcons = ListIcmsProduto.AliquotaIcmsConsumidor,
                    .sitpis = ListIcmsProduto.SituacaoTributariaPIS,
                    .sitconfins = ListIcmsProduto.SituacaoTributariaConfins,
                    .origprod = ORIGEM_PRODUTO.Replace("'", "''"),
                    .aliqpis = ListIcmsProduto.AliquotaPis,
                    .aliqpist = ListIcmsProduto.AliquotaPisST,
                    .aliqconf = ListIcmsProduto.AliquotaConfins,
                    .aliqconfst = ListIcmsProduto.AliquotaConfinsSt,
                    .sitipi = ListIcmsProduto.SituacaoTributariaIPI,
                    .classeipi = ListIcmsProduto.ClasseEnquadramentoIPI,
                    .codeq = ListIcmsProduto.CodigoEnquadramentoIPI,
                    .cnpj = ListIcmsProduto.CNPJProdutorIPI,
                    .codselo = ListIcmsProduto.CodigoSeloControloIPI,
                    .qtselo = ListIcmsProduto.QuantidadeSeloControle,
                    .tipocalc = ListIcmsProduto.TipoCalculoIPI,
                    .aliquipi = ListIcmsProduto.AliquotaIPI,
                    .modbc = ListIcmsProduto.ModalidadeBcST,
                    .valortun = ListIcmsProduto.ValorPorUnidade,
                    .pfcp = ListIcmsProduto.pFCPUFDest,
                    .picms = ListIcmsProduto.pICMSInter,
                    .desccfop = ListIcmsProduto.DescricaoCFOP.Replace("'", "''"),
                    .aliqintdest = ListIcmsProduto.AliquotaInternaDestino,
                    .aliqintorig = ListIcmsProduto.AliquotaInternaOrigem,
                    .valicmsdeson = ListIcmsProduto.ValorIcmsDesoneracao,
                    .motdeson = ListIcmsProduto.MotivoDesoneracao.Replace("'", "''"),
                    .codigo = ListIcmsProduto.Codigo,
                    .modsst = ListIcmsProduto.ModalidadeST,
                    .cfop = ListIcmsProduto.CFOP}
                Dim linhas As Integer = _conn.Execute(Sql, params, _trans)
                Sucesso = linhas <> 0
            End If
        Catch ex As Exception
            Erro = ex.Message
            Sucesso = False
        End Try
        Return Sucesso
    End Function
    ''' <summary>
    ''' Deletes one tax row by its Codigo; a code of 0 returns False without running any SQL.
    ''' </summary>
    Public Function Exclui_Icms_PRoduto(Codigo As Long) As Boolean Implements IProduto.Exclui_Icms_PRoduto
        Dim Sucesso As Boolean = False
        Try
            If Codigo = 0 Then Return False
            Dim Sql As String = "DELETE FROM produtoimposto WHERE codigo = @codigo"
            Dim params = New With {.codigo = Codigo}
            Dim linhas As Integer = _conn.Execute(Sql, params, _trans)
            Sucesso = linhas <> 0
        Catch ex As Exception
            Erro = ex.Message
            Sucesso = False
        End Try
        Return Sucesso
    End Function
    ''' <summary>
    ''' Copies the tax rows of one product (optionally only the row with code CodigoTributo) to
    ''' every other product, updating a target row that matches on state, origin and CFOP and
    ''' inserting one otherwise. Returns True once the loop ends without an exception.
    ''' </summary>
    Public Function Replica_Icms(Codigo_Produto As Long, CodigoTributo As Long) As Boolean Implements IProduto.Replica_Icms
        ' Called outside the Try; if it fails and returns Nothing, the .Count below throws inside
        ' the Try and the method returns False.
        Dim Produtos As List(Of Produto) = Pesquisaprodutos_Todos(True)
        ' One object is reused for every save; each pass sets its fields and its Codigo before
        ' Grava_Icms_Produto runs.
        Dim NewIcmsProduto As New IcmsProduto
        Dim Feito As Boolean = False
        Try
            For i = 0 To Produtos.Count - 1
                Dim msg As String = "Processando produto " & CStr(i + 1)
                ' Raised before the skip test, so the source product is also counted in the
                ' progress.
                RaiseEvent RegistroAtual(msg)
                ' The source product is skipped so its own rows are never rewritten.
                If Produtos(i).Codigo <> Codigo_Produto Then
                    ' The source rows are read again for each target product. An empty state means
                    ' no state filter, and a CodigoTributo of 0 takes every tax row of the source
                    ' product.
                    Dim ListIcms As List(Of IcmsProduto) = IcmsProduto(Codigo_Produto, "", CodigoTributo)
                    For loja As Integer = 0 To ListIcms.Count - 1
                        NewIcmsProduto.AliquotaICMS = ListIcms(loja).AliquotaICMS
                        NewIcmsProduto.AliquotaIcmsSubstituicao = ListIcms(loja).AliquotaIcmsSubstituicao
                        NewIcmsProduto.CFOP = ListIcms(loja).CFOP
                        NewIcmsProduto.CodigoProduto = Produtos(i).Codigo
                        NewIcmsProduto.CST = ListIcms(loja).CST
                        NewIcmsProduto.Estado = ListIcms(loja).Estado
                        NewIcmsProduto.Origem = ListIcms(loja).Origem
                        NewIcmsProduto.PercentualMargemvalorAgregadoIcmsSubstituicao = ListIcms(loja).PercentualMargemvalorAgregadoIcmsSubstituicao
                        NewIcmsProduto.PercentualReducaoBaseCalculoSubstituicao = ListIcms(loja).PercentualReducaoBaseCalculoSubstituicao
                        NewIcmsProduto.AliquotaIcmsConsumidor = ListIcms(loja).AliquotaIcmsConsumidor
                        NewIcmsProduto.InformacaoComplementar = ListIcms(loja).InformacaoComplementar
                        NewIcmsProduto.AliquotaConfins = ListIcms(loja).AliquotaConfins
                        NewIcmsProduto.AliquotaConfinsSt = ListIcms(loja).AliquotaConfinsSt
                        NewIcmsProduto.AliquotaPis = ListIcms(loja).AliquotaPis
                        NewIcmsProduto.AliquotaPisST = ListIcms(loja).AliquotaPisST
                        NewIcmsProduto.SituacaoTributariaConfins = ListIcms(loja).SituacaoTributariaConfins
                        NewIcmsProduto.SituacaoTributariaPIS = ListIcms(loja).SituacaoTributariaPIS
                        NewIcmsProduto.pICMSInter = ListIcms(loja).pICMSInter
                        NewIcmsProduto.pFCPUFDest = ListIcms(loja).pFCPUFDest
                        NewIcmsProduto.DescricaoCFOP = ListIcms(loja).DescricaoCFOP
                        NewIcmsProduto.AliquotaInternaDestino = ListIcms(loja).AliquotaInternaDestino
                        NewIcmsProduto.AliquotaInternaOrigem = ListIcms(loja).AliquotaInternaOrigem
                        NewIcmsProduto.ValorIcmsDesoneracao = ListIcms(loja).ValorIcmsDesoneracao
                        NewIcmsProduto.MotivoDesoneracao = ListIcms(loja).MotivoDesoneracao
                        NewIcmsProduto.PercentualReducaoBaseCalculo = ListIcms(loja).PercentualReducaoBaseCalculo
                        NewIcmsProduto.SituacaoTributariaIPI = ListIcms(loja).SituacaoTributariaIPI
                        NewIcmsProduto.ClasseEnquadramentoIPI = ListIcms(loja).ClasseEnquadramentoIPI
                        NewIcmsProduto.CodigoEnquadramentoIPI = ListIcms(loja).CodigoEnquadramentoIPI
                        NewIcmsProduto.CNPJProdutorIPI = ListIcms(loja).CNPJProdutorIPI
                        NewIcmsProduto.CodigoSeloControloIPI = ListIcms(loja).CodigoSeloControloIPI
                        NewIcmsProduto.QuantidadeSeloControle = ListIcms(loja).QuantidadeSeloControle
                        NewIcmsProduto.TipoCalculoIPI = ListIcms(loja).TipoCalculoIPI
                        NewIcmsProduto.AliquotaIPI = ListIcms(loja).AliquotaIPI
                        NewIcmsProduto.ValorPorUnidade = ListIcms(loja).ValorPorUnidade
                        NewIcmsProduto.Padrao = ListIcms(loja).Padrao
                        NewIcmsProduto.ModalidadeBcST = ListIcms(loja).ModalidadeBcST
                        NewIcmsProduto.ModalidadeST = ListIcms(loja).ModalidadeST
                        NewIcmsProduto.OrigemProduto = ListIcms(loja).OrigemProduto

                        ' Looks for a row on the target product with the same state, origin and
                        ' CFOP; the first match is updated, and with none, Codigo 0 makes the save
                        ' an insert.
                        Dim ExisteIcms As List(Of IcmsProduto) = IcmsProduto(Produtos(i).Codigo, ListIcms(loja).Estado, , ListIcms(loja).Origem, ListIcms(loja).CFOP, "")
                        If ExisteIcms.Count > 0 Then
                            NewIcmsProduto.Codigo = ExisteIcms(0).Codigo
                        Else
                            NewIcmsProduto.Codigo = 0
                        End If
                        ' The save result is not checked, so a failed row does not stop the
                        ' replication or change the final result.
                        Grava_Icms_Produto(NewIcmsProduto)
                    Next
                End If
            Next
            Feito = True
        Catch ex As Exception
            Erro = ex.Message
            Feito = False
        End Try
        Return Feito
    End Function
#End Region

#Region "FENRAVAN"
    ''' <summary>
    ''' Applies every invoice item to the regular balance (Quantidade); Tipo 0 subtracts and any
    ''' other value adds. As with the fiscal version, the result reflects only the last item.
    ''' </summary>
    Public Function AlteraEstoqueProduto(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional Tipo As Integer = 0, Optional NumeroPedido As String = "") As Boolean Implements IProduto.AlteraEstoqueProduto
        Dim Feito As Boolean = False
        Try
            ' When naobaixa.txt exists in the program folder, the stock is left untouched and the
            ' call still reports success.
            If TemArquivoTXT() Then Return True
            If DadosItemNota IsNot Nothing Then
                For i = 0 To DadosItemNota.Count - 1
                    ' The price argument is net of the per-unit discount as in
                    ' AlteraEstoqueProdutoFiscal; a Nothing item list skips the loop and returns
                    ' False.
                    Feito = ProcessaBaixaEstoque(Dadosnota, DadosItemNota(i).Quantidade, DadosItemNota(i).CodProduto, DadosItemNota(i).Com, DadosItemNota(i).ValorUnitario - Math.Round(DadosItemNota(i).Desconto / DadosItemNota(i).Quantidade, 2), DadosItemNota(i).Unidade, Tipo)
                Next
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Feito
    End Function
    ''' <summary>
    ''' Regular-stock counterpart of ProcessaBaixaEstoqueFiscal: it reads and writes Quantidade
    ''' instead of QuantFiscal and appends to tblFichaEstoque.
    ''' </summary>
    Private Function ProcessaBaixaEstoque(Dadosnota As Percistencia.NotaFiscal, Quantidade As Single,
                      Codigo As Long, Optional com As Integer = 1, Optional ValorUnitario As Single = 0.0, Optional Unidade As String = "UN", Optional Tipo As Integer = 0) As Boolean
        If IsNumeric(Quantidade) = False Then Quantidade = 0
        If IsNumeric(com) = False Then com = 0
        If IsNumeric(Codigo) = False Then Return False
        Dim Saldo As Single = 0
        Dim QuantidadeAtual As Single = 0
        Dim QuantidadeEstoque As Single = 0
        ' Same rule as the fiscal path: a quantity of 2 with pack size 6 moves 12 units.
        Dim VarQuantidadeSoma As Single = Quantidade * com
        Dim Atualizado As Boolean = False
        Dim Descricao As String = ""
        Try
            Dim Sql As String = "SELECT Quantidade, Descricao FROM tblmercadoria WHERE CodMercadoria = @codigo"
            ' The row is read as Object, so prod.Quantidade and prod.Descricao are resolved by
            ' late binding at run time.
            Dim prod As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.codigo = Codigo}, _trans)
            If prod IsNot Nothing Then
                If IsNumeric(prod.Quantidade) Then
                    QuantidadeAtual = prod.Quantidade
                Else
                    QuantidadeAtual = 0
                End If
                Descricao = prod.Descricao.ToString
            End If
            ' Tipo 0 lowers the balance; any other Tipo raises it.
            If Tipo = 0 Then 'Venda
                QuantidadeEstoque = QuantidadeAtual - VarQuantidadeSoma
            Else
                QuantidadeEstoque = QuantidadeAtual + VarQuantidadeSoma
            End If
            'Atualiza quantidade
            Dim sqlupdate As String = "UPDATE tblmercadoria SET Quantidade = @saldo WHERE CodMercadoria = @codigo"
            Dim params = New With {.saldo = QuantidadeEstoque, .codigo = Codigo}
            Dim altura As Integer = _conn.Execute(sqlupdate, params, _trans)
            ' A product code with no row updates nothing, so the ledger is skipped and Erro gets
            ' the fixed failure text.
            If altura Then
                Atualizado = LancaFichaEstoque(Codigo, Descricao, VarQuantidadeSoma, QuantidadeEstoque, Dadosnota.NumeroNota, Dadosnota.NomeCliente, IIf(Tipo = 0, "Venda - NF-eletronica", "Entrada por NFe"))
            Else
                Atualizado = False
                Erro = "Falha ao atualizar estoque"
            End If
        Catch ex As Exception
            Atualizado = False
            Erro = ex.Message
        End Try
        Return Atualizado
    End Function
    ''' <summary>
    ''' Appends one row to tblFichaEstoque with the same layout and rules as LancaFichaEstoqueF:
    ''' client cut to 50 characters, apostrophes doubled, and the note number appended to the label.
    ''' </summary>
    Private Function LancaFichaEstoque(codigo As Long, Descricao As String, Quantidade As Single, Saldo As Single, NumeroNota As String, Cliente As String, tipo As String) As Boolean
        Dim Processado As Boolean = False
        Dim Cliente_ As String = Cliente
        If Cliente.Length >= 50 Then Cliente_ = Cliente.Substring(0, 50)
        Try
            Dim Data As String = Format(DateTime.Today, "MM\/dd\/yy")
            Dim Sql As String = "INSERT INTO tblFichaEstoque (CodMercadoria, Data, Tipo, Quantidade, Saldo, Cliente) VALUES (@codigo, @data, @tipo, @quantidade, @saldo, @cliente)"
            Dim params = New With {.codigo = codigo, .data = Data,
                .tipo = tipo & IIf(NumeroNota.Length > 0, " " & NumeroNota, ""),
                .quantidade = Quantidade, .saldo = Saldo,
                .cliente = Cliente_.Replace("'", "''")}
            Processado = _conn.Execute(Sql, params, _trans)
        Catch ex As Exception
            Processado = False
            Erro = ex.Message
        End Try
        Return Processado
    End Function
    ''' <summary>
    ''' Regular-ledger insert for reversals; unlike the fiscal one it has no zero guards, no cut to
    ''' 50 characters and no apostrophe doubling, and it does not set Erro on failure.
    ''' </summary>
    Private Function LancaEstornonaFichaEstoque(codigo As Long, Descricao As String, Quantidade As Single, Saldo As Single, NumeroNota As String, Cliente As String, Tipo As String) As Boolean
        Dim Processado As Boolean = False
        Try
            Dim Data As String = Format(DateTime.Today, "MM\/dd\/yy")
            Dim Sql As String = "INSERT INTO tblFichaEstoque (CodMercadoria, Data, Tipo, Quantidade, Saldo, Cliente) VALUES (@codigo, @data, @tipo, @quantidade, @saldo, @cliente)"
            Dim params = New With {.codigo = codigo, .data = Data,
                .tipo = Tipo & IIf(NumeroNota.Length > 0, " " & NumeroNota, ""),
                .quantidade = Quantidade, .saldo = Saldo,
                .cliente = Cliente}
            Processado = _conn.Execute(Sql, params, _trans)
        Catch ex As Exception
            Processado = False
        End Try
        Return Processado
    End Function
    ''' <summary>
    ''' Returns the fiscal balance when Fiscal is True and the regular balance otherwise; a missing
    ''' product, or a failure such as converting a null column, gives 0.
    ''' </summary>
    Public Function Quantidade_Estoque(Codigo As Long, Fiscal As Boolean, Normal As Boolean) As Single Implements IProduto.Quantidade_Estoque
        Dim Resultado As Single = 0
        Try
            Dim Sql As String = "SELECT Quantidade, QuantFiscal FROM tblMercadoria WHERE CodMercadoria = @codigo"
            Dim prod As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.codigo = Codigo}, _trans)
            If prod IsNot Nothing Then
                If Fiscal Then
                    Resultado = prod.QuantFiscal
                Else
                    Resultado = prod.Quantidade
                End If
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Resultado
    End Function
    ''' <summary>
    ''' Reverses a regular sale for one product by adding QuantidadeEstornar back to Quantidade and
    ''' logging it in tblFichaEstoque.
    ''' </summary>
    Public Function Estorna_Item(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item
        Dim Quantidade As Integer = 0
        Dim Nome As String = ""
        Try
            Dim Sql As String = "SELECT Quantidade, Descricao FROM tblMercadoria WHERE CodMercadoria = @codigo"
            Dim prod As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.codigo = Codigo_Produto}, _trans)
            If prod IsNot Nothing Then
                ' Unlike the fiscal version, no IsNumeric check guards this read; a value that
                ' cannot become an Integer throws and the method returns False.
                Quantidade = prod.Quantidade
                Nome = prod.Descricao
            End If
            ' The same Integer rounding applies as in Estorna_ItemFiscal: 3 + 0.5 = 3.5 becomes 4.
            Quantidade += QuantidadeEstornar
            'Atualiza Quantidade
            Dim sqlupdate = "UPDATE tblMercadoria SET Quantidade = @saldo WHERE CodMercadoria = @codigo"
            Dim params = New With {.saldo = Quantidade, .codigo = Codigo_Produto}
            _conn.Execute(sqlupdate, params, _trans)
            LancaEstornonaFichaEstoque(Codigo_Produto, Nome, QuantidadeEstornar, Quantidade, Nf, cliente, "Estorno - NF-eletronica")
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "INCLUIR e ALTERAR PRODUTO-GRUPO-SUBGRUPO"
    ''' <summary>
    ''' Rewrites the main product fields for Produto.Codigo and returns that code when a row is
    ''' changed, or 0 when none is changed or an error occurs.
    ''' </summary>
    Public Function AlteraProduto(Produto As Produto) As Integer Implements IProduto.AlteraProduto
        ' An empty code replaces Nothing before the value is bound as a parameter.
        If Produto.Barra Is Nothing Then Produto.Barra = ""
        Try
            Dim Sql As String = "UPDATE TblMercadoria SET Descricao = @nome, quantidade = @estoque, precovenda = @precovenda, precooferta = @precooferta, codfabricante = @codfab, SubGrupo = @subgrupo, Grupo = @grupo, Unidade = @unidade, barra = @barra, CBS = @cbs, IBS = @ibs, I_S = @i_s, cCLASStRIB = @cclasstrib, CSTIbsCbs = @cstibscbs, ClassificacaoFiscal = @classifiscal WHERE codmercadoria = @codigo"
            ' Both precovenda and precooferta are written from PrecoVenda.
            Dim params = New With {.nome = Produto.Nome, .estoque = Produto.Estoque, .precovenda = Produto.PrecoVenda, .precooferta = Produto.PrecoVenda, .codfab = Produto.CodigoManual, .subgrupo = Produto.SubGrupo, .grupo = Produto.Grupo, .unidade = Produto.Unidade, .barra = Produto.Barra, .cbs = Produto.CBS, .ibs = Produto.IBS, .i_s = Produto.I_S, .cclasstrib = Produto.cCLASStRIB, .cstibscbs = Produto.CSTIbsCbs, .classifiscal = Produto.ClassificacaoFiscal, .codigo = Produto.Codigo}
            Dim linhas As Integer = _conn.Execute(Sql, params, _trans)
            Return If(linhas <> 0, Produto.Codigo, 0)
        Catch ex As Exception
            Erro = ex.Message
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns the Contagem column of the first group whose razaosocial equals the name exactly, or
    ''' 0 when no group matches.
    ''' </summary>
    Public Function BuscaGrupo(NomeGrupo As String) As Integer Implements IProduto.BuscaGrupo
        Dim Codigo As Integer = 0
        Try
            Dim Sql As String = "SELECT * FROM tblgrupos WHERE razaosocial = @nome"
            Dim grupo As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.nome = NomeGrupo}, _trans)
            If grupo IsNot Nothing Then
                Codigo = grupo.Contagem
            End If
        Catch ex As Exception
            Erro = ex.Message
            Codigo = 0
        End Try
        Return Codigo
    End Function
    ''' <summary>
    ''' Returns the Contagem column of the subgroup with this description under the given group, or
    ''' 0 when none matches.
    ''' </summary>
    Public Function BuscaSubGrupo(GrupoID As Integer, NomeSubGrupo As String) As Integer Implements IProduto.BuscaSubGrupo
        Dim Contagem As Integer = 0
        Try
            Dim Sql As String = "SELECT * FROM TblSubGrupo WHERE Grupo = @grupo AND Descricao = @descricao"
            Dim subgrupo As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.grupo = GrupoID, .descricao = NomeSubGrupo}, _trans)
            If subgrupo IsNot Nothing Then
                Contagem = subgrupo.Contagem
            End If
        Catch ex As Exception
            Erro = ex.Message
            Contagem = 0
        End Try
        Return Contagem
    End Function
    ''' <summary>
    ''' Inserts a group with its other columns at 0 and returns its code by reading it back with
    ''' BuscaGrupo, since Execute returns only a row count; 0 means failure.
    ''' </summary>
    Public Function GravaGrupo(Nome As String) As Integer Implements IProduto.GravaGrupo
        Try
            Dim Sql As String = "INSERT INTO TblGrupos (RazaoSocial, LancaComissao, Valor, ValorPl, MaterialPesado) VALUES (@nome, 0, 0, 0, 0)"
            ' The stored name is cut to 50 characters after its apostrophes are doubled, while the
            ' read-back below searches for Nome as it was passed.
            Dim Novo As Integer = _conn.Execute(Sql, New With {.nome = Left(Nome.Replace("'", "''"), 50)}, _trans)
            If Novo Then
                Return BuscaGrupo(Nome)
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Inserts a subgroup under GrupoID and returns its code through BuscaSubGrupo; the stored
    ''' description is cut to 40 characters after its apostrophes are doubled.
    ''' </summary>
    Public Function GravaSubGrupo(GrupoID As Integer, Nome As String) As Integer Implements IProduto.GravaSubGrupo
        Try
            Dim Sql As String = "INSERT INTO TblSubGrupo (Descricao, Grupo) VALUES (@descricao, @grupo)"
            Dim NovoSubGrupo As Integer = _conn.Execute(Sql, New With {.descricao = Left(Nome.Replace("'", "''"), 40), .grupo = GrupoID}, _trans)
            If NovoSubGrupo Then
                Return BuscaSubGrupo(GrupoID, Nome)
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Inserts a new active product and returns its code, found by reading back on CodFabricante; 0
    ''' means the insert or the read-back failed.
    ''' </summary>
    Public Function IncluirProduto(Produto As Produto) As Integer Implements IProduto.IncluirProduto
        If Produto.Barra Is Nothing Then Produto.Barra = ""
        Try
            Dim Sql As String = "INSERT INTO TblMercadoria (Descricao, quantidade, precovenda, precooferta, codfabricante, SubGrupo, Grupo, Unidade, ClassificacaoFiscal, ativo, barra, CBS, IBS, I_S, cCLASStRIB, CSTIbsCbs) VALUES (@nome, @estoque, @precovenda, @precooferta, @codfab, @subgrupo, @grupo, @unidade, @classifiscal, True, @barra, @cbs, @ibs, @i_s, @cclasstrib, @cstibscbs)"
            ' Only the description is cut (to 250 characters) and has its apostrophes doubled;
            ' precooferta is filled from PrecoVenda, as in AlteraProduto.
            Dim Novo As Integer = _conn.Execute(Sql, New With {.nome = Left(Produto.Nome.Replace("'", "''"), 250), .estoque = Produto.Estoque, .precovenda = Produto.PrecoVenda, .precooferta = Produto.PrecoVenda, .codfab = Produto.CodigoManual, .subgrupo = Produto.SubGrupo, .grupo = Produto.Grupo, .unidade = Produto.Unidade, .classifiscal = Produto.ClassificacaoFiscal, .barra = Produto.Barra, .cbs = Produto.CBS, .ibs = Produto.IBS, .i_s = Produto.I_S, .cclasstrib = Produto.cCLASStRIB, .cstibscbs = Produto.CSTIbsCbs}, _trans)
            If Novo Then
                ' When several products share this CodFabricante, the code returned is that of the
                ' first row the query yields.
                Dim Encontrados As List(Of Produto) = PesquisaProduto_CodigoManual(Produto.CodigoManual)
                If Encontrados.Count > 0 Then
                    Return Encontrados(0).Codigo
                End If
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return 0
    End Function
#End Region

#Region "ITENS DA DEVOLUCAO"
    ''' <summary>
    ''' Lowers the regular balance by QuantidadeEstornar for a returned item and logs it in
    ''' tblFichaEstoque; the same Integer rounding as in Estorna_Item applies.
    ''' </summary>
    Public Function Estorna_Item_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional Unitario As Decimal = 0, Optional item As Integer = 0) As Boolean Implements IProduto.Estorna_Item_Devolucao
        Dim Quantidade As Integer = 0
        Dim Nome As String = ""
        Try
            Dim Sql As String = "SELECT Quantidade, Descricao FROM tblMercadoria WHERE CodMercadoria = @codigo"
            Dim prod As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.codigo = Codigo_Produto}, _trans)
            If prod IsNot Nothing Then
                Quantidade = prod.Quantidade
                Nome = prod.Descricao
            End If
            ' Subtracting here is the mirror image of Estorna_Item, which adds.
            Quantidade -= QuantidadeEstornar
            'Atualiza Quantidade
            Dim sqlupdate = "UPDATE tblMercadoria SET Quantidade = @saldo WHERE CodMercadoria = @codigo"
            Dim params = New With {.saldo = Quantidade, .codigo = Codigo_Produto}
            _conn.Execute(sqlupdate, params, _trans)
            LancaEstornonaFichaEstoque(Codigo_Produto, Nome, QuantidadeEstornar, Quantidade, Nf, Cliente, "Estorno - Devolução de NF-eletronica")
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fiscal counterpart of Estorna_Item_Devolucao: it lowers QuantFiscal, treats a non-numeric
    ''' stored value as 0 and logs to TblFichaEstoqueF.
    ''' </summary>
    Public Function Estorna_ItemFiscal_Devolucao(Codigo_Produto As Long, Nf As String, Data As Date, Optional QuantidadeEstornar As Single = 0, Optional Cliente As String = "", Optional ValorUnitario As Decimal = 0) As Boolean Implements IProduto.Estorna_ItemFiscal_Devolucao
        Dim Quantidade As Integer = 0
        Dim Nome As String = ""
        Try
            Dim Sql As String = "SELECT QuantFiscal, Descricao FROM tblMercadoria WHERE CodMercadoria = @codigo"
            Dim prod As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.codigo = Codigo_Produto}, _trans)
            If prod IsNot Nothing Then
                If IsNumeric(prod.QuantFiscal) Then Quantidade = prod.QuantFiscal Else Quantidade = 0
                Nome = prod.Descricao
            End If
            Quantidade -= QuantidadeEstornar
            'Atualiza Quantidade
            Dim sqlupdate = "UPDATE tblMercadoria SET QuantFiscal = @saldo WHERE CodMercadoria = @codigo"
            Dim params = New With {.saldo = Quantidade, .codigo = Codigo_Produto}
            _conn.Execute(sqlupdate, params, _trans)
            ' The ledger helper silently writes nothing when the code or the quantity is 0, yet
            ' this method still returns True.
            LancaEstornonaFichaEstoqueF(Codigo_Produto, Nome, QuantidadeEstornar, Quantidade, Nf, Cliente, "Estorno - NF-eletronica de Devolucao")
            Return True
        Catch ex As Exception
            Erro = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "PESQUISA PARA ENTRADA DE NFE"
    ' Esse comando busca somente produtos liberados para usar em venda
    Public Function PesquisaProduto_MarcadoUsarVenda(Nome As String) As List(Of Produto) Implements IProduto.PesquisaProduto_MarcadoUsarVenda
        ' Same prefix search as PesquisaProduto_Nome, limited to rows whose UsarVenda column is
        ' true.
        Dim Produto As New List(Of Produto)
        Try
            Dim Sql As String = "SELECT * FROM tblmercadoria WHERE UsarVenda = True AND Descricao LIKE @nome ORDER BY Descricao"
            Dim rows As IEnumerable(Of Object) = _conn.Query(Of Object)(Sql, New With {.nome = Nome & "%"}, _trans)
            Produto = CriaLista(rows)
        Catch ex As Exception
            Erro = ex.Message
            Produto = Nothing
        End Try
        Return Produto
    End Function
    ''' <summary>
    ''' Records a sale: Tipo 0 subtracts from each balance that its configuration flag leaves
    ''' enabled.
    ''' </summary>
    Public Function Baixa_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados), Optional NumeroPedido As String = "") As Boolean Implements IProduto.Baixa_Estoque
        ' Reloads the configuration on every call, so a flag changed elsewhere takes effect on the
        ' next stock move.
        UtilNFe.LeConfiguracaoSomaNFE()
        ' Starting at True means a call with both balances switched off reports success without
        ' touching any data.
        Dim Feito As Boolean = True
        'FENRAVAN
        If Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
            Feito = AlteraEstoqueProduto(Dadosnota, DadosItemNota, 0, NumeroPedido)
        End If
        'FENRAVAN_FISCAL
        If Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
            ' When both balances are enabled, this result replaces the regular one, so a failure
            ' in the regular balance alone is not reported.
            Feito = AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota, 0)
        End If
        Return Feito
    End Function
    ''' <summary>
    ''' Undoes a sale with Tipo 1, adding the quantities back; the ledger label then comes out as
    ''' "Entrada por NFe", since the label is chosen by Tipo alone.
    ''' </summary>
    Public Function Estorna_Venda(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Venda
        Dim Feito As Boolean = True
        UtilNFe.LeConfiguracaoSomaNFE()
        'FENRAVAN
        If Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
            Feito = AlteraEstoqueProduto(Dadosnota, DadosItemNota, 1)
        End If
        'FENRAVAN_FISCAL
        If Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
            Feito = AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota, 1)
        End If
        Return Feito
    End Function
    ''' <summary>
    ''' Records goods received with Tipo 1, raising each enabled balance and labelling the ledger
    ''' rows "Entrada por NFe".
    ''' </summary>
    Public Function Entrada_Estoque(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Entrada_Estoque
        Dim Feito As Boolean = True
        UtilNFe.LeConfiguracaoSomaNFE()
        'FENRAVAN
        If Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
            Feito = AlteraEstoqueProduto(Dadosnota, DadosItemNota, 1)
        End If
        'FENRAVAN_FISCAL
        If Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
            Feito = AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota, 1)
        End If
        Return Feito
    End Function
    ''' <summary>
    ''' Undoes an entry with Tipo 0, lowering the balances; the ledger label then reads "Venda -
    ''' NF-eletronica", the text tied to Tipo 0.
    ''' </summary>
    Public Function Estorna_Entrada(Dadosnota As Percistencia.NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IProduto.Estorna_Entrada
        Dim Feito As Boolean = True
        UtilNFe.LeConfiguracaoSomaNFE()
        'FENRAVAN
        If Variaveis.ConfigSoma.NaoBaixaEstoque = False Then
            Feito = AlteraEstoqueProduto(Dadosnota, DadosItemNota, 0)
        End If
        'FENRAVAN_FISCAL
        If Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal = False Then
            Feito = AlteraEstoqueProdutoFiscal(Dadosnota, DadosItemNota, 0)
        End If
        Return Feito
    End Function
    ''' <summary>
    ''' Looks up an NCM code in the NCM table and returns its description and CEST through the ByRef
    ''' arguments; although Private, it can be called through IProduto.
    ''' </summary>
    Private Sub RecuperaInformacaoNCM(NCM As String, ByRef Descricao As String, ByRef CEST As String) Implements IProduto.RecuperaInformacaoNCM
        Try
            If NCM Is Nothing Then NCM = ""
            ' Dots, spaces and commas are removed before the lookup, so "8471.30.12" is searched
            ' as "84713012".
            Dim Limpo As String = NCM.Replace(".", "").Replace(" ", "").Replace(",", "")
            Dim Sql As String = "SELECT * FROM NCM WHERE Ncm = @ncm"
            Dim ncm_ As Object = _conn.QueryFirstOrDefault(Of Object)(Sql, New With {.NCM = Limpo}, _trans)
            If ncm_ IsNot Nothing Then
                Descricao = ncm_.descricao.ToString
                CEST = ncm_.CEST.ToString
            Else
                ' When the code is not found, CEST keeps whatever value the caller passed in.
                Descricao = "NCM não encontrado no cadastro."
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Lists products with a positive balance, choosing QuantFiscal or Quantidade for both the
    ''' filter and the Estoque field.
    ''' </summary>
    Public Function Lista_Produto_Contabil(Optional EstoqueFiscal As Boolean = False) As List(Of Produto) Implements IProduto.Lista_Produto_Contabil
        Dim Lista As New List(Of Produto)
        Try
            ' Only a fixed column name chosen by the Boolean is concatenated into the SQL, never
            ' caller text.
            Dim Sql As String = "SELECT * FROM tblmercadoria WHERE " & If(EstoqueFiscal, "QuantFiscal>0", "Quantidade>0") & " ORDER BY Descricao"
            Dim rows As IEnumerable(Of Object) = _conn.Query(Of Object)(Sql, Nothing, _trans)
            For Each row In rows
                Dim Novo As New Produto
                Novo.Codigo = row.CodMercadoria.ToString
                If EstoqueFiscal Then
                    Novo.Estoque = row.QuantFiscal
                Else
                    Novo.Estoque = row.Quantidade
                End If
                Novo.EstoqueExibicao = Novo.Estoque
                Novo.PrecoCusto = row.PrecoCusto
                ' PrecoVenda is filled from PrecoCusto, so this list carries cost in both price
                ' fields and a pack size of 1.
                Novo.PrecoVenda = row.PrecoCusto
                Novo.Com = 1
                Novo.Unidade = row.Unidade.ToString
                Lista.Add(Novo)
            Next
        Catch ex As Exception
            Erro = ex.Message
            Lista = Nothing
        End Try
        Return Lista
    End Function
    Public Function AlteraDatauLtimaVEndaProduto(data As Date, Codigo As Long) As Boolean Implements IProduto.AlteraDatauLtimaVEndaProduto
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Turns raw tblmercadoria rows into Produto objects, applying the configuration: fiscal
    ''' balance in place of the regular one, manufacturer code in front of the name, and the fiscal
    ''' price before the sale price. An error discards the partial list and returns Nothing.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object), Optional NaoConcideraUnidade As Boolean = False) As List(Of Produto)
        Dim Lista As New List(Of Produto)
        Dim Unidades As New DAOUnidade
        Unidades.PesquisaUnidade_Todos()
        Dim UsaEstoqueFiscal As Boolean = False
        Try
            ' The fiscal balance takes over Estoque whenever the fiscal stock is not switched off.
            UtilNFe.LeConfiguracaoSomaNFE()
            UsaEstoqueFiscal = Not Variaveis.ConfigSoma.NaoBaixaEstoqueFiscal
            For Each row In dados
                Dim Novo As New Produto
                Dim Codigo As String = row.CodMercadoria.ToString
                ' Rows whose CodMercadoria text is empty are left out of the list.
                If Codigo.Length > 0 Then
                    Novo.Codigo = Codigo
                    ' With the flag on, code "A10" and description "Parafuso" give the name "A10 -
                    ' Parafuso"; CodigoManual always holds the code alone.
                    If Variaveis.ConfigSoma.AcrescetaCodigoFabricante Then
                        Novo.Nome = row.CodFabricante.ToString & " - " & row.Descricao.ToString
                    Else
                        Novo.Nome = row.Descricao.ToString
                    End If
                    Novo.CodigoManual = row.CodFabricante.ToString
                    ' A null quantity gives empty text, which is replaced by "0" before
                    ' assignment.
                    Dim Estoque As String = row.Quantidade.ToString
                    If Estoque.Length = 0 Then Estoque = "0"
                    Novo.Estoque = Estoque
                    Novo.EstoqueExibicao = Novo.Estoque
                    If IsNumeric(row.QuantFiscal.ToString) Then
                        Novo.QuantFiscal = row.QuantFiscal.ToString
                    Else
                        Novo.QuantFiscal = 0
                    End If
                    Dim Custo As String = row.PrecoCusto.ToString
                    If Custo.Length = 0 Then Custo = "0"
                    Novo.PrecoCusto = Custo
                    ' Estoque and EstoqueExibicao are set from the regular balance first and then
                    ' replaced here, so the regular value survives only when the fiscal stock is
                    ' off.
                    If UsaEstoqueFiscal Then
                        Novo.Estoque = Novo.QuantFiscal
                        Novo.EstoqueExibicao = Novo.QuantFiscal
                    End If
                    ' The fiscal price wins unless it is empty or zero: PrecoFiscal "" becomes
                    ' "0", and CDec of "0" is 0, so PrecoVenda "12.5" is used instead.
                    Dim Preco As String = row.PrecoFiscal.ToString
                    If Preco.Length = 0 Then Preco = "0"
                    If CDec(Preco) = 0 Then
                        Preco = row.PrecoVenda.ToString
                        If Preco.Length = 0 Then Preco = "0"
                    End If
                    Novo.PrecoVenda = Preco
                    Novo.Unidade = row.Unidade.ToString
                    ' A product with no unit is shown as "UN".
                    If Novo.Unidade.Length = 0 Then Novo.Unidade = "UN"
                    ' Com is not set in this loop, so the pack text shows the value a new Produto
                    ' starts with, for example "UN C/ 1" when that value is 1.
                    Novo.Embalagem = Novo.Unidade & " C/ " & CStr(Novo.Com)
                    Novo.ClassificacaoFiscal = row.ClassificacaoFiscal.ToString
                    Novo.Base = ""
                    Novo.Prefixo = ""
                    Novo.Sufixo = ""
                    ' If(x, "") substitutes empty text when the column value is Nothing, so
                    ' ToString always has an object to work on.
                    Novo.CEST = If(row.CEST, "").ToString
                    Novo.Barra = ""
                    ' The substitution-tax fields fall back to 0 when the column holds DBNull.
                    If Not IsDBNull(row.vBCSTRet) Then
                        Novo.vBCSTRet = row.vBCSTRet
                    Else
                        Novo.vBCSTRet = 0
                    End If
                    If Not IsDBNull(row.pST) Then
                        Novo.pST = row.pST
                    Else
                        Novo.pST = 0
                    End If
                    If Not IsDBNull(row.vICMSSubstituto) Then
                        Novo.vICMSSubstituto = row.vICMSSubstituto
                    Else
                        Novo.vICMSSubstituto = 0
                    End If
                    If Not IsDBNull(row.vICMSSTRet) Then
                        Novo.vICMSSTRet = row.vICMSSTRet
                    Else
                        Novo.vICMSSTRet = 0
                    End If
                    Novo.CodANP = If(row.CodANP, "").ToString
                    Novo.DescricaoANP = If(row.DescricaoANP, "").ToString
                    Novo.UFANP = If(row.UFANP, "").ToString
                    Novo.Custo_NFentrada = 0
                    ' Non-numeric or null tax rates fall back to 0 instead of failing the row.
                    If IsNumeric(row.CBS.ToString) Then
                        Novo.CBS = row.CBS
                    Else
                        Novo.CBS = 0
                    End If
                    If IsNumeric(row.IBS.ToString) Then
                        Novo.IBS = row.IBS
                    Else
                        Novo.IBS = 0
                    End If
                    If IsNumeric(row.I_S.ToString) Then
                        Novo.I_S = row.I_S
                    Else
                        Novo.I_S = 0
                    End If
                    Novo.cCLASStRIB = row.cCLASStRIB.ToString
                    Novo.CSTIbsCbs = row.CSTIbsCbs.ToString
                    ' The row is handed on as a dictionary of column names to values; TryCast
                    ' gives Nothing when the row does not implement that interface.
                    ProdutoImpostoLeitura.Preencher(Novo, TryCast(row, IDictionary(Of String, Object)))
                    Lista.Add(Novo)
                End If
            Next
        Catch ex As Exception
            Erro = ex.Message
            Lista = Nothing
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Checks for the marker file naobaixa.txt in the program's startup folder;
    ''' AlteraEstoqueProduto uses it to skip regular stock moves.
    ''' </summary>
    Private Function TemArquivoTXT() As Boolean
        Dim Caminho As String = System.Windows.Forms.Application.StartupPath
        ' Adds the trailing separator only when missing, so the file name is never glued onto the
        ' folder name.
        If Right(Caminho, 1) <> "\" Then Caminho &= "\"
        Caminho &= "naobaixa.txt"
        Return System.IO.File.Exists(Caminho)
    End Function
End Class
