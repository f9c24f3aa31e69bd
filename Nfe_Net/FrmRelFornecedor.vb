''' <summary>
''' Builds a supplier report from the search box and shows it in a separate viewer window. The two
''' option buttons decide whether the search text filters by company name or by activity.
''' GeraRelatorio reads that choice, fetches the matching suppliers ordered by name, and binds them
''' to the report with a company-name title and a record count. It then opens the viewer owned by
''' this form.
''' </summary>
Public Class FrmRelFornecedor
    Public Sub GeraRelatorio()
        Try
            Dim Titulo As String = ""
            Dim RazaoSocial As String = ""
            Dim Atividade As String = ""
            Dim vListaFornecedor As New List(Of Fornecedor)
            Dim DaoFornecedor As New AdoFornecedor
            Dim Rel As New CrysRelFornecedor
            Dim vExibeRel As New ExibeRel

            ' Only the field for the checked option gets the search text and the other stays
            ' empty, so an empty box passes two empty filters.
            If OptAtividade.Checked = True Then
                Atividade = txtPesquisa.Text
            End If

            If OptNome.Checked = True Then
                RazaoSocial = txtPesquisa.Text
            End If

            ' This one list feeds both the report rows and the Total parameter, so the total
            ' always equals the number of rows shown.
            vListaFornecedor = DaoFornecedor.Lista(0, RazaoSocial, AdoFornecedor.Classificacao.Nome, False, Atividade)

            Titulo = Geral.ClUtil.NomeEmpresa()
            vExibeRel.ReportViewer1.ReportSource = Rel
            Rel.SetDataSource(vListaFornecedor)

            Rel.ParameterFields("Titulo").CurrentValues.AddValue(Titulo)
            Rel.ParameterFields("Total").CurrentValues.AddValue(vListaFornecedor.Count)

            vExibeRel.Text = "Relatório de Fornecedores"

            ' Show with an owner opens the viewer modelessly and returns at once, so the caller
            ' restores its title while the report is still open.
            vExibeRel.Show(Me)

        Catch ex As Exception
            ' Any failure from the query through the parameters lands here before Show, so no
            ' viewer appears.
            MessageBox.Show(Me, ex.Message, "Relatório de Fornecedores", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Me.Close()
    End Sub

    Private Sub CmdVisualisar_Click(sender As Object, e As EventArgs) Handles CmdVisualisar.Click
        ' The button stays disabled while GeraRelatorio runs; GeraRelatorio catches its own exceptions, so
        ' the title and button are always restored.
        CmdVisualisar.Enabled = False
        Me.Text = "Gerando Relatório.....Aguarde"

        GeraRelatorio()

        Me.Text = "Relatório Fornecedor"
        CmdVisualisar.Enabled = True
    End Sub

    Private Sub OptNome_Click(sender As Object, e As EventArgs) Handles OptNome.Click
        ' The label changes with the option so the user sees which field the text will be matched
        ' against.
        OptNome.Checked = True
        Label1.Text = "Razão Social"
    End Sub

    Private Sub OptAtividade_Click(sender As Object, e As EventArgs) Handles OptAtividade.Click
        OptAtividade.Checked = True
        Label1.Text = "Atividade"
    End Sub

    Private Sub FrmRelFornecedor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The name filter is the default until the user picks the activity option.
        OptNome.Checked = True
        Label1.Text = "Razão Social"
        txtPesquisa.Focus()
    End Sub
End Class
