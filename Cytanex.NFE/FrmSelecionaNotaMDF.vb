' Searches invoices by number, customer and date range, shows them in the Itens grid with the
' highest note number first, and lets the user tick rows. Filtrar fills the grid. Confirming joins
' the codes of the ticked rows with commas, raises SelecionadoNFE with that text, then closes the
' form.
Imports BeltaRex.Percistencia
Imports BeltaRex
Imports BeltaRex.Variaveis

Public Class FrmSelecionaNotaMDF
    Delegate Sub SelecionadoNFEEventHandler(ByVal Dados As String)
    Event SelecionadoNFE As SelecionadoNFEEventHandler

    Public Sub Filtrar()
        Dim DaoNota As New BeltaRex.DAONotaFiscal(ClAcesso.ConexaoBase, Nothing)
        Itens.AutoGenerateColumns = False
        Itens.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        Dim Lst = DaoNota.Pesquisa_Nota_Geral(TxtNumeroNota.Text, TxtCliente.Text, TxtDatai.Text, txtDataF.Text, True, "", True, False, False, False, False, False)

        For I = 0 To Lst.Count - 1
            ' The sort key is filled with the numeric value of NumeroNota, so "10" sorts after "9"
            ' rather than before it.
            Lst(I).CodigoOrdem = CInt(Lst(I).NumeroNota)
        Next

        Lst.Sort(Function(p1, p2) p1.CodigoOrdem.CompareTo(p2.CodigoOrdem))

        ' Reversing the ascending sort puts the highest note number at the top.
        Lst.Reverse()
        Itens.DataSource = Lst
    End Sub

    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles CmdFiltrar.Click
        Filtrar()
    End Sub

    Private Sub CmdConfirmar_Click(sender As Object, e As EventArgs) Handles CmdConfirmar.Click
        Dim Notas As String = ""
        Dim selecionou As Boolean = False
        For Each item In Itens.Rows
            If item.cells("Selecionar").value Then
                selecionou = True
                ' The comma goes only between codes, giving "12,15" with no trailing comma.
                If Notas.Length > 0 Then Notas += ","
                Notas += item.Cells("codigo").Value.ToString
            End If
        Next

        ' If nothing is ticked, no event is raised and the form stays open.
        If Not (selecionou) Then
            MsgBox("Selecione uma Nota para o MDFe", MsgBoxStyle.Information, "Aviso")
        Else
            RaiseEvent SelecionadoNFE(Notas)
            Me.Close()
        End If
    End Sub

    Private Sub SelTodas_CheckedChanged(sender As Object, e As EventArgs) Handles SelTodas.CheckedChanged
        For Each item In Itens.Rows
            item.cells("Selecionar").value = SelTodas.Checked
        Next
    End Sub

    Private Sub FrmSelecionaNotaMDF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
