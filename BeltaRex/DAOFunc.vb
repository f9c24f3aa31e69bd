Imports Dapper
Imports System.Data.SqlClient
Public Class DAOFunc
    Inherits DAOGenerico(Of Func)

#Region " Singleton"
    Dim _IdEmpresa As Long
    Private Shared instance As DAOFunc
    ''' <summary>
    ''' Caches one instance per company id, replacing it when a different id is requested.
    ''' </summary>
    Public Shared Function Func(idEmpresa As Long) As DAOFunc
        If instance Is Nothing OrElse instance._IdEmpresa <> idEmpresa Then
            instance = New DAOFunc(idEmpresa)

        End If
        Return instance
    End Function
#End Region
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
        _IdEmpresa = idEmpresa
    End Sub

    ''' <summary>
    ''' Shadows the base Buscar; lista is returned unchanged in both IIf branches.
    ''' </summary>
    Public Shadows Function Buscar(nomeFunc As String) As IEnumerable(Of Func)

        Dim lista = BuscaComSQlDireto(nomeFunc)
        Return IIf(lista IsNot Nothing, lista, Nothing)

    End Function
    Private Function BuscaComSQlDireto(nomeFunc As String) As IEnumerable(Of Func)


        Dim qryAutoComp = String.Format("SELECT * FROM func WHERE Idempresa =(?_empresa) AND nome LIKE ?_conteudo ORDER BY nome")
        Dim lcParametro As DBParameter


        Dim lcEmpresa As New DBParameter("?_empresa", System.Data.DbType.Int64, _IdEmpresa)
        ' Surrounds nomeFunc with % so LIKE matches it anywhere in the name: "ana" gives "%ana%",
        ' and an empty or Nothing value gives "%%", listing every func of the company in name
        ' order.
        lcParametro = New DBParameter("?_conteudo", DbType.String, "%" & nomeFunc & "%")


        Return SQLConn.Consulta(Of Func)(qryAutoComp, lcEmpresa, lcParametro)
    End Function

End Class
