Namespace My
    ' The start of CaculoDigitoBoleto: the application framework runs CalcularDigito as the main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CaculoDigitoBoleto.CalcularDigito
        End Sub
    End Class
End Namespace
