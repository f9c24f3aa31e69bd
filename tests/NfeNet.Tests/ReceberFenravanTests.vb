Imports BeltaRex
Imports Cytanex.NFE
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The FENRAVAN receivables of a note, one tblContasRec row per instalment ("note/NN" in NF), found
''' by NF as BoletosBancario looks them up (DAOContasReceberDapper in MarcaBoletoCaixa,
''' DAOContasReceber in GerarBoleto), on the local SQL Server stand-in as NFe.exe runs them.
''' </summary>
Public Class ReceberFenravanTests

    <Fact>
    Public Sub ParcelasDaNotaAchadasPelaNF()
        Ambiente.Prepara()
        Call New Nfe_Net.Util().IniciaBase()
        UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        ' The \ operator binds tighter than Mod, so this is milliseconds mod 10^8, a number of up
        ' to eight digits that changes with each run.
        Dim Nota = (Now.Ticks \ 10000 Mod 100000000).ToString()
        Using Cn As New MySqlConnection("server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe")
            Cn.Open()
            ' The NF value is built as Nota & "/0" & index. For example, 12345678 with instalment
            ' 2 gives "12345678/02", which is the text the lookups below search for.
            For Each Parcela In {Tuple.Create(1, 40.5, #2030-01-10#), Tuple.Create(2, 60.25, #2030-02-10#)}
                Using Cmd As New MySqlCommand("INSERT INTO tblContasRec (CodigoCR, Documento, NF, NomeCli, DataLancamento, Vencimento, Valor, TipoPag) " &
                                              "VALUES (@CodigoCR, @Documento, @NF, 'CLIENTE RECEBER', NOW(), @Vencimento, @Valor, 'BOLETO')", Cn)
                    Cmd.Parameters.AddWithValue("@CodigoCR", Parcela.Item1)
                    Cmd.Parameters.AddWithValue("@Documento", Nota)
                    Cmd.Parameters.AddWithValue("@NF", Nota & "/0" & Parcela.Item1)
                    Cmd.Parameters.AddWithValue("@Vencimento", Parcela.Item3)
                    Cmd.Parameters.AddWithValue("@Valor", Parcela.Item2)
                    Cmd.ExecuteNonQuery()
                End Using
            Next
            Try
                ' GetConexao returns a connection (Item1) and its transaction (Item2). The Dapper
                ' DAO is given both.
                Dim Conexao = Cytanex.NFE.Variaveis.GetConexao()
                Dim Segunda As List(Of ContasReceber)
                Using Dao As New DAOContasReceberDapper(Conexao.Item1, Conexao.Item2)
                    Segunda = Dao.ListaReceita(0, Nota & "/02", "", "", "", "", "", "")
                End Using
                ' The lookup only reads, so the transaction is rolled back and the connection
                ' closed before the second DAO opens its own.
                Conexao.Item2.Rollback()
                Conexao.Item1.Close()
                Dim Primeira = New DAOContasReceber().ListaReceita(0, Nota & "/01")

                ' Valor is compared as Single. 60.25 and 40.5 are exact in binary, so the equality
                ' holds without a tolerance.
                Assert.Equal(60.25F, Assert.Single(Segunda).Valor)
                Assert.Equal(#2030-02-10#, Segunda(0).Vencimento)
                Assert.Equal(40.5F, Assert.Single(Primeira).Valor)
                Assert.Equal(#2030-01-10#, Primeira(0).Vencimento)
            Finally
                ' Both instalments share Documento = Nota, so one delete removes them. Because it
                ' runs in Finally, it happens even when an assertion fails.
                Using Cmd As New MySqlCommand("DELETE FROM tblContasRec WHERE Documento = @Documento", Cn)
                    Cmd.Parameters.AddWithValue("@Documento", Nota)
                    Cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

End Class
