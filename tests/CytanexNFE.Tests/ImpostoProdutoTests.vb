Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' Cadastro > Impostos por produto: the window opened as NFe's menu opens it (no product given),
''' the product chosen by its manual code typed in the Produto box, the rule launched.
''' </summary>
<Collection("Janelas")>
Public Class ImpostoProdutoTests

    <Fact>
    Public Sub ProdutoDigitadoPeloMenuRecebeORegraLancada()
        BancoLocal.Prepara("FENRAVAN")
        BancoLocal.CopiaConfiguracaoSoma()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' The fiscal check's findings are launched anyway; a message box is answered. While the rate
        ' is 0, every box is closed and the fiscal check's window, if it opens, is noted.
        Dim AliquotaZero As Boolean = True
        Dim ConferenciaAberta As Boolean = False
        Dim Guarda As New Timer With {.Interval = 200}
        AddHandler Guarda.Tick, Sub()
                                    For Each Janela As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
                                        If AliquotaZero Then
                                            If TypeOf Janela Is FrmValidacaoFiscal Then ConferenciaAberta = True
                                            Janela.DialogResult = DialogResult.Cancel
                                            Continue For
                                        End If
                                        Dim Botao = Todos(Janela).OfType(Of Button)().FirstOrDefault(Function(B) B.Text = "Lançar assim mesmo")
                                        If Botao IsNot Nothing Then Botao.PerformClick() Else Janela.DialogResult = DialogResult.Yes
                                    Next
                                End Sub
        Guarda.Start()

        Dim Manual As String = "ICMS" & (Now.Ticks Mod 10000000)
        Dim Produto As Long
        Using Conexao As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Conexao.Open()
            ' A product of its own, and the rule's CFOP in the catalogue (table Cfop) the fiscal check reads.
            Using Comando As New MySqlCommand("INSERT INTO Cfop (cfop, descricao) SELECT '5102', 'Venda de mercadoria adquirida ou recebida de terceiros' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Cfop WHERE cfop = '5102'); INSERT INTO tblmercadoria (CodFabricante, Descricao) VALUES (@Manual, 'Parafuso do teste')", Conexao)
                Comando.Parameters.AddWithValue("@Manual", Manual)
                Comando.ExecuteNonQuery()
                Produto = Comando.LastInsertedId
            End Using
            Try
                Using Janela As New FrmCadastroIcmsProduto
                    Janela.Nome_do_Projeto = "CytanexNFETestes"
                    Janela.Sistema_Implementado = "FENRAVAN"
                    Janela.Show()
                    Dim CaixaProduto = Janela.Controls.Find("Manual", True)(0)
                    CaixaProduto.Text = Manual
                    ' Leaving the box, as Tab does.
                    GetType(Control).GetMethod("OnLeave", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(CaixaProduto, {EventArgs.Empty})
                    Assert.Equal("PARAFUSO DO TESTE", Janela.Nome_do_Produto)
                    Janela.Controls.Find("TxtEstado", True)(0).Text = "MG"
                    Janela.Controls.Find("TxtCFOP", True)(0).Text = "5102"
                    Janela.Controls.Find("TxtCST", True)(0).Text = "ICMS 00 - Tributada integralmente"
                    Janela.Controls.Find("CbPIS", True)(0).Text = "07 - Operação isenta de contribuição"
                    ' CST 00 with a rate of 0 stops at its warning, before the fiscal check, and saves nothing.
                    Janela.Controls.Find("TxtAliquotaICMS", True)(0).Text = "0"
                    DirectCast(Janela.Controls.Find("CmdLancar", True)(0), Button).PerformClick()
                    Assert.False(ConferenciaAberta, "the launch went on past the warning")
                    AliquotaZero = False
                    Janela.Controls.Find("TxtAliquotaICMS", True)(0).Text = "18"
                    DirectCast(Janela.Controls.Find("CmdLancar", True)(0), Button).PerformClick()
                End Using
                Using Comando As New MySqlCommand("SELECT Estado, CFOP, SituacaoTributariaPIS FROM produtoimposto WHERE CodigoProduto = @Produto", Conexao)
                    Comando.Parameters.AddWithValue("@Produto", Produto)
                    Using Linhas = Comando.ExecuteReader()
                        Assert.True(Linhas.Read())
                        Assert.Equal("MG", Linhas.GetString(0))
                        Assert.Equal("5102", Linhas.GetString(1))
                        Assert.Equal("07 - Operação isenta de contribuição", Linhas.GetString(2))
                        Assert.False(Linhas.Read())
                    End Using
                End Using
            Finally
                Guarda.Dispose()
                Using Comando As New MySqlCommand("DELETE FROM produtoimposto WHERE CodigoProduto = @Produto; DELETE FROM tblmercadoria WHERE CodMercadoria = @Produto", Conexao)
                    Comando.Parameters.AddWithValue("@Produto", Produto)
                    Comando.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Replicar (CmdReplica): the selected rule of one product, with its product origin, base reduction,
    ''' IPI CST and ST modality, copied to another product as the window hands it on (the product's code and the rule's code).
    ''' </summary>
    <Fact>
    Public Sub RegraReplicadaChegaAoOutroProdutoComOrigemReducaoEIpi()
        BancoLocal.Prepara("FENRAVAN")
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' An error box of a save is answered, so that the test fails instead of waiting.
        Dim Guarda As New Timer With {.Interval = 200}
        AddHandler Guarda.Tick, Sub()
                                    For Each Janela As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
                                        Janela.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        Guarda.Start()

        Dim Marca As String = "Replica " & (Now.Ticks Mod 10000000)
        Dim Origem, Destino, Regra As Long
        Using Conexao As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Conexao.Open()
            Using Comando As New MySqlCommand("INSERT INTO tblmercadoria (CodFabricante, Descricao) VALUES ('R1', 'Porca do teste')", Conexao)
                Comando.ExecuteNonQuery()
                Origem = Comando.LastInsertedId
            End Using
            Using Comando As New MySqlCommand("INSERT INTO tblmercadoria (CodFabricante, Descricao) VALUES ('R2', 'Arruela do teste')", Conexao)
                Comando.ExecuteNonQuery()
                Destino = Comando.LastInsertedId
            End Using
            ' The rule as the window saves it (CmdLancar): the origin combo's text up to its first comma.
            Using Comando As New MySqlCommand("INSERT INTO produtoimposto (CodigoProduto, Origem, TipoTributacao, AliquotaIcms, PercentualReducaoBaseCalculo, Estado, CFOP, " &
                                              "InformacaoComplementar, SituacaoTributariaPIS, SituacaoTributariaConfins, SituacaoTributariaIPI, origemProduto, ModalidadeBcST, ModalidadeST, DescricaoCFOP) " &
                                              "VALUES (@Produto, 'Saida', 'ICMS 20 - Com redução de base de cálculo', 18, 33.33, 'MG', '5102', @Marca, " &
                                              "'01 - Operação Tributável', '01 - Operação Tributável', 'IPI 50 - Saída Tributada', '2 - Estrangeira - Adquirida no mercado interno', '3', '4', '')", Conexao)
                Comando.Parameters.AddWithValue("@Produto", Origem)
                Comando.Parameters.AddWithValue("@Marca", Marca)
                Comando.ExecuteNonQuery()
                Regra = Comando.LastInsertedId
            End Using
            Try
                ' What CmdReplica hands on for the ticked rule, after its confirmation box.
                Dim Dao As New BeltaRex.DAOProduto
                Dao.Replica_Icms(Origem, Regra)
                Using Comando As New MySqlCommand("SELECT Estado, CFOP, origemProduto, PercentualReducaoBaseCalculo, SituacaoTributariaIPI, ModalidadeST FROM produtoimposto WHERE CodigoProduto = @Produto", Conexao)
                    Comando.Parameters.AddWithValue("@Produto", Destino)
                    Using Linhas = Comando.ExecuteReader()
                        Assert.True(Linhas.Read(), "the other product got no rule")
                        Assert.Equal("MG", Linhas.GetString(0))
                        Assert.Equal("5102", Linhas.GetString(1))
                        Assert.Equal("2 - Estrangeira - Adquirida no mercado interno", Linhas.GetString(2))
                        Assert.Equal(33.33, Linhas.GetDouble(3), 2)
                        Assert.Equal("IPI 50 - Saída Tributada", Linhas.GetString(4))
                        Assert.Equal("4", Linhas.GetString(5))
                        Assert.False(Linhas.Read())
                    End Using
                End Using
            Finally
                Guarda.Dispose()
                ' Replica_Icms copies the rule to every product in the table: all the copies carry the mark.
                Using Comando As New MySqlCommand("DELETE FROM produtoimposto WHERE InformacaoComplementar = @Marca; DELETE FROM tblmercadoria WHERE CodMercadoria IN (@Origem, @Destino)", Conexao)
                    Comando.Parameters.AddWithValue("@Marca", Marca)
                    Comando.Parameters.AddWithValue("@Origem", Origem)
                    Comando.Parameters.AddWithValue("@Destino", Destino)
                    Comando.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

    Private Shared Function Todos(Pai As Control) As IEnumerable(Of Control)
        Return Pai.Controls.Cast(Of Control)().SelectMany(Function(C) {C}.Concat(Todos(C)))
    End Function

End Class
