''' <summary>
''' On load, runs Variaveis.iniciaSistema first and then fills the Vendedor control through
''' BeltaRex.DAOVendedor; Rel is created together with the instance.
''' </summary>
Public Class ComissaoVendedor
    Dim DtRel As DataSet
    Dim Rel As New CrysRElComissaoSintetico

    Private Sub ComissaoVendedor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Variaveis.iniciaSistema()


        Dim Vend As New BeltaRex.DAOVendedor
        Vend.CarregaComboVendedor(Me.Vendedor)

    End Sub

    Private Sub CmdImprimir_Click(sender As Object, e As EventArgs) Handles CmdImprimir.Click


    End Sub
End Class
