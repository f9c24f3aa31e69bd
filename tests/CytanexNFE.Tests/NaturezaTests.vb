Imports Xunit
Imports Cytanex.NFE

''' <summary>
''' The natures FrmNotaFiscalSaida offers for a new note (DAONatureza.ListaCompativel), read by
''' the FENRAVAN edition from the MariaDB base named in the program's ini.
''' </summary>
Public Class NaturezaTests

    ''' <summary>
    ''' A sale nature with a CFOP per destination (5102 inside, 6102 outside) serves both an internal
    ''' and an interstate sale; a plain inside-state sale (5102) only the internal one; a purchase
    ''' (1102) neither.
    ''' </summary>
    <Fact>
    Public Sub Naturezas_compativeis_com_o_destino_da_nota()
        BancoLocal.Prepara("FENRAVAN")
        Dim Dao As New DAONatureza
        Dim Marca As String = "TesteNat" & Guid.NewGuid().ToString("N").Substring(0, 8) & " "
        Dim Novas = {
            New NaturezaOperacao With {.Nome = Marca & "Venda", .Origem = "Saida", .CFOPPadrao = "5102", .CfopDentro = "5102", .CfopFora = "6102"},
            New NaturezaOperacao With {.Nome = Marca & "Venda no Estado", .Origem = "Saida", .CFOPPadrao = "5102"},
            New NaturezaOperacao With {.Nome = Marca & "Compra", .Origem = "Entrada", .CFOPPadrao = "1102"}}
        Try
            For Each N In Novas
                Assert.True(Dao.SalvaNatureza(N))
            Next

            Dim Internas = Dao.ListaCompativel("1 - Saída", "1 - Operação interna", "1 - NF-e normal").
                Where(Function(n) n.Nome.StartsWith(Marca)).Select(Function(n) n.Nome).OrderBy(Function(n) n).ToList()
            Dim Interestaduais = Dao.ListaCompativel("1 - Saída", "2 - Operação interestadual", "1 - NF-e normal").
                Where(Function(n) n.Nome.StartsWith(Marca)).Select(Function(n) n.Nome).ToList()

            Assert.Equal({Marca & "Venda", Marca & "Venda no Estado"}, Internas)
            Assert.Equal({Marca & "Venda"}, Interestaduais)
        Finally
            For Each N In Dao.PesquisaNatureza_Nome(Marca & "%")
                Dao.Exclui(N.Codigo)
            Next
        End Try
    End Sub

End Class
