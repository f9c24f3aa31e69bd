' Matches the upper-cased global system name in a Select Case whose branches assign nothing, so
' CriaUnidade returns Nothing for every name, listed or unknown.
Imports System.Data
Imports AcessoDados

Public Class FabricaUnidadeDapper
    Public Shared Function CriaUnidade(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IUnidade
        Dim unidade As IUnidade = Nothing
        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
            Case "FENRAVAN"
            Case "FABRICA"
            Case "AUTOPECAS"
            Case "FENROTRO"
        End Select
        Return unidade
    End Function

End Class
