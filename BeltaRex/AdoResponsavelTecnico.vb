' Reads, inserts, updates and deletes rows of the ResponsavelTecnico table. Each call gets a
' connection object from AcessoDadosST.GetClasseConexao and builds its SQL by concatenation,
' doubling single quotes in text values. Lista runs the select and passes the DataSet to
' CriaLista, which maps rows into items. The write methods return True only when ExecutaSql
' reports more than zero affected rows. Failures are caught rather than thrown: Erro is set by
' every method except Excluir, and it is never cleared, so it may still hold an earlier message.
Imports AcessoDados

Public Class AdoResponsavelTecnico

    ''' <summary>
    ''' Keeps the DataSet from the most recent Lista call after the method returns.
    ''' </summary>
    Dim Dr As DataSet
    ''' <summary>
    ''' Reassigned at the start of every database call rather than held from construction.
    ''' </summary>
    Dim ClAcesso As AcessoDadosST
    Public Property Erro As String

    ''' <summary>
    ''' On any failure the list comes back empty and Erro holds the cause.
    ''' </summary>
    Public Function Lista() As List(Of ResponsavelTecnico)
        Dim ListaRetorno As New List(Of ResponsavelTecnico)
        Try
            Dim StrSql As String = "Select * FROM ResponsavelTecnico "

            ClAcesso = AcessoDadosST.GetClasseConexao
            ' Returns every column and row of the table with no filter or ordering.
            Dr = ClAcesso.ObtemDataset(StrSql)
            ' If mapping fails partway, the rows mapped before the failure are still returned, and
            ' Erro is set by CriaLista.
            ListaRetorno = CriaLista(Dr)

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ListaRetorno
    End Function
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of ResponsavelTecnico)
        Dim Lista As New List(Of ResponsavelTecnico)
        Try
            ' Only the first table is read; an empty result leaves the list empty without setting
            ' Erro.
            For i = 0 To Dr.Tables(0).Rows.Count - 1
                Dim item As New ResponsavelTecnico

                ' ToString turns a DBNull column into an empty string, and a missing column name
                ' throws, which ends the loop at this row.
                item.Codigo = Dr.Tables(0).Rows(i)("Codigo").ToString
                item.Empresa = Dr.Tables(0).Rows(i)("empresa").ToString
                item.Cnpj = Dr.Tables(0).Rows(i)("Cnpj").ToString
                item.Email = Dr.Tables(0).Rows(i)("Email").ToString
                item.Responsavel = Dr.Tables(0).Rows(i)("Responsavel").ToString
                item.Telefone = Dr.Tables(0).Rows(i)("Telefone").ToString
                'novo campos
                item.CSRT = Dr.Tables(0).Rows(i)("CSRT").ToString
                item.hash_CSRT = Dr.Tables(0).Rows(i)("hash_CSRT").ToString
                Lista.Add(item)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Lista
    End Function
    Public Function Incluir(ByVal Empresa As ResponsavelTecnico) As Boolean
        Dim Resp As Boolean = False
        Try
            Dim StrSql As String = ""

            ' The column order here must match the order of the values appended below.
            StrSql = "Insert into ResponsavelTecnico (Empresa, Cnpj,Telefone, Responsavel, Email,CSRT,hash_CSRT"
            StrSql = StrSql & " )values("
            StrSql = StrSql & "'" & Empresa.Empresa.Replace("'", "''") & "',"
            ' Cnpj and Telefone use the Visual Basic Replace function, which accepts Nothing,
            ' while the other fields call String.Replace, so a Nothing there throws, is caught,
            ' and the insert returns False.
            StrSql = StrSql & "'" & Replace(Empresa.Cnpj, "'", "''") & "',"
            StrSql = StrSql & "'" & Replace(Empresa.Telefone, "'", "''") & "',"
            StrSql = StrSql & "'" & Empresa.Responsavel.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Empresa.Email.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Empresa.CSRT.Replace("'", "''") & "',"
            StrSql = StrSql & "'" & Empresa.hash_CSRT.Replace("'", "''") & "')"

            ClAcesso = AcessoDadosST.GetClasseConexao
            If ClAcesso.ExecutaSql(StrSql) > 0 Then Resp = True

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Resp
    End Function

    Public Function Alterar(ByVal Empresa As ResponsavelTecnico) As Boolean
        Dim Resp As Boolean = False
        ' Codigo is tested as a Boolean, so a zero code skips the update and returns False without
        ' setting Erro.
        If Empresa.Codigo Then
            Try
                Dim StrSql As String = ""

                StrSql = "Update ResponsavelTecnico set "
                StrSql = StrSql & "Empresa='" & Empresa.Empresa.Replace("'", "''") & "',"
                StrSql = StrSql & "Cnpj='" & Replace(Empresa.Cnpj, "'", "''") & "',"
                StrSql = StrSql & "Telefone='" & Replace(Empresa.Telefone, "'", "''") & "',"
                StrSql = StrSql & "Responsavel='" & Empresa.Responsavel.Replace("'", "''") & "',"
                StrSql = StrSql & "Email='" & Empresa.Email.Replace("'", "''") & "',"
                StrSql = StrSql & "CSRT='" & Empresa.CSRT.Replace("'", "''") & "',"
                StrSql = StrSql & "hash_CSRT='" & Empresa.hash_CSRT.Replace("'", "''") & "'"
                ' Codigo is appended unquoted, so the filter compares against the numeric codigo
                ' column.
                StrSql = StrSql & " Where codigo=" & Empresa.Codigo

                ClAcesso = AcessoDadosST.GetClasseConexao
                If ClAcesso.ExecutaSql(StrSql) > 0 Then Resp = True

            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If

        Return Resp
    End Function
    Public Function Excluir(ByVal Codigo As Long) As Boolean
        Dim Resp As Boolean = False
        ' A zero code returns False without running any SQL.
        If Codigo Then
            Try
                Dim StrSql As String = ""

                StrSql = "Delete from ResponsavelTecnico"
                StrSql = StrSql & " Where codigo=" & Codigo
                ClAcesso = AcessoDadosST.GetClasseConexao
                ' Any exception in this block also yields False, and Erro is left unchanged.
                If ClAcesso.ExecutaSql(StrSql) > 0 Then Resp = True
            Catch ex As Exception
            End Try
        End If
        Return Resp
    End Function
End Class
