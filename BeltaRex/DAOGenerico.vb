Imports Dapper

''' <summary>
''' Base of the DAO*(idEmpresa) family (DAOCfop, DAOStatusNota, DaoIcms, ...): keeps the company
''' and hands the family's queries to SQLConn, which runs them on the program's database.
''' </summary>
Public Class DAOGenerico(Of T)
    Protected ReadOnly IdEmpresa As Long
    Protected ReadOnly SQLConn As New ConexaoDAOGenerico

    Public Sub New(idEmpresa As Long)
        Me.IdEmpresa = idEmpresa
    End Sub
End Class

''' <summary>
''' One named, typed parameter of a DAOGenerico query ("?_nome" in the SQL text).
''' </summary>
Public Class DBParameter
    Public Property Nome As String
    Public Property Tipo As DbType
    Public Property Valor As Object

    Public Sub New(nome As String, tipo As DbType, valor As Object)
        Me.Nome = nome
        Me.Tipo = tipo
        Me.Valor = valor
    End Sub
End Class

''' <summary>
''' Runs a DAOGenerico query on the connection of the [ConfigBanco] settings and maps the rows
''' to T by column name.
''' </summary>
Public Class ConexaoDAOGenerico
    Public Function Consulta(Of T)(sql As String, ParamArray parametros() As DBParameter) As List(Of T)
        Dim conexao As IDbConnection = AcessoDadosST.GetClasseConexao().AbreConexao()
        Dim valores As New DynamicParameters
        For Each parametro In parametros
            valores.Add(parametro.Nome, parametro.Valor, parametro.Tipo)
        Next
        Return conexao.Query(Of T)(sql, valores).ToList()
    End Function
End Class
