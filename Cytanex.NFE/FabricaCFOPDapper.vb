Imports System.Data
Imports System.Data.Common
Imports Dapper
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports BeltaRex

Public MustInherit Class FabricaCFOPDapper
    ''' <summary>
    ''' Chooses the Dapper lookup from Gl_SistemaImplementado, compared in upper case. AUTOPECAS and
    ''' FENROTRO share one class, and unknown editions get Nothing. When no connection is given,
    ''' only CFOPAutoPecasDapper creates its own.
    ''' </summary>
    Public Shared Function CriaCFOP(Optional ByVal conn As IDbConnection = Nothing, Optional transaction As DbTransaction = Nothing) As ICFOP
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper()
            Case "AUTOPECAS"
                Return New CFOPAutoPecasDapper(conn, transaction)
            Case "FENROTRO"
                Return New CFOPAutoPecasDapper(conn, transaction)
            Case "FABRICA"
                Return New CFOPIndustralDapper(conn, transaction)
            Case "SELVINIX"
                Return New CFOPSelvinixDapper(conn, transaction)
            Case "FENRAVAN"
                Return New CFOPFenravanDapper(conn, transaction)
            Case Else
                Return Nothing
        End Select
    End Function
End Class
