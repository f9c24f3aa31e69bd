''' <summary>
''' Controls and layout are defined in the designer partial class; edit them there.
''' </summary>
Public Class FrmCadastroTransportadora

    Private Sub FrmCadastroTransportadora_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
