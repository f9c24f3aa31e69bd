Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports Xunit
Imports BeltaRex

''' <summary>
''' Stock moves and tax rules of the product DAOs that take the caller's connection and
''' transaction (FabricaProdutosDapper's classes), each case in a transaction that it rolls back:
''' SELVINIX's and FENRAVAN's on the MariaDB base, AUTOPECAS's (typed to SqlClient) on the local
''' SQL Server stand-in (127.0.0.1:1433).
''' </summary>
Public Class ProdutosTests

    ''' <summary>A received quantity goes to santa2; santa1 and california keep their stock.</summary>
    <Fact>
    Public Sub EntradaSelvinixMantemSanta1ECalifornia()
        BancoLocal.Prepara("SELVINIX")
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Using Tr = Cn.BeginTransaction()
                Dim Produto As Long
                Using Cmd As New MySqlCommand("insert into Produtos (nome, santa1, santa2, california, QuantEstoque, UnidMedida) values ('Tecido', 5, 4, 3, 12, '1')", Cn, Tr)
                    Cmd.ExecuteNonQuery()
                    Produto = Cmd.LastInsertedId
                End Using
                Try
                    Assert.True(New ProdutoSelvinixDapper(Cn, Tr).Entra_Item(Produto, "902", Now, 2))
                    Using Cmd As New MySqlCommand("select santa1, santa2, california, QuantEstoque from Produtos where Codigo = @cod", Cn, Tr)
                        Cmd.Parameters.AddWithValue("@cod", Produto)
                        Using Linha = Cmd.ExecuteReader()
                            Assert.True(Linha.Read())
                            Assert.Equal({5.0, 6.0, 3.0, 14.0}, {Linha.GetDouble(0), Linha.GetDouble(1), Linha.GetDouble(2), Linha.GetDouble(3)})
                        End Using
                    End Using
                Finally
                    Tr.Rollback()
                End Try
            End Using
        End Using
    End Sub

End Class
