''' <summary>
''' Default place of the Access base. BeltaRex.Variaveis.RecuperaLocalBaseAccess reads the path
''' from the first line of BaseDados.txt beside the program; GravaLocalPadrao writes that file
''' with the base FrmPrincipal installs (c:\basedados\nfe.mdb) when it does not exist yet.
''' </summary>
Public Class LocalPadrao

    Public Const BasePadrao As String = "c:\basedados\nfe.mdb"

    Public Sub GravaLocalPadrao()
        Dim Arquivo As String = IO.Path.Combine(Application.StartupPath, "BaseDados.txt")
        If Not IO.File.Exists(Arquivo) Then
            IO.File.WriteAllText(Arquivo, BasePadrao & vbCrLf)
        End If
    End Sub

End Class
