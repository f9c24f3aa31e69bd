' Looks up an NBS code in tblNBS with the Query helper inherited from AdoBase and returns the xNBS
' text of the first matching row, or an empty string when there is none.
Imports AcessoDados
Imports BeltaRex.Percistencia
Public Class CNBSDapper
    Inherits AdoBase
    Public Sub New(ByVal conn As IDbConnection, ByVal transaction As IDbTransaction)
        MyBase.New(conn, transaction)
    End Sub

    Public Function Retorna_Descricao(_Codigo As String) As String
        Dim Descricao As String = ""
        Try

            Dim Sql As String = "Select * From tblNBS where cNBS=@Codigo"

            Dim nbs = Query(Of Object)(Sql, New With {.Codigo = _Codigo}).FirstOrDefault

            If nbs IsNot Nothing Then
                Descricao = Convert.ToString(nbs.xNBS)
            End If


        Catch ex As Exception
            ' Any exception is passed to the error-control object, and the method then returns the
            ' empty default.
            Dim cerro As New CytanexControleErros.ControleErro
            cerro.ErroOcorrido("BeltaRex", "CNBSDapper", ex.Message, "", "Retorna_Descricao")
        End Try

        Return Descricao
    End Function
End Class
