Imports System.Data.SqlClient
Imports Dapper
Imports DecisaoDTO

Public Class DAODepartamento
    Inherits DAOGenerico(Of Departamento)
#Region " Singleton"
    Dim _IdEmpresa As Long
    Private Shared instance As DAODepartamento
    ''' <summary>
    ''' Returns the shared DAO, creating a new one when none exists or the company id differs from
    ''' the cached one.
    ''' </summary>
    Public Shared Function Departamento(idEmpresa As Long) As DAODepartamento
        If instance Is Nothing OrElse instance._IdEmpresa <> idEmpresa Then
            instance = New DAODepartamento(idEmpresa)

        End If
        Return instance
    End Function
#End Region
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
        _IdEmpresa = idEmpresa
    End Sub

    ''' <summary>
    ''' Partial name search; the IIf returns lista either way, so a Nothing from the query passes
    ''' through unchanged.
    ''' </summary>
    Public Shadows Function Buscar(nomeDepartamento As String) As List(Of Departamento)

        Dim lista = BuscaComSQlDireto(nomeDepartamento)
        Return IIf(lista IsNot Nothing, lista, Nothing)

    End Function
    Private Function BuscaComSQlDireto(nomeDepartamento As String) As List(Of Departamento)


        Dim qryAutoComp = String.Format("SELECT * FROM departamento WHERE Idempresa =(?_empresa) AND nome LIKE ?_conteudo ORDER BY nome")
        Dim lcParametro As DBParameter


        Dim lcEmpresa As New DBParameter("?_empresa", System.Data.DbType.Int64, _IdEmpresa)
        ' Wraps the text in wildcards for LIKE: "vend" becomes "%vend%", matching any name
        ' containing it; an empty or Nothing value gives "%%" and matches every department of the
        ' company.
        lcParametro = New DBParameter("?_conteudo", DbType.String, "%" & nomeDepartamento & "%")


        Return SQLConn.Consulta(Of Departamento)(qryAutoComp, lcEmpresa, lcParametro)
    End Function


End Class
