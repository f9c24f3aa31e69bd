Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports Xunit
Imports BeltaRex

''' <summary>
''' The note classes of the AUTOPECAS and FENRAVAN editions on SQL Server (the local stand-in on
''' 127.0.0.1:1433): the Dapper ones get its connection, the ADO one Variaveis.ClAcesso.
''' </summary>
Public Class NotasDapperTests

    ''' <summary>
    ''' Builds the SQL Server access and passes it through Variaveis.IniciaBase, which is where the
    ''' ADO note classes get it. The returned object's StringAcesso opens the SqlConnection the
    ''' Dapper classes are given. Callers reset Variaveis.ClAcesso in Finally.
    ''' </summary>
    Private Shared Function SqlServer() As AcessoDados.AcessoDadosST
        Return Variaveis.IniciaBase(AcessoDados.AcessoDadosST.CriaInstancia("SqlServer", AcessoDados.AcessoDadosST.TipodoBanco.SqlServer, "127.0.0.1", "nfe", "nfe", "nfe"))
    End Function

    ''' <summary>
    ''' NumeroNota is "", so a save has to draw a number from the counter. The fixed NomeCliente is
    ''' what the cleanup of the counter test deletes by. Preenche blanks the remaining text
    ''' properties.
    ''' </summary>
    Private Shared Function NotaNova() As Percistencia.NotaFiscal
        Return NotasTests.Preenche(New Percistencia.NotaFiscal With {.NumeroNota = "", .Emissao = Date.Today, .Natureza = "VENDA", .Cliente = 1,
            .NomeCliente = "CLIENTE CONTADOR NFE", .FomaEmissao = "1- Normal", .FinalidadeEmissao = "1", .Modelo = "55", .Status = "Digitacao"})
    End Function

    ''' <summary>
    ''' Builds a fresh list with a fresh item on each call, so a caller can change the items (as the
    ''' item test does) without touching another list.
    ''' </summary>
    Private Shared Function Itens() As List(Of NotaFiscalDados)
        Return New List(Of NotaFiscalDados) From {NotasTests.Preenche(New NotaFiscalDados With {.CodProduto = 1, .NomeProduto = "TECLADO", .Quantidade = 1, .ValorUnitario = 10D, .ValorTotal = 10D, .CST = "00", .CFOP = "5102"})}
    End Function

    ''' <summary>The general note search of the AUTOPECAS edition, Dapper and ADO classes alike, keeps
    ''' only the notes of the status each flag asks for; with both FalhaComunicacao and Rejeitadas
    ''' (as the search window's "em lançamento" option passes them) the notes of either group.</summary>
    <Fact>
    Public Sub Nota_AUTOPECAS_pesquisa_geral_filtra_pela_situacao()
        BancoLocal.Prepara("AUTOPECAS")
        Dim Cliente = "CLIENTE FILTRO SITUACAO H5"
        ' Busca sorts ordinally, so the unfiltered result equals this array joined with "|" only
        ' while the array stays in ordinal order: A, C, E, F, I, R.
        Dim Situacoes = {"AUTORIZADA", "CANCELADA", "Em Lançamento", "Falha de Comunicação", "INUTILIZADA", "Rejeitada: 539"}
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            ' All three parameters are bound on every call. A statement that does not use one
            ' ignores it.
            Dim Executa = Sub(Sql As String, Situacao As String)
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@cliente", Cliente)
                                  Cmd.Parameters.AddWithValue("@situacao", Situacao)
                                  Cmd.Parameters.AddWithValue("@emissao", Date.Today)
                                  Cmd.ExecuteNonQuery()
                              End Using
                          End Sub
            ' Removes rows left by an earlier run with this client name, so each filter sees
            ' exactly these six notes.
            Executa("delete from NotaFiscalSaida where NomeCliente=@cliente", "")
            For Each Situacao In Situacoes
                Executa("insert into NotaFiscalSaida (codnota,emissao,NomeCliente,status,Vendedor) values (0,@emissao,@cliente,@situacao,'0')", Situacao)
            Next
            Dim Acesso = SqlServer()
            Try
                Using Sq As New SqlConnection(Acesso.StringAcesso)
                    Sq.Open()
                    ' The same assertions run against the Dapper class, which is given Sq, and the
                    ' ADO class, which uses the global access set by SqlServer().
                    For Each Dao In {FabricaNotaFiscalDapper.CriaNotaFiscal(Sq, Nothing), FabricaNota.CriaNotaFiscal()}
                        ' The flags go in Pesquisa_Nota_Geral's order: SoNaoCancelada,
                        ' FalhaComunicacao, Rejeitadas, Autorizadas, Inutilizadas, Canceladas.
                        ' Sorting the statuses makes the result independent of row order. For
                        ' example, Busca(False, True, False, False, False, False) gives "Em
                        ' Lançamento|Falha de Comunicação".
                        Dim Busca = Function(SoNaoCancelada As Boolean, Falha As Boolean, Rejeitadas As Boolean, Autorizadas As Boolean, Inutilizadas As Boolean, Canceladas As Boolean) _
                            String.Join("|", Dao.Pesquisa_Nota_Geral("", Cliente, "", "", False, "", SoNaoCancelada, Falha, Rejeitadas, Autorizadas, Inutilizadas, Canceladas).Select(Function(N) N.Status).OrderBy(Function(S) S, StringComparer.Ordinal))

                        ' With every flag False nothing is filtered out, and all six statuses come
                        ' back.
                        Assert.Equal(String.Join("|", Situacoes), Busca(False, False, False, False, False, False))
                        Assert.Equal("AUTORIZADA", Busca(False, False, False, True, False, False))
                        Assert.Equal("INUTILIZADA", Busca(False, False, False, False, True, False))
                        ' SoNaoCancelada with Canceladas keeps only the cancelled note.
                        ' SoNaoCancelada alone, on the next line, keeps the other five.
                        Assert.Equal("CANCELADA", Busca(True, False, False, False, False, True))
                        Assert.Equal(String.Join("|", Situacoes.Where(Function(S) S <> "CANCELADA")), Busca(True, False, False, False, False, False))
                        ' FalhaComunicacao alone keeps both "Em Lançamento" and "Falha de
                        ' Comunicação". Adding Rejeitadas adds "Rejeitada: 539", a status with a
                        ' suffix after the word.
                        Assert.Equal("Em Lançamento|Falha de Comunicação", Busca(False, True, False, False, False, False))
                        Assert.Equal("Em Lançamento|Falha de Comunicação|Rejeitada: 539", Busca(False, True, True, False, False, False))
                    Next
                End Using
            Finally
                ' The next cases read the ini's MYSQL engine again.
                Variaveis.ClAcesso = Nothing
                ' Deletes by client name in Finally, so the six rows go even when an assertion
                ' fails.
                Executa("delete from NotaFiscalSaida where NomeCliente=@cliente", "")
            End Try
        End Using
    End Sub

    ''' <summary>The AUTOPECAS note classes, Dapper and ADO alike, save a note with an item and read the item
    ''' back, though the product table they join (alid009) has a codnota column too; an item taken out
    ''' of the saved note, saved again through the ADO class, is gone from it.</summary>
    <Fact>
    Public Sub Nota_AUTOPECAS_grava_e_le_os_itens_da_nota()
        BancoLocal.Prepara("AUTOPECAS")
        Dim Serie = Variaveis.ConfigSoma.SerieNfe
        Variaveis.ConfigSoma.SerieNfe = "1"
        ' A fixed number keeps the save from drawing from the counter. The client name is unique
        ' to this case, so the cleanup deletes only its rows.
        Dim Nota = NotaNova()
        Nota.NumeroNota = "998866"
        Nota.NomeCliente = "CLIENTE ITENS H5"
        Dim Acesso = SqlServer()
        Try
            Using Sq As New SqlConnection(Acesso.StringAcesso)
                Sq.Open()
                Dim DaoAdo = FabricaNota.CriaNotaFiscal()
                ' The ADO save fills Nota.Codigo, which both classes then read the items by.
                Assert.True(DaoAdo.Grava_Nota(Nota, Itens()), DaoAdo.Erro)
                For Each Dao In {FabricaNotaFiscalDapper.CriaNotaFiscal(Sq, Nothing), DaoAdo}
                    Assert.Equal({"TECLADO"}, Dao.Busca_Dados_Nota(Nota.Codigo).Select(Function(I) I.NomeProduto))
                Next

                ' The second item is a separate object from a second Itens() call, so renaming it
                ' to MOUSE leaves the first TECLADO. Because Nota now has a code, the save updates
                ' it. The read is sorted since item order is not asserted.
                Dim Dois = Itens()
                Dois.Add(Itens()(0))
                Dois(1).CodProduto = 2
                Dois(1).NomeProduto = "MOUSE"
                Assert.True(DaoAdo.Grava_Nota(Nota, Dois), DaoAdo.Erro)
                Assert.Equal({"MOUSE", "TECLADO"}, DaoAdo.Busca_Dados_Nota(Nota.Codigo).Select(Function(I) I.NomeProduto).OrderBy(Function(X) X))
                ' Saving again with only TECLADO must leave one item, so a save replaces the
                ' note's item set rather than adding to it.
                Assert.True(DaoAdo.Grava_Nota(Nota, Itens()), DaoAdo.Erro)
                Assert.Equal({"TECLADO"}, DaoAdo.Busca_Dados_Nota(Nota.Codigo).Select(Function(I) I.NomeProduto))
            End Using
        Finally
            ' The next cases read the ini's MYSQL engine again.
            Variaveis.ClAcesso = Nothing
            Variaveis.ConfigSoma.SerieNfe = Serie
            ' The cleanup runs on MariaDB. Items go first, found through the codes of this
            ' client's notes, while those notes still exist for the subquery.
            Using Cn As New MySqlConnection(BancoLocal.Conexao)
                Cn.Open()
                For Each Comando In {"delete from dadosNfSaida where codnota in (select codigo from NotaFiscalSaida where NomeCliente=@cliente)",
                                 "delete from NotaFiscalSaida where NomeCliente=@cliente"}
                    Using Cmd As New MySqlCommand(Comando, Cn)
                        Cmd.Parameters.AddWithValue("@cliente", Nota.NomeCliente)
                        Cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
        End Try
    End Sub

    ''' <summary>A new note of normal issue ("1- Normal") with no number typed takes the next number of the
    ''' NF-e counter (NumeroNFE), not of the contingency one (NumeroNFEScan): in the FENRAVAN Dapper
    ''' class and in the AUTOPECAS ADO class.</summary>
    <Fact>
    Public Sub Nota_normal_nova_toma_o_numero_do_contador_da_NFe()
        Dim Serie = Variaveis.ConfigSoma.SerieNfe
        Variaveis.ConfigSoma.SerieNfe = "1"
        Using Cn As New MySqlConnection(BancoLocal.Conexao)
            Cn.Open()
            Dim Executa = Function(Sql As String) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@cliente", "CLIENTE CONTADOR NFE")
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            ' Every row of numeronota is kept, so Finally can restore the counters. Linha(4) has
            ' five slots, one per selected column.
            Dim Contador As New List(Of Object())
            Using Cmd As New MySqlCommand("select numeroMDF,NumeroNFE,NumeroNFEScan,numeronota,numerosd from numeronota", Cn), Dr = Cmd.ExecuteReader()
                While Dr.Read()
                    Dim Linha(4) As Object
                    Dr.GetValues(Linha)
                    Contador.Add(Linha)
                End While
            End Using
            ' Leaves a single counter row. A normal note should take NumeroNFE + 1 = 42, while
            ' drawing from NumeroNFEScan would give 8.
            Executa("delete from numeronota")
            Executa("insert into numeronota (numeroMDF,NumeroNFE,NumeroNFEScan,numeronota,numerosd) values (0,41,7,0,0)")
            Try
                ' The edition is set inside Try, so the counter is restored even if setup fails.
                BancoLocal.Prepara("FENRAVAN")
                Dim Acesso = SqlServer()
                Using Sq As New SqlConnection(Acesso.StringAcesso)
                    Sq.Open()
                    ' The Dapper save runs in a transaction that is rolled back. The ADO part
                    ' below also expects 42, which relies on that rollback undoing the counter
                    ' update made here.
                    Using Tr = Sq.BeginTransaction()
                        Dim Dao = FabricaNotaFiscalDapper.CriaNotaFiscal(Sq, Tr)
                        Assert.IsType(Of NotaFenravanDapper)(Dao)
                        Dim Nota = NotaNova()
                        Assert.True(Dao.Grava_Nota(Nota, Itens()), Dao.Erro)
                        Assert.Equal("42", Nota.NumeroNota)
                        Tr.Rollback()
                    End Using
                End Using

                ' The ADO save runs with no transaction, so its note and item rows stay until the
                ' deletes in Finally.
                BancoLocal.Prepara("AUTOPECAS")
                SqlServer()
                Dim DaoAdo = FabricaNota.CriaNotaFiscal()
                Assert.IsType(Of NotaAutoPecas)(DaoAdo)
                Dim NotaAdo = NotaNova()
                Assert.True(DaoAdo.Grava_Nota(NotaAdo, Itens()), DaoAdo.Erro)
                Assert.Equal("42", NotaAdo.NumeroNota)
            Finally
                ' The order matters: items before their notes, since the item delete finds notes
                ' by client name, and the counter is emptied before the saved rows are put back.
                Variaveis.ClAcesso = Nothing
                Variaveis.ConfigSoma.SerieNfe = Serie
                Executa("delete from dadosNfSaida where codnota in (select codigo from NotaFiscalSaida where NomeCliente=@cliente)")
                Executa("delete from NotaFiscalSaida where NomeCliente=@cliente")
                Executa("delete from numeronota")
                For Each Linha In Contador
                    Using Cmd As New MySqlCommand("insert into numeronota (numeroMDF,NumeroNFE,NumeroNFEScan,numeronota,numerosd) values (@a,@b,@c,@d,@e)", Cn)
                        For I = 0 To 4
                            ' The names @a to @e come from the letter a plus I, so index 0 to 4 of
                            ' Linha binds to the columns in the order they were selected.
                            Cmd.Parameters.AddWithValue("@" & ChrW(AscW("a"c) + I), Linha(I))
                        Next
                        Cmd.ExecuteNonQuery()
                    End Using
                Next
            End Try
        End Using
    End Sub

End Class
