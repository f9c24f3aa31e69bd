''' <summary>
''' Builds a ranking of products sold for a date range, optionally for one customer, ordered by
''' quantity or by total value, and shows it in the Crystal report. On load the customer combo is
''' filled and left blank. The button handler locks itself and changes the caption while
''' GeraRelatorio runs on the UI thread. GeraRelatorio fetches the rows, sorts them in ascending
''' order and walks them backwards to number positions from 1, storing each rank in CodigoNota.
''' </summary>
Public Class FrmRanking
    Dim ListaCliente As New List(Of cliente)
    Dim DaoCliente As New AdoCliente
    Public Sub CarregaCombos()
        ListaCliente = DaoCliente.Lista(0, "", "", "", False, False, "", "")
        CboCliente.DataSource = ListaCliente
        CboCliente.ValueMember = "Codigo"
        CboCliente.DisplayMember = "Nome"
        ' The combo starts with nothing selected, and an empty Text leaves the customer part out
        ' of the report title.
        CboCliente.SelectedValue = ""
        CboCliente.Text = ""
        CboCliente.Refresh()
    End Sub

    Private Sub FrmRanking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CarregaCombos()
    End Sub

    Private Sub CmdGerarRelatorio_Click(sender As Object, e As EventArgs) Handles CmdGerarRelatorio.Click
        ' GeraRelatorio catches its own exceptions, so the caption and the button are restored
        ' even when a report fails.
        CmdGerarRelatorio.Enabled = False
        Dim Txt As String = Me.Text
        Me.Text = "Gerando Relatório, Aguarde"
        GeraRelatorio()
        Me.Text = Txt
        CmdGerarRelatorio.Enabled = True
    End Sub
    Public Sub GeraRelatorio()
        Try


            Dim Empresa As String = ""
            Dim Titulo As String = " Notas Fiscais Emitidas "
            Dim lista As New List(Of RelNFSaidaProdutos)
            Dim Ranking As New List(Of RelNFSaidaProdutos)

            Dim frmRel As New ExibeRel
            Dim Rel As New CrysRelRankingProduto
            Empresa = Geral.ClUtil.NomeEmpresa()

            Titulo = "Ranking dos Produtos Vendidos Periodo de " & DataI.Text & " a " & DataF.Text
            If CboCliente.Text.Length > 0 Then
                Titulo = Titulo + " - Cliente:" + CboCliente.Text
            End If
            Dim Dao As New AdoRelNFSaida
            Dim IDcliente As Integer = 0
            Dim Posicao As Integer = 0
            ' IDcliente stays 0 when no customer is selected. A value CInt cannot convert throws,
            ' and the catch below reports it.
            If CboCliente.SelectedValue IsNot Nothing Then
                IDcliente = CInt(CboCliente.SelectedValue)
            End If
            lista = Dao.ListaRanck(DataI.Text, DataF.Text, IDcliente)
            If QTD.Checked Then
                lista.Sort(Function(p1, p2) p1.quantidade.CompareTo(p2.quantidade))
            Else
                lista.Sort(Function(p1, p2) p1.valortotal.CompareTo(p2.valortotal))
            End If
            ' For example, quantities 5, 9 and 2 sort to 2, 5, 9, and the backward walk ranks 9 as
            ' 1, 5 as 2 and 2 as 3. Because List.Sort is unstable, tied rows can come out in any
            ' order.
            For index As Integer = lista.Count - 1 To 0 Step -1
                Posicao = Posicao + 1
                lista(index).CodigoNota = Posicao
                Ranking.Add(lista(index))
            Next
            frmRel.ReportViewer1.ReportSource = Rel
            Rel.SetDataSource(Ranking)
            ' Titulo receives the company name, and Filtro receives the period and customer text
            ' built above.
            Rel.ParameterFields("Titulo").CurrentValues.AddValue(Empresa)
            Rel.ParameterFields("Filtro").CurrentValues.AddValue(Titulo)
            frmRel.Text = "Ranking Produtos Vendidos"
            frmRel.Show(Me)

        Catch ex As Exception
            ' Any failure is only shown in a message box, and no report window opens.
            MsgBox(ex.Message)
        End Try

    End Sub
End Class
