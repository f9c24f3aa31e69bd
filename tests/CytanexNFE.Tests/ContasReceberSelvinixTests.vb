Imports MySql.Data.MySqlClient
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' Receivables of the SELVINIX edition (alid015, one "nota/parcela" row per instalment), removed as
''' cancelling an NF-e does (Exclui_Contas on the caller's connection and transaction): only that
''' NF-e's instalments go, not those of another NF-e of the customer whose number starts the same.
''' </summary>
Public Class ContasReceberSelvinixTests
    Private Const Conexao As String = "server=127.0.0.1;user id=nfe;password=nfe;database=nfe;Port=3306"

    <Fact>
    Public Sub ExcluiContasMantemNotaDeMesmoInicio()
        Dim Nota = CInt(Now.Ticks Mod 10000) + 70000
        Using Cn As New MySqlConnection(Conexao)
            Cn.Open()
            Dim Executa = Function(Sql As String) As Object
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@nota", Nota & "/01")
                                  Cmd.Parameters.AddWithValue("@outra", Nota & "0/01")
                                  Return Cmd.ExecuteScalar()
                              End Using
                          End Function
            Executa("delete from alid015 where nf in (@nota, @outra)")
            Executa("insert into alid015 (nf, cliente, data, DTVENC, valor, VALPAGO, TPMONET) values " &
                    "(@nota, '00042', '2025-03-01', '2025-04-01', 100, '0', '03'), (@outra, '00042', '2025-03-01', '2025-04-01', 300, '0', '03')")
            Try
                Using Tr = Cn.BeginTransaction()
                    Assert.True(New ContasReceberSelvinixDapper(Cn, Tr).Exclui_Contas(CStr(Nota), 42))
                    Tr.Commit()
                End Using
                Assert.Equal(Nota & "0/01", CStr(Executa("select group_concat(nf) from alid015 where nf in (@nota, @outra)")))
            Finally
                Executa("delete from alid015 where nf in (@nota, @outra)")
            End Try
        End Using
    End Sub

End Class
