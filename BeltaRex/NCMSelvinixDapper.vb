' Reads one NCM record through the inherited Query helper, with rows returned untyped and copied
' into a Percistencia.NCM by hand. UtilNFe.LeConfiguracaoSomaNFE runs before every query. An empty
' or null code drops the WHERE filter and takes the lowest NCM in the table.
Imports System.Data.SqlClient
Imports Dapper

Public Class NCMSelvinixDapper
    Inherits AdoBase
    Implements INCM

    Private Const NomeInstancia As String = "Access"

    Sub New(Optional conn As IDbConnection = Nothing, Optional trans As IDbTransaction = Nothing)
        MyBase.New(conn, trans)
    End Sub
    Function PesquisaNCM(NCM As String) As Percistencia.NCM Implements INCM.PesquisaNCM
        Dim res As New Percistencia.NCM
        Try
            '-----------------------------------------------------------------
            'Pesquisa NCM
            '-----------------------------------------------------------------
            UtilNFe.LeConfiguracaoSomaNFE()
            Dim Sql As String = "SELECT aliqNac, NCM, descricao, CEST FROM ncm"
            Dim Param As Object = Nothing
            ' Rows come back as Object, so the reads of linha.aliqNac and the other columns are
            ' resolved by name at run time. Those names must match the columns in the select
            ' exactly.
            Dim linhas As IEnumerable(Of Object) = Nothing
            If String.IsNullOrEmpty(NCM) Then
                Sql = "SELECT aliqNac, NCM, descricao, CEST FROM ncm ORDER BY NCM"
                linhas = Query(Of Object)(Sql, Nothing)
            Else
                Sql = "SELECT aliqNac, NCM, descricao, CEST FROM ncm WHERE NCM = @NCM ORDER BY NCM"
                Param = New With {.NCM = NCM}
                linhas = Query(Of Object)(Sql, Param)
            End If
            ' Count walks the sequence before FirstOrDefault takes the first row. With no rows,
            ' every field keeps its default from New.
            If Not linhas Is Nothing AndAlso linhas.Count > 0 Then
                Dim linha As Object = linhas.FirstOrDefault
                ' A column read as Nothing becomes 0 for the rate or an empty string for the text
                ' fields, so it does not fail the conversion.
                res.Aliquota = If(linha.aliqNac Is Nothing, 0D, CDec(linha.aliqNac))
                res.NCM = If(linha.NCM Is Nothing, "", linha.NCM.ToString)
                res.Nome = If(linha.descricao Is Nothing, "", linha.descricao.ToString)
                res.CEST = If(linha.CEST Is Nothing, "", linha.CEST.ToString)
            End If
        Catch ex As Exception
            ' Errors go to TratamentoErro and a message box. The caller still gets res, which is
            ' empty when the failure came before the copy, or partly filled when it came during
            ' it.
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMSelvinixDapper.PesquisaNCM" & vbCr
            If CodErro.Length > 1 Then
                Try
                    TrataErro.LinhaErro = CInt(CodErro(1))
                Catch
                End Try
            End If
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro ao pesquisar NCM:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro ao Pesquisar NCM")
        End Try
        Return res
    End Function
End Class
