''' <summary>
''' Lists, inserts, updates and deletes subgroup rows in tblSubGrupo, each tied to a parent group by
''' its numeric Grupo column. The key column is Contagem, and every method's Codigo or Contagem
''' value refers to it. Every operation writes its SQL text into the shared StrSql, calls
''' ClUtil.IniciaBase, and passes the text to ClAcesso. Errors are never rethrown. The message lands
''' in Erro, and the call returns an empty or partial list or False.
''' </summary>
Public Class AdoSubGrupo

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
                    Optional ByVal Grupo As Integer = 0,
                    Optional ByVal MostraBranco As Boolean = False) As List(Of SubGrupo)

        Dim ListaRetorno As New List(Of SubGrupo)

        Try

            ' StrWhere is shared, so it is cleared before the new filter is assembled.
            StrWhere = ""
            StrSql = "Select * from tblSubGrupo"

            ' Codigo is matched against Contagem, Nome against a Descricao prefix, and Grupo
            ' exactly. For example, Nome:="Be" and Grupo:=3 give "Select * from tblSubGrupo where
            ' Descricao like 'Be%' and Grupo=3 order by Descricao".
            If Codigo > 0 Then
                StrWhere = " Contagem=" & Codigo
            End If

            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"

                StrWhere &= " Descricao like '" & Replace(Nome, "'", "''") & "%'"
            End If

            ' A Grupo of zero or less adds no filter, so subgroups of every group are returned.
            If Grupo > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"

                StrWhere &= " Grupo=" & Grupo
            End If

            If StrWhere.Length > 0 Then StrSql &= " where" & StrWhere

            StrClassificacao = " order by Descricao"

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
    ''' Reads Contagem through CInt and Grupo through CLng from each row of the first table. A null
    ''' in either column throws, which stops the loop and keeps the rows already read.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of SubGrupo)

        Dim ListaRetorno As New List(Of SubGrupo)

        Try

            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Registro As New SubGrupo

                Registro.Contagem = CInt(Dr.Tables(0).Rows(i)("Contagem"))
                Registro.Descricao = Dr.Tables(0).Rows(i)("Descricao").ToString
                Registro.Grupo = CLng(Dr.Tables(0).Rows(i)("Grupo"))

                ListaRetorno.Add(Registro)
            Next

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaRetorno

    End Function

    Public Function Incluir(Lc As SubGrupo) As Boolean

        Dim Retorno As Boolean = False

        Try

            ' Grupo is numeric and is concatenated without quotes, while Descricao is quoted with
            ' each single quote doubled. For example, Descricao "Tinta" with Grupo 7 gives
            ' "...values('Tinta',7)".
            StrSql = "Insert into tblSubGrupo(Descricao,Grupo)values("

            StrSql &= "'" & Replace(Lc.Descricao, "'", "''") & "',"
            StrSql &= Lc.Grupo & ")"

            ClUtil.IniciaBase()

            If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Retorno

    End Function

    Public Function Alterar(Lc As SubGrupo) As Boolean

        Dim Retorno As Boolean

        ' Contagem 0 means there is no stored row to update, so False is returned at once.
        If Not (Lc.Contagem = 0) Then

            Try

                StrSql = "Update tblSubGrupo set "

                StrSql &= "Descricao='" & Replace(Lc.Descricao, "'", "''") & "',"
                ' Grupo is written unquoted here too, so moving a subgroup to another group is
                ' just a change to this number.
                StrSql &= "Grupo=" & Lc.Grupo
                StrSql &= " Where Contagem=" & Lc.Contagem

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

        ' A zero Codigo returns False and skips the database call.
        If Not (Codigo = 0) Then

            Try

                StrSql = "Delete from tblSubGrupo Where Contagem=" & Codigo

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

            Catch ex As Exception
                Erro = ex.Message
            End Try

        End If

        Return Retorno

    End Function

End Class
