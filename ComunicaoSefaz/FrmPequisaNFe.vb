' A form that searches NFe records by number, emission date range and client text, shows them in a
' grid, and hands back the rows the user ticked. The search fills Lista_NFe, and confirming
' matches ticked rows against that list by Id, so a search must run first. The selection goes to
' subscribers through NFeSelecionadas just before the form closes.
Imports BeltaRex
Imports BeltaRex.ADO
Imports BeltaRex.Percistencia

Public Class FrmPequisaNFe

    Public Event NFeSelecionadas(nfes As List(Of NFe))
    Private Lista_NFe As New List(Of NFe)
    Private Sub CmdPesquisarNFe_Click(sender As Object, e As EventArgs) Handles CmdPesquisarNFe.Click
        Try

            Dim Objeto As New AdoNFe(UtilNFe.Gl_NomeProjeto, UtilNFe.Gl_SistemaImplementado)
            ' Input that is not numeric leaves 0 as the number passed to the search.
            Dim _NumeroNF As Integer = 0
            If IsNumeric(NumeroNF.Text) = True Then
                _NumeroNF = CInt(NumeroNF.Text)
            End If
            Dim _EmissaoI As String = ""
            Dim _EmissaoF As String = ""
            ' Dates that do not parse are sent as empty strings instead of raising an error.
            If IsDate(EmissaoI.Text) Then _EmissaoI = EmissaoI.Text
            If IsDate(EmissaoF.Text) Then _EmissaoF = EmissaoF.Text
            Lista_NFe = Objeto.Pesquisa_NFe(_NumeroNF, _EmissaoI, _EmissaoF, Cliente.Text)
            ' Columns are not generated from the list, so the grid's designer columns decide what
            ' is shown.
            GridNFe.AutoGenerateColumns = False
            GridNFe.DataSource = Lista_NFe
            GridNFe.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        Try
            Dim Lista_NFe_Selecionado As New List(Of NFe)

            For Each row As DataGridViewRow In GridNFe.Rows
                Dim Selecionado As Boolean = False
                ' The new-row placeholder and unset checkboxes both count as not selected.
                If Not row.IsNewRow Then
                    If row.Cells("GSelecao").Value IsNot Nothing Then
                        Selecionado = CBool(row.Cells("GSelecao").Value)
                    End If
                End If
                If Selecionado Then
                    Dim Id_NFe As Integer = CInt(row.Cells("GId").Value)
                    ' Ticked rows whose GId has no match in the last search result are skipped.
                    Dim nfeSelecionada = Lista_NFe.FirstOrDefault(Function(x) x.Id = Id_NFe)
                    If Not nfeSelecionada Is Nothing Then Lista_NFe_Selecionado.Add(nfeSelecionada)
                End If
            Next

            ' Subscribers may receive an empty list when nothing was ticked.
            RaiseEvent NFeSelecionadas(Lista_NFe_Selecionado)
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub
End Class
