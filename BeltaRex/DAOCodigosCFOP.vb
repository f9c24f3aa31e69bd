Imports System.Data.SqlClient
Imports Dapper
Public Class DAOCodigosCFOP
    Inherits DAOGenerico(Of CodigosCFOP)
#Region " Singleton"
    Dim _IdEmpresa As Long
    Private Shared instance As DAOCodigosCFOP
    ''' <summary>
    ''' Same caching as the other DAOs: the shared instance is replaced only when idEmpresa changes.
    ''' </summary>
    Public Shared Function CFOPCod(idEmpresa As Long) As DAOCodigosCFOP
        If instance Is Nothing OrElse instance._IdEmpresa <> idEmpresa Then
            instance = New DAOCodigosCFOP(idEmpresa)

        End If
        Return instance
    End Function
#End Region
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
        _IdEmpresa = idEmpresa

    End Sub
    ''' <summary>
    ''' Returns every cfop row whose codigocfop equals lcNumeroCFOP exactly and belongs to the
    ''' cached company; both values go in as bound parameters rather than being concatenated into
    ''' the SQL.
    ''' </summary>
    Public Shadows Function Buscar(lcNumeroCFOP As String) As IEnumerable(Of CodigosCFOP)
        Dim lcSQL As String
        Dim lcParametro As DBParameter
        lcSQL = "Select * From cfop where codigocfop = ?_codigoCFOP  and idempresa = ?_empresa"
        lcParametro = New DBParameter("?_codigoCFOP", System.Data.DbType.String, lcNumeroCFOP)
        Return SQLConn.Consulta(Of CodigosCFOP)(lcSQL, lcParametro, New DBParameter("?_empresa", System.Data.DbType.Int64, _IdEmpresa))
    End Function

End Class
