Imports System.IO
Imports System.Reflection
Imports BeltaRex
Imports Xunit

' The edition (UtilNFe.Gl_SistemaImplementado) and the database settings are shared by every
' test of this assembly, so its test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the program finds beside it when it runs, put beside the test host
''' (Application.StartupPath): its ini, pointing the MYSQL engine at the local MariaDB; a
''' ConfiguracaoSoma.txt when none is there yet; and the
''' edition the Fabrica* classes pick the classes of.
''' </summary>
Public Module BancoLocal
    Public Const NomeProjeto As String = "BeltaRexTestes"
    Public Const Conexao As String = "server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe"

    ''' <summary>Writes the ini (when it differs) and sets the edition. Gl_SistemaImplementado keeps
    ''' its first value, so it is cleared first.</summary>
    Public Sub Prepara(Edicao As String)
        AcessoDados.Utilitarios.NomeProjeto = NomeProjeto
        Dim Ini = Path.Combine(Application.StartupPath, NomeProjeto & ".ini")
        Dim Texto = "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=MYSQL" & vbCrLf & "Servidor=127.0.0.1" & vbCrLf &
            "Porta=3306" & vbCrLf & "Usuario=nfe" & vbCrLf & "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf
        If Not File.Exists(Ini) OrElse File.ReadAllText(Ini) <> Texto Then File.WriteAllText(Ini, Texto)
        Dim Soma = Path.Combine(Application.StartupPath, "ConfiguracaoSoma.txt")
        If Not File.Exists(Soma) Then File.WriteAllText(Soma, "FederacaoEmitente=35-SP" & vbCrLf)
        UtilNFe.Gl_NomeProjeto = NomeProjeto
        GetType(UtilNFe).GetField("varSistemaImplementado", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        UtilNFe.Gl_SistemaImplementado = Edicao
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
    End Sub
End Module
