' Looks up one NCM row through the inherited Query method, using the connection and transaction
' handed to the base class. It maps aliqNac to Aliquota, descricao to Nome, and NCM and CEST by
' name. A blank code returns the lowest NCM in the table; otherwise an exact match is required.
Imports System.Data.Common

Public Class NCMAutoPecasDapper
    Inherits AdoBase
    Implements INCM

    Public Sub New(Optional conn As IDbConnection = Nothing, Optional trans As DbTransaction = Nothing)
        MyBase.New(conn, trans)
    End Sub

    Public Function PesquisaNCM(NCM As String) As Percistencia.NCM Implements INCM.PesquisaNCM
        Dim Retorno As New Percistencia.NCM
        Try
            LeConfiguracaoSomaNFE()
            Dim Sql As String = "SELECT TOP 1 aliqNac AS Aliquota, NCM, descricao AS Nome, CEST FROM ncm"
            Dim P As Object = New With {.NCM = If(String.IsNullOrEmpty(NCM), "%", NCM & "%")}
            ' Both branches return a new, empty NCM when no row comes back, and the Catch path
            ' returns one too, so callers never receive Nothing.
            If String.IsNullOrEmpty(NCM) Then
                Sql = "SELECT TOP 1 aliqNac AS Aliquota, NCM, descricao AS Nome, CEST FROM ncm ORDER BY NCM"
                Dim L As List(Of Percistencia.NCM) = Query(Of Percistencia.NCM)(Sql, Nothing)
                Retorno = If(L.Any, L.First, New Percistencia.NCM)
            Else
                Sql = "SELECT TOP 1 aliqNac AS Aliquota, NCM, descricao AS Nome, CEST FROM ncm WHERE NCM = @NCM ORDER BY NCM"
                P = New With {.NCM = NCM}
                Dim L As List(Of Percistencia.NCM) = Query(Of Percistencia.NCM)(Sql, P)
                Retorno = If(L.Any, L.First, New Percistencia.NCM)
            End If
        Catch ex As Exception
            Dim Err As TratamentoErro = TratamentoErro.IniciaControleErro()
            ' Takes the text after the first LINE in the uppercased exception text as the line
            ' number, so " 42" gives 42. Anything else fails CInt, and LinhaErro stays unset.
            Dim PartesErro() As String = Split(ex.ToString.ToUpper, "LINE")
            Err.DescricaoErro = ex.ToString & vbCr & vbCr
            Err.Metodo = "NCMAutoPecasDapper.PesquisaNCM" & vbCr
            If PartesErro.Length > 1 Then
                Try
                    Err.LinhaErro = CInt(PartesErro(1))
                Catch
                End Try
            End If
            Err.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro ao pesquisar NCM:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro ao Pesquisar NCM")
        End Try
        Return Retorno
    End Function
End Class
