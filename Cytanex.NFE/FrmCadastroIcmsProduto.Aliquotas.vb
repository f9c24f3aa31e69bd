' Tunes data entry on a product tax-rate form. The PIS, COFINS, ICMS and base-reduction rate boxes
' turn a typed period into a comma. The IPI situation combo enables or disables the IPI
' calculation fields from the numeric code before its first dash, and the CST combo re-runs
' HabilitaCampos whenever it is clicked or its selection changes. zeraValores writes 0 into the
' hidden text boxes of Panel3, and a Dao_Produto record event shows its description in the title
' bar.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports DllBoleto
Imports BoletoNet
Imports Dapper

Partial Public Class FrmCadastroIcmsProduto
    Inherits System.Windows.Forms.Form

    Public Sub zeraValores()

        Dim ListaNomesCampos As String = ""
        Dim ListaNomesObjetos As String = ""

        ' Only direct children of Panel3 are visited, so text boxes inside nested containers are
        ' skipped; the type test matches TextBox exactly, not subclasses.
        For Each ctrl As Object In Panel3.Controls

            If ctrl.GetType = GetType(TextBox) Then


                ' A separator goes in only after the first name, so three boxes a, b, c build
                ' "a,b,c" with no leading comma.
                If ListaNomesCampos.Length > 0 Then
                    ListaNomesCampos &= ","
                End If

                ListaNomesCampos += ctrl.name

                If Not ctrl.Visible Then

                    ' Late-bound assignment of the integer 0 stores the text "0".
                    ctrl.text = 0

                    If ListaNomesObjetos.Length > 0 Then
                        ListaNomesObjetos &= ","
                    End If

                    ListaNomesObjetos += ctrl.name

                End If

            End If

        Next

    End Sub

    Private Sub TxtAliquotaConsumidor_TextChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub TxtCST_Click1(sender As Object, e As EventArgs) Handles TxtCST.Click
        ' Refreshes the dependent fields from the current CST on a click as well as on a selection
        ' change.
        HabilitaCampos()
    End Sub

    Private Sub TxtCST_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles TxtCST.SelectedIndexChanged
        HabilitaCampos()
    End Sub

    Private Sub SituacaoTributariaIPI_Click(sender As Object, e As EventArgs) Handles SituacaoTributariaIPI.Click


    End Sub

    Private Sub SituacaoTributariaIPI_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles SituacaoTributariaIPI.SelectedIndexChanged

        Try

            ' Split always returns at least one element, so the length test always passes. For
            ' "IPI 49 - x" the first part "IPI 49 " becomes "49" once "IPI" and spaces are
            ' removed.
            Dim Codigo() As String = SituacaoTributariaIPI.Text.Split("-"c)
            If Codigo.Length > 0 Then
                Dim Codigo1 As String = Codigo(0)
                Codigo1 = Codigo1.Replace("IPI", "").Replace(" ", "")

                ' Only codes 0, 49, 50 and 99 enable the calculation type, rate and per-unit
                ' value. Text that is not numeric makes CLng throw, and the empty Catch leaves the
                ' fields as they were.
                If CLng(Codigo1) = 0 Or CLng(Codigo1) = 99 Or CLng(Codigo1) = 49 Or CLng(Codigo1) = 50 Then
                    CboTipoCalculo.Enabled = True
                    AliquotaIPI.Enabled = True
                    ValorPorUnidade.Enabled = True
                Else
                    CboTipoCalculo.Enabled = False
                    AliquotaIPI.Enabled = False
                    ValorPorUnidade.Enabled = False

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AliquotaPIS_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AliquotaPIS.KeyPress

        ' The period is swallowed and a comma keystroke is sent to the focused box instead. The
        ' comma raises a new KeyPress that is not a period, so it passes through. The other rate
        ' boxes below repeat this.
        If e.KeyChar = "."c Then
            e.Handled = True
            SendKeys.Send(",")
            Exit Sub
        End If


    End Sub

    Private Sub AliquotaPIS_KeyUp(sender As Object, e As KeyEventArgs) Handles AliquotaPIS.KeyUp


    End Sub

    Private Sub AliquotaPIS_TextChanged(sender As Object, e As EventArgs) Handles AliquotaPIS.TextChanged


    End Sub

    Private Sub AliquotaPISST_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AliquotaPISST.KeyPress

        If e.KeyChar = "."c Then
            e.Handled = True
            SendKeys.Send(",")
            Exit Sub
        End If

    End Sub

    Private Sub AliquotaPISST_TextChanged(sender As Object, e As EventArgs) Handles AliquotaPISST.TextChanged

    End Sub

    Private Sub AliquotaConfins_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AliquotaConfins.KeyPress

        If e.KeyChar = "."c Then
            e.Handled = True
            SendKeys.Send(",")
            Exit Sub
        End If

    End Sub

    Private Sub AliquotaConfins_TextChanged(sender As Object, e As EventArgs) Handles AliquotaConfins.TextChanged

    End Sub

    Private Sub AliquotaConfinsST_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AliquotaConfinsST.KeyPress

        If e.KeyChar = "."c Then
            e.Handled = True
            SendKeys.Send(",")
            Exit Sub
        End If

    End Sub

    Private Sub AliquotaConfinsST_TextChanged(sender As Object, e As EventArgs) Handles AliquotaConfinsST.TextChanged

    End Sub

    Private Sub TxtAliquotaICMS_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtAliquotaICMS.KeyPress

        If e.KeyChar = "."c Then
            e.Handled = True
            SendKeys.Send(",")
            Exit Sub
        End If

    End Sub

    Private Sub TxtAliquotaICMS_TextChanged(sender As Object, e As EventArgs) Handles TxtAliquotaICMS.TextChanged

    End Sub

    Private Sub TxtReducaoBaseCalculo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtReducaoBaseCalculo.KeyPress

        If e.KeyChar = "."c Then
            e.Handled = True
            SendKeys.Send(",")
            Exit Sub
        End If

    End Sub

    Private Sub TxtReducaoBaseCalculo_TextChanged(sender As Object, e As EventArgs) Handles TxtReducaoBaseCalculo.TextChanged

    End Sub

    Private Sub Dao_Produto_RegistroAtual(Descricao As Object) Handles Dao_Produto.RegistroAtual
        ' DoEvents lets the form repaint so the new title shows while the caller's work is still
        ' running.
        Me.Text = CStr(Descricao)
        Application.DoEvents()
    End Sub


    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click

    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint

    End Sub

    Private Sub Item_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Item.CellContentClick


    End Sub

    Private Sub Item_ColumnDefaultCellStyleChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles Item.ColumnDefaultCellStyleChanged

    End Sub

End Class
