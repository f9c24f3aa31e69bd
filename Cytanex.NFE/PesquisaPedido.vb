''' <summary>
''' Asks for a sale number, checks that it is numeric and raises PesquisaVenda with it before
''' closing. Subscribers run synchronously inside the click, so any exception they throw is shown
''' here in a message box.
''' </summary>
Public Class PesquisaPedido


    Public Event PesquisaVenda(NumeroVenda As Integer)

    Private Sub PesquisaPedido_Load(sender As Object, e As EventArgs) Handles Me.Load
        LeiauteTela.Aplicar(Me, LeiautePesquisaPedido.Mapa)

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles Numero.TextChanged

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles CmdConfirma.Click
        Dim old As String = Me.Text
        Try
            Me.Text = "Aguarde, buscando venda do QUALATOR LV..."
            CmdConfirma.Enabled = False
            ' Lets the waiting caption and the disabled button repaint before a subscriber's
            ' search blocks the UI thread.
            Application.DoEvents()

            If Not IsNumeric(Numero.Text) Then
                MsgBox("Informe um número válido para a venda!")
            Else
                ' Text that IsNumeric accepts can still be outside the Integer range, e.g.
                ' "99999999999", and then CInt throws into the Catch.
                RaiseEvent PesquisaVenda(CInt(Numero.Text))
                Me.Close()
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            CmdConfirma.Enabled = True
            Me.Text = old
        End Try
    End Sub
End Class
