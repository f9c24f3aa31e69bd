Imports System.Globalization
Imports System.IO
Imports System.Reflection

''' <summary>
''' What NFe finds beside NFe.exe when it runs: its ini (database on the local MariaDB),
''' ConfiguracaoSoma.txt and UniNfeConfig.xml. The program reads them from Application.StartupPath,
''' which under the test host is the host's folder, so they are copied there; and it parses
''' numbers the Brazilian way, as on the machines it was made for.
''' </summary>
Public Module Ambiente
    Private Preparado As Boolean

    Public Sub Prepara()
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        If Preparado Then Return
        Dim Origem = AppDomain.CurrentDomain.BaseDirectory
        For Each Arquivo In {"Nfe_Net.ini", "ConfiguracaoSoma.txt", "UniNfeConfig.xml"}
            File.Copy(Path.Combine(Origem, Arquivo), Path.Combine(Application.StartupPath, Arquivo), True)
        Next
        Preparado = True
    End Sub

    Public Function Controle(Of T As Control)(Janela As Form, Nome As String) As T
        Return DirectCast(Janela.Controls.Find(Nome, True)(0), T)
    End Function

    Public Function Chama(Alvo As Object, Metodo As String, ParamArray Argumentos() As Object) As Object
        Dim Tipo = Alvo.GetType()
        Dim M As MethodInfo = Nothing
        While M Is Nothing AndAlso Tipo IsNot Nothing
            M = Tipo.GetMethod(Metodo, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            Tipo = Tipo.BaseType
        End While
        Return M.Invoke(Alvo, Argumentos)
    End Function
End Module
