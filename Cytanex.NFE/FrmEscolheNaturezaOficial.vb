Imports BeltaRex

''' <summary>
''' Picks natures of operation from the official table (NaturezaOficial), filtered by operation:
''' one for the natures register (Escolher), several for the general tax suggestions (EscolherVarios).
''' </summary>
Public Class FrmEscolheNaturezaOficial
    ''' <summary>
    ''' Todas holds every official nature left after the operation filter and is set by Mostra
    ''' before the dialog opens. Mostradas is the subset bound to the grid, and its indices match
    ''' the grid rows.
    ''' </summary>
    Private Todas As New List(Of NaturezaOficial)
    Private Mostradas As New List(Of NaturezaOficial)

    ''' <summary>
    ''' Returns the nature chosen, or Nothing when the window is cancelled.
    ''' </summary>
    Public Shared Function Escolher(Dono As IWin32Window, Operacao As String) As NaturezaOficial
        ' Uses single-row selection. The first selected nature is returned, or Nothing when the
        ' dialog is cancelled.
        Dim Lista = Mostra(Dono, Operacao, False)
        Return If(Lista Is Nothing OrElse Lista.Count = 0, Nothing, Lista(0))
    End Function

    ''' <summary>
    ''' Returns the natures chosen (several rows may be selected), or Nothing when cancelled.
    ''' </summary>
    Public Shared Function EscolherVarios(Dono As IWin32Window, Operacao As String) As List(Of NaturezaOficial)
        Return Mostra(Dono, Operacao, True)
    End Function

    ''' <summary>
    ''' Lists the official natures whose type starts with the operation letter (E entry, S exit).
    ''' </summary>
    Private Shared Function Mostra(Dono As IWin32Window, Operacao As String, Varios As Boolean) As List(Of NaturezaOficial)
        ' Selecionadas is read inside the Using, while the grid still exists. The form is disposed
        ' only after that.
        Using Frm As New FrmEscolheNaturezaOficial
            Using Repositorio As New ADONaturezaOficialRepository()
                ' An empty Operacao keeps every nature. Otherwise the match on Tipo ignores case,
                ' so "s" and "S" select the same rows. A Tipo of Nothing counts as "" and is
                ' dropped.
                Frm.Todas = Repositorio.ListarTodos().Where(Function(n) String.IsNullOrEmpty(Operacao) OrElse If(n.Tipo, "").StartsWith(Operacao, StringComparison.OrdinalIgnoreCase)).ToList()
            End Using
            ' This is set before ShowDialog, so the grid already has the right mode when Load
            ' binds the rows.
            Frm.Grade.MultiSelect = Varios
            ' Any result other than OK, including closing the window from its title bar, returns
            ' Nothing.
            If Frm.ShowDialog(Dono) <> DialogResult.OK Then Return Nothing
            Return Frm.Selecionadas()
        End Using
    End Function

    Private Sub FrmEscolheNaturezaOficial_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "NomeNfe", .HeaderText = "Natureza", .Width = 260})
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Familia", .HeaderText = "CFOP", .Width = 140})
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Grupo", .HeaderText = "Grupo", .Width = 120})
        Grade.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "DescricaoOficial", .HeaderText = "Descrição oficial", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        Filtra()
    End Sub

    Private Sub Filtra()
        Dim Texto As String = Pesquisa.Text.Trim
        ' The search is a case-insensitive substring test over NomeNfe, Familia and
        ' DescricaoOficial joined by spaces. Grupo is not searched. Typing "5102" keeps a nature
        ' whose Familia contains 5102, and a blank search shows all of Todas.
        Mostradas = Todas.Where(Function(n) Texto.Length = 0 OrElse
                                    (n.NomeNfe & " " & n.Familia & " " & n.DescricaoOficial).IndexOf(Texto, StringComparison.OrdinalIgnoreCase) >= 0).ToList()
        ' Clearing the binding first makes the grid rebind to the new list.
        Grade.DataSource = Nothing
        Grade.DataSource = Mostradas
    End Sub

    Private Function Selecionadas() As List(Of NaturezaOficial)
        Dim Lista As New List(Of NaturezaOficial)
        For Each Linha As DataGridViewRow In Grade.SelectedRows
            ' The row index is used straight as an index into Mostradas, because the grid is bound
            ' to that list in its order.
            Lista.Add(Mostradas(Linha.Index))
        Next
        Return Lista
    End Function

    Private Sub Pesquisa_TextChanged(sender As Object, e As EventArgs) Handles Pesquisa.TextChanged
        Filtra()
    End Sub

    Private Sub CmdEscolher_Click(sender As Object, e As EventArgs) Handles CmdEscolher.Click
        If Grade.SelectedRows.Count = 0 Then
            MsgBox("Selecione uma natureza.", MsgBoxStyle.Information, "Aviso")
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Grade_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grade.CellDoubleClick
        ' Accepts the row under the cursor. Header cells, where RowIndex is -1, are ignored.
        If e.RowIndex >= 0 Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub CmdCancelar_Click(sender As Object, e As EventArgs) Handles CmdCancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
