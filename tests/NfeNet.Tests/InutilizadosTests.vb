Imports Cytanex.NFE
Imports Xunit

''' <summary>
''' Relatórios > Inutilizados (FrmRelNumerosInutilizados, opened as the menu opens it): a range
''' saved as FrmInutilizacao saves it is among the rows handed to the report for its date.
''' </summary>
Public Class InutilizadosTests

    <Fact>
    Public Sub RelatorioTrazAFaixaInutilizada()
        Prepara()
        ' The project name is set before the window is created, so the data access uses the
        ' Nfe_Net settings.
        AcessoDados.Utilitarios.NomeProjeto = "Nfe_Net"
        ' A Guid in the justification marks this row, so it can be picked out of the report and
        ' deleted afterwards.
        Dim Justificativa = "Teste do relatorio " & Guid.NewGuid().ToString("N")
        Using Janela As New FrmRelNumerosInutilizados With {.Nome_do_Projeto = "FENRAVAN", .Sistema_Implementado = "FENRAVAN"}
            ' The range 901 to 905 is saved through the DAO with today's date, so the date filter
            ' below includes it.
            Assert.True(New DAONumerosInutilizados().Grava_Inutilizacao(New numerosinutilizados With {
                .data = Date.Today, .Inicio = "901", .Final = "905", .Justificativa = Justificativa, .Protocolo = "135260000000001", .RespostaSefaz = "102"}))
            Try
                Janela.Show()
                ' The start and end dates are both today, typed in dd/MM/yy as the fields take
                ' them.
                Janela.Controls("Datai").Text = Date.Today.ToString("dd/MM/yy")
                Janela.Controls("DataF").Text = Date.Today.ToString("dd/MM/yy")
                DirectCast(Janela.Controls("CmdVisualizar"), Button).PerformClick()
                ' The viewer opened by CmdVisualizar is taken as the last open Visualizar form.
                Dim Visor = Application.OpenForms.OfType(Of Visualizar)().Last()
                Dim Relatorio = DirectCast(Controle(Of CrystalDecisions.Windows.Forms.CrystalReportViewer)(Visor, "Crystal").ReportSource, CrysNumerosInutilizados)
                Visor.Close()
                ' Column 5 holds the justification, and exactly one row must carry it.
                Dim Linha = Assert.Single(DirectCast(Relatorio.Database.Tables(0).DataSource, DataTable).Rows.Cast(Of DataRow)().Where(Function(L) CStr(L(5)) = Justificativa))
                ' Columns 1, 2, 4 and 6 are expected to hold the start, the end, the protocol and
                ' the SEFAZ answer.
                Assert.Equal({"901", "905", "135260000000001", "102"}, {CStr(Linha(1)), CStr(Linha(2)), CStr(Linha(4)), CStr(Linha(6))})
            Finally
                ' The Finally deletes the saved range whether or not the assertions passed.
                Using Comando = Variaveis.ClAcesso.AbreConexao().CreateCommand()
                    Comando.CommandText = "Delete from numerosinutilizados where justificativa = @j"
                    Dim Valor = Comando.CreateParameter()
                    Valor.ParameterName = "@j" : Valor.Value = Justificativa
                    Comando.Parameters.Add(Valor)
                    Comando.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

End Class
