Imports System.IO
Imports MySql.Data.MySqlClient
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' A FENRAVAN sale as PedidoFenravan lists it for a note (the order in tblVendas, its products in
''' tblVendasProduto), read through the local SQL Server stand-in as the FENRAVAN edition reads them.
''' </summary>
Public Class PedidoFenravanTests

    ''' <summary>
    ''' A product sold by the metre (2.5 m at 60) and one sold by the unit (3 at 10, no metre value):
    ''' each keeps its own quantity, total and unit price.
    ''' </summary>
    <Fact>
    Public Sub ProdutoSemMetroNaoHerdaValoresDoAnterior()
        NaVenda("insert into tblVendasProduto (CodMercadoria, CodVenda, Descricao, Metro, Quantidade, Unidade, VUnitario) values " &
                "(101, @venda, 'TECIDO', '2.5', 1, 'M', '60'), (102, @venda, 'BOTAO', NULL, 3, 'UN', '10')",
                "delete from tblVendasProduto where CodVenda = @venda",
                Sub(Venda)
                    Dim Itens = New PedidoFenravan().Lista_Dados_Produto(CStr(Venda))
                    Assert.NotNull(Itens)
                    Dim Metro = Itens.Single(Function(i) i.CodigoProduto = 101)
                    Dim Unidade = Itens.Single(Function(i) i.CodigoProduto = 102)
                    Assert.Equal({2.5D, 150D, 60D}, {Metro.Quantidade, Metro.ValorTotal, Metro.ValorUnitario})
                    Assert.Equal({3D, 30D, 10D}, {Unidade.Quantidade, Unidade.ValorTotal, Unidade.ValorUnitario})
                End Sub)
    End Sub

    ''' <summary>
    ''' A sale of 123456.78 (products 124691.34, discount 1234.56) found by its code: the order
    ''' carries those amounts to the cent.
    ''' </summary>
    <Fact>
    Public Sub ValoresDoPedidoMantemOsCentavos()
        NaVenda("insert into tblFuncionario (NomeFunc) values (concat('VENDEDOR ', @venda)); " &
                "insert into tblVendas (CodVenda, CodCliente, CodVendedor, Cliente, DataVenda, Desconto, Faturado, TipoVenda, TotalProduto, TotalVendas, VendaConfirmada) " &
                "values (@venda, 1, last_insert_id(), 'CLIENTE', '2026-03-02', 1234.56, 0, 'VENDA', 124691.34, 123456.78, 'SIM')",
                "delete from tblFuncionario where NomeFunc = concat('VENDEDOR ', @venda); delete from tblVendas where CodVenda = @venda",
                Sub(Venda)
                    Dim Pedido = Assert.Single(New PedidoFenravan().PesquisaOrcamento_Codigo(CStr(Venda)))
                    Assert.Equal({123456.78D, 124691.34D, 1234.56D}, {Pedido.ValorNota, Pedido.ValorProduto, Pedido.Desconto})
                End Sub)
    End Sub

    ''' <summary>
    ''' Runs Verifica on a sale numbered for this run, with Preparo before it and Limpeza after it
    ''' (SQL with @venda) run on MariaDB. Meanwhile the FENRAVAN edition reads through the local SQL
    ''' Server stand-in, as the program runs it.
    ''' </summary>
    Private Shared Sub NaVenda(Preparo As String, Limpeza As String, Verifica As Action(Of Long))
        BancoLocal.Prepara("FENRAVAN")
        ' The project's ini (its name is set once per process) and the shared connection point at the
        ' SQL Server stand-in for this test only; afterwards back at MariaDB, as the other tests read them.
        Dim Ini = Path.Combine(Application.StartupPath, "CytanexNFETestes.ini")
        Dim Banco = Function(Tipo As String, Porta As String) "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=" & Tipo & vbCrLf &
            "Servidor=127.0.0.1" & vbCrLf & "Porta=" & Porta & vbCrLf & "Usuario=nfe" & vbCrLf & "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf
        ' An error shows a message box; it is answered so that the test fails instead of waiting.
        Dim Guarda As New Timer With {.Interval = 200}
        AddHandler Guarda.Tick, Sub()
                                    For Each Janela In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
                                        Janela.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        Guarda.Start()
        Dim Venda = 900000000L + Now.Ticks Mod 99999999L
        Using Cn As New MySqlConnection("server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe")
            Cn.Open()
            Dim Executa = Sub(Sql As String)
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@venda", Venda)
                                  Cmd.ExecuteNonQuery()
                              End Using
                          End Sub
            Executa(Preparo)
            ' The totals come back in the Brazilian form ("150,00"), as on the machines the program runs on.
            Dim Cultura = Threading.Thread.CurrentThread.CurrentCulture
            Dim Anterior = (BeltaRex.Variaveis.ClAcesso, AcessoDados.Utilitarios.tipoBanco)
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
            Try
                File.WriteAllText(Ini, Banco("SQLSERVER", "1433"))
                Verifica(Venda)
            Finally
                File.WriteAllText(Ini, Banco("MYSQL", "3306"))
                If BeltaRex.Variaveis.ClAcesso IsNot Anterior.Item1 Then BeltaRex.Variaveis.ClAcesso.Dispose()
                BeltaRex.Variaveis.ClAcesso = Anterior.Item1
                AcessoDados.Utilitarios.tipoBanco = Anterior.Item2
                Guarda.Dispose()
                Threading.Thread.CurrentThread.CurrentCulture = Cultura
                Executa(Limpeza)
            End Try
        End Using
    End Sub

End Class
