''' <summary>
''' Lists, inserts, updates and deletes users in the Usuario table, each with a name, group and
''' password column. Lista assembles a WHERE clause from whichever filters are given, runs it
''' through ClAcesso after ClUtil.IniciaBase, and converts the rows in CriaLista. The write methods
''' follow the same order of building SQL, calling IniciaBase, then calling ExecutaSql. All errors
''' are caught and reported only through Erro together with an empty list or False.
''' </summary>
Public Class AdoUsuario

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
                   Optional ByVal Senha As String = "",
                   Optional ByVal Grupo As String = "",
                    Optional ByVal MostraBranco As Boolean = False) As List(Of Usuario)

        Dim ListaRetorno As New List(Of Usuario)

        Try

            ' StrWhere is shared state, so it must be emptied before this query's filters are
            ' added.
            StrWhere = ""
            StrSql = "Select * from Usuario"

            If Codigo > 0 Then
                StrWhere = " codigo=" & Codigo
            End If

            ' Unlike the other list filters, Nome, Senha and Grupo are matched exactly rather than
            ' by prefix. So Lista(Nome:="Ana", Senha:="x1") gives "Select * from Usuario where
            ' Nome='Ana' and Senha='x1' order by Nome", which returns only a user whose name and
            ' password both match.
            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"

                StrWhere &= " Nome='" & Replace(Nome, "'", "''") & "'"
            End If

            If Senha.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"

                StrWhere &= " Senha='" & Replace(Senha, "'", "''") & "'"
            End If

            If Grupo.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " and"

                StrWhere &= " Grupo='" & Replace(Grupo, "'", "''") & "'"
            End If


            If StrWhere.Length > 0 Then StrSql &= " where" & StrWhere

            StrClassificacao = " order by Nome"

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
    ''' Copies codigo, Nome, Grupo and Senha from each row of the first table. CInt on a null codigo
    ''' throws, which ends the loop and keeps the users read so far.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of Usuario)

        Dim ListaRetorno As New List(Of Usuario)

        Try

            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Registro As New Usuario

                Registro.codigo = CInt(Dr.Tables(0).Rows(i)("codigo"))
                Registro.Nome = Dr.Tables(0).Rows(i)("Nome").ToString
                Registro.Grupo = Dr.Tables(0).Rows(i)("Grupo").ToString
                Registro.Senha = Dr.Tables(0).Rows(i)("Senha").ToString

                ListaRetorno.Add(Registro)
            Next

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaRetorno

    End Function

    Public Function Incluir(Lc As Usuario) As Boolean

        Dim Retorno As Boolean = False

        Try

            StrSql = "Insert into Usuario(Nome,Grupo,Senha)values("

            ' All three values are quoted with each single quote doubled. For example, Nome O'Neil
            ' is stored through 'O''Neil'.
            StrSql &= "'" & Replace(Lc.Nome, "'", "''") & "','" & Replace(Lc.Grupo, "'", "''") & "','" & Replace(Lc.Senha, "'", "''") & "')"

            ClUtil.IniciaBase()

            If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Retorno

    End Function

    Public Function Alterar(Lc As Usuario) As Boolean

        Dim Retorno As Boolean

        ' A codigo of 0 skips the update and returns False.
        If Not (Lc.codigo = 0) Then

            Try

                StrSql = "Update Usuario set "

                ' Only Nome and Grupo are written, so this update leaves Senha as it was.
                StrSql &= "Nome='" & Replace(Lc.Nome, "'", "''") & "',"

                StrSql &= "Grupo='" & Replace(Lc.Grupo, "'", "''") & "'"

                StrSql &= " Where codigo=" & Lc.codigo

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

        ' A zero Codigo returns False and never reaches the database.
        If Not (Codigo = 0) Then

            Try

                StrSql = "Delete from Usuario Where codigo=" & Codigo

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then Retorno = True

            Catch ex As Exception
                Erro = ex.Message
            End Try

        End If

        Return Retorno

    End Function

End Class
