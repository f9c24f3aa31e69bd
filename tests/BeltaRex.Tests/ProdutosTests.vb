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

    ''' <summary>
    ''' A sale of 3 takes the product from its 10 in stock to 7, when the product has no ledger
    ''' entry yet.
    ''' </summary>
    <Fact>
    Public Sub VendaAutoPecasBaixaDoEstoqueDoProduto()
        ' Prepara runs before the connection opens, with the system whose tables this case
        ' touches; the connection string here is fixed instead of coming from BancoLocal.Conexao
        ' as in the MySQL cases.
        BancoLocal.Prepara("AUTOPECAS")
        ' MultipleActiveResultSets=True lets more than one command result stay open on this one
        ' connection, which the helper and the DAO share.
        Using Cn As New SqlConnection("Server=127.0.0.1;Database=nfe;User Id=nfe;Password=nfe;MultipleActiveResultSets=True")
            Cn.Open()
            ' Every statement runs inside Tr, the test's and the DAO's alike, because the DAO is
            ' handed Cn and Tr instead of opening its own; the rollback in Finally therefore
            ' removes the product and its stock change together.
            Using Tr = Cn.BeginTransaction()
                ' Executa runs a scalar query with @cod bound on the shared connection and
                ' transaction; a caller whose SQL has no @cod passes 0, which the statement never
                ' reads.
                Dim Executa = Function(Sql As String, Codigo As Long) As Object
                                  Using Cmd As New SqlCommand(Sql, Cn, Tr)
                                      Cmd.Parameters.AddWithValue("@cod", Codigo)
                                      Return Cmd.ExecuteScalar()
                                  End Using
                              End Function
                ' The insert and the identity select go in one batch so ExecuteScalar returns the
                ' new product's code; stock starts at 10 with no ledger entry, which is the case
                ' under test.
                Dim Produto = CLng(Executa("insert into Alid009 (NOME, codigopesquisa, QuantEstoque) values ('Pastilha de freio', 'PF1', 10); select LAST_INSERT_ID()", 0))
                Try
                    ' Invoice 901 carries one item, item 1, selling 3 units of the new product at
                    ' 10 each.
                    Dim Nota As New Percistencia.NotaFiscal With {.NumeroNota = "901", .NomeCliente = "Cliente", .NomeVendedor = "Vendedor"}
                    Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {.CodProduto = Produto, .Quantidade = 3, .ValorUnitario = 10, .Item = 1, .Unidade = "UN"}}
                    ' Baixa_Estoque must report success, and the stock read back must then be 10 −
                    ' 3 = 7.
                    Assert.True(New ProdutoAutoPecasDapper(Cn, Tr).Baixa_Estoque(Nota, Itens))
                    ' CDbl turns whatever numeric type the column comes back as into the Double
                    ' that the expected 7.0 is compared with.
                    Assert.Equal(7.0, CDbl(Executa("select QuantEstoque from Alid009 where Codigo = @cod", Produto)))
                Finally
                    ' Rolling back in Finally undoes the insert even when an assertion throws, so
                    ' every run starts from the same data.
                    Tr.Rollback()
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A received quantity goes to santa2; santa1 and california keep their stock. A cancelled sale
    ''' then puts its quantity back (to santa1 when no sale history row matches).
    ''' </summary>
    <Fact>
    Public Sub EntradaEEstornoSelvinixMantemSanta1ECalifornia()
        ' Prepara sets up the system named here before the MariaDB connection from
        ' BancoLocal.Conexao is opened.
        BancoLocal.Prepara("SELVINIX")
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Using Tr = Cn.BeginTransaction()
                Dim Produto As Long
                ' Stock is split as santa1 5, santa2 4 and california 3, with the total
                ' QuantEstoque at 12.
                Using Cmd As New MySqlCommand("insert into Produtos (nome, santa1, santa2, california, QuantEstoque, UnidMedida) values ('Tecido', 5, 4, 3, 12, '1')", Cn, Tr)
                    Cmd.ExecuteNonQuery()
                    ' LastInsertedId is the product's Codigo, which the Estoque helper and both
                    ' DAO calls use.
                    Produto = Cmd.LastInsertedId
                End Using
                ' Estoque returns the four counts in a fixed order (santa1, santa2, california,
                ' total), so the arrays asserted below are compared position by position; its
                ' Assert.True fails the case if the product row is gone.
                Dim Estoque = Function() As Double()
                                  Using Cmd As New MySqlCommand("select santa1, santa2, california, QuantEstoque from Produtos where Codigo = @cod", Cn, Tr)
                                      Cmd.Parameters.AddWithValue("@cod", Produto)
                                      Using Linha = Cmd.ExecuteReader()
                                          Assert.True(Linha.Read())
                                          Return {Linha.GetDouble(0), Linha.GetDouble(1), Linha.GetDouble(2), Linha.GetDouble(3)}
                                      End Using
                                  End Using
                              End Function
                Try
                    ' Entering 2 units must touch only santa2 and the total: 4 + 2 = 6 and 12 + 2
                    ' = 14, with santa1 at 5 and california at 3.
                    Assert.True(New ProdutoSelvinixDapper(Cn, Tr).Entra_Item(Produto, "902", Now, 2))
                    Assert.Equal({5.0, 6.0, 3.0, 14.0}, Estoque())
                    ' Note 903 has no matching sale history row, so the reversal takes the path
                    ' that returns the quantity to santa1.
                    Dim Nota As New Percistencia.NotaFiscal With {.NumeroNota = "903", .NomeCliente = "Cliente", .Emissao = Today}
                    Dim Itens As New List(Of NotaFiscalDados) From {New NotaFiscalDados With {.CodProduto = Produto, .Quantidade = 2, .ValorUnitario = 10}}
                    Call New ProdutoSelvinixDapper(Cn, Tr).Estorna_Venda(Nota, Itens)
                    ' Reversing 2 lifts santa1 from 5 to 7 and the total from 14 to 16; santa2
                    ' stays at the 6 left by the entry.
                    Assert.Equal({7.0, 6.0, 3.0, 16.0}, Estoque())
                Finally
                    Tr.Rollback()
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>The NCM lookup of FENRAVAN and SELVINIX gives the code's description and CEST.</summary>
    <Fact>
    Public Sub NcmFenravanESelvinixTrazemDescricaoECest()
        BancoLocal.Prepara("FENRAVAN")
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Using Tr = Cn.BeginTransaction()
                ' The NCM is stored as digits only, while the lookup below is given the dotted
                ' 9988.77.66, so both DAOs must match the code with its dots removed.
                Using Cmd As New MySqlCommand("insert into ncm (Ncm, descricao, CEST) values ('99887766', 'Parafusos do teste', '0100100')", Cn, Tr)
                    Cmd.ExecuteNonQuery()
                End Using
                Try
                    ' Both DAOs run through IProduto on the same transaction, so the single
                    ' inserted row serves both checks.
                    For Each Dao As IProduto In {New produtoFenravanDapper(Cn, Tr), New ProdutoSelvinixDapper(Cn, Tr)}
                        Dim Descricao As String = "", Cest As String = ""
                        ' Descricao and Cest start empty on each pass and come back filled by the
                        ' lookup, so a value left over from the first DAO cannot pass the second
                        ' check.
                        Dao.RecuperaInformacaoNCM("9988.77.66", Descricao, Cest)
                        Assert.Equal({"Parafusos do teste", "0100100"}, {Descricao, Cest})
                    Next
                Finally
                    Tr.Rollback()
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>A tax rule copied to another product keeps its ST modality.</summary>
    <Fact>
    Public Sub ReplicarRegraFenravanCopiaAModalidadeST()
        BancoLocal.Prepara("FENRAVAN")
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Using Tr = Cn.BeginTransaction()
                ' Executa runs an insert and returns the id it generated, which links the rule to
                ' Origem and gives the product codes for the check.
                Dim Executa = Function(Sql As String) As Long
                                  Using Cmd As New MySqlCommand(Sql, Cn, Tr)
                                      Cmd.ExecuteNonQuery()
                                      Return Cmd.LastInsertedId
                                  End Using
                              End Function
                ' The products as the invoice window adds them (produtoFenravan.IncluirProduto),
                ' the rule as Grava_Icms_Produto saves it.
                Dim Origem = Executa("insert into tblmercadoria (Descricao, CodFabricante, Unidade, ClassificacaoFiscal, cCLASStRIB, CSTIbsCbs) values ('Parafuso', 'PR1', 'UN', '73181500', '', '')")
                ' Destino exists only as a second product; it is never passed to the DAO below.
                Dim Destino = Executa("insert into tblmercadoria (Descricao, CodFabricante, Unidade, ClassificacaoFiscal, cCLASStRIB, CSTIbsCbs) values ('Porca', 'PR2', 'UN', '73181600', '', '')")
                ' The rule belongs to Origem for state ZZ, with ModalidadeBcST 4 and ModalidadeST
                ' 5, so the two modality columns can be told apart after the copy.
                Dim Regra = Executa("insert into produtoimposto (CodigoProduto, Origem, TipoTributacao, Estado, CFOP, InformacaoComplementar, SituacaoTributariaPIS, SituacaoTributariaConfins, " &
                                    "SituacaoTributariaIPI, ClasseEnquadramentoIPI, CodigoEnquadramentoIPI, CNPJProdutorIPI, CodigoSeloControloIPI, TipoCalculoIPI, origemProduto, ModalidadeBcST, ModalidadeST, " &
                                    "DescricaoCFOP, MotivoDesoneracao) values (" & Origem & ", 'Saida', '10', 'ZZ', '5405', '', '01', '01', '', '', '', '', '', '', '0', '4', '5', '', '')")
                Try
                    ' Replica_Icms receives only the source product and its rule; the check then
                    ' expects a ZZ row on Destino, so the copy must reach products other than the
                    ' one named.
                    Assert.True(New produtoFenravanDapper(Cn, Tr).Replica_Icms(Origem, Regra))
                    Using Cmd As New MySqlCommand("select ModalidadeST from produtoimposto where CodigoProduto = @destino and Estado = 'ZZ'", Cn, Tr)
                        Cmd.Parameters.AddWithValue("@destino", Destino)
                        ' The copied ModalidadeST must read 5, the source rule's value, not the 4
                        ' held in ModalidadeBcST.
                        Assert.Equal("5", Cmd.ExecuteScalar().ToString)
                    End Using
                Finally
                    Tr.Rollback()
                End Try
            End Using
        End Using
    End Sub

End Class
