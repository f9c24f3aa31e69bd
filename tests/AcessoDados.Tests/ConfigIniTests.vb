Imports System.IO
Imports System.Reflection
Imports AcessoDados
Imports Xunit

' The tests of this project write the same ini file (the project name is set once per process).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The Config window opened on a plain ini (DESCRIPTOGRAFADO=S, SQL Server, as NFe ships it) shows
''' the box ticked, the option and the fields as written, and saving it unchanged keeps the ini plain;
''' SQL Server's defaults fill in only when the user picks that option. A DapperContext made on that ini
''' begins a transaction on its own connection (the SQL Server stand-in, 127.0.0.1:1433).
''' </summary>
Public Class ConfigIniTests

    <Fact>
    Public Sub JanelaLeIniSemCriptografia()
        Utilitarios.NomeProjeto = "TesteAcessoDados"
        File.WriteAllText(Utilitarios.NomeArquivoIni(), "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=SQLSERVER" & vbCrLf &
            "Servidor=127.0.0.1" & vbCrLf & "Porta=1433" & vbCrLf & "Usuario=nfe" & vbCrLf & "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf)
        Using Janela As New Config With {.NomeProjeto = "TesteAcessoDados"}
            Janela.Show()
            Assert.True(DirectCast(Janela.Controls.Find("OptDescrip", True)(0), CheckBox).Checked)
            Assert.True(DirectCast(Janela.Controls.Find("OptSqlServer", True)(0), RadioButton).Checked)
            Assert.Equal({"127.0.0.1", "1433", "nfe", "nfe", "nfe"},
                         {"Servidor", "Porta", "Usuario", "Senha", "BancoDados"}.Select(Function(N) Janela.Controls.Find(N, True)(0).Text).ToArray())
            GetType(Config).GetMethod("GrvaIni", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Janela, Nothing)
            DirectCast(Janela.Controls.Find("OptMySql", True)(0), RadioButton).Checked = True
            DirectCast(Janela.Controls.Find("OptSqlServer", True)(0), RadioButton).Checked = True
            Assert.Equal({".", "FENRAVAN"}, {Janela.Controls.Find("Servidor", True)(0).Text, Janela.Controls.Find("BancoDados", True)(0).Text})
        End Using
        Dim Acesso As New AcessoDadosST
        Acesso.LerConfiguracao()
        Assert.Equal({"127.0.0.1", "nfe"}, {Acesso.Servidor, Acesso.BancoDados})
        Assert.Contains("DESCRIPTOGRAFADO=S", File.ReadAllText(Utilitarios.NomeArquivoIni()))
        File.Delete(Utilitarios.NomeArquivoIni())
    End Sub

    <Fact>
    Public Sub ContextoDapperComecaTransacao()
        Utilitarios.NomeProjeto = "TesteAcessoDados"
        File.WriteAllText(Utilitarios.NomeArquivoIni(), "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=SQLSERVER" & vbCrLf &
            "Servidor=127.0.0.1" & vbCrLf & "Porta=1433" & vbCrLf & "Usuario=nfe" & vbCrLf & "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf)
        Try
            Using Contexto As New DapperContext("TesteAcessoDados")
                Contexto.BeginTransaction()
                Assert.Same(Contexto.Connection, Contexto.Transaction.Connection)
                Contexto.Commit()
            End Using
        Finally
            File.Delete(Utilitarios.NomeArquivoIni())
        End Try
    End Sub
End Class
