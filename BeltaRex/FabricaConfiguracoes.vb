Imports BeltaRex.Percistencia

Public MustInherit Class FabricaConfiguracoes

    Public Shared Function CriaConfiguracoes() As IConfiguracoes
        Dim Algo As IConfiguracoes
        ' FENROTRO shares the AutoPecas component. DRALEVEL and any unlisted edition return
        ' Nothing.
        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Algo = New configuracoesSelvinix
            Case "FENRAVAN"
                Algo = New configuracoesFenravan
            Case "FABRICA"
                Algo = New ConfiguracoesIndustrial
            Case "DRALEVEL"
                Algo = Nothing
            Case "AUTOPECAS"
                Algo = New ConfiguracoesAutoPecas
            Case "FENROTRO"
                Algo = New ConfiguracoesAutoPecas
            Case Else
                Algo = Nothing
        End Select
        Return Algo
    End Function
End Class
