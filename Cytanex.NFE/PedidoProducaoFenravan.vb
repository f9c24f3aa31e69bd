' Reads production orders and their item lines from tblProducao and tblProducaoPedido and turns
' them into PedidoCliente and PedidoClienteDados lists. Each query method first calls
' InciciaAcessoBase, writes its SQL into the shared Variaveis.StrSql, opens a reader through
' Variaveis.ClAcesso.ObtemDataRead and passes it to CriaLista or CriaListaDados. CriaLista then
' adds a client name and a seller code to each order through the DAO fields. On failure, an error
' is logged through TratamentoErro and a message box is shown. The method then returns Nothing
' instead of throwing, so callers must test for Nothing.
Imports BeltaRex
Imports BeltaRex.TratamentoErro

Public Class PedidoProducaoFenravan
    Implements IPedidoProducao

#Region "Variaveis Natureza"
    ''' <summary>
    ''' Built when the instance is created, from the global project and system names as they stand
    ''' at that moment. CriaLista uses it to look up each order's client name by code.
    ''' </summary>
    Dim DAO_Cliente As New DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
    ''' <summary>
    ''' Used by CriaLista to turn the seller name stored on an order into a seller code.
    ''' </summary>
    Dim DAO_Vendedor As New DAOVendedor

    Property NomeProjeto As String Implements IPedidoProducao.NomeProjeto
        Set(value As String)
            ' A blank or empty value leaves the global project name unchanged, and the getter then
            ' reports whatever global value is already set.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            ' The setter writes a global shared by all code that reads UtilNFe.Gl_NomeProjeto, not
            ' just this instance, and then mirrors it into the local backing field.
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
        Get
            Return GlNomeProjeto
        End Get
    End Property
#End Region
    Protected GlNomeProjeto, SistemaImplementado As String


    'Inicia base de dados
    Sub InciciaAcessoBase() Implements IPedidoProducao.InciciaAcessoBase
        ' Every query method calls this before building its SQL, so the base is started again on
        ' every query.
        Try
            Variaveis.IniciaBase()
        Catch ex As Exception
            Dim Tratamento As TratamentoErro, Pos() As String
            ' Splitting the upper-cased exception text on "LINE" leaves the text after the first
            ' occurrence in Pos(1). Val reads its leading number, so " 52 ..." gives 52. Text
            ' without "LINE" records 0.
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Pos.Length > 1 Then
                Tratamento.LinhaErro = CInt(Val(Pos(1)))
            Else
                Tratamento.LinhaErro = 0
            End If
            ' The exception is not rethrown here, so the calling query method goes on to run its
            ' SQL.
            Tratamento.ProcessaErro()
        End Try
    End Sub
    ''' <summary>
    ''' Maps each reader row to a PedidoCliente, then makes one client query and one seller query
    ''' per order. A list of n orders therefore costs 2n extra lookups. Any exception discards the
    ''' whole list and returns Nothing.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As IDataReader) As List(Of PedidoCliente) Implements IPedidoProducao.CriaLista
        Dim lista As New List(Of PedidoCliente)
        Dim Vendedor_DAO As New DAOVendedor, Vendedor As New List(Of Vendedor), Pedido As PedidoCliente
        Try
            While Dr.Read
                Pedido = New PedidoCliente
                ' Rows whose CodCliente or Codigo reads as empty text, including database nulls,
                ' are skipped silently rather than raising a conversion error.
                If Dr("CodCliente").ToString.Length > 0 And Dr("Codigo").ToString.Length > 0 Then
                    Pedido.Codigo = CLng(Dr("Codigo").ToString)
                    Pedido.Bloqueado = False
                    Pedido.Cliente = CLng(Dr("CodCliente").ToString)
                    ' The forecast date has no column of its own and is filled from the issue
                    ' date.
                    Pedido.DataPrevisao = CDate(Dr("Emissao").ToString)
                    Pedido.Desconto = CDec(Dr("Desconto").ToString)
                    Pedido.Emissao = CDate(Dr("Emissao").ToString)
                    Pedido.Faturado = False
                    Pedido.FormaPagamanto = ""
                    ' Fixed values: every order read here is marked as a sale, unblocked, unbilled
                    ' and released, whatever the row holds.
                    Pedido.Liberado = True
                    Pedido.Natureza = "Venda"
                    Pedido.NumeroOrcamento = Dr("Pedido").ToString
                    Pedido.Status = ""
                    Pedido.ValorNota = CDec(Dr("Total").ToString)
                    Pedido.ValorProduto = CDec(Dr("TotalProduto").ToString)
                    Pedido.NomeVendedor = Dr("Vendedor").ToString
                    lista.Add(Pedido)
                End If
            End While

            For I As Integer = 0 To lista.Count - 1
                ' When no client matches the code, the name is left as an empty string rather than
                ' Nothing.
                Dim L_Clientes As List(Of Percistencia.Cliente) = DAO_Cliente.PesquisaCliente_Codigo(lista(I).Cliente)
                If L_Clientes.Count > 0 Then
                    lista(I).NomeCliente = L_Clientes(0).Nome
                Else
                    lista(I).NomeCliente = ""
                End If
            Next

            For I As Integer = 0 To lista.Count - 1
                ' Matches the seller by name and takes the first hit's code. If no seller matches,
                ' the code is 0.
                Dim L_Vendedor As List(Of Vendedor) = DAO_Vendedor.PesquisaVendedor_Nome(lista(I).NomeVendedor)
                If L_Vendedor.Count > 0 Then
                    lista(I).Vendedor = L_Vendedor(0).Codigo
                Else
                    lista(I).Vendedor = 0
                End If
            Next
        Catch ex As Exception
            ' The raw exception text is shown first; the formatted message below follows after
            ' logging.
            MsgBox(ex.ToString)
            lista = Nothing
            Dim Tratamento As TratamentoErro, Pos() As String
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Pedido.Crialista" & vbCr
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Pedido:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de Pedido")
        End Try
        Return lista
    End Function
    Function Lista_Dados_Produto(ByVal Numero_Pedido As String) As List(Of PedidoClienteDados) Implements IPedidoProducao.Lista_Dados_Produto
        Dim Dr As IDataReader, Lista As New List(Of PedidoClienteDados)
        Try
            InciciaAcessoBase()
            ' CLng rejects a non-numeric order number with an exception, which the Catch turns
            ' into a Nothing result. Ordering by Codigo keeps items in stored order.
            BeltaRex.Variaveis.StrSql = "Select * from tblProducaoPedido where CodVenda=" & CLng(Numero_Pedido) & " order by Codigo"
            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql)
            Lista = CriaListaDados(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro, Pos() As String
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Pedido.Lista_Dados_Produto" & vbCr
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando daodos dos produtos:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando dados dos produtos")
        Finally
            ' Dr is never assigned if the failure happened before ObtemDataRead. Any error from
            ' closing is swallowed here so it cannot replace the result.
            Try
                Dr.Close()
            Catch ex As Exception
            End Try
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Builds one PedidoClienteDados per item row. It derives the unit price and discounts from
    ''' SubTotal and Total rather than trusting the stored unit values alone.
    ''' </summary>
    Private Function CriaListaDados(ByVal Dr As IDataReader) As List(Of PedidoClienteDados)
        Dim lista As New List(Of PedidoClienteDados), Produto As PedidoClienteDados, Preco_Unit As Single = 0, Quantidade As Single = 0
        Dim Total_Item As Double = 0
        Try
            While Dr.Read
                Produto = New PedidoClienteDados()
                Produto.Codigo = Dr("CodProVenda").ToString
                Produto.CodigoProduto = CLng(Dr("CodProduto").ToString)
                Produto.Item = CInt(Dr("Item").ToString)
                Produto.NomeProduto = Dr("Descricao").ToString
                Produto.NumeroOrcamento = Dr("CodVenda").ToString
                ' A non-numeric or null Quantidade becomes 0. That 0 then switches off both
                ' divisions below.
                If IsNumeric(Dr("Quantidade").ToString) Then
                    Quantidade = CSng(Dr("Quantidade").ToString)
                Else
                    Quantidade = 0
                End If
                Produto.Quantidade = Quantidade
                ' The unit multiplier and the selection flag are fixed for every item read here.
                Produto.QuantidadeUnidade = 1
                Produto.SubTotal = CDec(Dr("SubTotal").ToString)
                If IsNumeric(Dr("ValorUnit").ToString) Then
                    Preco_Unit = CSng(Dr("ValorUnit").ToString)
                Else
                    Preco_Unit = 0
                End If
                ' The unit price is derived from the line subtotal: SubTotal 10.00 over Quantidade
                ' 3 gives 3.33333. A zero Quantidade has no finite price, so the ValorUnit value
                ' read above is kept.
                If Produto.Quantidade <> 0 Then
                    Preco_Unit = Math.Round(Produto.SubTotal / Produto.Quantidade, 5)
                End If
                Produto.Selecao = "SIM"
                Produto.Unidade = Dr("Unidade").ToString
                Produto.ValorTotal = CDec(Dr("Total").ToString)
                Total_Item += Math.Round(Produto.SubTotal, 2)
                Produto.ValorUnitario = CDec(Preco_Unit)
                ' The Desconto column only decides whether a discount is computed. The amount
                ' itself is SubTotal minus Total. For example, SubTotal 10.00, Total 9.00 and
                ' Quantidade 4 give DescontoTotal 1.0 and DescontoUnitario 0.25.
                If IsNumeric(Dr("Desconto").ToString) Then
                    Produto.DescontoTotal = Math.Round(Produto.SubTotal - Produto.ValorTotal, 4)
                    If Produto.Quantidade <> 0 Then
                        Produto.DescontoUnitario = Math.Round(Produto.DescontoTotal / Produto.Quantidade, 3)
                    Else
                        Produto.DescontoUnitario = 0
                    End If
                Else
                    Produto.DescontoTotal = 0
                    Produto.DescontoUnitario = 0
                End If
                ' The five-place price can fail to multiply back to the subtotal. For example,
                ' 10.00 over 3 gives 3.33333, and 3 times that is 9.99999, not 10. In that case
                ' the price is recomputed as the unrounded quotient.
                If Produto.Quantidade <> 0 AndAlso CDec(Produto.Quantidade * Produto.ValorUnitario) <> Produto.SubTotal Then
                    Produto.ValorUnitario = CDec(Produto.SubTotal / Produto.Quantidade)
                End If
                lista.Add(Produto)
            End While
        Catch ex As Exception
            ' Any bad row throws away the items already read, so the caller gets Nothing, not a
            ' partial list.
            lista = Nothing
            Dim Tratamento As TratamentoErro, Pos() As String
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Pedido.Crialista" & vbCr
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de dados do Pedido:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de dados do Pedido")
        End Try
        Return lista
    End Function
    Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente) Implements IPedidoProducao.ListaPedido_Todos_Bloqueado
        Dim lista As New List(Of PedidoCliente)

        Return lista
    End Function
    Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente) Implements IPedidoProducao.ListaPedido_Todos_Em_Aberto
        Dim Dr As IDataReader, Lista As New List(Of PedidoCliente)
        Try
            InciciaAcessoBase()
            ' Selects every non-cancelled production order, newest code first.
            BeltaRex.Variaveis.StrSql = "Select * from tblProducao Where Cancelado=false Order by Codigo Desc"
            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro, Pos() As String
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Pedido.Lista_todos_Bloqueado" & vbCr
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Bloqueados")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception
            End Try
        End Try
        Return Lista
    End Function

    Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente) Implements IPedidoProducao.ListaPedido_Todos_Faturado
        Dim Dr As IDataReader, Lista As New List(Of PedidoCliente)
        Try
            InciciaAcessoBase()
            ' Selects every non-cancelled production order, newest code first, and maps it the
            ' same way as the open-order query.
            BeltaRex.Variaveis.StrSql = "Select * from tblProducao Where Cancelado=false Order by Codigo Desc"
            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro, Pos() As String
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Pedido.ListaPedido_Todos_Faturado" & vbCr
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Faturados:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Faturados")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception
            End Try
        End Try
        Return Lista
    End Function

    Function PesquisaOrcamento_Codigo(ByVal Codigo As Long) As List(Of PedidoCliente) Implements IPedidoProducao.PesquisaOrcamento_Codigo
        Dim Dr As IDataReader, Lista As New List(Of PedidoCliente)
        Try
            InciciaAcessoBase()
            ' Codigo is a Long, so only a number is concatenated into the SQL. More than one row
            ' with this code gives more than one order in the list.
            BeltaRex.Variaveis.StrSql = "Select * from tblProducao where Codigo=" & Codigo & " and Cancelado=false"
            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro, Pos() As String
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Pedido.PesquisaOrcamento_Codigo" & vbCr
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por codigo")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception
            End Try
        End Try
        Return Lista
    End Function
    Function PesquisaOrcamento_Numero_Pedido(ByVal Numero_Pedido As String, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoProducao.PesquisaOrcamento_Numero_Pedido
        Dim Dr As IDataReader, Lista As New List(Of PedidoCliente)
        Try
            InciciaAcessoBase()
            ' Single quotes are doubled so they stay inside the literal. The trailing % makes this
            ' a prefix match, so "12" also finds "120". Tipo is not used.
            BeltaRex.Variaveis.StrSql = "Select * from tblProducao where Pedido like '" & Replace(Numero_Pedido, "'", "''") & "%' and Cancelado=false"
            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro, Pos() As String
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Pedido.PesquisaOrcamento_Codigo" & vbCr
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por codigo")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception
            End Try
        End Try
        Return Lista
    End Function
    Function PesquisaOrcamento_Periodo_Vencimento(ByVal DataI As Date, ByVal DataF As Date, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoProducao.PesquisaOrcamento_Periodo_Vencimento
        Dim Dr As IDataReader, Lista As New List(Of PedidoCliente)
        Try
            InciciaAcessoBase()
            ' The escaped slashes keep "/" as the separator whatever the culture, giving
            ' month/day/two-digit year inside # delimiters, so day 5 of month 3 becomes 03/05/yy.
            ' Between includes both end dates.
            BeltaRex.Variaveis.StrSql = "SELECT * FROM tblProducao WHERE (Emissao Between #" & Format(DataI, "MM\/dd\/yy") & "# And #" & Format(DataF, "MM\/dd\/yy") & "#) and Cancelado=false Order by Codigo Desc"
            Dr = BeltaRex.Variaveis.ClAcesso.ObtemDataRead(BeltaRex.Variaveis.StrSql)
            Lista = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Lista = Nothing
            Dim Tratamento As TratamentoErro, Pos() As String
            Pos = Split(ex.ToString.ToUpper, "LINE")
            Tratamento = TratamentoErro.IniciaControleErro
            Tratamento.DescricaoErro = ex.ToString & vbCr & vbCr
            Tratamento.Metodo = "Pedido.PesquisaOrcamento_Periodo_Vencimento" & vbCr
            Tratamento.LinhaErro = 0
            Tratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por Periodo")
        Finally
            Try
                Dr.Close()
            Catch ex As Exception
            End Try
        End Try
        Return Lista
    End Function


    Function Marca_Pedido_Faturado(NumeroPedido As String) As Boolean Implements IPedidoProducao.Marca_Pedido_Faturado
        InciciaAcessoBase()
    End Function

End Class
