Imports System.Data
Imports BeltaRex.Percistencia
Imports Dapper

Public Class Pis_CofinsDapper
    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Public Sub New(conn As IDbConnection, transaction As Data.IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub
    ''' <summary>
    ''' An empty CST returns every row. A Nothing CST throws inside the Try, so the error is logged
    ''' and rethrown.
    ''' </summary>
    Public Function Lista_CST(CST As String) As List(Of Pis_Cofins)
        Dim reslist As New List(Of Pis_Cofins)
        Dim Sql As String = ""
        Try
            Sql = "Select * from Pis_Cofins"
            If CST.Length > 0 Then
                Sql += " Where CST=@CST"
            End If
            Dim res As IEnumerable(Of Object)
            ' The CST parameter is passed even when the SQL has no WHERE clause.
            res = _conn.Query(Sql, New With {.CST = CST}, Me._trans)
            For Each r In res
                Dim PisCofins As New Pis_Cofins
                PisCofins.id = r.ID
                PisCofins.CST = r.CST.ToString
                PisCofins.Descricao = r.Descricao.ToString
                PisCofins.AliquotaPis = r.AliquotaPis
                PisCofins.AliquotaCofins = r.AliquotaCofins
                reslist.Add(PisCofins)
            Next
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "Pis_CofinsDapper", ex.Message, Sql, "Lista_CST")
            Throw
        End Try
        Return reslist
    End Function
    ''' <summary>
    ''' The result reflects only the Pis_Cofins update. The product update's row count is ignored.
    ''' If that second update throws after the first succeeded, False is returned.
    ''' </summary>
    Public Function Atualiza_Aliquota_Pis_Cofins(List As Pis_Cofins) As Boolean
        Dim Result As Boolean = False
        Dim Sql As String = ""
        Try
            Sql = "Update Pis_Cofins set AliquotaPis=@AliquotaPis, AliquotaCofins=@AliquotaCofins Where Id=@Id"
            Dim exec As Integer = Me._conn.Execute(Sql, New With {.AliquotaPis = List.AliquotaPis, .AliquotaCofins = List.AliquotaCofins, .Id = List.id}, Me._trans)
            If exec <> 0 Then
                Result = True
            End If
            ' Pis Confis da Tag <pis> dos produtos ...
            Sql = "Update produtoimposto set Aliquotapis=@AliquotaPis, AliquotaConfins=@AliquotaCofins Where SituacaoTributariaConfins like @Cst"
            ' This matches products whose CST text starts with the code followed by " - ". For
            ' example, CST "01" matches "01 - ..." but not "010 - ...".
            Me._conn.Execute(Sql, New With {.AliquotaPis = List.AliquotaPis, .AliquotaCofins = List.AliquotaCofins, .Cst = List.CST + " - %"}, Me._trans)
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "Pis_CofinsDapper", ex.Message, Sql, "Atualiza_Aliquota_Pis_Cofins")
            Result = False
        End Try
        Return Result
    End Function
End Class
