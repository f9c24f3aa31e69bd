Partial Class FrmEscolheCest
    Inherits Form

    Private ReadOnly _grade As New DataGridView()
    Private ReadOnly _chkGravar As New CheckBox()

End Class
