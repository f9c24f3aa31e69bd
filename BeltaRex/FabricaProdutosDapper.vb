' Picks a Dapper-backed IProduto implementation from the upper-cased
' UtilNFe.Gl_SistemaImplementado and passes the optional connection and transaction to it
' unchanged, so callers can share an open transaction. The global must be non-null before the
' call.
Imports BeltaRex.Percistencia
Imports System.Data.SqlClient

Public MustInherit Class FabricaProdutosDapper

    Public Shared Function CriaProdutos(Optional ByVal conn As IDbConnection = Nothing, Optional ByVal transaction As IDbTransaction = Nothing) As IProduto
        Dim produto As IProduto = Nothing

        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                produto = New ProdutoSelvinixDapper(conn, transaction)
            Case "FENRAVAN"
                produto = New ProdutoFenravanDapper(conn, transaction)
            Case "FABRICA"
                produto = New ProdutoINdustrialDapper(conn, transaction)
            ' AUTOPECAS and FENROTRO share one implementation.
            Case "AUTOPECAS", "FENROTRO"
                produto = New ProdutoAutoPecasDapper(conn, transaction)
            ' Unmatched values leave produto as Nothing, which callers must check.
            Case Else

        End Select

        Return produto

    End Function

End Class
