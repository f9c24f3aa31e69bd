' Reads and maintains the SerieNF table, which keeps one counter per document type and series, and
' reserves the next number for NFC-e, NFS-e and MDF-e. Each public method opens its own connection
' through AcessoDadosST.GetClasseConexao and keeps it in the shared ClAcesso field. It then fills
' the connection's project and system names from the UtilNFe globals, or from
' AcessoDados.Utilitarios when those are Nothing. It runs SQL built as strings, with single quotes
' doubled, and disposes the connection in Finally unless a transaction is active. Errors raised
' inside the Try blocks are caught, and the methods then return a list, False, 0 or an empty
' series instead of throwing.
Imports CytanexControleErros
Imports AcessoDados

Namespace ADO
Public Class AdoSerie

    ''' <summary>
    ''' Replaced at the start of every method, so it always refers to the connection of the most
    ''' recent call on this instance.
    ''' </summary>
    Private ClAcesso As AcessoDadosST
    ''' <summary>
    ''' Row count returned by the most recent ExecutaSql call in any method of this instance; each
    ''' method reads it right after its own statement.
    ''' </summary>
    Private Afetados As Integer = 0
    ''' <summary>
    ''' Snapshot of the UtilNFe global taken in the constructor; the data methods read UtilNFe
    ''' directly and do not use this field.
    ''' </summary>
    Protected ReadOnly GlNomeProjeto As String
    Protected ReadOnly SistemaImplementado As String

    ''' <summary>
    ''' Blank or null arguments leave the UtilNFe globals untouched. For example, New AdoSerie("",
    ''' "") keeps whatever an earlier instance stored, and a non-blank value here changes the
    ''' globals for every other instance too.
    ''' </summary>
    Public Sub New(NomeProjeto As String, Sistema_Implementado As String)
        If Not String.IsNullOrWhiteSpace(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If

        If Not String.IsNullOrWhiteSpace(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If

        GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        SistemaImplementado = UtilNFe.Gl_SistemaImplementado
    End Sub


    ''' <summary>
    ''' Builds an optional filter from both arguments. Serie="1" and Tipo="NFC-e" give "Select *
    ''' From SerieNF Where Serie='1' and Tipo='NFC-e'", and both empty return every row. Passing
    ''' Nothing for either raises on Length inside the Try, which yields an empty list.
    ''' </summary>
    Public Function RecuperaNumeroNF(Optional Tipo As String = "", Optional Serie As String = "") As List(Of Percistencia.SerieNF)
        Dim RetornoLista As New List(Of Percistencia.SerieNF)
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ' IIf returns Object and evaluates both branches. An empty global string is not
            ' Nothing, so it is still chosen over the Utilitarios fallback.
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

            Dim dbr As IDataReader
            Dim Where As String = ""
            Sql = "Select * From SerieNF"
            If Serie.Length > 0 Then
                ' Doubling each single quote keeps the value inside the SQL literal, so a quote in
                ' Serie cannot end the string early.
                Where = " Where Serie='" + Replace(Serie, "'", "''") + "'"
            End If
            ' The Tipo clause starts with " and " when a Serie clause already exists, otherwise
            ' with " Where ", so either filter can be used alone.
            If Tipo.Length > 0 Then
                If Where.Length > 0 Then
                    Where += " and "
                Else
                    Where += " Where "
                End If
                Where += "Tipo='" + Replace(Tipo, "'", "''") + "'"
            End If
            Sql += Where

            dbr = ClAcesso.ObtemDataRead(Sql, False)
            Dim n As New Percistencia.SerieNF
            While dbr.Read
                n = New Percistencia.SerieNF
                ' ID and NumeroNF are assigned without conversion; a DBNull or incompatible value
                ' throws here, and the list keeps only the rows read before it.
                n.ID = dbr("ID")
                n.Tipo = dbr("Tipo").ToString
                n.Serie = dbr("Serie").ToString
                n.Usuario = dbr("Usuario").ToString
                n.NumeroNF = dbr("NumeroNF")
                RetornoLista.Add(n)
            End While
            dbr.Close()
        Catch ex As Exception
            ' The SQL text is logged with the message; the caller still gets the list, possibly
            ' partly filled.
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex.Message, Sql, "RecuperaNumeroNF")
        Finally
            ' The connection is disposed only when no transaction is active, so a transaction
            ' opened elsewhere keeps it open.
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex2.Message, Sql, "RecuperaNumeroNF")
            End Try
        End Try

        Return RetornoLista
    End Function


    ''' <summary>
    ''' Same query pattern as RecuperaNumeroNF but filtered only by Tipo, and ID is never read, so
    ''' items from this list carry the default ID. AtualizaNumeroNF and Excluir need IDs taken from
    ''' RecuperaNumeroNF instead.
    ''' </summary>
    Public Function Lista(Optional Tipo As String = "") As List(Of Percistencia.SerieNF)
        Dim RetornoLista As New List(Of Percistencia.SerieNF)
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

            Sql = "Select * From SerieNF"
            If Tipo.Length > 0 Then
                Sql += " Where Tipo='" + Replace(Tipo, "'", "''") + "'"
            End If

            Dim dbr As IDataReader

            dbr = ClAcesso.ObtemDataRead(Sql, False)
            Dim n As New Percistencia.SerieNF
            While dbr.Read
                n = New Percistencia.SerieNF
                n.Tipo = dbr("Tipo").ToString
                n.Serie = dbr("Serie").ToString
                n.Usuario = dbr("Usuario").ToString
                n.NumeroNF = dbr("NumeroNF")
                RetornoLista.Add(n)
            End While
            dbr.Close()
        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex.Message, Sql, "Lista")
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex2.Message, Sql, "RecuperaNumeroNF")
            End Try
        End Try

        Return RetornoLista
    End Function


    'Inclusao inicial da serie no sistema
    Public Function SalvaNumeroNF(Serie As Percistencia.SerieNF) As Boolean
        ' The existing Tipo/Serie row is deleted before the insert, so repeated calls leave a
        ' single row for that pair as long as both statements succeed. Exceptions in this Try are
        ' not logged and leave the result False.
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

            Sql = "Delete from SerieNF where Tipo='" & Replace(Serie.Tipo, "'", "''") & "' and serie='" & Replace(Serie.Serie, "'", "''") & "'"
            ClAcesso.ExecutaSql(Sql, False, 0, False)

            Sql = "Insert Into SerieNF(Tipo,Serie,Usuario,NumeroNF"
            Sql += ")values("
            Sql += ("'" + Replace(Serie.Tipo, "'", "''") + "',")
            Sql += ("'" + Replace(Serie.Serie, "'", "''") + "',")
            ' Usuario is always the operating-system user running the process; the Usuario
            ' property of the argument is ignored.
            Sql += ("'" + Replace(System.Environment.UserName, "'", "''") + "',")
            ' NumeroNF is appended unquoted as a number, e.g. 150 ends the statement with ",150)".
            Sql += Serie.NumeroNF & ")"

            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
            ' True only when the insert itself affected rows; the delete's count is not checked.
            If Afetados > 0 Then
                Retorno = True
            End If
        Catch ex As Exception
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex2.Message, Sql, "SalvaNumeroNF")
                ' A failure while disposing turns the result into False even if the insert
                ' succeeded.
                Retorno = False
            End Try
        End Try

        Return Retorno
    End Function

    'No projeto nfce ja é banco de dados, no caso ja atualiza
    Public Function Reserva_Numero_NFCe() As Integer
        ' Zero is the "no number reserved" result that callers must check. For a stored NumeroNF
        ' of 41 the method returns 42 and leaves 42 in the table.
        Dim Numero As Integer = 0
        Dim Sql As String = ""
        ' The connection is obtained outside the Try, so a failure here reaches the caller instead
        ' of returning 0.
        ClAcesso = AcessoDadosST.GetClasseConexao(False)
        ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
        ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

        Dim dbr As IDataReader

        Try
            Sql = "Select NumeroNF From SerieNF where Tipo='NFC-e'"

            dbr = ClAcesso.ObtemDataRead(Sql, False)
            Dim n As New Percistencia.SerieNF
            While dbr.Read
                ' Only the first NFC-e row is read, because of Exit While; with no row Numero
                ' stays 0.
                Numero = CInt(dbr("NumeroNF")) + 1
                Exit While
            End While
            dbr.Close()
            ' The increment applies to every NFC-e row. The read and the update are separate
            ' statements on the same connection.
            Sql = "update SerieNF set NumeroNF=([NumeroNF] +1) where Tipo='NFC-e'"
            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
            ' Without an NFC-e row the update changes nothing and the method returns 0, so unlike
            ' NFS-e and MDF-e no row is created.
            If Afetados = 0 Then
                Numero = 0
            End If
        Catch ex As Exception
            Numero = 0
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex2.Message, Sql, "SalvaNumeroNF")
            End Try
        End Try


        Return Numero
    End Function

    'No projeto nfce ja é banco de dados, no caso ja atualiza
    Public Function Reserva_Numero_NFSe() As (Integer, String)

        Dim Sql As String = ""
        ' Result pairs the reserved number with its series. Stored 10 with series "A" returns (11,
        ' "A"); a failure returns (0, "").
        Dim Numero As Integer = 0
        Dim Serie As String = ""
        ClAcesso = AcessoDadosST.GetClasseConexao(False)
        ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
        ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

        Dim dbr As IDataReader

        Try
            Sql = "Select Serie,NumeroNF From SerieNF where Tipo='NFS-e'"

            dbr = ClAcesso.ObtemDataRead(Sql, False)
            Dim n As New Percistencia.SerieNF
            Dim tbExiste As Boolean = False
            If dbr.Read Then
                Numero = CInt(dbr("NumeroNF")) + 1
                Serie = dbr("Serie").ToString
                tbExiste = True
            Else
                ' With no NFS-e row yet, the first number is 1 in series "900". The insert below
                ' stores 1 there, so the next call returns (2, "900").
                Numero = 1
                Serie = "900"
            End If
            dbr.Close()
            If tbExiste Then
                Sql = "update SerieNF set NumeroNF=([NumeroNF] + 1) where Tipo='NFS-e'"
            Else
                ' The new row's Usuario column is not set by this insert.
                Sql = "insert into SerieNF (NumeroNF,Tipo,serie) values (1,'NFS-e','900')"
            End If
            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
            ' Zero affected rows means nothing was stored, so both parts are reset to their
            ' failure values.
            If Afetados = 0 Then
                Numero = 0
                Serie = ""
            End If
        Catch ex As Exception
            Numero = 0
            Serie = ""
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex2.Message, Sql, "SalvaNumeroNF")
            End Try
        End Try

        Return (Numero, Serie)
    End Function

    'No projeto nfce ja é banco de dados, no caso ja atualiza
    Public Function Reserva_Numero_MDFe() As Integer
        ' Follows the same steps as Reserva_Numero_NFSe but returns only the number; a missing
        ' MDF-e row is created with NumeroNF 1 in series "001".
        Dim Numero As Integer = 0
        Dim Sql As String = ""
        ClAcesso = AcessoDadosST.GetClasseConexao(False)
        ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
        ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

        Dim dbr As IDataReader

        Try
            Sql = "Select NumeroNF From SerieNF where Tipo='MDF-e'"

            dbr = ClAcesso.ObtemDataRead(Sql, False)
            Dim n As New Percistencia.SerieNF
            Dim tbExiste As Boolean = False
            If dbr.Read Then
                Numero = CInt(dbr("NumeroNF")) + 1
                tbExiste = True
            Else
                Numero = 1
            End If
            dbr.Close()
            If tbExiste Then
                Sql = "update SerieNF set NumeroNF=([NumeroNF] +1) where Tipo='MDF-e'"
            Else
                Sql = "insert into SerieNF (NumeroNF,Tipo,serie) values (1,'MDF-e','001')"
            End If
            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
            If Afetados = 0 Then
                Numero = 0
            End If
        Catch ex As Exception
            Numero = 0
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex2.Message, Sql, "SalvaNumeroNF")
            End Try
        End Try

        Return Numero
    End Function

    ''' <summary>
    ''' Increments the counter of the row with this ID. An ID matching no row gives False, and
    ''' exceptions in the Try are not logged.
    ''' </summary>
    Public Function AtualizaNumeroNF(Id As Integer) As Boolean
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

            ' ID is an Integer concatenated into the statement, so no quoting is needed.
            Sql = "Update SerieNF set NumeroNF=NumeroNF + 1 where ID=" & Id

            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
            If Afetados > 0 Then
                Retorno = True
            End If
        Catch ex As Exception
        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex2.Message, Sql, "AtualizaNumeroNF")
                Retorno = False
            End Try
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Deletes the row with this ID, as read by RecuperaNumeroNF. It returns True only when a row
    ''' was removed, and a dispose failure turns the result into False.
    ''' </summary>
    Public Function Excluir(ByVal ID As Integer) As Boolean
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, AcessoDados.Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, AcessoDados.Utilitarios.SistemaImplementado)

            Sql = "Delete from SerieNF"
            Sql = Sql & " Where Id=" & ID
            Afetados = ClAcesso.ExecutaSql(Sql, False, 0, False)
            If Afetados > 0 Then
                Retorno = True
            End If
        Catch ex As Exception
        Finally

            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ex2 As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoSerie", ex2.Message, Sql, "Excluir")
                Retorno = False
            End Try

        End Try

        Return Retorno
    End Function

End Class
End Namespace
