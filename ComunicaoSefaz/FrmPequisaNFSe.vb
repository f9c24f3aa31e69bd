' Search form for NFSe headers: the button filters by number and emission dates and binds the
' results to the grid, and double-clicking a row raises NFSeSelecionada with its ID, then closes
' the form.
Imports BeltaRex

Public Class FrmPequisaNFSe

    Public Event NFSeSelecionada(ID As Integer)

    Dim Lista_NFSe As New List(Of Percistencia.NFSe_Cabecalho)

    Private Sub CmdPesquisarNFe_Click(sender As Object, e As EventArgs) Handles CmdPesquisarNFe.Click
        Try

            Dim Ado As New ADO.AdoNFSe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            ' Non-numeric input leaves 0 as the number filter; invalid dates are passed as empty
            ' strings.
            Dim Numero As Integer = 0
            If IsNumeric(NumeroNF.Text) Then
                Numero = CInt(NumeroNF.Text)
            End If

            Dim Inicial As String = ""
            Dim Final As String = ""

            If IsDate(EmissaoI.Text) Then Inicial = EmissaoI.Text
            If IsDate(EmissaoF.Text) Then Final = EmissaoF.Text



            Lista_NFSe = Ado.Pesquisar_Cabecalho_NFSe(Numero, 0, Inicial, Final)

            ' Only the grid's predefined columns are shown.
            GridNFe.AutoGenerateColumns = False
            GridNFe.DataSource = (Lista_NFSe)
            GridNFe.Refresh()

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub GridNFe_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridNFe.CellContentClick

    End Sub

    Private Sub GridNFe_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridNFe.CellDoubleClick
        Try
            Dim Linha As Integer = e.RowIndex
            ' A header double-click (RowIndex -1) or a non-integer GId throws into the empty
            ' Catch, so no event fires and the form stays open.
            Dim ID As Integer = CInt(GridNFe.Rows(Linha).Cells("GId").Value)

            RaiseEvent NFSeSelecionada(ID)

            Me.Close()

        Catch ex As Exception

        End Try
    End Sub
End Class
