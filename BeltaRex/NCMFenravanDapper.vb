' Looks up one NCM record through the Query helper inherited from AdoBase, with an optional
' connection and transaction passed to the base constructor. PesquisaNCM calls
' UtilNFe.LeConfiguracaoSomaNFE before each query, then returns the first matching row of the ncm
' table as a Percistencia.NCM, or an empty one.
Imports System.Data.Common
Imports Dapper
Imports MySql.Data.MySqlClient

Public Class NCMFenravanDapper
    Inherits AdoBase
    Implements INCM

    Sub New(Optional conn As IDbConnection = Nothing, Optional trans As DbTransaction = Nothing)
        MyBase.New(conn, trans)
    End Sub
    Function PesquisaNCM(NCM As String) As Percistencia.NCM Implements INCM.PesquisaNCM
        Dim res As Percistencia.NCM = New Percistencia.NCM()
        Try
            '-----------------------------------------------------------------
            'Pesquisa NCM
            '-----------------------------------------------------------------
            UtilNFe.LeConfiguracaoSomaNFE()
            ' This statement is replaced in both branches. The aliases give aliqNac and descricao
            ' the names of the Percistencia.NCM properties Aliquota and Nome.
            Dim Sql As String = "SELECT aliqNac AS Aliquota, NCM, descricao AS Nome, CEST FROM ncm"
            Dim Param As Object = Nothing
            ' With no code there is no filter, so the ORDER BY makes the result the row with the
            ' lowest NCM. A null or empty result from Query falls back to a new, empty NCM.
            If String.IsNullOrEmpty(NCM) Then
                Sql = "SELECT aliqNac AS Aliquota, NCM, descricao AS Nome, CEST FROM ncm ORDER BY NCM"
                res = If(Query(Of Percistencia.NCM)(Sql, Nothing)?.FirstOrDefault(), New Percistencia.NCM())
            Else
                Sql = "SELECT aliqNac AS Aliquota, NCM, descricao AS Nome, CEST FROM ncm WHERE NCM = @NCM ORDER BY NCM"
                Param = New With {.NCM = NCM}
                res = If(Query(Of Percistencia.NCM)(Sql, Param)?.FirstOrDefault(), New Percistencia.NCM())
            End If
        Catch ex As Exception
            Dim TrataErro As TratamentoErro = TratamentoErro.IniciaControleErro
            ' The text after the first "LINE" in the upper-cased exception goes to CInt. When it
            ' is not a plain integer, the empty Catch leaves LinhaErro unset.
            Dim CodErro() As String = Split(ex.ToString.ToUpper, "LINE")
            TrataErro.DescricaoErro = ex.ToString & vbCr & vbCr
            TrataErro.Metodo = "NCMFenravanDapper.PesquisaNCM" & vbCr
            If CodErro.Length > 1 Then
                Try
                    TrataErro.LinhaErro = CInt(CodErro(1))
                Catch
                End Try
            End If
            TrataErro.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro ao pesquisar NCM:" & vbCr & ex.Message, MsgBoxStyle.Critical, "Erro ao Pesquisar NCM")
        End Try
        ' On failure res still holds the empty NCM from its declaration, because the assignment is
        ' the last step of each branch.
        Return res
    End Function
End Class
