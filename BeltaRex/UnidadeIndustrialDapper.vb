' Reads the Unidade table with Dapper on the SqlConnection and SqlTransaction given to the
' constructor. These go to AdoBase and are also kept in _conn and _trans for the queries. Each
' search gets dynamic rows and passes them to CriaLista, which copies CODIGO, Nome, QUANTIDADE and
' SIMBOLO into Unidade objects. Any failure turns the result into Nothing.
Imports System.Data.SqlClient
Imports DecisaoControleErros
Imports Dapper

Public Class UnidadeIndustrialDapper

    Inherits AdoBase
    Implements IUnidade

    Private _conn As SqlConnection
    Private _trans As SqlTransaction

    Sub New(conn As SqlConnection, trans As SqlTransaction)
        MyBase.New(conn, trans)
        _conn = conn
        _trans = trans
    End Sub

    ''' <summary>
    ''' Reads each dynamic row by late binding. A failure on any row, for example a CODIGO that is
    ''' not numeric, discards the whole list and returns Nothing without logging anything.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of Unidade)
        Dim ListaUnidade As New List(Of Unidade)
        Try
            For Each registro In dados
                Dim QtdEstoque As String
                Dim unidade As New Unidade
                unidade.Codigo = CLng(registro.CODIGO.ToString)
                unidade.Nome = registro.Nome.ToString
                QtdEstoque = registro.QUANTIDADE.ToString
                ' An empty QUANTIDADE is stored as "0" so that CSng gets a number and Com becomes
                ' 0.
                If QtdEstoque.Length = 0 Then
                    QtdEstoque = 0
                End If
                unidade.Com = CSng(QtdEstoque)
                unidade.Simbolo = registro.SIMBOLO.ToString

                ListaUnidade.Add(unidade)
            Next
        Catch ex As Exception
            ListaUnidade = Nothing
        End Try

        Return ListaUnidade
    End Function


    Public Function PesquisaUnidade_Todos() As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Todos
        Dim ListaUnidade As New List(Of Unidade)
        Try
            Dim strSqls As String = "Select * from Unidade order by Simbolo"
            ' The query runs inside _trans, so it sees any uncommitted work in that transaction.
            Dim registros As List(Of Object) = _conn.Query(strSqls, , _trans).ToList
            ListaUnidade = CriaLista(registros)
        Catch ex As Exception
            Dim objControl As New ControleErro
            ' The error is logged through ControleErro with only the exception message, and the
            ' caller receives Nothing.
            objControl.ErroOcorrido("BeltaRex", "UnidadeIndustrialDapper", ex.Message, "", "PesquisaUnidade_Todos")
            ListaUnidade = Nothing
        End Try

        Return ListaUnidade
    End Function

    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Dim ListaUnidade As New List(Of Unidade)
        Try

            Dim LinhaComando As String = "Select * from Unidade where CODIGO = @codigo order by Simbolo"
            ' Codigo is sent as the value of @codigo rather than spliced into the SQL text.
            Dim registros As List(Of Object) = _conn.Query(LinhaComando, New With {.Codigo = Codigo}, _trans).ToList
            ListaUnidade = CriaLista(registros)
        Catch ex As Exception
            ' Unlike PesquisaUnidade_Todos, this search only shows the error in a message box
            ' before returning Nothing.
            MsgBox(ex.ToString)
            ListaUnidade = Nothing
        End Try

        Return ListaUnidade
    End Function
End Class
