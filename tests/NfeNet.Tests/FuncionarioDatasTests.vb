Imports Nfe_Net
Imports Xunit

''' <summary>
''' Cadastro > Funcionário keeps the employee's dates as typed (dd/MM/yy), through AdoFuncionario and
''' the ini's engine (the local SQL Server stand-in).
''' </summary>
Public Class FuncionarioDatasTests

    <Fact>
    Public Sub DatasDoFuncionarioVoltamComoDigitadas()
        Prepara()
        Dim Nome = "Funcionario datas " & Now.Ticks
        Using Janela As New FrmFuncionario
            Janela.Show()
            Controle(Of Control)(Janela, "NomeFunc").Text = Nome
            Controle(Of Control)(Janela, "DataNasci").Text = "15/03/90"
            Controle(Of Control)(Janela, "DataAdmissao").Text = "02/01/25"
            Controle(Of Control)(Janela, "DataDemissao").Text = "15/12/26"
            Controle(Of Button)(Janela, "CmdIncluir").PerformClick()
        End Using
        Dim Lido = New AdoFuncionario().Lista(Nome:=Nome).Single()
        Assert.Equal({"15/03/90", "02/01/25", "15/12/26"}, {Lido.DataNasci, Lido.DataAdmissao, Lido.DataDemissao})
        Assert.Empty(Avisos)
    End Sub
End Class
