Imports System.Data.SqlClient
Imports Dapper
Public Class DAOStatusNota
    Inherits DAOGenerico(Of StatusNota)

#Region " Singleton"
    Dim _IdEmpresa As Long
    Private Shared instance As DAOStatusNota

    ''' <summary>
    ''' Unlike the sibling DAOs, the instance is built once and reused, so later calls with another
    ''' idEmpresa still get the first company's object.
    ''' </summary>
    Public Shared Function Status(idEmpresa As Long) As DAOStatusNota
        If instance Is Nothing Then
            instance = New DAOStatusNota(idEmpresa)
        End If
        Return instance
    End Function
#End Region
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
        _IdEmpresa = idEmpresa
    End Sub

    Public Shadows Function Buscar() As List(Of StatusNota)
        Return BuscaComSQlDireto()
    End Function

    Private Function BuscaComSQlDireto() As List(Of StatusNota)
        ' There is no WHERE clause, so every statusnota row is returned regardless of company, and
        ' ?_empresa does not appear in the query text.
        Dim qryAutoComp = String.Format("SELECT * from statusnota")
        Dim lcParametro As DBParameter
        lcParametro = New DBParameter("?_empresa", System.Data.DbType.Int64, _IdEmpresa)
        Return SQLConn.Consulta(Of StatusNota)(qryAutoComp, lcParametro)
    End Function

End Class
