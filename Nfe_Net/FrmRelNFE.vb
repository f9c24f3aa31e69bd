' Builds an inbound invoice report and shows it in a Crystal Reports viewer form. On load,
' supplier, document-type and product lists are fetched once and kept in fields, and the first two
' are bound to the filter combo boxes. On preview, report rows are fetched in detail or as a
' per-product summary, filled in with supplier and product data from the cached lists, and bound
' to the matching report with the company name as title.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Public Class FrmRelNFE
    Private ListaForn As List(Of Fornecedor) = New List(Of Fornecedor)
    Private ListaTipoDoc As List(Of TipoDoc) = New List(Of TipoDoc)
    Private ListaProd As List(Of Produto) = New List(Of Produto)
    Private DaoProd As AdoProduto = New AdoProduto
    Private DaoForn As AdoFornecedor = New AdoFornecedor
    Private DaoTipoDoc As AdoTipoDoc = New AdoTipoDoc

    Sub CarregaCombos()
        CboFornecedor.DataSource = ListaForn
        CboFornecedor.ValueMember = "CodFornecedor"
        CboFornecedor.DisplayMember = "RazaoSocial"
        ' Clearing both the value and the text leaves nothing selected after binding.
        CboFornecedor.SelectedValue = ""
        CboFornecedor.Text = ""
        CboFornecedor.Refresh()

        CboEspecie.DataSource = ListaTipoDoc
        CboEspecie.ValueMember = "CodTipoDoc"
        CboEspecie.DisplayMember = "DscTipoDoc"
        CboEspecie.SelectedValue = ""
        CboEspecie.Text = ""
        CboEspecie.Refresh()
    End Sub


    Sub GeraRelatorio()
        Try

            Dim NomeEmpresa As String = ""
            Dim ListaRel As New List(Of RelNFE)
            Dim DaoRel As AdoRelNFE = New AdoRelNFE
            Dim Tela As ExibeRel = New ExibeRel
            Dim Rel As CrysRelNFE = New CrysRelNFE
            Dim RelResumo As CrysRelNfeResumoProduto = New CrysRelNfeResumoProduto
            If Detalhe.Checked = True Then

                ListaRel = DaoRel.Lista(NumNFE.Text, DataI.Text,
                                DataF.Text, CLng(CboFornecedor.SelectedValue),
                                CboEspecie.Text, CFOPNota.Text, AdoRelNFE.Status.Todos)
            Else
                ListaRel = DaoRel.ResumirProdutos(NumNFE.Text, DataI.Text,
                                                  DataF.Text, CLng(CboFornecedor.SelectedValue),
                                                  CboEspecie.Text, CFOPNota.Text)
            End If

            ' For each row, the first supplier with a matching code gives the name and CGC, and
            ' the first matching product gives the description. Rows with no match keep what the
            ' data layer returned.
            For K As Integer = 0 To ListaRel.Count - 1
                For H As Integer = 0 To ListaForn.Count - 1
                    If ListaRel.Item(K).CodFornec = ListaForn.Item(H).CodFornecedor Then
                        ListaRel.Item(K).NomeFornec = ListaForn.Item(H).RazaoSocial
                        ListaRel.Item(K).CGCFornec = ListaForn.Item(H).CGC
                        Exit For
                    End If
                Next
                For j As Integer = 0 To ListaProd.Count - 1
                    If ListaRel.Item(K).CodMercadoria = ListaProd.Item(j).CodMercadoria Then
                        ListaRel.Item(K).DescMercadoria = ListaProd.Item(j).Descricao
                        Exit For
                    End If
                Next
            Next

            NomeEmpresa = Geral.ClUtil.NomeEmpresa()


            If Detalhe.Checked = True Then

                ' Only one of the two report objects is displayed, so the unused one is disposed.
                ' The Titulo parameter receives the company name.
                RelResumo.Dispose()
                Tela.ReportViewer1.ReportSource = Rel
                Rel.SetDataSource(ListaRel)
                Rel.ParameterFields("Titulo").CurrentValues.AddValue(NomeEmpresa)
            Else
                Rel.Dispose()
                Tela.ReportViewer1.ReportSource = RelResumo
                RelResumo.SetDataSource(ListaRel)
                RelResumo.ParameterFields("Titulo").CurrentValues.AddValue(NomeEmpresa)
            End If
            Tela.Text = "Relatório de Notas Fiscais de Entrada"
            ' The viewer opens modeless, owned by this form, so this method returns while the
            ' report stays open.
            Tela.Show(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Me.Close()

    End Sub

    Private Sub CmdVisualisar_Click(sender As Object, e As EventArgs) Handles CmdVisualisar.Click
        ' GeraRelatorio catches every exception, so the title and button are always restored
        ' afterwards.
        CmdVisualisar.Enabled = False
        Me.Text = "Gerando Relatório...... Aguarde"
        GeraRelatorio()
        Me.Text = "Relatório de Nota Fiscal de Entrada"
        CmdVisualisar.Enabled = True
    End Sub

    Private Sub FrmRelNFE_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' GeraRelatorio looks up names only in these cached lists, so records added later stay
            ' unnamed until the form reloads. If any load fails, CarregaCombos is skipped and the
            ' combos stay unbound.
            ListaForn = DaoForn.Lista(0, "", AdoFornecedor.Classificacao.Nome, False, "")
            ListaTipoDoc = DaoTipoDoc.Lista(0, "", False, True, "", False)
            ListaProd = DaoProd.Lista(0, "", AdoProduto.Classificacao.CodMercadoria, False, False, 0, "")
            CarregaCombos()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
