Imports System.IO

''' <summary>
''' What the program finds beside it when it runs, put beside the test host
''' (Application.StartupPath): its ini, pointing the MYSQL engine at the local MariaDB, and a
''' ConfiguracaoSoma.txt when none is there yet; for the rules whose lookups go to the database.
''' </summary>
Public Module BancoLocal
    Public Const NomeProjeto As String = "ComunicaoSefazTeste"
    Private ReadOnly Trava As New Object
    Private Preparado As Boolean

    Public Sub Prepara()
        SyncLock Trava
            If Preparado Then Return
            File.WriteAllText(Path.Combine(Application.StartupPath, NomeProjeto & ".ini"),
                "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=MYSQL" & vbCrLf &
                "Servidor=127.0.0.1" & vbCrLf & "Porta=3306" & vbCrLf & "Usuario=nfe" & vbCrLf &
                "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf)
            Dim soma = Path.Combine(Application.StartupPath, "ConfiguracaoSoma.txt")
            If Not File.Exists(soma) Then File.WriteAllText(soma, "FederacaoEmitente=35-SP" & vbCrLf)
            AcessoDados.Utilitarios.NomeProjeto = NomeProjeto
            BeltaRex.UtilNFe.Gl_NomeProjeto = NomeProjeto
            BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
            Preparado = True
        End SyncLock
    End Sub
End Module
