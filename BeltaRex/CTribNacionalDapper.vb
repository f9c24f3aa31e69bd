' Returns the xTribNac text of the tblcTribNacional row whose cTribNac equals the given code, or
' an empty string when nothing matches or the query throws.
Imports System.Data
Public Class CTribNacionalDapper
    Inherits AdoBase

    Sub New(conn As IDbConnection, transaction As IDbTransaction)
        MyBase.New(conn, transaction)

    End Sub

    Public Function Retorna_Descricao(_Codigo As String) As String
        Dim Ret As String = ""
        Try
            Dim sql As String = "Select * From tblcTribNacional where cTribNac=@Codigo"
            Dim obj = Query(Of Object)(sql, New With {.Codigo = _Codigo}).FirstOrDefault
            If obj IsNot Nothing Then
                ' obj is late-bound, so xTribNac is resolved at run time; Convert.ToString turns a
                ' NULL column into an empty string.
                Ret = Convert.ToString(obj.xTribNac)
            End If
        Catch ex As Exception
            Dim cErro As New DecisaoControleErros.ControleErro
            cErro.ErroOcorrido("BeltaRex", "CTribNacionalDapper", ex.Message, "", NameOf(Retorna_Descricao))
        End Try
        Return Ret
    End Function
End Class
