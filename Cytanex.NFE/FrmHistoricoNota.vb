' Lets the user filter a note history list and open a chosen row in FrmConsultaNFE. The filter
' button makes sure the shared BeltaRex access object has a connection, passes the typed criteria
' to DAONotaFiscal.PesquisaHistorico and binds the returned list to the grid. The consult button
' then reads the key from the grid's current row.
Imports BeltaRex

Public Class FrmHistoricoNota
    Private Sub FrmHistoricoNota_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LeiauteTela.Aplicar(Me, LeiauteHistoricoNota.Mapa)
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    Private Sub CmdFiltrar_Click(sender As Object, e As EventArgs) Handles CmdFiltrar.Click
        ' The shared access object is only set up again when it or its base connection is missing,
        ' so repeated filters reuse one connection.
        If BeltaRex.Variaveis.ClAcesso Is Nothing OrElse BeltaRex.Variaveis.ClAcesso.ConexaoBase Is Nothing Then
            BeltaRex.Variaveis.ClAcesso = Variaveis.IniciaBase(BeltaRex.Variaveis.ClAcesso, False)
        End If

        Dim daoNota As New DAONotaFiscal(BeltaRex.Variaveis.ClAcesso.ConexaoBase, Nothing)
        Dim DtI As String
        Dim DtF As String
        DtI = DataI.Text
        DtF = DataF.Text

        ' Text that is not a valid date is replaced by an empty string, so each bound reaches the
        ' search as either a date or nothing.
        If Not IsDate(DtI) Then
            DtI = ""
        End If
        If Not IsDate(DtF) Then
            DtF = ""
        End If
        Dim LstCaixas As List(Of HistoricoNota) = daoNota.PesquisaHistorico(Nfe.Text, Chave.Text, DtI, DtF, Cliente.Text)


        DataGrid.AutoGenerateColumns = False
        DataGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        DataGrid.DataSource = LstCaixas

    End Sub

    Private Sub CmdConsultar_Click(sender As Object, e As EventArgs) Handles CmdConsultar.Click
        Dim consultaFrm As New FrmConsultaNFE
        Dim i As Integer
        Dim Chave As String
        If DataGrid.CurrentCell Is Nothing Then
            Exit Sub
        End If
        i = DataGrid.CurrentCell.RowIndex
        ' Needs a grid column named GrChave; any selected cell in a row yields that row's key.
        Chave = DataGrid.Item("GrChave", i).Value
        consultaFrm.Chave.Text = Chave
        consultaFrm.Show(Me)
    End Sub
End Class
