''' <summary>
''' FenravanSintegra.exe, which NFe's menu Fiscal > Sintegra starts from its own folder: Cytanex.NFE's
''' FrmSintegra for the FENRAVAN edition, writing into the folder NFe's start creates for it.
''' </summary>
Module Inicio
    Sub Main()
        BeltaRex.UtilNFe.Gl_NomeProjeto = "FENRAVAN"
        BeltaRex.UtilNFe.Gl_SistemaImplementado = "FENRAVAN"
        ' The database settings of NFe.exe's folder (Nfe_Net.ini), named as NFe.exe names them.
        AcessoDados.Utilitarios.NomeProjeto = "Nfe_Net"
        Application.Run(New Cytanex.NFE.FrmSintegra With {.Local_Sintegra = "C:\Sintegra"})
    End Sub
End Module
