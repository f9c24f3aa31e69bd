Public Class AdoTipoMonetario

    Dim _Erro As String
    Dim Dr As DataSet

    Property Erro As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    Function Lista(Optional ByVal Codigo As Long = 0,
                   Optional ByVal Nome As String = "",
                   Optional ByVal MostraBranco As Boolean = False) As List(Of TipoMonetario)

        Dim ListaRetorno As New List(Of TipoMonetario)

        Try

            StrWhere = ""
            StrSql = "Select * from TblFormaPag"

            If Codigo > 0 Then
                StrWhere = " Codigo=" & Codigo
            End If

            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then StrWhere &= " And"

                StrWhere &= " Nome like'" & Replace(Nome, "'", "''") & "%'"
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

    Private Function CriaLista(ByVal Dr As DataSet) As List(Of TipoMonetario)

        Dim ListaRetorno As New List(Of TipoMonetario)

        Try

            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1

                Dim Lista As New TipoMonetario

                Lista.Codigo = CLng(Dr.Tables(0).Rows(i)("Codigo"))
                Lista.Nome = Dr.Tables(0).Rows(i)("Nome").ToString()
                Lista.Valor = CSng(Dr.Tables(0).Rows(i)("Valor"))
                Lista.Quitado = CBool(Dr.Tables(0).Rows(i)("Quitado"))

                Lista.AVista = CBool(Dr.Tables(0).Rows(i)("AVista"))
                Lista.Cheque = CBool(Dr.Tables(0).Rows(i)("Cheque"))
                Lista.Cartao = CBool(Dr.Tables(0).Rows(i)("Cartao"))

                Lista.DescricaoNFE = Dr.Tables(0).Rows(i)("DescricaoNFE").ToString()

                ListaRetorno.Add(Lista)

            Next

        Catch ex As Exception

        End Try

        Return ListaRetorno

    End Function

    Public Function Incluir(LcLista As TipoMonetario) As Boolean

        Dim Retorno As Boolean = False

        Try

            StrSql = "Insert into TblFormaPag (Nome,Valor,DescricaoNFE) values("


            StrSql &= "'" & LcLista.Nome.Replace("'", "''") & "',"

            StrSql &= LcLista.Valor.ToString.Replace(",", ".") & ","

            StrSql &= "'" & LcLista.DescricaoNFE.Replace("'", "''") & "'"

            StrSql &= ")"

            ClUtil.IniciaBase()

            If ClAcesso.ExecutaSql(StrSql, False) > 0 Then
                Retorno = True
            End If

        Catch ex As Exception

        End Try

        Return Retorno

    End Function

    Public Function Alterar(LcLista As TipoMonetario) As Boolean

        Dim Retorno As Boolean = False

        If Not LcLista.Codigo = 0 Then

            Try

                StrSql = "Update TblFormaPag set "

                StrSql &= "Nome='" & LcLista.Nome.Replace("'", "''") & "',"

                StrSql &= "Valor=" & LcLista.Valor.ToString.Replace(",", ".") & ","

                StrSql &= "DescricaoNFE='" & LcLista.DescricaoNFE.Replace("'", "''") & "'"

                StrSql &= " Where Codigo=" & LcLista.Codigo

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then
                    Retorno = True
                End If

            Catch ex As Exception

            End Try

        End If

        Return Retorno

    End Function

    Public Function Excluir(Codigo As Long) As Boolean

        Dim Retorno As Boolean = False

        If Not Codigo = 0 Then

            Try

                StrSql = "Delete from TblFormaPag "
                StrSql &= " Where Codigo=" & Codigo

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then
                    Retorno = True
                End If

            Catch ex As Exception

            End Try

        End If

        Return Retorno

    End Function

End Class
