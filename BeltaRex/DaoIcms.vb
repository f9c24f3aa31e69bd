Imports System.Data.SqlClient
Imports Dapper
Public Class DaoIcms
    Inherits DAOGenerico(Of Icms)
#Region " Singleton"

    Dim _IdEmpresa As Long
    Private Shared instance As DaoIcms
    ''' <summary>
    ''' Rebuilds the cached instance only when idEmpresa differs from the one it was created with.
    ''' </summary>
    Public Shared Function Icms(idEmpresa As Long) As DaoIcms
        If instance Is Nothing OrElse instance._IdEmpresa <> idEmpresa Then
            instance = New DaoIcms(idEmpresa)

        End If
        Return instance
    End Function
#End Region
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
        _IdEmpresa = idEmpresa
    End Sub
    ''' <summary>
    ''' Returns the icms rows whose uf equals the given value exactly, limited to the cached
    ''' company.
    ''' </summary>
    Public Shadows Function Buscar(uf As String) As List(Of Icms)
        Return BuscaComSQlDireto(uf)
    End Function

    Private Function BuscaComSQlDireto(ufSelecionada As String) As List(Of Icms)


        ' Both uf and company are bound parameters; String.Format has no arguments here and just
        ' returns the literal.
        Dim qryAutoComp = String.Format("SELECT * from icms where uf = ?_uf and IdEmpresa = ?_empresa")
        Dim lcParametro As DBParameter


        Dim lcEmpresa As New DBParameter("?_empresa", System.Data.DbType.Int64, _IdEmpresa)
        lcParametro = New DBParameter("?_uf", System.Data.DbType.String, ufSelecionada)


        Return SQLConn.Consulta(Of Icms)(qryAutoComp, lcEmpresa, lcParametro)
    End Function


End Class
