' Implements IUnidade over the connection and transaction given to the constructor, which go to
' AdoBase and are also kept in _conn and _trans. Both searches return a new empty list, never
' Nothing, whatever code is passed.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DecisaoControleErros
Imports Dapper

Public Class UnidadeAutoPecasDapper
    Inherits AdoBase
    Implements IUnidade

    Private _conn As SqlConnection
    Private _trans As SqlTransaction

    Sub New(conn As SqlConnection, trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Dim ListaUnidade As New List(Of Unidade)

        Return ListaUnidade
    End Function

    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos
        Dim ListaUnidade As New List(Of Unidade)

        Return ListaUnidade
    End Function
End Class
