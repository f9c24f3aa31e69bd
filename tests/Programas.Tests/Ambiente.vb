Imports System.Reflection

' WinForms under Mono is not thread-safe: the tests that open windows run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The programs report through modal message boxes; a guard answers them (Yes) as a user would
''' and keeps their text, so a test goes on instead of waiting.
''' </summary>
Public Module Ambiente
    <ThreadStatic> Private Guarda As Timer
    Public ReadOnly Avisos As New Concurrent.ConcurrentQueue(Of String)

    Public Sub IniciaGuarda()
        While Avisos.TryDequeue(Nothing)
        End While
        If Guarda Is Nothing Then
            Guarda = New Timer With {.Interval = 200}
            AddHandler Guarda.Tick, AddressOf Responde
            Guarda.Start()
        End If
    End Sub

    Private Sub Responde(sender As Object, e As EventArgs)
        For Each Caixa In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name.Contains("MessageBox")).ToList()
            Dim Texto = Caixa.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Avisos.Enqueue(Caixa.Text & ": " & If(Texto Is Nothing, "", CStr(Texto.GetValue(Caixa))))
            Caixa.DialogResult = DialogResult.Yes
        Next
    End Sub

    Public Function Controle(Of T As Control)(Janela As Form, Nome As String) As T
        Return DirectCast(Janela.Controls.Find(Nome, True)(0), T)
    End Function
End Module
