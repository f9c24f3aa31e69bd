' Serves order headers and grouped order items to callers of IPedidoCliente from an Access
' database whose file path is the first line of BaseDados.txt in the current directory. Each
' public method first calls InciciaAcessoBase and writes its SQL into the shared
' BeltaRex.Variaveis.StrSql. The query methods then fetch a DataSet through ClAcesso.ObtemDataset
' and hand it to CriaLista, which builds one PedidoCliente per order with client and seller names
' looked up, or to CriaListaDados, which builds one PedidoClienteDados per grouped product.
' ListaValoresSql turns comma-separated code lists into IN lists. Query failures go to
' TratamentoErro, appear in a message box and come back as Nothing rather than an empty list.
Imports System.Data.Odbc
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlClient


Public Class PedidoIndustrial
    Implements IPedidoCliente
    ''' <summary>
    ''' Set only after the database file is found; while it is False, every query reads the
    ''' configuration again, so a missing file is reported on each call.
    ''' </summary>
    Private Iniciado As Boolean
    ''' <summary>
    ''' One access helper per instance; it receives its database path and type only in
    ''' InciciaAcessoBase.
    ''' </summary>
    Private ClAcesso As New AcessoDados.AcessoAdoNet

    ''' <summary>
    ''' Built with the project and system names held in BeltaRex.UtilNFe when this object is
    ''' created; setting NomeProjeto later does not rebuild it.
    ''' </summary>
    Private DAO_Cliente As New BeltaRex.DAOCliente(BeltaRex.UtilNFe.Gl_NomeProjeto, BeltaRex.UtilNFe.Gl_SistemaImplementado)
    Private DAO_Vendedor As New BeltaRex.DAOVendedor
    ''' <summary>
    ''' Points ClAcesso at the database file named on the first line of BaseDados.txt. If the text
    ''' file is missing, the path stays empty, so the second existence check also fails and both
    ''' messages appear. Neither case throws, and the calling query goes on after this returns.
    ''' </summary>
    Public Sub InciciaAcessoBase()
        Dim LinhaArquivo As String = ""
        Dim ArquivoTXT As String = Environment.CurrentDirectory
        If Iniciado = False Then
            Try
                ' Environment.CurrentDirectory may or may not end in a backslash; adding one only
                ' when it is absent keeps the file name from being joined straight onto the folder
                ' name.
                If Microsoft.VisualBasic.Right(ArquivoTXT, 1) <> "\" Then ArquivoTXT = ArquivoTXT + "\"
                ArquivoTXT = ArquivoTXT + "BaseDados.txt"
                If System.IO.File.Exists(ArquivoTXT) Then
                    Dim Arquivo01 As System.IO.StreamReader
                    Arquivo01 = New System.IO.StreamReader(ArquivoTXT)
                    ' Only the first line is read. An empty file gives Nothing, which fails the
                    ' existence check below.
                    LinhaArquivo = Arquivo01.ReadLine
                    Arquivo01.Close()
                Else
                    MsgBox("O arquivo de configurações " + ArquivoTXT + " Não foi encontrado.", MsgBoxStyle.Information, "Aviso")
                End If
                If System.IO.File.Exists(LinhaArquivo) Then
                    ClAcesso.BancoDados = LinhaArquivo
                    ClAcesso.TipoBanco = AcessoDados.AcessoAdoNet.TipodoBanco.Access
                    Iniciado = True
                Else
                    MsgBox("O arquivo de banco de dados " + LinhaArquivo + " Não foi encontrado.", MsgBoxStyle.Information, "Aviso")
                End If
            Catch ex As Exception
                ' Errors here are only logged, and Iniciado stays False, so the next call tries
                ' again.
                Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
                Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
                CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
                CLTratamento.Metodo = "Pedidofabrica.InciciaAcessoBase" + vbCr
                CLTratamento.LinhaErro = 0
                CLTratamento.ProcessaErro()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Maps each row of the first table to a PedidoCliente and skips rows with an empty CLIENTE or
    ''' NUMNF. Each kept row costs two more lookups, one for the client name and one for the seller
    ''' name. An unknown code gives an empty name instead of an error.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of PedidoCliente)
        Dim Lista As List(Of PedidoCliente) = New List(Of PedidoCliente)
        Try
            For ContL As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim l As PedidoCliente = New PedidoCliente
                Dim Linha As DataRow = Dr.Tables(0).Rows(ContL)
                ' A DBNull column becomes an empty string through ToString, so null and blank
                ' values are both skipped here.
                If Linha("CLIENTE").ToString.Length > 0 And Linha("NUMNF").ToString.Length > 0 Then
                    l.Codigo = Linha("Codigo").ToString
                    l.Bloqueado = Linha("Bloqueado").ToString
                    l.Cliente = Linha("CLIENTE").ToString
                    l.DataPrevisao = Linha("Previsao").ToString
                    l.Desconto = Linha("DESCONTO").ToString
                    l.Emissao = Linha("DTEMIS").ToString
                    l.Faturado = Linha("faturado").ToString
                    l.FormaPagamanto = Linha("formapag").ToString
                    l.Liberado = Linha("Liberado").ToString
                    l.Natureza = Linha("NATUREZA").ToString
                    l.NumeroOrcamento = Linha("NUMNF").ToString
                    l.Status = Linha("status").ToString
                    l.ValorNota = Linha("ValorNota").ToString
                    l.ValorProduto = Linha("valorproduto").ToString
                    l.Vendedor = Linha("Vendedor").ToString
                    Dim Cliente As List(Of BeltaRex.Percistencia.Cliente) = DAO_Cliente.PesquisaCliente_Codigo(l.Cliente)
                    If Cliente.Count > 0 Then
                        l.NomeCliente = Cliente.Item(0).Nome
                    Else
                        l.NomeCliente = ""
                    End If
                    Dim Vendedor As List(Of BeltaRex.Vendedor) = DAO_Vendedor.PesquisaVendedor_Codigo(l.Vendedor)
                    If Vendedor.Count > 0 Then
                        l.NomeVendedor = Vendedor.Item(0).Nome
                    Else
                        l.NomeVendedor = ""
                    End If
                    l.InformacaoComplementar = ""
                    Lista.Add(l)
                End If
                Linha = Nothing
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Any failure, even after some rows were added, throws away the partial list, and
            ' callers receive Nothing.
            Lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.Crialista" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de Pedido:" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de Pedido")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Returns one line per product across all orders listed in Numero_Pedido. For example, with
    ''' "10,11", a product present in both orders is merged: QTDE is summed, and Total is the sum of
    ''' VALUNIT times QTDE, grouped by code, description and unit.
    ''' </summary>
    Public Function Lista_Dados_Produto(Numero_Pedido As String) As List(Of PedidoClienteDados) Implements IPedidoCliente.Lista_Dados_Produto
        Dim Lista As List(Of PedidoClienteDados) = New List(Of PedidoClienteDados)
        Dim Dt As DataSet
        Try
            InciciaAcessoBase()
            ' The statement is kept in the shared BeltaRex.Variaveis.StrSql, which the next query
            ' from any caller overwrites.
            BeltaRex.Variaveis.StrSql = "SELECT subproposta.codProd, subproposta.descricao, Sum(subproposta.QTDE) AS QTDE, Sum([VALUNIT]*[QTDE]) AS Total, subproposta.UNIMED FROM subproposta "
            BeltaRex.Variaveis.StrSql += " WHERE (((subproposta.NUMNF)in(" + ListaValoresSql(Numero_Pedido) + ")))"
            BeltaRex.Variaveis.StrSql += " GROUP BY subproposta.codProd, subproposta.descricao, subproposta.UNIMED;"

            Dt = ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")

            Lista = CriaListaDados(Dt)
            Dt.Dispose()
        Catch ex As Exception
            Lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.Lista_Dados_Produto" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando daodos dos produtos:" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando dados dos produtos")
        Finally
            Try
                Dt.Dispose()
            Catch ex As Exception

            End Try
        End Try

        Return Lista
    End Function
    ''' <summary>
    ''' Builds PedidoClienteDados from the grouped rows of Lista_Dados_Produto. Because those rows
    ''' already merge several orders, Codigo is 0 and NumeroOrcamento is empty. Item numbers the
    ''' lines from 0 in row order.
    ''' </summary>
    Private Function CriaListaDados(ByVal Dr As DataSet) As List(Of PedidoClienteDados)
        Dim Lista As List(Of PedidoClienteDados) = New List(Of PedidoClienteDados)
        Dim VU As Decimal = 0
        Dim Qt As Decimal = 0
        Dim Cont As Integer = 0
        Dim V As Decimal = 0
        Try
            With Dr.Tables(0)
                For ContL As Integer = 0 To .Rows.Count - 1
                    Dim Dados As New PedidoClienteDados
                    Dados.Codigo = 0
                    Dados.CodigoProduto = .Rows(ContL).Item("codProd").ToString
                    Dados.CodigoPesquisa = .Rows(ContL).Item("codProd").ToString & ""
                    Dados.Item = Cont
                    Dados.NomeProduto = .Rows(ContL).Item("descricao").ToString
                    Dados.NumeroOrcamento = ""
                    ' A Sum over no values or only null values comes back as DBNull, whose text is
                    ' empty and not numeric, so quantity and total fall back to 0.
                    If IsNumeric(.Rows(ContL).Item("QTDE").ToString) Then
                        Qt = .Rows(ContL).Item("QTDE").ToString
                    Else
                        Qt = 0
                    End If
                    If IsNumeric(.Rows(ContL).Item("Total").ToString) Then
                        V = .Rows(ContL).Item("Total").ToString
                    Else
                        V = 0
                    End If

                    Dados.Quantidade = Qt
                    Dados.QuantidadeUnidade = 1
                    Dados.Unidade = .Rows(ContL).Item("UNIMED").ToString
                    ' The unit price is worked back from the grouped total: Total 25 with QTDE 4
                    ' gives 6.25. A zero quantity gives a price of 0 instead of a division error.
                    If Qt <> 0 Then
                        VU = V / Qt
                    Else
                        VU = 0
                    End If
                    Dados.ValorUnitario = VU
                    Dados.ValorTotal = V
                    Lista.Add(Dados)
                    Cont += 1
                Next
            End With
        Catch ex As Exception
            Lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.Crialista" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro criando a Lista de dados do Pedido:" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Criando lista de dados do Pedido")
        End Try
        Return Lista

    End Function
    ''' <summary>
    ''' Returns every order with Bloqueado true, whatever its other flags.
    ''' </summary>
    Public Function ListaPedido_Todos_Bloqueado() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Bloqueado
        Dim lista As List(Of PedidoCliente) = New List(Of PedidoCliente)
        Dim Dt As DataSet = New DataSet
        Try

            InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from proposta where Bloqueado=True"
            Dt = ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            lista = CriaLista(Dt)
        Catch ex As Exception
            lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.Lista_todos_Bloqueado" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Bloqueados")
        End Try

        Return lista
    End Function

    Public Function ListaPedido_Todos_Em_Aberto() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Em_Aberto
        Dim lista As List(Of PedidoCliente) = New List(Of PedidoCliente)
        Dim Dt As DataSet = New DataSet
        Try

            InciciaAcessoBase()
            ' Open orders are those not blocked, not billed, released, and with a forecast date on
            ' or before today. The date is written month first, and the backslash escapes each
            ' slash, so the literal always uses slashes whatever the machine's date separator is.
            BeltaRex.Variaveis.StrSql = "Select * from proposta where Bloqueado=false and faturado=false and Liberado=true and Previsao<=#" + Format(Now.Date, "MM\/dd\/yy") + "#"
            Dt = ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            lista = CriaLista(Dt)
        Catch ex As Exception
            lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.Lista_todos_Bloqueado" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Bloqueados:" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Bloqueados")
        End Try

        Return lista
    End Function
    ''' <summary>
    ''' Returns every order with faturado true, whatever its other flags.
    ''' </summary>
    Public Function ListaPedido_Todos_Faturado() As List(Of PedidoCliente) Implements IPedidoCliente.ListaPedido_Todos_Faturado
        Dim lista As List(Of PedidoCliente) = New List(Of PedidoCliente)
        Dim Dt As DataSet = New DataSet
        Try

            InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from proposta where faturado=True"
            Dt = ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            lista = CriaLista(Dt)
        Catch ex As Exception
            lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.ListaPedido_Todos_Faturado" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos Faturados:" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos Faturados")
        End Try

        Return lista
    End Function
    ''' <summary>
    ''' Codigo may hold several codes separated by commas; ListaValoresSql quotes text values and
    ''' leaves numbers bare.
    ''' </summary>
    Public Function PesquisaOrcamento_Codigo(Codigo As String) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Codigo
        Dim Lista As List(Of PedidoCliente) = New List(Of PedidoCliente)
        Dim Dt As DataSet = New DataSet
        Try
            InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "Select * from proposta where codigo in (" + ListaValoresSql(Codigo) + ")"
            Dt = ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(Dt)
        Catch ex As Exception
            Lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.PesquisaOrcamento_Codigo" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por codigo")
        End Try

        Return Lista
    End Function

    Public Function PesquisaOrcamento_Numero_Pedido(Numero_Pedido As String, Optional Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Numero_Pedido
        Dim Lista As List(Of PedidoCliente) = New List(Of PedidoCliente)
        Dim Dt As DataSet = New DataSet
        Try
            InciciaAcessoBase()
            ' Exact match on a single NUMNF. Doubling each apostrophe keeps a value such as O'1
            ' inside the string literal.
            BeltaRex.Variaveis.StrSql = "Select * from proposta where NUMNF='" + Replace(Numero_Pedido, "'", "''") & "'"

            Dt = ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(Dt)
        Catch ex As Exception
            Lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.PesquisaOrcamento_Codigo" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por codigo:" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por codigo")
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' Filters on the emission date DTEMIS, with both ends included by Between and written in the
    ''' same month-first format.
    ''' </summary>
    Public Function PesquisaOrcamento_Periodo_Vencimento(DataI As Date, DataF As Date, Optional Tipo As Integer = 0) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Periodo_Vencimento
        Dim lista As List(Of PedidoCliente) = New List(Of PedidoCliente)
        Dim Dt As DataSet = New DataSet
        Try
            InciciaAcessoBase()
            BeltaRex.Variaveis.StrSql = "SELECT * FROM proposta WHERE (((DTEMIS) Between #" + Format(DataI, "MM\/dd\/yy") + "# And #" + Format(DataF, "MM\/dd\/yy") + "#));"
            Dt = ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            lista = CriaLista(Dt)
        Catch ex As Exception
            lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.PesquisaOrcamento_Periodo_Vencimento" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por Periodo")
        End Try

        Return lista
    End Function

    ''' <summary>
    ''' Sets faturado on every order whose codigo is in the comma-separated NumeroPedido and returns
    ''' True when ExecutaSql returns a nonzero value. There is no handler here, so a failure from
    ''' ExecutaSql reaches the caller instead of becoming a message box.
    ''' </summary>
    Public Function Marca_Pedido_Faturado(ByVal NumeroPedido As String, Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing) As Boolean Implements IPedidoCliente.Marca_Pedido_Faturado
        InciciaAcessoBase()
        BeltaRex.Variaveis.StrSql = "Update Proposta set faturado=true where codigo in (" & ListaValoresSql(NumeroPedido) & ")"
        Return (ClAcesso.ExecutaSql(BeltaRex.Variaveis.StrSql, False, 0) <> 0)
    End Function

    ''' <summary>
    ''' Turns comma-separated input into the body of an SQL IN list. Trace for 12, 'A''B', X: 12
    ''' parses as a number and stays bare; 'A''B' is unwrapped, its doubled quote undone, then
    ''' escaped again as 'A''B'; X is quoted as 'X'. The result is 12,'A''B','X'.
    ''' </summary>
    Private Function ListaValoresSql(ByVal Valores As String) As String
        Dim Itens As New List(Of String)
        For Each Parte As String In Split(Valores, ",")
            Dim Item As String = Parte.Trim
            Dim Numero As Decimal
            ' Already-quoted items are unescaped before they are escaped again, so their
            ' apostrophes are not doubled twice.
            If Item.Length >= 2 AndAlso Item.StartsWith("'") AndAlso Item.EndsWith("'") Then
                Item = Item.Substring(1, Item.Length - 2).Replace("''", "'")
                Itens.Add("'" + Item.Replace("'", "''") + "'")
            ElseIf Decimal.TryParse(Item, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, Numero) Then
                Itens.Add(Item)
            Else
                Itens.Add("'" + Item.Replace("'", "''") + "'")
            End If
        Next
        Return String.Join(",", Itens)
    End Function

    ''' <summary>
    ''' Joins orders to their client by code; the inner join leaves out orders whose client code has
    ''' no match. Filters are added in the order date, number, client name and joined with And.
    ''' Numero_Pedido and Cliente must not be Nothing, because .Length on them throws and the method
    ''' then returns Nothing.
    ''' </summary>
    Public Function PesquisaOrcamento_Geral(Numero_Pedido As String, DataI As Date, DataF As Date, Cliente As String, Optional Tipo As Integer = 0, Optional _NFe_NaoEmitido As Boolean = False, Optional _NFe_Emitido As Boolean = False, Optional _NFCe_NaoEmitido As Boolean = False, Optional _NFCe_Emitido As Boolean = False, Optional _Incluir_Orcamento As Boolean = False) As List(Of PedidoCliente) Implements IPedidoCliente.PesquisaOrcamento_Geral
        Dim Lista As List(Of PedidoCliente) = New List(Of PedidoCliente)
        Dim Dt As DataSet = New DataSet
        Dim Clausula As String = ""
        Try
            InciciaAcessoBase()

            BeltaRex.Variaveis.StrSql = "SELECT proposta.*, cliente.RAZAOSOC FROM cliente INNER JOIN proposta ON cliente.CODIGO = proposta.CLiente  "

            If IsDate(DataI) = True Then
                If Clausula.Length > 0 Then
                    Clausula = Clausula + " And "
                End If
                If IsDate(DataF) = True Then
                    Clausula = Clausula + "(proposta.DTEMIS Between #" + Format(DataI, "MM\/dd\/yy") + "# And #" + Format(DataF, "MM\/dd\/yy") + "#)"
                Else
                    Clausula = Clausula + "(proposta.DTEMIS=#" + Format(DataI, "MM\/dd\/yy") + ")"
                End If

            End If
            If Numero_Pedido.Length > 0 Then
                If Clausula.Length > 0 Then
                    Clausula = Clausula + " And "
                End If
                Clausula = Clausula + "proposta.NUMNF ='" & Replace(Numero_Pedido, "'", "''") + "'"
            End If

            If Cliente.Length > 0 Then
                If Clausula.Length > 0 Then
                    Clausula = Clausula + " And "
                End If
                ' Partial match on the company name: a Cliente of ABC matches any RAZAOSOC that
                ' contains ABC.
                Clausula = Clausula + "cliente.RAZAOSOC like '%" + Replace(Cliente, "'", "''") + "%'"
            End If

            BeltaRex.Variaveis.StrSql = BeltaRex.Variaveis.StrSql + " where " & Clausula
            Dt = ClAcesso.ObtemDataset(BeltaRex.Variaveis.StrSql, "")
            Lista = CriaLista(Dt)
        Catch ex As Exception
            Lista = Nothing
            Dim CLTratamento As BeltaRex.TratamentoErro = BeltaRex.TratamentoErro.IniciaControleErro
            Dim eMsg() As String = Split(ex.ToString.ToUpper, "LINE")
            CLTratamento.DescricaoErro = ex.ToString + vbCr + vbCr
            CLTratamento.Metodo = "Pedido.PesquisaOrcamento_Geral" + vbCr
            CLTratamento.LinhaErro = 0
            CLTratamento.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Pesquisando Pedidos por Periodo :" + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Erro Pesquisando Pedidos  por Periodo")
        End Try

        Return Lista
    End Function


    ''' <summary>
    ''' Local copy of the project name, refreshed from the shared BeltaRex.UtilNFe.Gl_NomeProjeto on
    ''' every set; it is Nothing until the property is first set.
    ''' </summary>
    Protected GlNomeProjeto As String
    Public Property NomeProjeto As String Implements IPedidoCliente.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank or whitespace value is ignored, so the shared name keeps its old value and
            ' the local copy is synced to it. A non-blank value changes the name for every user of
            ' BeltaRex.UtilNFe.
            If Not String.IsNullOrWhiteSpace(value) Then
                BeltaRex.UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = BeltaRex.UtilNFe.Gl_NomeProjeto
        End Set
    End Property
End Class

Public Class PedidoDralevel

End Class
