''' <summary>
''' Versões do leiaute da NF-e que a emissão aceita (as mesmas de <see cref="FabricaEstrategias"/>).
''' </summary>
Public Class Configuracao_NFe

    Public Shared ReadOnly VERSOES_VALIDAS As String() = {"1.13", "2.00", "2.10", "3.10", "4.00"}

    Public Shared Function EhVersaoValida(versao As String) As Boolean
        Return VERSOES_VALIDAS.Contains(versao)
    End Function

End Class
