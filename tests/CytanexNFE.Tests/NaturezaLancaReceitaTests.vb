Imports Xunit
Imports Cytanex.NFE

' The tests of this project share the ini beside the test host and the edition globals: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' "Lança receita" of a natureza saved by FrmNaturezaOperacao (DAONatureza, FENRAVAN edition) comes
''' back as it was saved, on insert and on update.
''' </summary>
Public Class NaturezaLancaReceitaTests

    <Fact>
    Public Sub LancaReceitaVoltaComoFoiSalvo()
        BancoLocal.Prepara("FENRAVAN")
        Dim Dao As New DAONatureza
        Dim Nome = "TesteLancaReceita " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Try
            Assert.True(Dao.SalvaNatureza(New NaturezaOperacao With {.Nome = Nome, .Origem = "Saida", .CFOPPadrao = "5102", .LancaReceita = True}))
            Dim Salva = Assert.Single(Dao.PesquisaNatureza_Nome(Nome))
            Assert.True(Salva.LancaReceita)

            Salva.LancaReceita = False
            Assert.True(Dao.SalvaNatureza(Salva))
            Assert.False(Assert.Single(Dao.PesquisaNatureza_Nome(Nome)).LancaReceita)
        Finally
            For Each N In Dao.PesquisaNatureza_Nome(Nome)
                Dao.Exclui(N.Codigo)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' EVenda (whether a note's natureza is a sale) run on the caller's connection and transaction,
    ''' as the cancel after a SEFAZ query does (FrmConsultaNFE, FENRAVAN on SQL Server), leaves them
    ''' open: the natureza the caller saved before it is committed after it.
    ''' </summary>
    <Fact>
    Public Sub EVendaDeixaATransacaoDoChamador()
        BancoLocal.Prepara("FENRAVAN")
        Dim Nome = "TesteEVenda " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using Conexao As New SqlClient.SqlConnection("Server=127.0.0.1,1433;Database=nfe;User Id=nfe;Password=nfe")
            Conexao.Open()
            Dim Transacao = Conexao.BeginTransaction(IsolationLevel.RepeatableRead)
            Assert.True(New DAONaturezaDapper(Conexao, Transacao).SalvaNatureza(New NaturezaOperacao With {.Nome = Nome, .Origem = "Saida", .CFOPPadrao = "5102"}))
            Assert.True(Variaveis.EVenda(987654321, False, (Conexao, Transacao)))
            Transacao.Commit()
            Dim Dao As New DAONaturezaDapper(Conexao, Nothing)
            Try
                Assert.Single(Dao.PesquisaNatureza_Nome(Nome))
            Finally
                For Each N In Dao.PesquisaNatureza_Nome(Nome)
                    Dao.Exclui(N.Codigo)
                Next
            End Try
        End Using
    End Sub

End Class
