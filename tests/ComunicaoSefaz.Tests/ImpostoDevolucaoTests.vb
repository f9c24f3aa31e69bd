Imports BeltaRex
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The taxes of a returned invoice's items, saved as the devolução window (FrmGera_Itens_Devolucao_NFE,
''' Salvar_Impostos) saves them: BeltaRex.ADO.AdoImpostos.Grava_Imposto_Produto_NFe, against the local
''' MariaDB (BancoLocal). An item whose product already has a return tax row for its state updates that row.
''' </summary>
Public Class ImpostoDevolucaoTests

    <Fact>
    Public Sub EstadoEmMinusculasAtualizaALinhaJaCadastrada()
        BancoLocal.Prepara()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Dim Produto As Integer = 900000000 + CInt(Now.Ticks Mod 100000000)
        Using Conexao As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Conexao.Open()
            Try
                ' The product's return row for MG, CFOP 5411 (in the set the MG lookup reads).
                Dim Cadastrado As Long
                Using Comando As New MySqlCommand("INSERT INTO produtoimposto (CodigoProduto, Origem, Estado, CFOP, TipoTributacao) VALUES (@Produto, 'Saida', 'MG', '5411', 'ICMS 00 - Tributada integralmente')", Conexao)
                    Comando.Parameters.AddWithValue("@Produto", Produto)
                    Comando.ExecuteNonQuery()
                    Cadastrado = Comando.LastInsertedId
                End Using

                Dim Item As New Percistencia.DevolucaoItemNFe With {
                    .CodMercadoria = Produto, .Estado = "mg", .CFOP = "5411", .CST_ICMS = "60", .CST_PisCofins = "49"}
                Dim Gravado = New BeltaRex.ADO.AdoImpostos(BancoLocal.NomeProjeto, "FENRAVAN").Grava_Imposto_Produto_NFe(Item)

                Assert.Equal(Cadastrado, CLng(Gravado))
                Using Comando As New MySqlCommand("SELECT Codigo, TipoTributacao FROM produtoimposto WHERE CodigoProduto = @Produto", Conexao)
                    Comando.Parameters.AddWithValue("@Produto", Produto)
                    Using Linhas = Comando.ExecuteReader()
                        Assert.True(Linhas.Read())
                        Assert.Equal(Cadastrado, Linhas.GetInt64(0))
                        Assert.Equal("ICMS 60 - Cobrado anteriormente por substituição Tributária", Linhas.GetString(1))
                        Assert.False(Linhas.Read())
                    End Using
                End Using
            Finally
                Using Comando As New MySqlCommand("DELETE FROM produtoimposto WHERE CodigoProduto = @Produto", Conexao)
                    Comando.Parameters.AddWithValue("@Produto", Produto)
                    Comando.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

End Class
