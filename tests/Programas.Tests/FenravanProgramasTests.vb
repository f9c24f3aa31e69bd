Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' The two programs NFe's menu starts, built beside NFe.exe: FenravanNet.exe opens the window of
''' the job its code names (12 Nota fiscal entrada, 34 Transportadora) or says it has none (18
''' Posição contábil); FenravanSintegra.exe opens 001's FrmSintegra. Each is run through its Main,
''' loaded from NFe.exe's folder, and the window it opens is closed once it shows.
''' </summary>
Public Class FenravanProgramasTests

    Private Shared Function Pasta() As String
        Dim Raiz = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Return Path.Combine(Raiz, "010_NfeNet", "src", "bin", "Debug")
    End Function

    ''' <summary>Runs the program's Main with these arguments; the name of the window it opened, or "".</summary>
    Private Shared Function Executa(Programa As String, ParamArray Argumentos() As String) As String
        IniciaGuarda()
        ' What NFe.exe's folder holds and the program reads beside itself (the host's folder here).
        File.Copy(Path.Combine(Pasta(), "Nfe_Net.ini"), Path.Combine(Application.StartupPath, "Nfe_Net.ini"), True)
        File.Copy(Path.Combine(Pasta(), "ConfiguracaoSoma.txt"), Path.Combine(Application.StartupPath, "ConfiguracaoSoma.txt"), True)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Dim Aberta As String = ""
        Dim Fecha As New Timer With {.Interval = 500}
        AddHandler Fecha.Tick, Sub()
                                   Dim Janela = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(F) Not F.GetType().Name.Contains("MessageBox"))
                                   If Janela Is Nothing Then Return
                                   Fecha.Stop()
                                   Aberta = Janela.GetType().Name
                                   Janela.Close()
                               End Sub
        Fecha.Start()
        Dim Inicio = Assembly.LoadFrom(Path.Combine(Pasta(), Programa & ".exe")).GetType(Programa & ".Inicio")
        Dim Main = Inicio.GetMethod("Main", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
        Main.Invoke(Nothing, If(Main.GetParameters().Length = 0, Nothing, New Object() {Argumentos}))
        Fecha.Stop()
        Return Aberta
    End Function

    <Fact>
    Public Sub FenravanNetAbreAJanelaDoCodigo()
        Assert.Equal("FrmCadastroTransportadora", Executa("FenravanNet", "34", "Usuario", "FENRAVAN", "FENRAVAN"))
        Assert.Equal("FrmNotaEntrada", Executa("FenravanNet", "12", "", "FENRAVAN"))
        Assert.Equal("", Executa("FenravanNet", "18", "", "FENRAVAN"))
        Assert.Contains(Avisos, Function(A) A.Contains("código 18 não está neste programa"))
    End Sub

    <Fact>
    Public Sub FenravanSintegraAbreOSintegra()
        Assert.Equal("FrmSintegra", Executa("FenravanSintegra"))
    End Sub
End Class
