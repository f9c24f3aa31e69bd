Imports System.IO

''' <summary>
''' What the program finds beside it when it runs, put beside the test host (Application.StartupPath):
''' the ini named after the tests' project, pointing the MYSQL engine at the local MariaDB, and the
''' program's ConfiguracaoSoma.txt; and the edition the Fabrica* classes pick the classes of.
''' </summary>
Public Module BancoLocal

    ''' <summary>Gl_SistemaImplementado keeps its first value, so it is cleared before the edition is set.</summary>
    Public Sub Prepara(Edicao As String)
        GetType(BeltaRex.UtilNFe).GetField("varSistemaImplementado", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        BeltaRex.UtilNFe.Gl_SistemaImplementado = Edicao
        BeltaRex.UtilNFe.Gl_NomeProjeto = "CytanexNFETestes"
        AcessoDados.Utilitarios.NomeProjeto = "CytanexNFETestes"
        ' Written only when it differs: every test of this project reads the same file.
        Dim Ini = Path.Combine(Application.StartupPath, "CytanexNFETestes.ini")
        Dim Texto = "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=MYSQL" & vbCrLf & "Servidor=127.0.0.1" & vbCrLf &
            "Porta=3306" & vbCrLf & "Usuario=nfe" & vbCrLf & "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf
        If Not File.Exists(Ini) OrElse File.ReadAllText(Ini) <> Texto Then File.WriteAllText(Ini, Texto)
    End Sub

    ''' <summary>The program's ConfiguracaoSoma.txt, read beside the exe (Nfe_Net, above the test's bin).</summary>
    Public Sub CopiaConfiguracaoSoma()
        Dim Acima = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not File.Exists(Path.Combine(Acima.FullName, "Nfe_Net", "ConfiguracaoSoma.txt"))
            Acima = Acima.Parent
        End While
        File.Copy(Path.Combine(Acima.FullName, "Nfe_Net", "ConfiguracaoSoma.txt"), Path.Combine(Application.StartupPath, "ConfiguracaoSoma.txt"), True)
    End Sub

End Module
