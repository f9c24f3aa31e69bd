''' <summary>
''' A Windows form that builds and shows a report of issued fiscal notes, either as a list of notes
''' or as a summary of products sold. On load it fetches the client list and binds it to the client
''' combo. The Visualisar button locks itself, then calls GeraRelatorio. That method reads the
''' filter controls, queries DaoNota, binds the result to one of two Crystal Reports, fills the
''' report parameters and opens it in a non-modal ExibeRel viewer. ListaCliente must be loaded
''' before CarregaCombos runs, and ListaNota is replaced on each report built in note mode.
''' </summary>
Public Class FrmRelNFSaida

    Private ListaCliente As New List(Of cliente)
    Private DaoCliente As New AdoCliente


    Private ListaNota As New List(Of RelNFSaidaCabecalho)
    Private DaoNota As New AdoRelNFSaida

    Sub CarregaCombos()
        '**************************************************************
        '   Combo Cliente
        CboCliente.DataSource = ListaCliente
        CboCliente.ValueMember = "Codigo"
        CboCliente.DisplayMember = "Nome"
        ' Both the value and the text are cleared so that no client starts out chosen, which keeps
        ' the client part of the report caption empty until the user picks one.
        CboCliente.SelectedValue = ""
        CboCliente.Text = ""
        CboCliente.Refresh()
        '**************************************************************

    End Sub
    Sub GeraRelatorio()
        Try
            Dim NomeEmpresa As String = ""
            Dim FiltroTelaConsulta As String = " Notas Fiscais Emitidas "
            Dim Lista As New List(Of RelNFSaidaProdutos)
            Dim ListaResumo As New List(Of RelNFSaidaProdutos)
            Dim Tela As ExibeRel

            Dim Crys As CrysRelNFSaida
            Dim CrysResumo As CrysRelNFSaidaResumoProduto

            Tela = New ExibeRel
            '********************************************
            '   Dados da empresa / Titulo da Tela

            Crys = New CrysRelNFSaida
            CrysResumo = New CrysRelNFSaidaResumoProduto
            NomeEmpresa = Geral.ClUtil.NomeEmpresa()
            ' The Cancelada box only changes the caption text; the status sent to the query
            ' depends on Transmitida alone.
            If Cancelada.Checked Then FiltroTelaConsulta = FiltroTelaConsulta & " - Canceladas"
            If CboCliente.Text.Length > 0 Then
                FiltroTelaConsulta = FiltroTelaConsulta & " - Cliente:" & CboCliente.Text
            End If
            '********************************************
            '   Detalhes com impostos

            If NFE.Checked Then

                ' IIf sends the Transmitida status when that box is checked and the Cancelada
                ' status in every other case, so a report with neither box checked lists canceled
                ' notes.
                ListaNota = DaoNota.ListaNotas(NumNFE.Text, DataI.Text, DataF.Text, CLng(CboCliente.SelectedValue), CInt(IIf(Transmitida.Checked, AdoRelNFSaida.Status.Transmitida, AdoRelNFSaida.Status.Cancelada)))

                ' Only one of the two reports built above is given to the viewer, so the unused
                ' one is disposed here.
                CrysResumo.Dispose()
                Tela.ReportViewer1.ReportSource = Crys
                Crys.SetDataSource(ListaNota)
                '*********************************************
                '   Passa os parametros

                Crys.ParameterFields.Item("Titulo").CurrentValues.AddValue(NomeEmpresa)
                Crys.ParameterFields.Item("Filtro").CurrentValues.AddValue(FiltroTelaConsulta)
                ' The Total parameter receives the number of notes the query returned, for example
                ' 12 for a list of 12 notes.
                Crys.ParameterFields.Item("Total").CurrentValues.AddValue(ListaNota.Count)
            Else
                ' The caption built above is thrown away here, because the product summary uses
                ' its own title and also adds the note number filter.
                FiltroTelaConsulta = "Produtos Vendidos"
                If Cancelada.Checked Then FiltroTelaConsulta = FiltroTelaConsulta & " - Nfe Canceladas"

                If CboCliente.Text.Length > 0 Then
                    FiltroTelaConsulta = FiltroTelaConsulta & " - Cliente:" & CboCliente.Text
                End If
                If NumNFE.Text.Length > 0 Then
                    FiltroTelaConsulta = FiltroTelaConsulta & " - NFe:" & NumNFE.Text
                End If

                '   Resumo dos produtos 'Variavel 'Lista' Usada
                Lista = DaoNota.ListaProdutosResumo(NumNFE.Text, DataI.Text, DataF.Text, CLng(CboCliente.SelectedValue), CInt(IIf(Transmitida.Checked, AdoRelNFSaida.Status.Transmitida, AdoRelNFSaida.Status.Cancelada)))

                Crys.Dispose()
                Tela.ReportViewer1.ReportSource = CrysResumo
                CrysResumo.SetDataSource(Lista)
                '*********************************************
                '   Passa os parametros

                CrysResumo.ParameterFields.Item("Titulo").CurrentValues.AddValue(NomeEmpresa)
                CrysResumo.ParameterFields.Item("Filtro").CurrentValues.AddValue(FiltroTelaConsulta)

            End If

            Tela.Text = "Relatório de Notas Fiscais de Saida"
            ' Shown non-modal with this form as owner, so GeraRelatorio returns as soon as the viewer
            ' opens.
            Tela.Show(Me)
        Catch ex As Exception
            ' On any error the message is shown and the viewer is never opened.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub CmdFechar_Click(sender As Object, e As EventArgs) Handles CmdFechar.Click
        Close()
    End Sub

    Private Sub CmdVisualisar_Click(sender As Object, e As EventArgs) Handles CmdVisualisar.Click
        ' Disabled while the report is built to block repeat clicks. GeraRelatorio catches every
        ' exception, so the lines after it always run and the button comes back.
        CmdVisualisar.Enabled = False
        Text = "Gerando Relatório, Aguarde"
        GeraRelatorio()
        ' The caption is restored after GeraRelatorio returns, which happens as soon as the viewer
        ' opens.
        Text = "Relatório de Nota Fiscal de Saida"
        CmdVisualisar.Enabled = True
    End Sub

    Private Sub FrmRelNFSaida_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            '   Combos
            ListaCliente = DaoCliente.Lista(0, "", "", "", False, False, "", "")
            CarregaCombos()
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
End Class
