Imports BeltaRex.Percistencia

Public MustInherit Class FabricaConfiguracoesDapper

    Public Shared Function CriaConfiguracoes(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IConfiguracoes
        Dim Retorno As IConfiguracoes = Nothing
        ' The edition name is upper-cased, so the match ignores case. FENRAVAN, AUTOPECAS, FENROTRO
        ' and any other value return Nothing, so callers must check for it.
        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Retorno = New configuracoesSelvinixDapper(conn, transaction)
            Case "FENRAVAN"
            Case "FABRICA"
                Retorno = New ConfiguracoesIndustrialDapper(conn, transaction)
            Case "AUTOPECAS"
            Case "FENROTRO"

        End Select
        Return Retorno
    End Function
End Class
