' Chooses the IComissao implementation for the system named in UtilNFe.Gl_SistemaImplementado and
' passes conn and transaction straight to its constructor. AUTOPECAS and FENROTRO both get
' ComissaoAutoPecasDapper. Any name outside the six cases returns Nothing.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports BeltaRex

Public Class FabricaComissaoDapper
    Public Shared Function CriaComissao(Optional conn As IDbConnection = Nothing, Optional transaction As IDbTransaction = Nothing) As IComissao
        Dim result As IComissao = Nothing
        ' ToUpper makes the match case-insensitive, so Selvinix selects ComissaoSelvinixDapper. A
        ' Nothing system name makes ToUpper throw.
        Select Case UtilNFe.Gl_SistemaImplementado.ToUpper
            Case "SELVINIX"
                result = New ComissaoSelvinixDapper(conn, transaction)
            Case "FENRAVAN"
                result = New ComissaoFenravanDapper(conn, transaction)
            Case "FABRICA"
                result = New ComissaoIndustrialDapper(conn, transaction)
            Case "AUTOPECAS"
                result = New ComissaoAutoPecasDapper(conn, transaction)
            Case "FENROTRO"
                result = New ComissaoAutoPecasDapper(conn, transaction)
            Case "DRALEVEL"
                result = New ComissaoDralevelDapper(conn, transaction)
        End Select
        Return result
    End Function
End Class
