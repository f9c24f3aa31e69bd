Imports AcessoDados

''' <summary>
''' What the NCM/CEST import run at FrmNotaFiscalSaida start (Importacao_NCM_CEST) shares: the
''' window that shows its progress (FrmSaida) and the emptying of the NCM and CEST tables before
''' a file replaces them, as AdoNcmCest.SubstituirNcm / SubstituirCest do.
''' </summary>
Public Module importacaoNCMCEST

    Public Property FrmSaida As Form

    Public Sub LimpaTbNCM()
        Using Acesso As AcessoDadosST = AcessoDadosST.GetClasseConexao(False)
            Acesso.AbreConexao(False, True)
            Acesso.ExecutaSql("Delete From NCM", False, 0, False)
        End Using
    End Sub

    Public Sub LimpaTbCEST()
        Using Acesso As AcessoDadosST = AcessoDadosST.GetClasseConexao(False)
            Acesso.AbreConexao(False, True)
            Acesso.ExecutaSql("Delete From CEST", False, 0, False)
        End Using
    End Sub

End Module
