Imports System.IO

''' <summary>
''' The program's own ini beside the test host (Application.StartupPath), pointing its MYSQL
''' engine at the local MariaDB, for the rules whose lookups go to the database.
''' </summary>
Public Module BancoLocal
    Public Const NomeProjeto As String = "ComunicaoSefazTeste"

    Public Sub Prepara()
        File.WriteAllText(Path.Combine(Application.StartupPath, NomeProjeto & ".ini"),
            "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=MYSQL" & vbCrLf &
            "Servidor=127.0.0.1" & vbCrLf & "Porta=3306" & vbCrLf & "Usuario=nfe" & vbCrLf &
            "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf)
        AcessoDados.Utilitarios.NomeProjeto = NomeProjeto
        BeltaRex.UtilNFe.Gl_NomeProjeto = NomeProjeto
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
    End Sub
End Module
