''' <summary>
''' Lists, inserts, updates and deletes manufacturer brands in tblMarcaFab, mapping rows to Marca
''' objects. Each public method writes its SQL into the shared StrSql variable, calls
''' ClUtil.IniciaBase, and then runs the SQL through ClAcesso. Exceptions are caught inside every
''' method, and their message goes to Erro. The caller learns of a failure only through an empty
''' list or a False result together with Erro. Erro is never reset, so a stale message can remain
''' after a later success.
''' </summary>
Public Class AdoMarca

    Dim Dr As DataSet
    Dim _Erro As String

    Property Erro As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    Function Lista(Optional ByVal Codigo As Integer = 0,
                    Optional ByVal Nome As String = "",
                    Optional ByVal MostraBranco As Boolean = False) As List(Of Marca)

        Dim ListaRetorno As New List(Of Marca)

        Try

            ' StrWhere is reset before it is built, because it is shared and may hold text from an
            ' earlier query.
            StrWhere = ""
            StrSql = "Select * from tblMarcaFab"

            ' Codigo filters on CodMarcaFab and Nome on DscMarcaFab. For example, Codigo:=4 and
            ' Nome:="Ac" give "Select * from tblMarcaFab where CodMarcaFab =4 and DscMarcaFab like
            ' 'Ac%' order by CodMarcaFab".
            If Codigo > 0 Then
                StrWhere = " CodMarcaFab =" & Codigo
            End If

            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"

                StrWhere &= " DscMarcaFab like '" & Replace(Nome, "'", "''") & "%'"
            End If

            If StrWhere.Length > 0 Then StrSql &= " where" & StrWhere

            ' Results are ordered by code, not by description.
            StrClassificacao = " order by CodMarcaFab"

            StrSql &= StrClassificacao

            ClUtil.IniciaBase()

            Dr = ClAcesso.ObtemDataset(StrSql, "")

            ListaRetorno = CriaLista(Dr)

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaRetorno

    End Function

    ''' <summary>
    ''' Builds one Marca for each row of the first table. A row whose CodMarcaFab cannot pass
    ''' through CInt ends the loop, and the list holds the rows converted before it.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Marca)

        Dim ListaRetorno As New List(Of Marca)

        Try

            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Registro As New Marca

                Registro.CodMarcaFab = CInt(Dr.Tables(0).Rows(i)("CodMarcaFab"))
                Registro.DscMarcaFab = Dr.Tables(0).Rows(i)("DscMarcaFab").ToString

                ListaRetorno.Add(Registro)
            Next

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaRetorno

    End Function

    Public Function Incluir(Lc As Marca) As Boolean

        Dim Retorno As Boolean = False

        Try

            ' Only the description is sent, and it is quoted with each single quote doubled.
            ' CodMarcaFab is left for the database to assign.
            StrSql = "Insert into tblMarcaFab(DscMarcaFab)values("

            StrSql &= "'" & Replace(Lc.DscMarcaFab, "'", "''") & "')"

            ClUtil.IniciaBase()

            ' Success means at least one row was affected, as counted by ExecutaSql.
            If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Retorno

    End Function

    Public Function Alterar(Lc As Marca) As Boolean

        Dim Retorno As Boolean

        ' A record with CodMarcaFab 0 is left alone, and the method returns False.
        If Not (Lc.CodMarcaFab = 0) Then

            Try

                StrSql = "Update tblMarcaFab set "

                StrSql &= "DscMarcaFab='" & Replace(Lc.DscMarcaFab, "'", "''") & "'"
                StrSql &= " Where CodMarcaFab=" & Lc.CodMarcaFab

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

            Catch ex As Exception
                Erro = ex.Message
            End Try

        End If

        Return Retorno

    End Function

    Public Function Excluir(Codigo As Long) As Boolean

        Dim Retorno As Boolean

        ' A code of 0 makes the method return False without calling the database.
        If Not (Codigo = 0) Then

            Try

                StrSql = "Delete from tblMarcaFab Where CodMarcaFab=" & Codigo

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

            Catch ex As Exception
                Erro = ex.Message
            End Try

        End If

        Return Retorno

    End Function

End Class
