' Reads units from the Access table Alid004 with Dapper over the connection and transaction given
' to the constructor. These go to AdoBase and are also kept in the read-only conn and trans
' fields. Each search gets dynamic rows and passes them to CriaLista, which reads Cod, Nome,
' QUANTIDADE and SIMBOLO through UtilNFe.GetValorString. A failure in a search is logged through
' ControleErro and returns Nothing.
Imports DecisaoControleErros
Imports Dapper
Imports System.Data

Public Class UnidadeSelvinixDapper

    Inherits AdoBase
    Implements IUnidade

    Const NomeInstancia As String = "Access"


    Sub New(conn As IDbConnection, trans As IDbTransaction)
        MyBase.New(conn, trans)
        ' Me is needed because the parameters have the same names as the fields.
        Me.conn = conn
        Me.trans = trans
    End Sub
    Private ReadOnly conn As IDbConnection
    Private ReadOnly trans As IDbTransaction

    ''' <summary>
    ''' A failure on any row, for example a Cod that is not numeric, discards the whole list and
    ''' returns Nothing without logging anything.
    ''' </summary>
    Private Function CriaLista(dados As IEnumerable(Of Object)) As List(Of Unidade)
        Dim ListaUnidade As New List(Of Unidade)
        Try
            For Each registro In dados
                Dim QtdEstoque As String
                Dim unidade As New Unidade
                unidade.Codigo = CLng(UtilNFe.GetValorString(registro, "Cod"))
                unidade.Nome = UtilNFe.GetValorString(registro, "Nome")
                QtdEstoque = UtilNFe.GetValorString(registro, "QUANTIDADE")
                ' An empty quantity is replaced with "0" before CSng, so a row without a quantity
                ' gets Com = 0.
                If QtdEstoque.Length = 0 Then
                    QtdEstoque = "0"
                End If
                unidade.Com = CSng(QtdEstoque)
                unidade.Simbolo = UtilNFe.GetValorString(registro, "SIMBOLO")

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
            Dim LinhaSQL As String = "SELECT * FROM Alid004 ORDER BY Simbolo"
            ' The query runs inside trans, so it sees any uncommitted work in that transaction.
            Dim registros As List(Of Object) = conn.Query(LinhaSQL, , trans).ToList
            ListaUnidade = CriaLista(registros)
        Catch ex As Exception
            Dim objControl As New ControleErro
            objControl.ErroOcorrido("BeltaRex", "UnidadeSelvinixDapper", ex.Message, "", "PesquisaUnidade_Todos")
            ListaUnidade = Nothing
        End Try
        Return ListaUnidade
    End Function

    Public Function PesquisaUnidade_Codigo(Codigo As String) As List(Of Unidade) Implements IUnidade.PesquisaUnidade_Codigo
        Dim ListaUnidade As New List(Of Unidade)
        Try

            Dim LinhaSQL As String = "Select * from Alid004 where cod = @cod order by Simbolo"
            ' Codigo is passed as the Cod property of an anonymous object to fill @cod, rather
            ' than spliced into the SQL text as in UnidadeSelvinix.
            Dim registros As List(Of Object) = conn.Query(LinhaSQL, New With {.Cod = Codigo}, trans).ToList
            ListaUnidade = CriaLista(registros)
        Catch ex As Exception
            ' Errors are logged through ControleErro. Callers only see Nothing.
            Dim objControl As New ControleErro
            objControl.ErroOcorrido("BeltaRex", "UnidadeSelvinixDapper", ex.Message, "", "PesquisaUnidade_Codigo")
            ListaUnidade = Nothing
        End Try

        Return ListaUnidade
    End Function
End Class
