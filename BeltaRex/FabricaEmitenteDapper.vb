' Picks the issuer reader for the edition named in Gl_SistemaImplementado, case-insensitively.
' Only FABRICA yields an instance, and every other name returns Nothing, so callers must check the
' result.
Imports System.Data.SqlClient

Public MustInherit Class FabricaEmitenteDapper

  Public Shared Function CriaEmitente(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IEmitente
        Dim Lsistema As String = Gl_SistemaImplementado.ToUpper
        Dim retorno As IEmitente = Nothing
        Select Case Lsistema
            Case "SELVINIX"
                retorno = Nothing
            Case "FENRAVAN"
                retorno = Nothing
            Case "FABRICA"
                retorno = New EmitenteIndustrialDapper(conn, transaction)
            Case "AUTOPECAS", "FENROTRO"
        End Select
        Return retorno
    End Function
End Class
