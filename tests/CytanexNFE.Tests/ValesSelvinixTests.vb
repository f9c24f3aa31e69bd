Imports MySql.Data.MySqlClient
Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' The vouchers of the SELVINIX edition (Vales) as ValesSelvinix.Lista offers them by number, read
''' from the MariaDB base named in the ini beside the test host.
''' </summary>
Public Class ValesSelvinixTests

    ''' <summary>Of two vouchers asked for by number, the settled one (baixado=1) is not listed.</summary>
    <Fact>
    Public Sub ListaPorNumeroDeixaForaOsBaixados()
        BancoLocal.Prepara("SELVINIX")
        ' An error shows a message box; it is answered so that the test fails instead of waiting.
        Dim Guarda As New Timer With {.Interval = 200}
        AddHandler Guarda.Tick, Sub()
                                    For Each Janela In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
                                        Janela.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        Guarda.Start()
        Dim Aberto = 800000000L + Now.Ticks Mod 99999999L
        Using Cn As New MySqlConnection("server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe")
            Cn.Open()
            Dim Executa = Sub(Sql As String)
                              Using Cmd As New MySqlCommand(Sql, Cn)
                                  Cmd.Parameters.AddWithValue("@aberto", Aberto)
                                  Cmd.Parameters.AddWithValue("@baixado", Aberto + 1)
                                  Cmd.ExecuteNonQuery()
                              End Using
                          End Sub
            Executa("insert into Vales (baixado, CLIENTE, DTEMIS, NUMNF, ValorNota, Vendedor) values " &
                    "(0, '', '2025-03-05', @aberto, 50, '1'), (1, '', '2025-03-05', @baixado, 70, '1')")
            Try
                Dim Lista = New ValesSelvinix().Lista(Aberto & "," & (Aberto + 1), "")
                Assert.Equal({CStr(Aberto)}, Lista.Select(Function(v) v.Numero))
            Finally
                Guarda.Dispose()
                Executa("delete from Vales where NUMNF in (@aberto, @baixado)")
            End Try
        End Using
    End Sub

End Class
