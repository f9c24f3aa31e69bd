Imports System.Data

Public Class FabricaVendendedorDapper
    ''' <summary>
    ''' No branch assigns Vendedor, so every system name, listed or unknown, gets Nothing.
    ''' </summary>
    Public Shared Function CriaVendedor(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IVendedor
        Dim Vendedor As IVendedor = Nothing
        Select Case Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
            Case "FENRAVAN"
            Case "FABRICA"
            Case "DRALEVEL"
            Case "AUTOPECAS"
            Case "FENROTRO"
        End Select
        Return Vendedor
    End Function

End Class
