Imports System.IO
Imports System.Reflection
Imports AcessoDados
Imports Xunit

''' <summary>
''' The database settings that the Config window saves (GrvaIni, through ProcessaArquivosIni) are
''' what AcessoDadosST.LerConfiguracao reads back, written plain or encrypted; leaving SQL Server for
''' another engine keeps the fields typed.
''' </summary>
Public Class ConfiguracaoBancoTests

    ''' <summary>
    ''' The search includes nested controls and takes the first match, so a missing name throws an
    ''' index error rather than returning Nothing.
    ''' </summary>
    Private Shared Function Controle(Of T As Control)(janela As Form, nome As String) As T
        Return DirectCast(janela.Controls.Find(nome, True)(0), T)
    End Function

    ''' <summary>
    ''' The window is never shown. The fields are filled directly and the private GrvaIni is called
    ''' through reflection, the same save the window's own button would perform.
    ''' </summary>
    Private Shared Sub SalvaPelaJanela(descriptografado As Boolean)
        Using janela As New Config With {.NomeProjeto = "TesteAcessoDados"}
            Controle(Of RadioButton)(janela, "OptMySql").Checked = True
            Controle(Of TextBox)(janela, "Servidor").Text = "127.0.0.1"
            Controle(Of TextBox)(janela, "Porta").Text = "3307"
            Controle(Of TextBox)(janela, "Usuario").Text = "usuario"
            Controle(Of TextBox)(janela, "Senha").Text = "s3nh@"
            Controle(Of TextBox)(janela, "BancoDados").Text = "base"
            ' Ticking the box saves the values as plain text, and leaving it unticked saves them
            ' encrypted.
            Controle(Of CheckBox)(janela, "OptDescrip").Checked = descriptografado
            GetType(Config).GetMethod("GrvaIni", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(janela, Nothing)
        End Using
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ConfiguracaoSalvaPelaJanelaELidaDeVolta(descriptografado As Boolean)
        Utilitarios.NomeProjeto = "TesteAcessoDados"
        ' The old ini is deleted so that whatever is read back can only come from this save.
        File.Delete(Utilitarios.NomeArquivoIni())
        SalvaPelaJanela(descriptografado)

        Dim texto = File.ReadAllText(Utilitarios.NomeArquivoIni())
        Assert.Equal(descriptografado, texto.Contains("Servidor=127.0.0.1"))

        ' In both cases LerConfiguracao must return exactly the typed values, which shows that
        ' reading undoes whatever form GrvaIni wrote.
        Dim acesso As New AcessoDadosST
        acesso.LerConfiguracao()
        Assert.Equal(AcessoDadosST.TipodoBanco.MySql, acesso.TipoBanco)
        Assert.Equal("127.0.0.1", acesso.Servidor)
        Assert.Equal("3307", acesso.Porta)
        Assert.Equal("usuario", acesso.Usuario)
        Assert.Equal("s3nh@", acesso.Senha)
        Assert.Equal("base", acesso.BancoDados)
        File.Delete(Utilitarios.NomeArquivoIni())
    End Sub

    <Fact>
    Public Sub SairDoSqlServerMantemOsCampos()
        Using janela As New Config With {.NomeProjeto = "TesteAcessoDados"}
            Controle(Of RadioButton)(janela, "OptSqlServer").Checked = True
            Controle(Of TextBox)(janela, "Servidor").Text = "127.0.0.1"
            Controle(Of TextBox)(janela, "BancoDados").Text = "base"
            ' Leaving SQL Server for MySQL must keep the typed server and database, not replace
            ' them with defaults.
            Controle(Of RadioButton)(janela, "OptMySql").Checked = True
            Assert.Equal({"127.0.0.1", "base"}, {Controle(Of TextBox)(janela, "Servidor").Text, Controle(Of TextBox)(janela, "BancoDados").Text})
        End Using
    End Sub
End Class
