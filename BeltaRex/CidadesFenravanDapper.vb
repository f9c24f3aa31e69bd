' Runs the same city lookup as the hand-built version, but through Dapper with named parameters on
' a connection and transaction handed to AdoBase. Rows come back as dictionaries keyed by the SQL
' aliases, and CriaLista turns them into Cidade objects. Errors land in the Erro property instead
' of an event, so callers check Erro after each call.
Imports AcessoDados
Imports System.Data
Imports Dapper

Public Class CidadesFenravanDapper
Inherits AdoBase
    Implements ICidades, IDisposable

    Private disposedValue As Boolean = False
    Public Overloads Property Erro As String

    Public Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
        Erro = ""
    End Sub

    Public Function Pesquisa_Cidades(Id As Integer, Optional Estado As String = "", Optional Cidade As String = "") As List(Of Percistencia.Cidade) Implements ICidades.Pesquisa_Cidades
        Dim Percistencia As New List(Of Percistencia.Cidade)
        Erro = ""
        Try
            ' WHERE 1=1 lets every filter start with AND, and the aliases are exactly the keys
            ' that CriaLista reads.
            Dim sqlStr As String = "SELECT Cod AS Codigo, Nome, Estado, CodigoIBGEEstado AS IBGEEstado, CodigoIBGEMunicipio AS IBGECidade FROM Alid005 WHERE 1=1"
            Dim parametros As New DynamicParameters()

            If Id > 0 Then
                sqlStr &= " AND Cod = @Id"
                parametros.Add("@Id", Id)
            End If
            ' IsNullOrEmpty accepts Nothing, so omitted or Nothing filters are skipped instead of
            ' failing.
            If Not String.IsNullOrEmpty(Estado) Then
                sqlStr &= " AND Estado = @Estado"
                parametros.Add("@Estado", Estado)
            End If
            If Not String.IsNullOrEmpty(Cidade) Then
                sqlStr &= " AND Nome = @Cidade"
                parametros.Add("@Cidade", Cidade)
            End If

            Dim result = Query(Of IDictionary(Of String, Object))(sqlStr, parametros)
            If result IsNot Nothing Then Percistencia = CriaLista(result)

        Catch ex As Exception
            ' Erro was cleared at the start, so it describes only this call, and the list returned
            ' is empty.
            Erro = ex.Message
        End Try

        Return Percistencia
    End Function

    Private Function CriaLista(dados As IEnumerable(Of IDictionary(Of String, Object))) As List(Of Percistencia.Cidade)
        Dim Lista As New List(Of Percistencia.Cidade)

        Try
            For Each row In dados
                Dim Cidade As New Percistencia.Cidade
                Cidade.Codigo = GetValorInteiro(row, "Codigo")
                Cidade.Nome = GetValorString(row, "Nome")
                Cidade.Estado = GetValorString(row, "Estado")
                Cidade.IBGEEstado = GetValorString(row, "IBGEEstado")
                Cidade.IBGECidade = GetValorString(row, "IBGECidade")
                Lista.Add(Cidade)
            Next
        Catch ex As Exception
            ' Unlike the outer catch, this keeps the rows converted before the failure in the
            ' returned list.
            Erro = ex.Message
        End Try

        Return Lista
    End Function

    ''' <summary>
    ''' This only flips the flag and does not close the connection handed to the constructor.
    ''' </summary>
    Protected Overridable Shadows Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            disposedValue = True
        End If
    End Sub

    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
