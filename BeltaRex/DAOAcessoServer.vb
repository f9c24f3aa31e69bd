Imports System.Data.SqlClient
Imports Dapper

Public Class DAOAcessoServer
    Inherits DAOGenerico(Of AcessoServer)
#Region " Singleton"

    Public Shared Function AcessoSQL() As DAOAcessoServer
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Passes the company id to DAOGenerico; no local copy of it is kept here.
    ''' </summary>
    Public Sub New(idEmpresa As Long)

        MyBase.New(idEmpresa)

    End Sub


End Class
