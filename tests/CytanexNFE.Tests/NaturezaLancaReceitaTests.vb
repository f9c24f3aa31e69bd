Imports System.IO
Imports Xunit
Imports Cytanex.NFE

' The tests of this project share the ini beside the test host and the edition globals: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' "Lança receita" of a natureza saved by FrmNaturezaOperacao (DAONatureza, FENRAVAN edition) comes
''' back as it was saved, on insert and on update.
''' </summary>
Public Class NaturezaLancaReceitaTests

    <Fact>
    Public Sub LancaReceitaVoltaComoFoiSalvo()
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_NomeProjeto = "CytanexNFETestes"
        AcessoDados.Utilitarios.NomeProjeto = "CytanexNFETestes"
        ' The ini the other tests of this project write too (beside the test host): written only when it differs.
        Dim Ini = Path.Combine(Application.StartupPath, "CytanexNFETestes.ini")
        Dim Texto = "[ConfigBanco]" & vbCrLf & "DESCRIPTOGRAFADO=S" & vbCrLf & "TipoBanco=MYSQL" & vbCrLf & "Servidor=127.0.0.1" & vbCrLf &
            "Porta=3306" & vbCrLf & "Usuario=nfe" & vbCrLf & "Senha=nfe" & vbCrLf & "BancoDados=nfe" & vbCrLf
        If Not File.Exists(Ini) OrElse File.ReadAllText(Ini) <> Texto Then File.WriteAllText(Ini, Texto)
        Dim Dao As New DAONatureza
        Dim Nome = "TesteLancaReceita " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Try
            Assert.True(Dao.SalvaNatureza(New NaturezaOperacao With {.Nome = Nome, .Origem = "Saida", .CFOPPadrao = "5102", .LancaReceita = True}))
            Dim Salva = Assert.Single(Dao.PesquisaNatureza_Nome(Nome))
            Assert.True(Salva.LancaReceita)

            Salva.LancaReceita = False
            Assert.True(Dao.SalvaNatureza(Salva))
            Assert.False(Assert.Single(Dao.PesquisaNatureza_Nome(Nome)).LancaReceita)
        Finally
            For Each N In Dao.PesquisaNatureza_Nome(Nome)
                Dao.Exclui(N.Codigo)
            Next
        End Try
    End Sub

End Class
