' Implements IUnidade on top of AdoBase, passing the connection and transaction straight to the
' base constructor. Both searches return Nothing rather than a list.
Imports System.Data


Public Class UnidadeFenravanDapper
    Inherits AdoBase
    Implements IUnidade


    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub


    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Return Nothing
    End Function

    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos
        Return Nothing
    End Function
End Class
