Imports ComunicaoSefaz
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' Cadastro > Impostos (FrmImposto), its ClAcesso given as NFe's menu gives it: the program's connection,
''' which Nfe_Net.ini points at the SQL Server stand-in (127.0.0.1:1433). A CFOP typed and launched is
''' saved in table Cfop and listed when the window opens again.
''' </summary>
<Collection("Janelas")>
Public Class ImpostoTests

    <Fact>
    Public Sub CfopLancadoESalvoEListado()
        ' Prepara writes the ini and sets the project name before the window or the connection
        ' below is created.
        BancoLocal.Prepara()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' The window's "Registro Salvo com sucesso!" is answered.
        Dim Guarda As New Timer With {.Interval = 200}
        ' Each tick answers any open form whose type name contains MessageBox, so the save message
        ' does not block PerformClick.
        AddHandler Guarda.Tick, Sub()
                                    For Each Caixa In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name.Contains("MessageBox")).ToList()
                                        Caixa.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        Guarda.Start()
        ' The CFOP is a 9 followed by the last three digits of the tick count, zero-padded (ticks
        ' ending in 042 give 9042), so reruns seldom reuse an earlier code.
        Dim Cfop As String = "9" & (Now.Ticks Mod 1000).ToString("D3")
        Using Conexao As New MySqlConnection(AcessoDados.AcessoDadosST.GetClasseConexao(False).StringAcesso)
            Conexao.Open()
            Try
                Using Janela As New FrmImposto
                    ' ClAcesso is set before Show, because the window loads its list when it
                    ' opens.
                    Janela.ClAcesso = AcessoDados.AcessoDadosST.CriaInstancia("Impostos", AcessoDados.AcessoDadosST.TipodoBanco.SqlServer, "127.0.0.1", "nfe", "nfe", "nfe", "1433")
                    Janela.Show()
                    Janela.Controls.Find("CFOP", True)(0).Text = Cfop
                    Janela.Controls.Find("Descricao", True)(0).Text = "Venda com ST do teste"
                    Janela.Controls.Find("CSTPossiveis", True)(0).Text = "060"
                    ' Only Saida is checked, so the row must be stored with Saida 1 and Entrada 0.
                    DirectCast(Janela.Controls.Find("Saida", True)(0), CheckBox).Checked = True
                    DirectCast(Janela.Controls.Find("CmdLancar", True)(0), Button).PerformClick()
                End Using
                ' Opened again, the window lists it.
                Using Janela As New FrmImposto
                    ' A fresh window with a new ClAcesso shows that the CFOP is listed from the
                    ' database, not from the first window's memory.
                    Janela.ClAcesso = AcessoDados.AcessoDadosST.CriaInstancia("Impostos", AcessoDados.AcessoDadosST.TipodoBanco.SqlServer, "127.0.0.1", "nfe", "nfe", "nfe", "1433")
                    Janela.Show()
                    ' The cast assumes the grid is bound to a List(Of CFOP); if it is bound to any
                    ' other type, the case fails there.
                    Dim Lista = DirectCast(DirectCast(Janela.Controls.Find("GridCFOP", True)(0), DataGridView).DataSource, List(Of BeltaRex.Percistencia.CFOP))
                    Assert.Contains(Lista, Function(C) C.CFOP = Cfop AndAlso C.Saida AndAlso C.ListaCST = "060")
                End Using
                ' The bit columns are read with + 0 so they come back as integers that GetInt64
                ' accepts.
                Using Comando As New MySqlCommand("SELECT descricao, ListaCST, indNFe, Saida + 0, Entrada + 0 FROM Cfop WHERE cfop = @Cfop", Conexao)
                    Comando.Parameters.AddWithValue("@Cfop", Cfop)
                    Using Linhas = Comando.ExecuteReader()
                        Assert.True(Linhas.Read())
                        Assert.Equal("Venda com ST do teste", Linhas.GetString(0))
                        Assert.Equal("060", Linhas.GetString(1))
                        ' indNFe is expected to be "1" even though the window's inputs never set
                        ' it.
                        Assert.Equal("1", Linhas.GetString(2))
                        Assert.Equal(1L, Linhas.GetInt64(3))
                        Assert.Equal(0L, Linhas.GetInt64(4))
                        ' Exactly one row may exist for this CFOP, so launching it once must not
                        ' store it twice.
                        Assert.False(Linhas.Read())
                    End Using
                End Using
            Finally
                ' The timer is disposed and the test's CFOP is deleted even when an assertion
                ' throws.
                Guarda.Dispose()
                Using Comando As New MySqlCommand("DELETE FROM Cfop WHERE cfop = @Cfop", Conexao)
                    Comando.Parameters.AddWithValue("@Cfop", Cfop)
                    Comando.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

End Class
