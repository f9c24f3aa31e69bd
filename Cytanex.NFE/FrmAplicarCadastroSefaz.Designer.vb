Partial Class FrmAplicarCadastroSefaz
    Inherits System.Windows.Forms.Form

    Private ReadOnly _grade As New DataGridView()

End Class
