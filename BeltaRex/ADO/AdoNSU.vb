' Reads and writes the NSU table, which holds last and maximum NSU values and when they were last
' accessed, through an AcessoDadosST connection fetched anew in each public method. The
' constructor seeds the shared UtilNFe globals, which every method copies onto the connection,
' falling back to Utilitarios when a global is Nothing. Alterar and Incluir build SQL text by
' concatenation and return True only if a row was affected. Each method releases its connection in
' Finally unless a transaction is still active on it.
Imports AcessoDados
Imports CytanexControleErros
Imports Dapper
Imports BeltaRex.Percistencia
Namespace ADO
Public Class AdoNSU
    ''' <summary>
    ''' Solicita a conexão e manipulação no banco de dados
    ''' </summary>
    ''' <remarks></remarks>
    Private ClAcesso As AcessoDados.AcessoDadosST
    Private Afetados As Integer = 0
    Sub New(NomeProjeto As String, Sistema_Implementado As String)
        ' The global takes the argument only when the global is still empty or the argument itself
        ' is empty, so a non-empty argument never replaces an already set global.
        If String.IsNullOrEmpty(UtilNFe.Gl_NomeProjeto) OrElse String.IsNullOrEmpty(NomeProjeto) Then
            UtilNFe.Gl_NomeProjeto = NomeProjeto
        End If
        If String.IsNullOrEmpty(UtilNFe.Gl_SistemaImplementado) OrElse String.IsNullOrEmpty(Sistema_Implementado) Then
            UtilNFe.Gl_SistemaImplementado = Sistema_Implementado
        End If
    End Sub

    Public Function Alterar(NSU As NSU) As Boolean
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Try
            ' The connection is stored in the ClAcesso field so the Finally block can reach it.
            ClAcesso = AcessoDadosST.GetClasseConexao(False)

            ' IIf falls back to Utilitarios only when the global is Nothing, so an empty string is
            ' still used as is.
            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ' With no WHERE clause, these columns are set on every row of NSU.
            Sql = "Update NSU set "
            ' Single quotes are doubled so the value stays inside its SQL literal, e.g. 12'3
            ' becomes 12''3.
            Sql &= "UltimoNSU='" & Replace(NSU.UltimoNSU, "'", "''") & "',"
            Sql &= "MaxNSU='" & Replace(NSU.MaxNSU, "'", "''") & "',"
            ' HoraUltimoAcesso is kept as text and must parse with CDate; both values are written
            ' as 24-hour, culture-independent text.
            Sql &= "HoraUltimoAcesso='" & Format(CDate(NSU.HoraUltimoAcesso), "yyyy-MM-dd HH:mm:ss") & "',"
            Sql &= "DataUltimoAcesso='" & Format(NSU.DataUltimoAcesso, "yyyy-MM-dd HH:mm:ss") & "'"


            ' An empty table gives zero affected rows, so the result is False even without an
            ' error.
            If ClAcesso.ExecutaSql(Sql, False, 0, False) > 0 Then
                Retorno = True
            End If
        Catch ex As Exception
            ' Errors are logged but not rethrown, leaving the result False.
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoNSU", ex.Message, Sql, "Alterar")

        Finally
            Try
                ' While a transaction is active the connection stays open for whoever owns that
                ' transaction.
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ErroFinaly As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoNSU", ErroFinaly.Message, Sql, "Alterar")
                ' A failure while disposing turns the result False even if the write succeeded.
                Retorno = False
            End Try
        End Try
        Return Retorno
    End Function

    Public Function Incluir(NSU As NSU) As Boolean
        Dim Retorno As Boolean = False
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)

            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)
            ' ID is not in the column list, so the database must supply it.
            Sql = "Insert Into NSU(UltimoNSU,MaxNSU,HoraUltimoAcesso,DataUltimoAcesso"
            Sql &= ")values("
            Sql &= "'" & Replace(NSU.UltimoNSU, "'", "''") & "',"
            Sql &= "'" & Replace(NSU.MaxNSU, "'", "''") & "',"
            Sql &= "'" & Format(CDate(NSU.HoraUltimoAcesso), "yyyy-MM-dd HH:mm:ss") & "',"
            Sql &= "'" & Format(NSU.DataUltimoAcesso, "yyyy-MM-dd HH:mm:ss") & "')"

            If ClAcesso.ExecutaSql(Sql, False, 0, False) > 0 Then
                Retorno = True
            End If
        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoNSU", ex.Message, Sql, "Incluir")

        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ErroFinaly As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoNSU", ErroFinaly.Message, Sql, "Incluir")
                Retorno = False
            End Try
        End Try
        Return Retorno
    End Function


    Public Function Lista() As NSU
        Dim Retorno As New NSU
        Dim Sql As String = ""
        Try
            ClAcesso = AcessoDadosST.GetClasseConexao(False)

            ClAcesso.NomeProjeto = IIf(UtilNFe.Gl_NomeProjeto IsNot Nothing, UtilNFe.Gl_NomeProjeto, Utilitarios.NomeProjeto)
            ClAcesso.SistemaImplementado = IIf(UtilNFe.Gl_SistemaImplementado IsNot Nothing, UtilNFe.Gl_SistemaImplementado, Utilitarios.SistemaImplementado)

            ' The SQL Server nolock hint reads without taking shared locks, so uncommitted rows
            ' can be seen.
            Sql = "Select * From NSU (nolock)"
            Dim _Drd As IDataReader = ClAcesso.ObtemDataRead(Sql, False)
            ' If the query fails, the error is logged and passed on to the caller.
            Retorno = CriaLista(_Drd)
            ' The reader is kept open during an active transaction, matching the connection rule
            ' below.
            If Not ClAcesso.TransacaoEstaAtiva Then
                _Drd.Dispose()
            End If
        Catch ex As Exception
            Call New ControleErro().ErroOcorrido("BeltaRex", "AdoNSU", ex.Message, Sql, "Lista")
            Throw

        Finally
            Try
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch ErroFinaly As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoNSU", ErroFinaly.Message, Sql, "Lista")
            End Try
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Fills an NSU from the first row only; with no row, the defaults of a new NSU are returned.
    ''' </summary>
    Private Function CriaLista(DR As IDataReader) As NSU
        Dim Retorno As New NSU
        Try
            If DR.Read Then

                Retorno.MaxNSU = DR("MaxNSU").ToString
                Retorno.UltimoNSU = DR("UltimoNSU").ToString
                ' A DBNull column turns into an empty string, which fails IsDate, so
                ' DataUltimoAcesso keeps its default.
                If IsDate(DR("DataUltimoAcesso").ToString) Then
                    Retorno.DataUltimoAcesso = CDate(DR("DataUltimoAcesso"))
                End If
                Retorno.HoraUltimoAcesso = DR("HoraUltimoAcesso").ToString
                ' A conversion error here, such as a null ID, is swallowed and the fields already
                ' set are returned.
                Retorno.ID = CInt(DR("ID"))

            End If
        Catch ex As Exception

        Finally
            Try
                ' The connection is released here, before Lista's own Finally repeats the same
                ' check.
                If Not ClAcesso.TransacaoEstaAtiva Then
                    ClAcesso.Dispose()
                End If
            Catch Erro As Exception
                Call New ControleErro().ErroOcorrido("BeltaRex", "AdoNSU", Erro.Message, "", "CriaLista")
            End Try
        End Try
        Return Retorno
    End Function

End Class
End Namespace
