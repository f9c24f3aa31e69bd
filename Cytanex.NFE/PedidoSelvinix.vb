' Reads customer orders (table proposta) and their item lines (table subproposta) from an Access
' database and maps them into PedidoCliente and PedidoClienteDados lists for the IPedidoCliente
' interface. Each query method builds its SQL text in the shared StrSql, opens a fresh connection
' through IniciaAcessoBase inside a Using block, and passes the DataSet or reader to CriaLista or
' CriaListaDados before the connection is disposed. Order queries left-join ALID001 and ALID200 to
' add the client and seller names. When a read fails, the methods log through TratamentoErro, show
' a message box and return Nothing instead of a list, so callers must test for Nothing.
' Marca_Pedido_Faturado is the one write and has no handler of its own.
Imports BeltaRex
Imports BeltaRex.Variaveis

Public Class PedidoSelvinix

    Implements IPedidoCliente
    ''' <summary>
    ''' Instance name passed to CriaInstancia; every connection this class opens uses this same
    ''' name.
    ''' </summary>
    Const NomeInstancia As String = "Access"
    Dim Iniciado As Boolean
    ''' <summary>
    ''' Built when the class is instantiated, so it takes Gl_NomeProjeto and Gl_SistemaImplementado
    ''' as they are at that moment; setting NomeProjeto later does not rebuild it.
    ''' </summary>
    Dim DAO_Cliente As New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
    Dim DAO_Vendedor As New BeltaRex.DAOVendedor

    ''' <summary>
    ''' Opens a new Access connection for each call: it saves the default location, reads the Access
    ''' path, creates the instance, publishes its type to the shared Utilitarios.tipoBanco and opens
    ''' it. Callers own the result and dispose it through Using. If anything throws, the error is
    ''' reported and the function ends without a Return, so it yields Nothing and the caller's next
    ''' use of the object lands in the caller's own Catch.
    ''' </summary>
    Private Function IniciaAcessoBase() As AcessoDados.AcessoDadosST
        Dim Ac As AcessoDados.AcessoDadosST
        Dim local As New LocalPadrao
        Try
            Dim Arquivo As New AcessoDados.AcessoDadosST

            ' Runs before RecuperaLocalBaseAccess so the location is stored before the Access path
            ' is read.
            local.GravaLocalPadrao()
            Dim _Local As String = BeltaRex.Variaveis.RecuperaLocalBaseAccess

            ' Besides the name and database type, only the file path argument carries a value
            ' here.
            Ac = AcessoDados.AcessoDadosST.CriaInstancia(NomeInstancia,
                        AcessoDados.AcessoDadosST.TipodoBanco.Access, "", _Local, "", "", "")
            ' Shared setting: the most recently opened connection decides the database type the
            ' AcessoDados utilities see.
            AcessoDados.Utilitarios.tipoBanco = Ac.TipoBanco
            Ac.AbreConexao(False, True)

            Return Ac
        Catch ex As Exception
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "ClienteSelvinix.InciciaAcessoBase" & Chr(13)
            If x.Length > 1 Then Err1.LinhaErro = CInt(Val(x(1)))
            Err1.ProcessaErro()
        End Try
    End Function

    ''' <summary>
    ''' Turns the first table of the DataSet into PedidoCliente objects, one per row whose CLIENTE
    ''' and NUMNF are both non-empty; other rows are skipped without notice. A DBNull field's
    ''' ToString is an empty string, so null columns count as empty. Every column named below must
    ''' exist in the result, which the proposta.* queries supply.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of PedidoCliente)
        Dim _Lista As New List(Of PedidoCliente)

        Dim linha As Integer
        Dim r As DataRow

        Try
            For linha = 0 To Dr.Tables(0).Rows.Count - 1
                Dim _Pedido As New PedidoCliente

                r = Dr.Tables(0).Rows(linha)
                ' And (not AndAlso) evaluates both sides, which is harmless here because both are
                ' plain ToString calls.
                If r.Item("CLIENTE").ToString.Length > 0 And r.Item("NUMNF").ToString.Length > 0 Then
                    Dim Nome As String
                    Nome = r.Item("NUMNF").ToString
                    _Pedido.Codigo = r.Item("Codigo").ToString
                    _Pedido.Bloqueado = r.Item("Bloqueado").ToString

                    _Pedido.Cliente = r.Item("CLIENTE").ToString
                    ' A Previsao that is null or not a date falls back to today's date as dd/MM/yy
                    ' text, so every mapped order has a forecast date.
                    If IsDate(r.Item("Previsao").ToString) Then
                        _Pedido.DataPrevisao = r.Item("Previsao").ToString
                    Else
                        _Pedido.DataPrevisao = Format(Date.Now, "dd/MM/yy")
                    End If

                    ' Fields are assigned as text; where a PedidoCliente property has another
                    ' type, VB converts implicitly, and a failed conversion jumps to the Catch,
                    ' dropping the whole list.
                    _Pedido.Desconto = r.Item("DESCONTO").ToString

                    ' Same fallback as Previsao: an unreadable emission date becomes today's date.
                    If IsDate(r.Item("DTEMIS").ToString) Then
                        _Pedido.Emissao = r.Item("DTEMIS").ToString
                    Else
                        _Pedido.Emissao = Format(Date.Now, "dd/MM/yy")
                    End If

                    _Pedido.Faturado = r.Item("faturado").ToString
                    _Pedido.FormaPagamanto = r.Item("formapag").ToString

                    _Pedido.Liberado = r.Item("Liberado").ToString
                    _Pedido.Natureza = r.Item("NATUREZA").ToString
                    ' NumeroOrcamento holds NUMNF, the same column that decided above whether the
                    ' row is kept.
                    _Pedido.NumeroOrcamento = r.Item("NUMNF").ToString
                    _Pedido.Status = r.Item("status").ToString
                    _Pedido.ValorNota = r.Item("ValorNota").ToString
                    _Pedido.ValorProduto = r.Item("valorproduto").ToString
                    _Pedido.Vendedor = r.Item("Vendedor").ToString
                    _Pedido.NomeCliente = r.Item("NomeCliente").ToString
                    _Pedido.NomeVendedor = r.Item("NomeVendedor").ToString
                    If Not r.Item("InfComplementar").ToString Is Nothing Then
                        _Pedido.InformacaoComplementar = r.Item("InfComplementar").ToString


                    Else
                        _Pedido.InformacaoComplementar = ""
                    End If
                    _Lista.Add(_Pedido)
                End If

                r = Nothing
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' The list is discarded as a whole, so the caller gets Nothing rather than the rows
            ' already mapped. The user sees two dialogs, the full exception and then the short
            ' message.
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.Crialista" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Pedido:" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Criando lista de Pedido")
        End Try

        Return _Lista
    End Function

    ''' <summary>
    ''' Returns the item lines for one or more order numbers, matched on subproposta.NUMNF. A
    ''' comma-separated argument becomes separate quoted values: "101,102" turns into IN
    ''' ('101','102'). Single quotes are doubled first so they stay inside the literal. Spaces are
    ''' kept, so "101, 102" searches for ' 102' with a leading space.
    ''' </summary>
    Public Function Lista_Dados_Produto(ByVal Numero_Pedido As String) As List(Of PedidoClienteDados) Implements IPedidoCliente.Lista_Dados_Produto
        Dim _Lista As New List(Of PedidoClienteDados)
        Try
            ' Rows are grouped by product, description, item, unit and QTDUM. QTDE is summed, and
            ' Total is the sum of QTDE*VALUNIT per row, so lines of several orders that share
            ' those columns merge into one.
            StrSql = " SELECT subproposta.codProd, subproposta.descricao, subproposta.item, " &
                " Sum(subproposta.QTDE) AS QTDE, Sum([QTDE]*[VALUNIT]) AS Total, subproposta.UNIMED, subproposta.QTDUM FROM subproposta "

            StrSql += " WHERE(((subproposta.NUMNF) In ('" & Numero_Pedido.Replace("'", "''").Replace(",", "','") & "')))"

            ' The ORDER BY on item fixes the read order, and CriaListaDados numbers the items in
            ' that order.
            StrSql += " GROUP BY subproposta.codProd, subproposta.descricao,subproposta.item, subproposta.UNIMED, subproposta.QTDUM order by item;"

            ' The reader needs the open connection, so CriaListaDados must consume it inside both
            ' Using blocks, before the connection is disposed.
            Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
                Using Dr As IDataReader = Ac.ObtemDataRead(StrSql, False)
                    _Lista = CriaListaDados(Dr)
                    Dr.Close()
                End Using
            End Using
        Catch ex As Exception
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.Lista_Dados_Produto" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando daodos dos produtos:" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Pesquisando dados dos produtos")
        End Try

        Return _Lista
    End Function

    ''' <summary>
    ''' Reads every row of the reader into PedidoClienteDados. Item numbers are assigned 1, 2, 3… in
    ''' read order, not taken from the item column. The unit price is derived as Total divided by
    ''' quantity: QTDE 4 with Total 10 gives ValorUnitario 2.5.
    ''' </summary>
    Private Function CriaListaDados(ByVal Dr As IDataReader) As List(Of PedidoClienteDados)
        Dim _Lista As New List(Of PedidoClienteDados)
        Dim _PedidoDado As PedidoClienteDados
        Dim vUnita As Decimal = 0
        Dim vQuantidade As Decimal = 0
        Dim XItem As Integer = 1
        Dim VTotal As Decimal = 0

        Try

            Do While Dr.Read()
                _PedidoDado = New PedidoClienteDados

                ' The grouped query carries no record code, order number or purchase order, so
                ' these get fixed values.
                _PedidoDado.Codigo = 0
                _PedidoDado.CodigoProduto = Dr.Item("codProd").ToString
                _PedidoDado.CodigoPesquisa = Dr.Item("codProd").ToString & ""
                _PedidoDado.Item = XItem

                _PedidoDado.NomeProduto = Dr.Item("descricao").ToString
                _PedidoDado.NumeroOrcamento = ""

                ' Null or non-numeric quantities become 0; a numeric string is converted to
                ' Decimal using the current culture.
                If IsNumeric(Dr.Item("QTDE").ToString) Then
                    vQuantidade = Dr.Item("QTDE").ToString
                Else
                    vQuantidade = 0
                End If

                If IsNumeric(Dr.Item("Total").ToString) Then
                    VTotal = Dr.Item("Total").ToString
                Else
                    VTotal = 0
                End If
                _PedidoDado.Quantidade = vQuantidade
                _PedidoDado.QuantidadeUnidade = Dr.Item("QTDUM").ToString
                _PedidoDado.Unidade = Dr.Item("UNIMED").ToString
                ' A zero quantity yields a unit price of 0 rather than a division by zero.
                If vQuantidade <> 0 Then
                    vUnita = VTotal / vQuantidade
                Else
                    vUnita = 0
                End If
                _PedidoDado.ValorUnitario = vUnita
                _PedidoDado.ValorTotal = VTotal
                _PedidoDado.OrdemCompra = ""
                _PedidoDado.NumeroOrdemCompra = ""
                _Lista.Add(_PedidoDado)
                ' Incremented only after a row is added, so numbering has no gaps.
                XItem += 1
            Loop
        Catch ex As Exception
            ' As in CriaLista, any failure returns Nothing instead of a partial list.
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.Crialista" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de dados do Pedido:" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Criando lista de dados do Pedido")
        End Try

        Return _Lista
    End Function

    ''' <summary>
    ''' Lists every order flagged Bloqueado, with client and seller names.
    ''' </summary>
    Public Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Bloqueado
        Dim _Lista As New List(Of PedidoCliente)
        Try

            ' Access needs the parentheses to chain two joins. LEFT JOIN keeps orders with no
            ' matching client or seller; their names come back null and CriaLista maps them to
            ' empty strings.
            StrSql = "SELECT proposta.*, ALID200.NOME as NomeVendedor, ALID001.RAZAOSOC as NomeCliente
                       FROM (proposta LEFT JOIN ALID001 ON proposta.CLIENTE = ALID001.CODIGO) LEFT JOIN ALID200 ON proposta.Vendedor = ALID200.CODIGO where proposta.Bloqueado=True"


            Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
                Using ds As DataSet = Ac.ObtemDataset(StrSql, "")
                    _Lista = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.Lista_todos_Bloqueado" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Bloqueados")
        End Try

        Return _Lista
    End Function

    ''' <summary>
    ''' Open orders are those not blocked, not invoiced, released, and with Previsao on or before
    ''' today.
    ''' </summary>
    Public Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Em_Aberto
        Dim _Lista As New List(Of PedidoCliente)
        Try

            ' Access reads #…# literals as month/day/year. The escaped slash in "MM\/dd\/yy" is
            ' written literally, whatever date separator the current culture uses.
            StrSql = "SELECT proposta.*, ALID200.NOME as NomeVendedor, ALID001.RAZAOSOC as NomeCliente
                      FROM (proposta LEFT JOIN ALID001 ON proposta.CLIENTE = ALID001.CODIGO) LEFT JOIN ALID200 ON proposta.Vendedor = ALID200.CODIGO where proposta.Bloqueado=false and proposta.faturado=false and proposta.Liberado=true and proposta.Previsao<=#" & Format(Now.Date, "MM\/dd\/yy") & "#"

            Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
                Using ds As DataSet = Ac.ObtemDataset(StrSql, "")
                    _Lista = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.Lista_todos_Bloqueado" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Bloqueados")
        End Try

        Return _Lista
    End Function

    ''' <summary>
    ''' Lists every order with faturado set, with the same joins as the other order queries.
    ''' </summary>
    Public Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Faturado
        Dim _Lista As New List(Of PedidoCliente)
        Try

            StrSql = "SELECT proposta.*, ALID200.NOME as NomeVendedor, ALID001.RAZAOSOC as NomeCliente
                      FROM (proposta LEFT JOIN ALID001 ON proposta.CLIENTE = ALID001.CODIGO) LEFT JOIN ALID200 ON proposta.Vendedor = ALID200.CODIGO where proposta.faturado=True"

            Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
                Using ds As DataSet = Ac.ObtemDataset(StrSql, "")
                    _Lista = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.ListaPedido_Todos_Faturado" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Faturados:" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Faturados")
        End Try

        Return _Lista
    End Function

    ''' <summary>
    ''' Searches by record code; several codes may be given separated by commas.
    ''' </summary>
    Public Function PesquisaOrcamento_Codigo(ByVal Codigo As String) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Codigo
        Dim _Lista As New List(Of PedidoCliente)
        Try

            ' Keeps only digits and commas so the text can go unquoted into IN: "12, 15a" becomes
            ' "12,15". A Nothing argument is left as is and adds nothing to the SQL.
            If Codigo IsNot Nothing Then Codigo = New String(Codigo.Where(Function(ch) Char.IsDigit(ch) OrElse ch = ","c).ToArray())

            StrSql = "SELECT proposta.*, ALID200.NOME as NomeVendedor, ALID001.RAZAOSOC as NomeCliente
                       FROM (proposta LEFT JOIN ALID001 ON proposta.CLIENTE = ALID001.CODIGO) LEFT JOIN ALID200 ON proposta.Vendedor = ALID200.CODIGO where proposta.codigo in (" & Codigo & ")"


            Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
                Using ds As DataSet = Ac.ObtemDataset(StrSql, "")
                    _Lista = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.PesquisaOrcamento_Codigo" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por codigo")
        End Try

        Return _Lista
    End Function

    ''' <summary>
    ''' Exact match on NUMNF, with single quotes doubled. Tipo 0 adds the same open-order conditions
    ''' as ListaPedido_Todos_Em_Aberto, Tipo 1 keeps only invoiced orders, and any other value
    ''' applies the number filter alone.
    ''' </summary>
    Public Function PesquisaOrcamento_Numero_Pedido(ByVal Numero_Pedido As String, Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Numero_Pedido
        Dim _Lista As New List(Of PedidoCliente)
        Try
            '0-Emissao
            '1-Venc

            StrSql = "SELECT proposta.*, ALID200.NOME as NomeVendedor, ALID001.RAZAOSOC as NomeCliente
                        FROM (proposta LEFT JOIN ALID001 ON proposta.CLIENTE = ALID001.CODIGO) LEFT JOIN ALID200 ON proposta.Vendedor = ALID200.CODIGO where proposta.NUMNF='" & Replace(Numero_Pedido, "'", "''") & "'"

            Select Case Tipo
                Case 0
                    StrSql += " and proposta.Bloqueado=false and faturado=false and Liberado=true and Previsao<=#" & Format(Now.Date, "MM\/dd\/yy") & "#"
                Case 1
                    StrSql += " and faturado=true "
            End Select

            Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
                Using ds As DataSet = Ac.ObtemDataset(StrSql, "")
                    _Lista = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.PesquisaOrcamento_Codigo" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por codigo")
        End Try

        Return _Lista
    End Function

    ''' <summary>
    ''' Filters on emission date; Between includes both DataI and DataF. Tipo works as in
    ''' PesquisaOrcamento_Numero_Pedido.
    ''' </summary>
    Public Function PesquisaOrcamento_Periodo_Vencimento(ByVal DataI As Date, ByVal DataF As Date,
                                                         Optional ByVal Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Periodo_Vencimento
        Dim _Lista As New List(Of PedidoCliente)
        Try


            StrSql = "SELECT proposta.*, ALID200.NOME as NomeVendedor, ALID001.RAZAOSOC as NomeCliente
                      FROM (proposta LEFT JOIN ALID001 ON proposta.CLIENTE = ALID001.CODIGO) LEFT JOIN ALID200 ON proposta.Vendedor = ALID200.CODIGO WHERE (((proposta.DTEMIS) Between #" & Format(DataI, "MM\/dd\/yy") &
                     "# And #" & Format(DataF, "MM\/dd\/yy") & "#)"

            '0-Emissao
            '1-Faturados

            Select Case Tipo
                Case 0
                    StrSql += " and proposta.Bloqueado=false and proposta.faturado=false and proposta.Liberado=true and proposta.Previsao<=#" & Format(Now.Date, "MM\/dd\/yy") & "#"
                Case 1
                    StrSql += " and proposta.faturado=true "

            End Select

            ' Closes the outermost parenthesis opened after WHERE, so the Tipo condition added
            ' above falls inside it and the brackets balance.
            StrSql += ")"
            Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
                Using ds As DataSet = Ac.ObtemDataset(StrSql, "")
                    _Lista = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.PesquisaOrcamento_Periodo_Vencimento" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por Periodo")
        End Try

        Return _Lista
    End Function
    ''' <summary>
    ''' Sets faturado on the orders whose codigo is in the list, after the same digit-and-comma
    ''' filter as PesquisaOrcamento_Codigo. There is no Try, so database errors reach the caller.
    ''' </summary>
    Public Function Marca_Pedido_Faturado(ByVal NumeroPedido As String, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements IPedidoCliente.Marca_Pedido_Faturado

        If NumeroPedido IsNot Nothing Then NumeroPedido = New String(NumeroPedido.Where(Function(ch) Char.IsDigit(ch) OrElse ch = ","c).ToArray())
        StrSql = "Update Proposta set faturado=true where codigo in (" & NumeroPedido & ")"
        Dim Linhas As Integer = 0
        conn = Variaveis.IniciaBaseAccess.ConexaoBase
        Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
            ' The count from ExecutaSql decides the result: True when it is nonzero, False when no
            ' order matched.
            Linhas = Ac.ExecutaSql(StrSql, False, 0, False)
        End Using

        Return (Linhas <> 0)
    End Function

    ''' <summary>
    ''' Builds the WHERE from the emission period, the exact order number and part of the client's
    ''' company name, joining each piece with " And " after the first.
    ''' </summary>
    Public Function PesquisaOrcamento_Geral(ByVal Numero_Pedido As String, ByVal DataI As Date, ByVal DataF As Date, ByVal Cliente As String, Optional ByVal Tipo As Integer = 0,
                                            Optional ByVal _NFe_NaoEmitido As Boolean = False, Optional ByVal _NFe_Emitido As Boolean = False,
                                Optional ByVal _NFCe_NaoEmitido As Boolean = False, Optional ByVal _NFCe_Emitido As Boolean = False, Optional ByVal _Incluir_Orcamento As Boolean = False) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Geral
        Dim _Lista As New List(Of PedidoCliente)
        Try
            '0-Emissao
            '1-Venc

            Dim sWhere As String = ""

            StrSql = "SELECT proposta.*, ALID200.NOME as NomeVendedor, ALID001.RAZAOSOC as NomeCliente
                      FROM (proposta LEFT JOIN ALID001 ON proposta.CLIENTE = ALID001.CODIGO) LEFT JOIN ALID200 ON proposta.Vendedor = ALID200.CODIGO  "

            ' A Date argument always passes IsDate, so the period filter is always present and
            ' sWhere is never empty when the WHERE is appended.
            If IsDate(DataI) Then
                If sWhere.Length > 0 Then sWhere += " And "
                If IsDate(DataF) Then
                    sWhere += "(proposta.DTEMIS Between #" & Format(DataI, "MM\/dd\/yy") &
                    "# And #" & Format(DataF, "MM\/dd\/yy") & "#)"
                Else
                    sWhere += "(proposta.DTEMIS=#" & Format(DataI, "MM\/dd\/yy") & ")"
                End If
            End If

            ' Numero_Pedido and Cliente must not be Nothing: .Length would throw, and the Catch
            ' would return Nothing.
            If Numero_Pedido.Length > 0 Then
                If sWhere.Length > 0 Then sWhere += " And "
                sWhere += "proposta.NUMNF ='" & Numero_Pedido.Replace("'", "''") & "'"
            End If


            If Cliente.Length > 0 Then
                If sWhere.Length > 0 Then sWhere += " And "
                ' The name is wrapped in % so it matches anywhere in RAZAOSOC; quotes are doubled
                ' as in the order number.
                sWhere += "alid001.RAZAOSOC like '%" & Cliente.Replace("'", "''") & "%'"
            End If

            StrSql += " where " & sWhere


            Using Ac As AcessoDados.AcessoDadosST = IniciaAcessoBase()
                Using ds As DataSet = Ac.ObtemDataset(StrSql, "")
                    _Lista = CriaLista(ds)
                End Using
            End Using
        Catch ex As Exception
            _Lista = Nothing
            Dim Err1 As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim x() As String = Split(ex.ToString.ToUpper, "LINE")
            Err1.DescricaoErro = ex.ToString & vbCrLf & vbCr
            Err1.Metodo = "Pedido.PesquisaOrcamento_Geral" & Chr(13)
            Err1.LinhaErro = 0
            Err1.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" & vbCr & ex.Message,
                       MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por Periodo")
        End Try

        Return _Lista

    End Function


    ''' <summary>
    ''' Backing field for NomeProjeto; it is Nothing until the property is first set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements IPedidoCliente.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or Nothing value leaves the global name unchanged. The field then copies the
            ' global, so assigning blank makes the property read back the current Gl_NomeProjeto.
            ' A non-blank value changes that global for all code that reads it.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property
End Class
