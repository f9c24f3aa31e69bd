Imports BeltaRex.Percistencia

Public MustInherit Class FabricaConfiguracoes

    ''' <summary>
    ''' Each call builds a new configuration object picked by the global edition name, upper-cased
    ''' so "fabrica" matches FABRICA; callers must check for Nothing, and a Nothing edition name
    ''' throws at ToUpper.
    ''' </summary>
    Public Shared Function CriaConfiguracoes() As IConfiguracoes
        Dim Retorno As IConfiguracoes
        ' FENROTRO shares the AutoPecas component. DRALEVEL and any unlisted edition return
        ' Nothing.
        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                Retorno = New configuracoesSelvinix
            Case "FENRAVAN"
                Retorno = New configuracoesFenravan
            ' FABRICA maps to the industrial configuration, matching the Dapper factory's choice
            ' for that edition.
            Case "FABRICA"
                Retorno = New ConfiguracoesIndustrial
            Case "DRALEVEL"
                Retorno = Nothing
            Case "AUTOPECAS"
                Retorno = New ConfiguracoesAutoPecas
            Case "FENROTRO"
                Retorno = New ConfiguracoesAutoPecas
            Case Else
                Retorno = Nothing
        End Select
        Return Retorno
    End Function
End Class
