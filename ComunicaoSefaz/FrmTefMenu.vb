''' <summary>
''' Menu do SiTef: mostra gItens sob gTitulo; OK devolve em gSelecionado o índice escolhido
''' (base 0), Voltar fecha com VoltarSelecionado.
''' </summary>
Public Class FrmTefMenu
    Inherits System.Windows.Forms.Form

    Public gTitulo As String = ""
    Public gItens As String()
    ''' <summary>
    ''' Stays -1 unless OK is accepted with an item selected.
    ''' </summary>
    Public gSelecionado As Integer = -1
    Public VoltarSelecionado As Boolean

    Private ReadOnly lblTitulo As New Label With {.Dock = DockStyle.Top, .Height = 40, .TextAlign = ContentAlignment.MiddleCenter}
    Private WithEvents lstItens As New ListBox With {.Dock = DockStyle.Fill}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Private WithEvents btnVoltar As New Button With {.Text = "Voltar", .Dock = DockStyle.Left}

    Public Sub New()
        Dim rodape As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        rodape.Controls.Add(btnOk)
        rodape.Controls.Add(btnVoltar)
        ' Added first so it docks last and fills whatever space the title and footer leave.
        Controls.Add(lstItens)
        Controls.Add(lblTitulo)
        Controls.Add(rodape)
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 320)
        AcceptButton = btnOk
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Read in OnLoad because the caller fills these fields after construction and before
        ' showing the form.
        lblTitulo.Text = gTitulo
        lstItens.Items.Clear()
        If gItens IsNot Nothing Then
            For Each item In gItens
                ' Blank items are skipped, so gSelecionado counts only the shown items: with {"A",
                ' "", "B"}, choosing B gives 1, not 2.
                If Not String.IsNullOrWhiteSpace(item) Then lstItens.Items.Add(item)
            Next
        End If
        ' Preselecting the first item lets Enter accept it at once.
        If lstItens.Items.Count > 0 Then lstItens.SelectedIndex = 0
        MyBase.OnLoad(e)
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' With an empty list nothing is selected, so OK does nothing and only Voltar or closing
        ' the window leaves.
        If lstItens.SelectedIndex < 0 Then Exit Sub
        gSelecionado = lstItens.SelectedIndex
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnVoltar_Click(sender As Object, e As EventArgs) Handles btnVoltar.Click
        VoltarSelecionado = True
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub lstItens_DoubleClick(sender As Object, e As EventArgs) Handles lstItens.DoubleClick
        ' A double-click accepts through the same path as OK.
        btnOk_Click(sender, e)
    End Sub

End Class
