''' <summary>
''' Shows a customer's credit limit and the credit left after the purchase, then asks for a release
''' password. The caller sets Limite_Credito and Disponivel, whose setters also fill the labels, and
''' then listens to LiberacaoSenha. OK raises the event with True and closes the dialog only when
''' the typed password matches the value loaded by LeConfiguracaoSomaNFE. Cancel raises it with
''' False and closes.
''' </summary>
Public Class SenhaLiberacao
    Public Event LiberacaoSenha(ByVal Liberado As Boolean)
    Dim Liberado As Boolean = False
    Dim _Limite_Credito, _Disponivel As Single
    WriteOnly Property Limite_Credito As Single
        Set(value As Single)
            _Limite_Credito = value
            Label2.Text = "Limite de Credito do Cliente:" + acertaNumero(value.ToString(), 2)
        End Set
    End Property
    WriteOnly Property Disponivel As Single
        Set(value As Single)
            _Disponivel = value
            Label3.Text = "Credito disponivel apos a compra:" + acertaNumero(value.ToString(), 2)
        End Set
    End Property
    ReadOnly Property LiberadoCompra As Object
        Get
            Return Liberado
        End Get
    End Property
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        ' The settings are loaded again on every click, just before ConfigSoma is read.
        LeConfiguracaoSomaNFE()
        If Senha.Text = ConfigSoma.SenhaLeracaoCredito Then
            RaiseEvent LiberacaoSenha(True)
            Me.Close()
        Else
            ' The dialog stays open so that the password can be typed again.
            MsgBox("Senha incorreta", MsgBoxStyle.Information, "Aviso")
        End If

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        RaiseEvent LiberacaoSenha(False)
        Me.Close()
    End Sub

    Private Sub SenhaLiberacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Msg_KeyPress(sender As Object, e As KeyPressEventArgs)
        e.Handled = True
    End Sub

    Private Sub Msg_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Msg_KeyPress1(sender As Object, e As KeyPressEventArgs) Handles Msg.KeyPress
        ' Marking every key press as handled keeps Msg from being edited by typing.
        e.Handled = True
    End Sub

    Private Sub Msg_TextChanged_1(sender As Object, e As EventArgs) Handles Msg.TextChanged

    End Sub
End Class
