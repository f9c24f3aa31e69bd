' Reads and writes SerieNF rows through the caller's connection and transaction. Each row holds a
' document Tipo, a Serie and its current number NumeroNF. The Reserva methods read the current
' number, increment it in the same transaction and return the number just reserved, with 0 marking
' a failure. Reserva_Numero_NFSe and Reserva_Numero_MDFe create their row when it is missing, but
' Reserva_Numero_NFCe does not. Every method logs errors through ControleErro and returns an empty
' list, False or 0 instead of throwing.
Imports Dapper
Imports System.Data
Imports System.Data.SqlClient
Imports BeltaRex.Percistencia

Public Class SerieDapper

    Private ReadOnly _conn As IDbConnection
    Private ReadOnly _trans As IDbTransaction
    Public Sub New(conn As IDbConnection, transaction As Data.IDbTransaction)
        _conn = conn
        _trans = transaction
    End Sub

    Function RecuperaNumeroNF(Optional Tipo As String = "", Optional Serie As String = "") As List(Of SerieNF)
        Dim result As New List(Of SerieNF)
        Try
            Dim sql As String
            sql = "Select * From SerieNF"
            Dim where As New List(Of String)
            Dim parameters As New DynamicParameters
            ' Each non-empty filter adds a condition and its parameter. Tipo "NFC-e" with Serie
            ' "1" gives Select * From SerieNF Where Serie=@Serie and Tipo=@Tipo, and two empty
            ' filters read the whole table. An argument passed as Nothing throws here, and the
            ' Catch turns that into an empty list.
            If Serie.Length > 0 Then
                where.Add("Serie=@Serie")
                parameters.Add("Serie", Serie)
            End If
            If Tipo.Length > 0 Then
                where.Add("Tipo=@Tipo")
                parameters.Add("Tipo", Tipo)
            End If
            If where.Count > 0 Then
                sql += " Where " + String.Join(" and ", where)
            End If
            Dim res As IEnumerable(Of Object)
            res = _conn.Query(sql, parameters, Me._trans)
            For Each r In res
                Dim itemA As New SerieNF
                itemA.ID = r.ID
                itemA.Tipo = r.Tipo.ToString
                itemA.Serie = r.Serie.ToString
                ' A null Usuario becomes an empty string. Tipo and Serie are read with ToString
                ' directly, so a null in either throws, and the list built so far is returned.
                itemA.Usuario = If(r.Usuario Is Nothing, "", r.Usuario.ToString)
                itemA.NumeroNF = r.NumeroNF
                result.Add(itemA)
            Next
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "SerieDapper", ex.Message, "", "RecuperaNumeroNF")

        End Try
        Return result
    End Function
    Function Lista(Optional Tipo As String = "") As List(Of SerieNF)
        Dim result As New List(Of SerieNF)
        Try
            Dim sql As String
            sql = "Select * From SerieNF"
            If Tipo.Length > 0 Then
                sql += " Where Tipo=@Tipo"
            End If
            Dim res As IEnumerable(Of Object)
            res = _conn.Query(sql, New With {.Tipo = Tipo}, Me._trans)
            ' Unlike RecuperaNumeroNF, this loop leaves ID unset, so each item keeps the default
            ' ID.
            For Each r In res
                Dim itemA As New SerieNF
                itemA.Tipo = r.Tipo.ToString
                itemA.Serie = r.Serie.ToString
                itemA.Usuario = If(r.Usuario Is Nothing, "", r.Usuario.ToString)
                itemA.NumeroNF = r.NumeroNF
                result.Add(itemA)
            Next
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "SerieDapper", ex.Message, "", "Lista")

        End Try
        Return result
    End Function



    Public Function SalvaNumeroNF(Serie As SerieNF) As Boolean
        Dim result As Boolean = False
        Try
            ' When the insert succeeds, deleting first leaves one row for this Tipo and Serie,
            ' whatever was there before. If the insert then fails, the delete stays pending in the
            ' caller's transaction.
            _conn.Execute("Delete from SerieNF where Tipo=@Tipo and serie=@Serie", New With {.Tipo = Serie.Tipo, .Serie = Serie.Serie}, _trans)
            Dim sql As String
            sql = "Insert Into SerieNF(Tipo,Serie,Usuario,NumeroNF) values(@Tipo,@Serie,@Usuario,@NumeroNF)"
            ' Usuario is taken from Environment.UserName, the account running the process, not
            ' from the SerieNF passed in.
            result = _conn.Execute(sql, New With {.Tipo = Serie.Tipo, .Serie = Serie.Serie, .Usuario = Environment.UserName, .NumeroNF = Serie.NumeroNF}, Me._trans) > 0
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "SerieDapper", ex.Message, "", "SalvaNumeroNF")
            result = False
        End Try
        Return result
    End Function
    Public Function Reserva_Numero_NFCe() As Integer
        Dim result As Integer = 0
        Try
            ' Example: a stored NumeroNF of 41 returns 42, and the row becomes 42. Without an
            ' NFC-e row the number stays 0 and the Update touches nothing, so 0 is returned.
            Dim nuf As Integer? = _conn.QueryFirstOrDefault(Of Integer?)("Select NumeroNF From SerieNF where Tipo='NFC-e'", Nothing, _trans)
            If nuf.HasValue Then
                result = nuf.Value + 1
            End If
            If _conn.Execute("update SerieNF set NumeroNF=([NumeroNF] +1) where Tipo='NFC-e'", Nothing, _trans) = 0 Then
                result = 0
            End If
        Catch ex As Exception
            result = 0
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "SerieDapper", ex.Message, "", "Reserva_Numero_NFCe")
        End Try
        Return result
    End Function
    Public Function Reserva_Numero_NFSe() As (Integer, String)
        Dim r_NumeroNfse As Integer = 0
        Dim r_SerieNfse As String = ""
        Try
            ' A stored Serie 2 with NumeroNF 7 returns (8, "2"). A missing row is inserted and (1,
            ' "900") is returned. Any failure returns (0, "").
            Dim item As Object = _conn.QueryFirstOrDefault("Select Serie,NumeroNF From SerieNF where Tipo='NFS-e'", Nothing, _trans)
            Dim r As Boolean = False
            If item IsNot Nothing Then
                ' CInt on a null NumeroNF throws, and the Catch then resets both values.
                r_NumeroNfse = CInt(item.NumeroNF) + 1
                r_SerieNfse = item.Serie.ToString
                r = True
            Else
                r_NumeroNfse = 1
                r_SerieNfse = "900"
            End If
            Dim sql As String
            If r Then
                sql = "update SerieNF set NumeroNF=([NumeroNF] + 1) where Tipo='NFS-e'"
            Else
                sql = "insert into SerieNF (NumeroNF,Tipo,serie) values (1,'NFS-e','900')"
            End If
            If _conn.Execute(sql, Nothing, _trans) = 0 Then
                r_NumeroNfse = 0
                r_SerieNfse = ""
            End If
        Catch ex As Exception
            r_NumeroNfse = 0
            r_SerieNfse = ""
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "SerieDapper", ex.Message, "", "Reserva_Numero_NFSe")
        End Try
        Return (r_NumeroNfse, r_SerieNfse)
    End Function
    Public Function Reserva_Numero_MDFe() As Integer
        Dim result As Integer = 0
        Try
            ' Follows the same pattern as NFS-e: an existing number 7 gives 8 with an Update, and
            ' a missing row gives 1 with an Insert using serie 001.
            Dim nuf As Integer? = _conn.QueryFirstOrDefault(Of Integer?)("Select NumeroNF From SerieNF where Tipo='MDF-e'", Nothing, _trans)
            Dim r As Boolean = nuf.HasValue
            If r Then
                result = nuf.Value + 1
            Else
                result = 1
            End If
            Dim sql As String
            If r Then
                sql = "update SerieNF set NumeroNF=([NumeroNF] +1) where Tipo='MDF-e'"
            Else
                sql = "insert into SerieNF (NumeroNF,Tipo,serie) values (1,'MDF-e','001')"
            End If
            ' Zero affected rows from either statement turns the reserved number into 0.
            If _conn.Execute(sql, Nothing, _trans) = 0 Then
                result = 0
            End If
        Catch ex As Exception
            result = 0
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "SerieDapper", ex.Message, "", "Reserva_Numero_MDFe")
        End Try
        Return result
    End Function

    Public Function AtualizaNumeroNF(Id As Integer) As Boolean
        Dim result As Boolean = False
        Try

            ' Increments the row chosen by ID without reading it first. Returns False when no row
            ' has that ID.
            result = _conn.Execute("Update SerieNF set NumeroNF=NumeroNF + 1 where ID=@Id", New With {.ID = Id}, _trans) > 0
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "SerieDapper", ex.Message, "", "AtualizaNumeroNF")
            result = False
        End Try
        Return result
    End Function
    Public Function Excluir(ID As Integer) As Boolean
        Dim result As Boolean = False
        Try
            ' True only when a row with that ID was deleted.
            result = _conn.Execute("Delete from SerieNF Where Id=@Id", New With {.ID = ID}, _trans) > 0
        Catch ex As Exception
            Dim objControl As New LordeRio.ControleErro
            objControl.ErroOcorrido("BeltaRex", "SerieDapper", ex.Message, "", "Excluir")

            result = False
        End Try
        Return result
    End Function
End Class
