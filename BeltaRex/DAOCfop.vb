Imports BeltaRex.Percistencia
Imports System.Data.SqlClient
Imports Dapper

Public Class DAOCfop
    Inherits DAOGenerico(Of Cfop)
#Region " Singleton"
    Dim _IdEmpresa As Long
    Private Shared instance As DAOCfop
    ''' <summary>
    ''' Keeps one shared instance and rebuilds it whenever the requested company differs: CFOP(1),
    ''' CFOP(1), CFOP(2) creates objects on the first and third calls only.
    ''' </summary>
    Public Shared Function CFOP(idEmpresa As Long) As DAOCfop
        If instance Is Nothing OrElse instance._IdEmpresa <> idEmpresa Then
            instance = New DAOCfop(idEmpresa)
        End If
        Return instance
    End Function

#End Region
    Public Sub New(idEmpresa As Long)
        MyBase.New(idEmpresa)
        _IdEmpresa = idEmpresa
    End Sub


    ''' <summary>
    ''' Shadows the base Buscar; the IIf yields lista in both branches, so callers get the query
    ''' result as is.
    ''' </summary>
    Public Shadows Function Buscar() As IEnumerable(Of Cfop)

        Dim lista = BuscaComSQlDireto()
        Return IIf(lista IsNot Nothing, lista, Nothing)

    End Function
    Private Function BuscaComSQlDireto() As List(Of Cfop)


        ' Lists CFOPs with qtdBase = 1 joined to their CST/CSOSN row, filtered on that row's
        ' company and sorted by convencao then CFOP name.
        Dim qryAutoComp = String.Format(" SELECT CF.id idCFOP,CD.ID IdCodigo,CF.CodigoCFOP CodigoCFOP,CD.nome Natureza , CF.NOME  FROM cfop CF " &
                                        " INNER JOIN cstcsosn CD ON CD.id = CF.idCSTCSOSN" &
                                        " WHERE CF.qtdBase=1 AND CD.Idempresa = (?_empresa) ORDER BY CD.convencao,CF.NOME")
        Dim lcParametro As DBParameter


        lcParametro = New DBParameter("?_empresa", System.Data.DbType.Int64, _IdEmpresa)


        Return SQLConn.Consulta(Of Cfop)(qryAutoComp, lcParametro)

    End Function

End Class
