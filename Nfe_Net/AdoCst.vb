''' <summary>
''' Lists, inserts, updates and deletes rows of tblTipoCST, turning each row into a Cst object.
''' Every method builds its SQL text by joining strings into the shared StrSql and StrWhere
''' variables, calls ClUtil.IniciaBase, and then hands the text to ClAcesso. No method throws.
''' Failures are caught, their message is stored in Erro, and the method returns an empty or partial
''' list or False. Erro is only written on failure and is never cleared, so it keeps the last
''' message even after later calls succeed.
''' </summary>
Public Class AdoCst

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
                   Optional ByVal Cst As String = "",
                    Optional ByVal MostraBranco As Boolean = False) As List(Of Cst)

        Dim ListaRetorno As New List(Of Cst)

        Try

            ' StrWhere is reset first because it is shared and would otherwise still hold the
            ' previous call's filter.
            StrWhere = ""
            StrSql = "Select * from tblTipoCST"

            ' Each filter is added only when it is given, and filters are joined with " and". For
            ' example, Nome:="D'Ag" and Cst:="01" give "Select * from tblTipoCST where Nome like
            ' 'D''Ag%' and CST like '01%' order by Nome". With no filters, every row is returned.
            If Codigo > 0 Then
                StrWhere = " Codigo=" & Codigo
            End If

            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"

                ' Doubling each single quote stops a quote in the name from closing the SQL
                ' literal, and the trailing % turns this into a prefix match.
                StrWhere &= " Nome like '" & Replace(Nome, "'", "''") & "%'"
            End If

            If Cst.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"

                StrWhere &= " CST like '" & Replace(Cst, "'", "''") & "%'"
            End If


            If StrWhere.Length > 0 Then StrSql &= " where" & StrWhere

            StrClassificacao = " order by Nome"

            StrSql &= StrClassificacao

            ClUtil.IniciaBase()

            Dr = ClAcesso.ObtemDataset(StrSql, "")

            ' If ObtemDataset throws, this line is skipped and the empty list created above is
            ' returned.
            ListaRetorno = CriaLista(Dr)

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaRetorno

    End Function

    ''' <summary>
    ''' Copies the columns Codigo, Nome, CST and Descricao of the first table into Cst objects,
    ''' keeping row order. If a conversion fails, such as CInt on a null Codigo, the loop stops and
    ''' the rows already converted are returned, with Erro set.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Cst)

        Dim ListaRetorno As New List(Of Cst)

        Try

            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Registro As New Cst

                Registro.Codigo = CInt(Dr.Tables(0).Rows(i)("Codigo"))
                Registro.Nome = Dr.Tables(0).Rows(i)("Nome").ToString
                Registro.CST = Dr.Tables(0).Rows(i)("CST").ToString
                Registro.Descricao = Dr.Tables(0).Rows(i)("Descricao").ToString

                ListaRetorno.Add(Registro)
            Next

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaRetorno

    End Function

    Public Function Incluir(Lc As Cst) As Boolean

        Dim Retorno As Boolean = False

        Try

            ' Codigo is not written, so its value comes from the database. The method returns True
            ' only when ExecutaSql reports at least one affected row.
            StrSql = "Insert into tblTipoCST(Nome,CST,Descricao)values("

            StrSql &= "'" & Replace(Lc.Nome, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.CST, "'", "''") & "',"
            StrSql &= "'" & Replace(Lc.Descricao, "'", "''") & "')"

            ClUtil.IniciaBase()

            If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Retorno

    End Function

    Public Function Alterar(Lc As Cst) As Boolean

        Dim Retorno As Boolean

        ' A Codigo of 0 is treated as an unsaved record, so False is returned without touching the
        ' database.
        If Not (Lc.Codigo = 0) Then

            Try

                StrSql = "Update tblTipoCST set "

                StrSql &= "Nome='" & Replace(Lc.Nome, "'", "''") & "',"
                StrSql &= "CST='" & Replace(Lc.CST, "'", "''") & "',"
                StrSql &= "Descricao='" & Replace(Lc.Descricao, "'", "''") & "'"
                StrSql &= " Where Codigo=" & Lc.Codigo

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

        ' A Codigo of zero returns False without running any SQL.
        If Not (Codigo = 0) Then

            Try

                StrSql = "Delete from tblTipoCST Where Codigo=" & Codigo

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

            Catch ex As Exception
                Erro = ex.Message
            End Try

        End If

        Return Retorno

    End Function

End Class
