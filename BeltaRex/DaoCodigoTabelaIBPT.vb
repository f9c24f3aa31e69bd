Imports System.Data.SqlClient
Imports Dapper

Public Class DaoCodigoTabelaIBPT
    Inherits DAOGenerico(Of CodigoTabelaIBPT)
#Region " Singleton"
    Dim _IdEmpresa As Long
    Private Shared instance As DAOCodigosCFOP
    ''' <summary>
    ''' Returns a DAOCodigosCFOP, not this class, created on the first call and reused afterwards
    ''' regardless of the idEmpresa passed later.
    ''' </summary>
    Public Shared Function CFOPCod(idEmpresa As Long) As DAOCodigosCFOP
        If instance Is Nothing Then
            instance = New DAOCodigosCFOP(idEmpresa)

        End If
        Return instance
    End Function
#End Region
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
        _IdEmpresa = idEmpresa

    End Sub
End Class
