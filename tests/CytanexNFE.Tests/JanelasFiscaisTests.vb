Imports System.IO
Imports System.Reflection
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' The Cytanex.NFE windows NFe's menu (or FenravanSintegra.exe) opens, each doing its job for the
''' FENRAVAN edition against the MariaDB base named in the ini beside the test host.
''' </summary>
<Collection("Janelas")>
Public Class JanelasFiscaisTests
    Friend Shared ReadOnly Avisos As New Concurrent.ConcurrentQueue(Of String)
    <ThreadStatic> Private Shared Guarda As Timer

    ''' <summary>
    ''' The ini (as NaturezaTests writes it), the pt-BR culture the program runs on, and a guard that
    ''' answers the windows' message boxes (Yes) and keeps their text.
    ''' </summary>
    Public Sub New()
        BancoLocal.Prepara("FENRAVAN")
        BancoLocal.CopiaConfiguracaoSoma()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Vigia()
    End Sub

    ''' <summary>Empties Avisos and starts this thread's guard, once.</summary>
    Friend Shared Sub Vigia()
        While Avisos.TryDequeue(Nothing)
        End While
        If Guarda Is Nothing Then
            Guarda = New Timer With {.Interval = 200}
            AddHandler Guarda.Tick, AddressOf Responde
            Guarda.Start()
        End If
    End Sub

    Private Shared Sub Responde(sender As Object, e As EventArgs)
        For Each Caixa In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name.Contains("MessageBox")).ToList()
            Dim Texto = Caixa.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Avisos.Enqueue(Caixa.Text & ": " & If(Texto Is Nothing, "", CStr(Texto.GetValue(Caixa))))
            Caixa.DialogResult = DialogResult.Yes
        Next
        ' The fiscal check before a tax rule is launched: its findings are kept and launched anyway.
        For Each Conferencia In Application.OpenForms.OfType(Of FrmValidacaoFiscal)().ToList()
            For Each Linha As DataGridViewRow In Todos(Conferencia).OfType(Of DataGridView)().SelectMany(Function(G) G.Rows.Cast(Of DataGridViewRow)())
                Avisos.Enqueue(String.Join(" / ", Linha.Cells.Cast(Of DataGridViewCell)().Select(Function(C) CStr(C.Value))))
            Next
        Next
        For Each Botao In Application.OpenForms.OfType(Of FrmValidacaoFiscal)().SelectMany(Function(F) Todos(F)).OfType(Of Button)().Where(Function(B) B.Text = "Lançar assim mesmo").ToList()
            Botao.PerformClick()
        Next
    End Sub

    Private Shared Function Todos(Pai As Control) As IEnumerable(Of Control)
        Return Pai.Controls.Cast(Of Control)().SelectMany(Function(C) {C}.Concat(Todos(C)))
    End Function

    Private Shared Function Controle(Of T As Control)(Janela As Form, Nome As String) As T
        Return DirectCast(Janela.Controls.Find(Nome, True)(0), T)
    End Function

    ''' <summary>A control the window keeps in a field and adds without a Name (FrmTesterCNPJAlfanumerico).</summary>
    Private Shared Function Campo(Of T As Control)(Janela As Form, Nome As String) As T
        Return DirectCast(Janela.GetType().GetField("_" & Nome, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Janela), T)
    End Function

    ''' <summary>
    ''' A tax rule typed for a product (Cadastro > Impostos por Produto, given the product as its
    ''' CodigoProduto) passes the fiscal check, is launched and listed.
    ''' </summary>
    <Fact>
    Public Sub ImpostoPorProdutoLancadoEListado()
        Dim Produto As String = CStr(900000 + Now.Ticks Mod 99999)
        ' The rule's CFOP in the CFOP catalogue (table Cfop), which the fiscal check requires.
        Using Conexao As New MySql.Data.MySqlClient.MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Conexao.Open()
            Using Comando As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO Cfop (cfop, descricao) SELECT @Cfop, @Descricao FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Cfop WHERE cfop = @Cfop)", Conexao)
                Comando.Parameters.AddWithValue("@Cfop", "5102")
                Comando.Parameters.AddWithValue("@Descricao", "Venda de mercadoria adquirida ou recebida de terceiros")
                Comando.ExecuteNonQuery()
            End Using
        End Using
        Using Janela As New FrmCadastroIcmsProduto
            Janela.CodigoProduto = Produto
            Janela.Show()
            ' A sale inside the emitter's state (MG) by a company of the regime normal, PIS/COFINS exempt.
            Controle(Of Control)(Janela, "TxtEstado").Text = "MG"
            Controle(Of Control)(Janela, "TxtCFOP").Text = "5102"
            Controle(Of Control)(Janela, "TxtCST").Text = "ICMS 00 - Tributada integralmente"
            Controle(Of Control)(Janela, "TxtAliquotaICMS").Text = "18"
            Controle(Of Control)(Janela, "CbPIS").Text = "07 - Operação Isenta da Contribuição"
            Controle(Of Control)(Janela, "CbConfins").Text = "07 - Operação Isenta da Contribuição"
            Controle(Of Button)(Janela, "CmdLancar").PerformClick()
            Dim Regras = CType(Controle(Of DataGridView)(Janela, "Item").DataSource, IEnumerable(Of BeltaRex.IcmsProduto)).ToList()
            Assert.True(Regras.Count = 1, String.Join(" | ", Avisos))
            Assert.Equal("MG", Regras(0).Estado)
            Assert.Equal("5102", Regras(0).CFOP)
            Dim Dao As New BeltaRex.DAOProduto
            Dao.Exclui_ICMS_Produto(Regras(0).Codigo)
        End Using
    End Sub

    ''' <summary>The IBS/CBS/IS rates of a state (Cadastro > IBS/CBS/IS por Estado) are saved and listed.</summary>
    <Fact>
    Public Sub ImpostoNovoDoEstadoSalvoEListado()
        Dim Ado As New BeltaRex.AdoImpostosNovo("CytanexNFETestes", "FENRAVAN")
        Using Janela As New FrmCadastroNovoImposto("CytanexNFETestes", "FENRAVAN")
            Janela.Show()
            Dim Existente = Ado.ListaImposto("EX").FirstOrDefault()
            Controle(Of Control)(Janela, "ID").Text = If(Existente Is Nothing, "", CStr(Existente.ID))
            Controle(Of Control)(Janela, "Estado").Text = "EX"
            Controle(Of Control)(Janela, "IBS").Text = "0,1"
            Controle(Of Control)(Janela, "CBS").Text = "0,9"
            Controle(Of Control)(Janela, "TxtIS").Text = "0"
            Controle(Of Button)(Janela, "CmdSalvar").PerformClick()
            Dim Listados = CType(Controle(Of DataGridView)(Janela, "GridImpostos").DataSource, List(Of BeltaRex.Imposto))
            Dim Salvo = Listados.Where(Function(I) I.UF = "EX").ToList()
            Assert.True(Salvo.Count = 1, String.Join(" | ", Avisos))
            Assert.Equal(0.9D, Salvo(0).CBS)
        End Using
    End Sub

    ''' <summary>
    ''' FenravanSintegra.exe's window shows the third party's base folder chosen before, kept in
    ''' localDBF.txt beside the program.
    ''' </summary>
    <Fact>
    Public Sub SintegraMostraAPastaDaBaseDeTerceiro()
        Dim Arquivo = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "localDBF.txt")
        File.WriteAllText(Arquivo, "/dados/terceiro" & vbCrLf)
        Try
            Using Janela As New FrmSintegra
                Janela.Show()
                Assert.Equal("/dados/terceiro", Controle(Of TextBox)(Janela, "BaseTerceiro").Text)
            End Using
        Finally
            File.Delete(Arquivo)
        End Try
    End Sub

    ''' <summary>Relatórios > Comissão opens the commission report window with the sellers to choose.</summary>
    <Fact>
    Public Sub IniciaComissaoAbreORelatorio()
        Using Janela As New FrmIniciaComissao With {.Nome_do_Projeto = "CytanexNFETestes", .Sistema_Implementado = "FENRAVAN"}
            Janela.Show()
            Controle(Of Button)(Janela, "Button1").PerformClick()
            Dim Relatorio = Application.OpenForms.OfType(Of FrmRelComissao)().Single()
            Try
                Assert.Equal("FENRAVAN", Relatorio.Sistema_Implementado)
                Assert.NotNull(Controle(Of ComboBox)(Relatorio, "Vendedor").DataSource)
            Finally
                Relatorio.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The contingency list of the invoice window shows the names of the XMLs kept in the storage
    ''' folder's Contigencia (LocalArmazenamento of ConfiguracaoSoma.txt, a name under Linux).
    ''' </summary>
    <Fact>
    Public Sub ContingenciaListaOsArquivosPeloNome()
        BeltaRex.UtilNFe.LeConfiguracaoSomaNFE()
        Dim Pasta = BeltaRex.Variaveis.ConfigSoma.LocalArmazenamento & "\Contigencia\"
        Directory.CreateDirectory(Pasta)
        Dim Nome = "31261245997418000153550010000070041123456789-nfe.xml"
        File.WriteAllText(Path.Combine(Pasta, Nome), "<NFe/>")
        Try
            Using Janela As New FrmListaArquivoContigencia
                Janela.Show()
                Assert.Contains(Nome, Controle(Of ListBox)(Janela, "Arquivos").Items.Cast(Of String)())
            End Using
        Finally
            File.Delete(Path.Combine(Pasta, Nome))
        End Try
    End Sub

    ''' <summary>
    ''' Orders of two clients ticked in the client orders list (ANA MARIA, then ANA, whose name is
    ''' part of the first) are not invoiced together: the window says so and sends no order.
    ''' </summary>
    <Fact>
    Public Sub PedidosDeClientesDiferentesNaoFaturamJuntos()
        Using Janela As New FRMListaPedidosCliente
            Dim Liberados As String = Nothing
            AddHandler Janela.Numero_Pedido_Liberado, Sub(Numero) Liberados = Numero
            Janela.Show()
            Dim Grade = Controle(Of DataGridView)(Janela, "Itens")
            Grade.AutoGenerateColumns = False
            Grade.DataSource = New List(Of PedidoCliente) From {
                New PedidoCliente With {.Codigo = 1, .NumeroOrcamento = "1", .Cliente = 1, .NomeCliente = "ANA MARIA"},
                New PedidoCliente With {.Codigo = 2, .NumeroOrcamento = "2", .Cliente = 2, .NomeCliente = "ANA"}}
            For Each Linha As DataGridViewRow In Grade.Rows
                Linha.Cells("Selecao").Value = True
            Next
            Controle(Of Button)(Janela, "CmdConfirma").PerformClick()
            Assert.Null(Liberados)
            Assert.Contains(Avisos, Function(A) A.Contains("o cliente dos pedidos tem que ser o mesmo"))
        End Using
    End Sub

    ''' <summary>Enter in the issued invoices search after a search that found none does nothing.</summary>
    <Fact>
    Public Sub PesquisaNotaSemResultadoAceitaEnter()
        Using Janela As New FRMPesquisaNotaSaida
            Dim Selecionada As String = Nothing
            AddHandler Janela.Nota_Fiscal_Selecionada, Sub(Numero, Duplicar) Selecionada = Numero
            ' What Filtrar shows when the search finds no note.
            Campo(Of DataGridView)(Janela, "Itens").DataSource = New List(Of BeltaRex.Percistencia.NotaFiscal)()
            Janela.Finaliza()
            Assert.Null(Selecionada)
        End Using
    End Sub

    ''' <summary>
    ''' A SELVINIX bank account whose NossoNumero is still empty cannot be read for the slips: the
    ''' error is shown and the slip jobs get Nothing, not an account list as if it were read.
    ''' </summary>
    <Fact>
    Public Sub ContaSelvinixComErroDeLeituraMostraOErro()
        Dim Banco = "TesteConta" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using Conexao As New MySql.Data.MySqlClient.MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Conexao.Open()
            Dim Executa = Sub(Sql As String)
                              Using Comando As New MySql.Data.MySqlClient.MySqlCommand(Sql, Conexao)
                                  Comando.Parameters.AddWithValue("@Banco", Banco)
                                  Comando.ExecuteNonQuery()
                              End Using
                          End Sub
            Executa("INSERT INTO ContaBancaria (Banco, Agencia, Conta, Carteira, PadraoBoleto) VALUES (@Banco, '1234', '56789', '1', '1')")
            Try
                Assert.Null(New EmitenteSelvinix().Recupera_Dados_Conta(0, Banco))
            Finally
                Executa("DELETE FROM ContaBancaria WHERE Banco = @Banco")
            End Try
        End Using
    End Sub

    ''' <summary>An alphanumeric CNPJ typed in the tester is normalised, formatted and checked.</summary>
    <Fact>
    Public Sub TesterCNPJAlfanumericoValidaEFormata()
        Using Janela As New FrmTesterCNPJAlfanumerico
            Janela.Show()
            Campo(Of TextBox)(Janela, "txtEntrada").Text = "11222333000181"
            Campo(Of Button)(Janela, "btnTestar").PerformClick()
            Assert.Equal("11222333000181", Campo(Of TextBox)(Janela, "txtNormalizado").Text)
            Assert.Equal("11.222.333/0001-81", Campo(Of TextBox)(Janela, "txtFormatado").Text)
            Assert.True(Campo(Of CheckBox)(Janela, "chkValido").Checked)
        End Using
    End Sub
End Class
