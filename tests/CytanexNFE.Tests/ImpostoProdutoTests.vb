Imports System.IO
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
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        AcessoDados.Utilitarios.NomeProjeto = "CytanexNFETestes"
        File.WriteAllText(Path.Combine(Application.StartupPath, "CytanexNFETestes.ini"),
            "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=MYSQL" & vbCrLf & "Servidor=127.0.0.1" & vbCrLf &
            "Porta=3306" & vbCrLf & "Usuario=nfe" & vbCrLf & "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf)
        Dim Acima = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not File.Exists(Path.Combine(Acima.FullName, "Nfe_Net", "ConfiguracaoSoma.txt"))
            Acima = Acima.Parent
        End While
        File.Copy(Path.Combine(Acima.FullName, "Nfe_Net", "ConfiguracaoSoma.txt"), Path.Combine(Application.StartupPath, "ConfiguracaoSoma.txt"), True)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' The fiscal check's findings are launched anyway; a message box is answered.
        Dim Guarda As New Timer With {.Interval = 200}
        AddHandler Guarda.Tick, Sub()
                                    For Each Janela As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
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
                    Janela.Controls.Find("TxtAliquotaICMS", True)(0).Text = "18"
                    Janela.Controls.Find("CbPIS", True)(0).Text = "07 - Operação isenta de contribuição"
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

    Private Shared Function Todos(Pai As Control) As IEnumerable(Of Control)
        Return Pai.Controls.Cast(Of Control)().SelectMany(Function(C) {C}.Concat(Todos(C)))
    End Function

End Class
