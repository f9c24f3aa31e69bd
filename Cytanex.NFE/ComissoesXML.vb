' Reads and updates pending vale records through Dapper, using a connection and transaction
' supplied by the caller, and provides two commission classes whose members only report success.
' ValesSelvinixDapper builds filtered SELECT statements that add a condition only for each
' non-empty argument. It maps every dynamic row to Vales or ValeItens, with defaults for null
' columns. EstornaVales reuses ListaItens to find which vale numbers to reverse, then writes stock
' history and product balances. Each vale method catches its own exceptions, logs them through
' TratamentoErro and returns an empty list or False, so a list caller cannot tell a failure from
' no rows. Every write joins the caller's transaction, so committing or rolling back is left to
' the caller.
Imports System.Data.OleDb
Imports Dapper
Imports BeltaRex
Imports BeltaRex.Percistencia
''' <summary>
''' The connection and transaction are kept for the object's lifetime and passed to every query;
''' nothing here opens, closes, commits or disposes them.
''' </summary>
Public Class ValesSelvinixDapper
	Implements IVales
	Private ReadOnly _conn As IDbConnection
	Private ReadOnly _trans As IDbTransaction

	Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
		_conn = conn
		_trans = transaction
	End Sub

	''' <summary>
	''' Only vales with baixado = 0 are returned. Both filters are optional and combine with AND, so
	''' two empty strings return every pending vale. Each returned row costs one extra customer
	''' lookup through DAOCliente.
	''' </summary>
	Public Function Lista(Numero As String, Cliente As String) As List(Of Vales) Implements IVales.Lista
		Try
			Dim QueryFiltro = "SELECT codigo AS Codigo, Vendedor AS Codvendedor, baixado AS Baixado, NUMNF AS Numero, CLIENTE AS CodCliente, DTEMIS AS Emissao, ValorNota AS Valor FROM Vales WHERE baixado = 0"
			Dim parametros As New Dapper.DynamicParameters()

			If Not String.IsNullOrEmpty(Numero) Then
				' Numero is a comma-separated list. RemoveEmptyEntries drops blanks, so "12,,15,"
				' gives {"12","15"}, and Dapper expands IN @Numeros into one parameter per
				' element. Entries are not trimmed, so a space after a comma stays part of the
				' number.
				Dim NumerosLista As String() = Numero.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
				QueryFiltro += " AND NUMNF IN @Numeros"
				parametros.Add("@Numeros", NumerosLista)
			End If

			If Not String.IsNullOrEmpty(Cliente) Then
				QueryFiltro += " AND CLIENTE = @Cliente"
				' The client code is left-padded with zeros and cut to its last five characters:
				' "42" becomes "00000042" and then "00042", while "123456" keeps only "23456".
				Dim ClienteNumLista As String = Right("000000" & Cliente, 5)
				parametros.Add("@Cliente", ClienteNumLista)

			End If

			' Rows come back as plain objects, and the members read below are resolved by late
			' binding at run time. Their names must therefore match the SQL aliases exactly.
			Dim ListaBanco As List(Of Object) = _conn.Query(Of Object)(QueryFiltro, parametros, _trans).ToList()

			Dim ListaVales As New List(Of Vales)
			Dim DAOCli As New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
			For Each r In ListaBanco
				' Null columns become 0, "" or False. Baixado is True only when the column equals
				' 1. Emissao is stored as text in day/month/two-digit-year form.
				Dim Vale As New Vales() With {
					.Codigo = If(IsNothing(r.Codigo), 0, CInt(r.Codigo)),
					.Codvendedor = If(IsNothing(r.Codvendedor), "", r.Codvendedor.ToString),
					.Baixado = If(Not IsNothing(r.Baixado), If(CInt(r.Baixado) = 1, True, False), False),
					.Numero = If(IsNothing(r.Numero), "", r.Numero.ToString),
					.CodCliente = If(IsNothing(r.CodCliente), "", r.CodCliente.ToString),
					.Emissao = If(IsNothing(r.Emissao), "", Format(CDate(r.Emissao), "dd/MM/yy")),
					.Valor = If(IsNothing(r.Valor), 0, CDec(r.Valor))
				}


				' CLng throws if a stored client code is not numeric, and that exception ends the
				' whole listing through the Catch. When no customer matches, the name falls back
				' to "".
				If Vale.CodCliente.Length > 0 Then
					Dim Cliente2 = DAOCli.PesquisaCliente_Codigo(CLng(Vale.CodCliente))
					Vale.NomeCliente = If(Cliente2.Count > 0, Cliente2(0).Nome, "")
				Else
					Vale.NomeCliente = ""
				End If

				ListaVales.Add(Vale)
			Next

			Return ListaVales
		Catch ex As Exception
			Dim objTratamentoErro As TratamentoErro = TratamentoErro.IniciaControleErro
			objTratamentoErro.DescricaoErro = ex.ToString & vbCr & vbCr
			objTratamentoErro.Metodo = $"ValesSelvinixDapper.Lista"
			objTratamentoErro.ProcessaErro()

			Return New List(Of Vales)
		End Try
	End Function

	''' <summary>
	''' The inner join on NUMNF gives one item per product line, so a vale with no product lines
	''' yields no items. The filters mirror Lista, including the five-character client padding.
	''' </summary>
	Public Function ListaItens(Numero As String, Cliente As String) As List(Of ValeItens) Implements IVales.ListaItens
		Try
			Dim QueryFiltro = "SELECT Vales.NUMNF, vales.CLIENTE, valesprodutos.ITEM, valesprodutos.QTDE, valesprodutos.VALUNIT, valesprodutos.QTDUM, valesprodutos.codigo, valesprodutos.descricao, valesprodutos.codProd" &
				 " FROM vales INNER JOIN valesprodutos ON vales.NUMNF = valesprodutos.NUMNF" &
				 " WHERE vales.baixado = 0"

			Dim parametros As New Dapper.DynamicParameters()

			If Not String.IsNullOrEmpty(Numero) Then
				Dim NumerosLista As String() = Numero.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
				QueryFiltro += " AND vales.NUMNF IN @Numeros"
				parametros.Add("@Numeros", NumerosLista)
			End If

			If Not String.IsNullOrEmpty(Cliente) Then
				QueryFiltro += " AND vales.CLIENTE = @Cliente"
				Dim ClienteNumLista As String = Right("000000" & Cliente, 5)
				parametros.Add("@Cliente", ClienteNumLista)

			End If

			Dim ListaBanco As List(Of Object) = _conn.Query(Of Object)(QueryFiltro, parametros, _trans).ToList()

			Dim itensVales As New List(Of ValeItens)
			For Each r In ListaBanco
				' Total is computed here rather than read from the table: quantity 3 at unit price
				' 2.50 gives 7.50. A null quantity or price counts as 0, which also makes Total 0.
				Dim quantidade As Decimal = If(IsNothing(r.QTDE), 0, CDec(r.QTDE))
				Dim unitario As Decimal = If(IsNothing(r.VALUNIT), 0, CDec(r.VALUNIT))
				Dim iten As New ValeItens() With {
					  .Numero = If(IsNothing(r.NUMNF), "", r.NUMNF.ToString),
					  .CodProduto = If(IsNothing(r.codProd), 0, CInt(r.codProd)),
					  .Nomeproduto = If(IsNothing(r.descricao), "", r.descricao.ToString),
					  .Quantidade = quantidade,
					  .Com = If(IsNothing(r.QTDUM), 0, CDec(r.QTDUM)),
					  .Unitario = unitario,
					  .Total = quantidade * unitario
				}

				itensVales.Add(iten)
			Next

			Return itensVales
		Catch ex As Exception
			Dim objTratamentoErro As TratamentoErro = TratamentoErro.IniciaControleErro
			objTratamentoErro.DescricaoErro = ex.ToString & vbCr & vbCr
			objTratamentoErro.Metodo = $"ValesSelvinixDapper.ListaItens"
			objTratamentoErro.ProcessaErro()

			Return New List(Of ValeItens)
		End Try
	End Function

	''' <summary>
	''' Setting baixado = 1 removes these vales from later Lista and ListaItens results. A Nothing
	''' Numero makes Split throw, and the Catch turns that into False. The method returns True even
	''' when no row matched, because the row count from Execute is not checked.
	''' </summary>
	Public Function MarcaFinalizado(Numero As String, Cliente As String) As Boolean Implements IVales.MarcaFinalizado
		Try
			Dim Query = "UPDATE Vales SET baixado = 1 WHERE NUMNF IN @Numeros"

			Dim parametros As New Dapper.DynamicParameters()

			Dim NumerosLista As String() = Numero.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
			parametros.Add("@Numeros", NumerosLista)

			_conn.Execute(Query, parametros, _trans)

			Return True
		Catch ex As Exception
			Dim objTratamentoErro As TratamentoErro = TratamentoErro.IniciaControleErro
			objTratamentoErro.DescricaoErro = ex.ToString & vbCr & vbCr
			objTratamentoErro.Metodo = $"ValesSelvinixDapper.MarcaFinalizado"
			objTratamentoErro.ProcessaErro()

			Return False
		End Try
	End Function

	''' <summary>
	''' Reverses the stock movements of each vale that still has pending items. Each
	''' HistoricoProduto entry recorded for the vale is repeated as an "E" entry, and its quantities
	''' are added back to the product. Because the numbers come from ListaItens, vales already
	''' marked baixado or without product lines are skipped.
	''' </summary>
	Public Function EstornaVales(NumeroVales As String) As Boolean Implements IVales.EstornaVales
		Try
			Dim iten = Me.ListaItens(NumeroVales, "")
			Dim DAOProd As New BeltaRex.DAOProduto()
			Dim valesProcessados As New HashSet(Of String)
			For Each i As ValeItens In iten
				' HashSet.Add returns False for a number already seen, so a vale with three items
				' is processed once, not three times.
				If Not valesProcessados.Add(i.Numero) Then Continue For
				Dim QueryHist = "SELECT * FROM HistoricoProduto WHERE nf = @NF"
				Dim parameterHist As New Dapper.DynamicParameters()
				' History entries are keyed by "V-" plus the vale number padded to six digits, so
				' vale 123 becomes "V-000123". The client filter above pads to five instead.
				parameterHist.Add("@NF", "V-" & Right("000000" & i.Numero, 6))
				Dim ListaHist As List(Of Object) = _conn.Query(Of Object)(QueryHist, parameterHist, _trans).ToList()
				For Each h In ListaHist
					Dim Segmento = DAOProd.PesquisaProdutos_Codigo(CLng(h.produto.ToString))
					' The previous balance is the product's current Estoque, or 0 when the product
					' is not found. Non-numeric or null quantities count as 0. For example, stock
					' 10 with santa 2, santa2 0 and california 1 gives Saldo 13.
					Dim saldoanterior As Decimal = CDec(If(Segmento.Count > 0, Segmento(0).Estoque, 0))
					Dim santa As Decimal = If(IsNumeric(h.santa), CDec(h.santa), 0)
					Dim santa2 As Decimal = If(IsNumeric(h.santa2), CDec(h.santa2), 0)
					Dim california As Decimal = If(IsNumeric(h.california), CDec(h.california), 0)
					Dim Saldo As Decimal = saldoanterior + santa + santa2 + california


					' The new history row keeps the product, description, quantities and original
					' nf, and is stamped with the current time, type "E" and "Estorno Vale". It
					' records both the previous and the new balance.
					Dim queryHistI = "INSERT INTO HistoricoProduto (produto, descricao, santa, santa2, california, nf, data, tipo, unidade, ClienteForn, CodUnid, anterior, Saldo) VALUES (@Produto, @Descricao, @Santa, @Santa2, @California, @NF, @Data, @Tipo, @Unidade, @ClienteForn, @CodUnid, @Anterior, @Saldo)"
					Dim parmHistmI As New Dapper.DynamicParameters()
					parmHistmI.Add("@Produto", h.produto.ToString)
					parmHistmI.Add("@Descricao", h.descricao.ToString)
					parmHistmI.Add("@Santa", santa)
					parmHistmI.Add("@Santa2", santa2)
					parmHistmI.Add("@California", california)
					parmHistmI.Add("@NF", h.nf)
					parmHistmI.Add("@Data", Date.Now)
					parmHistmI.Add("@Tipo", "E")
					parmHistmI.Add("@Unidade", h.unidade)
					parmHistmI.Add("@ClienteForn", "Estorno Vale")
					parmHistmI.Add("@CodUnid", h.CodUnid)
					parmHistmI.Add("@Anterior", saldoanterior)
					parmHistmI.Add("@Saldo", Saldo)

					' The history row is written before the product update, and both run on the
					' caller's transaction.
					_conn.Execute(queryHistI, parmHistmI, _trans)

					' santa1, santa2 and california are incremented, and
					' QuantEstoque is replaced with the computed balance.
					Dim querypI = "UPDATE Produtos SET santa1 = santa1 + @Santa, santa2 = santa2 + @Santa2, california = california + @California, QuantEstoque = @Saldo WHERE codigo = @Codigo"
					Dim parmPI As New Dapper.DynamicParameters()
					parmPI.Add("@Santa", santa)
					parmPI.Add("@Santa2", santa2)
					parmPI.Add("@California", california)
					parmPI.Add("@Saldo", Saldo)
					parmPI.Add("@Codigo", h.produto.ToString)

					_conn.Execute(querypI, parmPI, _trans)


				Next
			Next

			' True is returned even when no items or history rows were found. If any step throws,
			' earlier inserts and updates stay pending in the caller's transaction. The method
			' then returns False, and undoing them depends on the caller rolling back.
			Return True
		Catch ex As Exception
			Dim objTratamentoErro As TratamentoErro = TratamentoErro.IniciaControleErro
			objTratamentoErro.DescricaoErro = ex.ToString & vbCr & vbCr
			objTratamentoErro.Metodo = $"ValesSelvinixDapper.EstornaVales"
			objTratamentoErro.ProcessaErro()

			Return False
		End Try
	End Function

    Protected GlNomeProjeto As String
    ''' <summary>
    ''' A blank or whitespace value leaves the shared UtilNFe.Gl_NomeProjeto unchanged. In either
    ''' case the local field is reloaded from that shared value. Setting a name here therefore
    ''' changes it for every other user of UtilNFe, including the DAOCliente built in Lista.
    ''' </summary>
    Public Property NomeProjeto As String Implements IVales.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property

    ''' <summary>
    ''' Queries here run on the connection given to the constructor; this only starts the shared
    ''' ADO base, as the ADO editions do.
    ''' </summary>
    Public Sub InciciaAcessoBase() Implements IVales.InciciaAcessoBase
        Try
            ' Errors are logged and swallowed, so the caller gets no signal that the base failed
            ' to start.
            Call Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim Erro As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro()
            Erro.DescricaoErro = ex.ToString & vbCr & vbCr
            Erro.Metodo = "ValesSelvinixDapper.InciciaAcessoBase" & vbCr
            Erro.ProcessaErro()
        End Try
    End Sub
End Class

''' <summary>
''' Every member returns True or an empty list without using the stored SqlConnection or
''' transaction, so posting, deleting or searching commissions through this class changes nothing.
''' </summary>
Public Class ComissaoAutoPecasDapper
	Implements IComissao

	''' <summary>
	''' Nothing in this class assigns Erro, so it stays Nothing unless a caller sets it.
	''' </summary>
	Private _Erro As String
	Public Property Erro As String Implements IComissao.Erro
		Get
			Return _Erro
		End Get
		Set(value As String)
			_Erro = value
		End Set
	End Property

	Private _conn As System.Data.SqlClient.SqlConnection
	Private _trans As System.Data.SqlClient.SqlTransaction
	Public Sub New(conn As System.Data.SqlClient.SqlConnection, trans As System.Data.SqlClient.SqlTransaction)
		_conn = conn
		_trans = trans
	End Sub

	Public Function LancaComissao(dadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissao
		Return True
	End Function

	Public Function LancaComissaoPorItem(DadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem
		Return True
	End Function

	Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean Implements IComissao.Exlui_Comissao
		Return True
	End Function

	Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao) Implements IComissao.Pesquisa_Comisao
		Return New List(Of Comissao)
	End Function
End Class

''' <summary>
''' Has the same shape as ComissaoAutoPecasDapper but holds OleDb connection types. It likewise
''' returns True or an empty list for every operation without touching the database.
''' </summary>
Public Class ComissaoIndustrialDapper
	Implements IComissao

	Private _Erro As String
	Public Property Erro As String Implements IComissao.Erro
		Get
			Return _Erro
		End Get
		Set(value As String)
			_Erro = value
		End Set
	End Property

	Private _conn As System.Data.OleDb.OleDbConnection
	Private _trans As System.Data.OleDb.OleDbTransaction
	Public Sub New(conn As System.Data.OleDb.OleDbConnection, trans As System.Data.OleDb.OleDbTransaction)
		_conn = conn
		_trans = trans
	End Sub

	Public Function LancaComissaoPorItem(DadosNota As NotaFiscal, DadosItemNota As List(Of NotaFiscalDados)) As Boolean Implements IComissao.LancaComissaoPorItem
		Return True
	End Function

	Public Function LancaComissao(dadosNota As BeltaRex.Percistencia.NotaFiscal, DadosItemNota As List(Of BeltaRex.NotaFiscalDados)) As Boolean Implements IComissao.LancaComissao
		Return True
	End Function

	Public Function Exlui_Comissao(Nf As String, Cliente As String) As Boolean Implements IComissao.Exlui_Comissao
		Return True
	End Function

	Public Function Pesquisa_Comisao(DataI As Date, dataf As Date, codigoVendedor As Long) As List(Of Comissao) Implements IComissao.Pesquisa_Comisao
		Return New List(Of Comissao)
	End Function
End Class
