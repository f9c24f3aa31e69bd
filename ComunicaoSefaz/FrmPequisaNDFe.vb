' Searches MDFe headers by number and emission date range, then passes the chosen record's ID to
' listeners. The search button fills the grid through AdoMDFe, and double-clicking a row raises
' NDFeSelecionada with its GId cell and closes the form.
Imports BeltaRex
Imports BeltaRex.Percistencia
Imports BeltaRex.ADO

Public Class FrmPequisaNDFe

    Event NDFeSelecionada(ByVal ID As Integer)

    Dim Lista_NDFe As New List(Of NotaFiscal_MDFe)

    Private Sub CmdPesquisarNFe_Click(sender As Object, e As EventArgs) Handles CmdPesquisarNFe.Click
        Try

            Dim ADO_MDFE As New AdoMDFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)

            ' Invalid input falls back to 0 or an empty string and is still passed to the search;
            ' for example, "abc" searches number 0.
            Dim Numero As Integer = 0
            Dim Emissao_I As String = ""
            Dim Emissao_F As String = ""

            If IsNumeric(NumeroNF.Text) Then
                Numero = CInt(NumeroNF.Text)
            End If

            If IsDate(EmissaoI.Text) Then
                Emissao_I = EmissaoI.Text
            End If

            If IsDate(EmissaoF.Text) Then
                Emissao_F = EmissaoF.Text
            End If

            Lista_NDFe = ADO_MDFE.Pesquisar_Cabecalho_MDFe(Numero, Emissao_I, Emissao_F)
            ' Only designer columns appear, so the GId column read on double-click must be defined
            ' there.
            GridNFe.AutoGenerateColumns = False
            GridNFe.DataSource = Lista_NDFe
            GridNFe.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub GridNFe_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridNFe.CellContentClick

    End Sub

    Private Sub GridNFe_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridNFe.CellDoubleClick
        Try
            ' A header double-click gives row -1, so Rows throws and the Catch leaves the form
            ' open without raising the event.
            Dim Linha As Integer = e.RowIndex
            Dim Id As Integer = CInt(GridNFe.Rows(Linha).Cells("GId").Value)
            RaiseEvent NDFeSelecionada(Id)
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
