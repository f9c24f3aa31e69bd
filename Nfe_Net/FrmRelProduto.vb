''' <summary>
''' Builds a product report filtered by name and group and shows it in a separate viewer window. On
''' load the form fills the group combo from a group list kept in a field. GeraRelatorio then
''' fetches products by name and selected group, fills in each product's group name by matching its
''' group code against that same list, and binds the result to the report with a title and a count.
''' </summary>
Public Class FrmRelProduto
    Dim ListaGrupo As New List(Of Grupo)
    Dim DaoGrupo As New AdoGrupo
    Public Sub GeraRelatorio()
        Try
            Dim Titulo As String = ""
            Dim Nome As String = ""
            Dim vListaProduto As New List(Of Produto)
            Dim DaoProduto As New AdoProduto
            Dim Rel As New CrysRelProduto
            Dim vExibeRel As New ExibeRel

            Dim Grupo As Long

            ' SelectedValue holds the chosen group's Contagem because of the ValueMember set on
            ' load, and it reads as 0 when the combo is left cleared.
            Grupo = CboGrupo.SelectedValue
            Nome = TxtNome.Text

            vListaProduto = DaoProduto.Lista(0, Nome, AdoProduto.Classificacao.Nome, False, False, Grupo, "")

            ' The lookup is linear for each product, so the work grows as products times groups.
            ' The first group whose Contagem equals the product's Grupo wins; for example, Grupo 3
            ' takes that group's RazaoSocial. A product with no match keeps its NomeGrupo as
            ' fetched.
            For IndiceProduto = 0 To vListaProduto.Count - 1
                For IndiceGrupo = 0 To ListaGrupo.Count - 1
                    If vListaProduto(IndiceProduto).Grupo = ListaGrupo.Item(IndiceGrupo).Contagem Then
                        vListaProduto(IndiceProduto).NomeGrupo = ListaGrupo.Item(IndiceGrupo).RazaoSocial
                        Exit For
                    End If
                Next
            Next

            Titulo = Geral.ClUtil.NomeEmpresa()
            vExibeRel.ReportViewer1.ReportSource = Rel
            Rel.SetDataSource(vListaProduto)

            Rel.ParameterFields("Titulo").CurrentValues.AddValue(Titulo)
            Rel.ParameterFields("Total").CurrentValues.AddValue(vListaProduto.Count)

            vExibeRel.Text = "Relatório de Produtos"

            vExibeRel.Show(Me)

        Catch ex As Exception
            ' This message box is shown without an owner form.
            MessageBox.Show(ex.Message, "Relatório de Produtos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Me.Close()
    End Sub

    Private Sub FrmRelProduto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ListaGrupo is loaded once here and serves both the combo and the name lookup in
        ' GeraRelatorio.
        ListaGrupo = DaoGrupo.Lista(0, "", False)

        ' The member names are set before DataSource so the combo binds with the right display and
        ' value fields from the start.
        CboGrupo.ValueMember = "Contagem"
        CboGrupo.DisplayMember = "RazaoSocial"
        CboGrupo.DataSource = ListaGrupo

        ' Clearing both the value and the text leaves no group shown after load, so a report run
        ' without picking a group passes 0.
        CboGrupo.SelectedValue = 0
        CboGrupo.Text = ""
        CboGrupo.Refresh()

    End Sub

    Private Sub CmdVisualisar_Click(sender As Object, e As EventArgs) Handles CmdVisualisar.Click
        CmdVisualisar.Enabled = False
        Me.Text = "Gerando Relatório"

        GeraRelatorio()

        Me.Text = "Relatório Produtos"
        CmdVisualisar.Enabled = True
    End Sub
End Class
