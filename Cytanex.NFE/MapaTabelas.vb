''' <summary>
''' Traduz os marcadores dos scripts ({TabelaProduto}, {TabelaItemNota}) nas
''' tabelas reais de cada sistema. O nome do sistema é comparado em MAIÚSCULO;
''' sistema vazio vale como FENRAVAN.
''' </summary>
Public Module MapaTabelas
    ''' <summary>
    ''' Any system not listed throws NotSupportedException, so a script using {TabelaProduto} fails
    ''' instead of running against a guessed table.
    ''' </summary>
    Public Function TabelaProduto(ByVal sistema As String) As String
        Select Case NomeSistema(sistema)
            Case "FENRAVAN" : Return "tblMercadoria"
            Case "SELVINIX" : Return "produtos"
            Case "FABRICA" : Return "Produto"
            Case "AUTOPECAS", "FENROTRO" : Return "alid009"
            Case Else
                Throw New NotSupportedException(
                    $"Sistema sem tabela de produto mapeada: '{sistema}'")
        End Select
    End Function

    Public Function TabelaItemNota(ByVal sistema As String) As String
        Select Case NomeSistema(sistema)
            Case "FENRAVAN", "FABRICA", "AUTOPECAS", "FENROTRO" : Return "dadosNfSaida"
            Case "SELVINIX" : Return "alid052"
            Case Else
                Throw New NotSupportedException(
                    $"Sistema sem tabela de item de nota mapeada: '{sistema}'")
        End Select
    End Function

    ''' <summary>
    ''' Null, blank or whitespace-only names map to FENRAVAN. Matching ignores case and surrounding
    ''' spaces, so " selvinix " finds SELVINIX.
    ''' </summary>
    Private Function NomeSistema(ByVal sistema As String) As String
        Dim s As String = (If(sistema, "")).Trim().ToUpperInvariant()
        If s = "" Then Return "FENRAVAN"
        Return s
    End Function
End Module
