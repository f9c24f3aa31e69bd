Namespace My
    ' The start of GerarBoletoAutomatico: the application framework runs FrmGeraBoleto as the main
    ' form, for SELVINIX. FrmGeraBoleto names that system (LcProjeto, LcImplementado) but its Load
    ' builds DAONotaFiscal before it sets them, and the data layer reads its ini (SELVINIX.ini)
    ' before it is told the project, so both are set here first.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Global.BeltaRex.UtilNFe.Gl_NomeProjeto = "SELVINIX"
            Global.BeltaRex.UtilNFe.Gl_SistemaImplementado = "SELVINIX"
            Global.AcessoDados.Utilitarios.NomeProjeto = "SELVINIX"
            Me.MainForm = Global.GerarBoletoAutomatico.FrmGeraBoleto
        End Sub
    End Class
End Namespace
