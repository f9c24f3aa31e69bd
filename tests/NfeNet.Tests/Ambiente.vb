Imports System.Globalization
Imports System.IO
Imports System.Reflection

' WinForms under Mono is not thread-safe: the tests that open windows run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What NFe finds beside NFe.exe when it runs: its ini (database on the local MariaDB),
''' ConfiguracaoSoma.txt and UniNfeConfig.xml. The program reads them from Application.StartupPath,
''' which under the test host is the host's folder, so they are copied there; and it parses
''' numbers the Brazilian way, as on the machines it was made for.
''' </summary>
Public Module Ambiente
    Private Preparado As Boolean
    <ThreadStatic> Private Guarda As Timer
    ''' <summary>
    ''' The message boxes the program showed during the tests, answered Yes by the guard.
    ''' </summary>
    Public ReadOnly Avisos As New Concurrent.ConcurrentQueue(Of String)

    Public Sub Prepara()
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        While Avisos.TryDequeue(Nothing)
        End While
        If Guarda Is Nothing Then
            ' The windows confirm and report through modal message boxes; the guard answers them
            ' (Yes) as a user would, so a test goes on instead of waiting.
            Guarda = New Timer With {.Interval = 200}
            AddHandler Guarda.Tick, AddressOf Responde
            Guarda.Start()
        End If
        SyncLock Avisos
            If Preparado Then Return
            Dim Origem = AppDomain.CurrentDomain.BaseDirectory
            For Each Arquivo In {"Nfe_Net.ini", "ConfiguracaoSoma.txt", "UniNfeConfig.xml"}
                File.Copy(Path.Combine(Origem, Arquivo), Path.Combine(Application.StartupPath, Arquivo), True)
            Next
            Preparado = True
        End SyncLock
    End Sub

    Private Sub Responde(sender As Object, e As EventArgs)
        For Each Caixa In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name.Contains("MessageBox")).ToList()
            Dim Texto = Caixa.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Avisos.Enqueue(Caixa.Text & ": " & If(Texto Is Nothing, "", CStr(Texto.GetValue(Caixa))))
            Caixa.DialogResult = DialogResult.Yes
        Next
    End Sub

    ''' <summary>
    ''' The first column of the rows a statement gives on the database itself (MariaDB, not through the
    ''' program), with its one parameter @Valor; a statement without rows gives none.
    ''' </summary>
    Public Function Linhas(Sql As String, Valor As Object) As List(Of String)
        Dim Lista As New List(Of String)
        Using Cn As New MySql.Data.MySqlClient.MySqlConnection("server=127.0.0.1;port=3306;user id=nfe;password=nfe;database=nfe"),
              Cmd As New MySql.Data.MySqlClient.MySqlCommand(Sql, Cn)
            Cn.Open()
            Cmd.Parameters.AddWithValue("@Valor", Valor)
            Using Dr = Cmd.ExecuteReader()
                While Dr.Read()
                    Lista.Add(Dr.GetString(0))
                End While
            End Using
        End Using
        Return Lista
    End Function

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
