Imports System.Data.SqlClient
Imports Dapper
Public Class DaoIcmsUf
    Inherits DAOGenerico(Of IcmsUF)
#Region " Singleton"

    Dim _IdEmpresa As Long
    Private Shared instance As DaoIcmsUf
    ''' <summary>
    ''' One shared instance, replaced when a different company id is requested: IcmsUF(3) followed
    ''' by IcmsUF(3) reuses the object, while IcmsUF(4) rebuilds it.
    ''' </summary>
    Public Shared Function IcmsUF(idEmpresa As Long) As DaoIcmsUf
        If instance Is Nothing OrElse instance._IdEmpresa <> idEmpresa Then
            instance = New DaoIcmsUf(idEmpresa)

        End If
        Return instance
    End Function

#End Region

    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
        _IdEmpresa = idEmpresa
    End Sub

    ''' <summary>
    ''' Looks up icmsUF rows by exact uf match within the cached company.
    ''' </summary>
    Public Shadows Function Buscar(uf As String) As List(Of IcmsUF)
        Return BuscaComSQlDireto(uf)
    End Function

    Private Function BuscaComSQlDireto(ufSelecionada As String) As List(Of IcmsUF)


        ' String.Format without arguments leaves the text untouched; uf and company arrive as
        ' bound parameters rather than being concatenated into the SQL.
        Dim qryAutoComp = String.Format("SELECT * from icmsUF where uf = ?_uf and IdEmpresa =?_empresa")
        Dim lcParametro As DBParameter


        Dim lcEmpresa As New DBParameter("?_empresa", System.Data.DbType.Int64, _IdEmpresa)
        lcParametro = New DBParameter("?_uf", System.Data.DbType.String, ufSelecionada)


        Return SQLConn.Consulta(Of IcmsUF)(qryAutoComp, lcEmpresa, lcParametro)
    End Function


End Class
