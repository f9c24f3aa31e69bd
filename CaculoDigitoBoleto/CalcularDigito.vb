' Pads the typed number to eleven digits and shows the check digit that BoletosBancario computes
' for it, with a 09 prefix, using Bradesco's rules.
Imports Cytanex.NFE

Public Class CalcularDigito
    Private Sub CmdCalcular_Click(sender As Object, e As EventArgs) Handles CmdCalcular.Click
        If NossoNumero.Text.Length > 0 Then
            Dim Boleto As New BoletosBancario

            ' Right keeps the last 11 characters, so 123 becomes 00000000123, and longer input
            ' loses its leading characters.
            NossoNumero.Text = Microsoft.VisualBasic.Right("00000000000" & NossoNumero.Text, 11)
            Digito.Text = Boleto.GeraDigitoNossoNumero("09" & NossoNumero.Text, "Bradesco")

        Else
            MsgBox("informe p nosso nmero")
        End If

    End Sub
End Class
