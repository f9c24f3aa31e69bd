' Form that builds and shows a customer report. Option controls choose which field the single
' TextBox1 filters by (Nome, Bairro or Cidade) and whether Fisico, Juridico or both are included.
' GeraRelatorio turns those choices into arguments for AdoCliente.Lista, binds the returned list
' to a CrysRelCliente report with a title and a row count, and opens it in an ExibeRel window. The
' load handler sets the defaults.
Imports BeltaRex

Public Class FrmRelCliente

    Public Sub GeraRelatorio()
        Try
            Dim nomeFiltro As String = ""
            Dim bairroFiltro As String = ""
            Dim cidadeFiltro As String = ""
            Dim Titulo As String = ""
            Dim incluiFisico As Boolean = False
            Dim incluiJuridico As Boolean = False
            Dim Lista As List(Of cliente) = New List(Of cliente)
            Dim DaoCliente As AdoCliente = New AdoCliente
            Dim Rpt As CrysRelCliente = New CrysRelCliente
            Dim Rel As ExibeRel = New ExibeRel

            If Todos.Checked = True Then
                incluiJuridico = True
                incluiFisico = True
            ElseIf Fisico.Checked = True Then
                incluiFisico = True
                incluiJuridico = False
            Else
                incluiJuridico = True
                incluiFisico = False
            End If

            ' Each option is tested on its own, so every checked one receives the same TextBox1
            ' text, while the unchecked ones stay empty.
            If Nome.Checked = True Then
                nomeFiltro = TextBox1.Text
            End If

            If Bairro.Checked = True Then
                bairroFiltro = TextBox1.Text
            End If

            If Cidade.Checked = True Then
                cidadeFiltro = TextBox1.Text
            End If

            Lista = DaoCliente.Lista(0, nomeFiltro, bairroFiltro, cidadeFiltro, incluiFisico, incluiJuridico, "", "")

            Titulo = Geral.ClUtil.NomeEmpresa()

            Rel.ReportViewer1.ReportSource = Rpt

            ' Data and both parameter values are set before Rel.Show, so they are in place when
            ' the viewer displays the report.
            Rpt.SetDataSource(Lista)

            Rpt.ParameterFields("Titulo").CurrentValues.AddValue(Titulo)
            ' Total is the number of rows fetched; for example, 12 customers returned passes 12.
            Rpt.ParameterFields("Total").CurrentValues.AddValue(Lista.Count)

            Rel.Text = "Relatório de Clientes"

            Rel.Show(Me)

        Catch ex As Exception
            ' Any failure while fetching, binding or showing ends here as a message box, so no
            ' exception reaches the caller.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Relatório de Clientes")
        End Try
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Me.Close()
    End Sub

    Private Sub FrmRelCliente_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Defaults match the Nome click handler, so Label1 and the checked option agree from the
        ' start.
        Nome.Checked = True
        Todos.Checked = True
        Label1.Text = "Nome do Cliente"

    End Sub

    ''' <summary>
    ''' Each option handler relabels TextBox1 to match the field it will filter on.
    ''' </summary>
    Private Sub Nome_Click(sender As Object, e As EventArgs) Handles Nome.Click
        Label1.Text = "Nome do Cliente"
        Nome.Checked = True
    End Sub

    Private Sub Bairro_Click(sender As Object, e As EventArgs) Handles Bairro.Click
        Label1.Text = "Bairro"
        Bairro.Checked = True
    End Sub

    Private Sub Cidade_Click(sender As Object, e As EventArgs) Handles Cidade.Click
        Label1.Text = "Cidade"
        Cidade.Checked = True
    End Sub

    Private Sub CmdVisualisar_Click(sender As Object, e As EventArgs) Handles CmdVisualisar.Click
        ' Disabling the button stops a second click from starting another report while this one is
        ' built. GeraRelatorio catches every exception, so the lines after it always run and the button
        ' comes back.
        CmdVisualisar.Enabled = False
        Me.Text = "Gerando Relatório...... Aguarde"
        GeraRelatorio()
        Me.Text = "Relatório Clientes"
        CmdVisualisar.Enabled = True
    End Sub
End Class
