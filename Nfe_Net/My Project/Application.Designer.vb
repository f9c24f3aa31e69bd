Namespace My
    ' The start of NFe: the application framework runs FrmPrincipal as the main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Nfe_Net.FrmPrincipal
        End Sub
    End Class
End Namespace
