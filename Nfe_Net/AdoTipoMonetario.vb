''' <summary>
''' Lists, inserts, updates and deletes payment forms stored in TblFormaPag, as TipoMonetario
''' objects. Lista builds a filtered SELECT and hands the DataSet to CriaLista, which converts the
''' text, number and boolean columns. Incluir and Alterar write only Nome, Valor and DescricaoNFE.
''' Every method uses the shared StrSql variable and calls ClUtil.IniciaBase before ClAcesso, and
''' each swallows exceptions into Erro.
''' </summary>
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

            ' StrWhere is cleared first, since it is shared between calls and classes.
            StrWhere = ""
            StrSql = "Select * from TblFormaPag"

            ' Codigo and Nome filters are joined with " And". For example, Codigo:=2 and
            ' Nome:="Din" give "Select * from TblFormaPag where Codigo=2 And Nome like'Din%' order
            ' by Nome". The missing space before the quote is accepted by SQL.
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

    ''' <summary>
    ''' Maps each row of the first table to a TipoMonetario. Valor is read with CSng, and Quitado,
    ''' AVista, Cheque and Cartao are read with CBool, so a null in any of them throws. The loop
    ''' then stops and returns the payment forms already converted, with Erro set.
    ''' </summary>
    Private Function CriaLista(ByVal Dr As DataSet) As List(Of TipoMonetario)

        Dim ListaRetorno As New List(Of TipoMonetario)

        Try

            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1

                Dim Registro As New TipoMonetario

                Registro.Codigo = CLng(Dr.Tables(0).Rows(i)("Codigo"))
                Registro.Nome = Dr.Tables(0).Rows(i)("Nome").ToString()
                Registro.Valor = CSng(Dr.Tables(0).Rows(i)("Valor"))
                Registro.Quitado = CBool(Dr.Tables(0).Rows(i)("Quitado"))

                Registro.AVista = CBool(Dr.Tables(0).Rows(i)("AVista"))
                Registro.Cheque = CBool(Dr.Tables(0).Rows(i)("Cheque"))
                Registro.Cartao = CBool(Dr.Tables(0).Rows(i)("Cartao"))

                Registro.DescricaoNFE = Dr.Tables(0).Rows(i)("DescricaoNFE").ToString()

                ListaRetorno.Add(Registro)

            Next

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return ListaRetorno

    End Function

    Public Function Incluir(Lc As TipoMonetario) As Boolean

        Dim Retorno As Boolean = False

        Try

            ' Quitado, AVista, Cheque and Cartao are not part of this insert, so their values come
            ' from whatever the table holds by default.
            StrSql = "Insert into TblFormaPag (Nome,Valor,DescricaoNFE) values("


            ' String.Replace is an instance call here, so a Nothing Nome throws. That exception is
            ' caught below, and the method returns False.
            StrSql &= "'" & Lc.Nome.Replace("'", "''") & "',"

            ' Single.ToString follows the current culture, so the comma decimal separator is
            ' swapped for a point that SQL reads as a decimal. For example, 12,5 becomes 12.5.
            StrSql &= Lc.Valor.ToString.Replace(",", ".") & ","

            StrSql &= "'" & Lc.DescricaoNFE.Replace("'", "''") & "'"

            StrSql &= ")"

            ClUtil.IniciaBase()

            If ClAcesso.ExecutaSql(StrSql, False) > 0 Then
                Retorno = True
            End If

        Catch ex As Exception
            Erro = ex.Message
        End Try

        Return Retorno

    End Function

    Public Function Alterar(Lc As TipoMonetario) As Boolean

        Dim Retorno As Boolean = False

        ' A Codigo of 0 skips the update and returns False.
        If Not Lc.Codigo = 0 Then

            Try

                StrSql = "Update TblFormaPag set "

                StrSql &= "Nome='" & Lc.Nome.Replace("'", "''") & "',"

                ' The same culture conversion as in Incluir applies, so that a value such as 3,75
                ' is stored as 3.75.
                StrSql &= "Valor=" & Lc.Valor.ToString.Replace(",", ".") & ","

                StrSql &= "DescricaoNFE='" & Lc.DescricaoNFE.Replace("'", "''") & "'"

                StrSql &= " Where Codigo=" & Lc.Codigo

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then
                    Retorno = True
                End If

            Catch ex As Exception
                Erro = ex.Message
            End Try

        End If

        Return Retorno

    End Function

    Public Function Excluir(Codigo As Long) As Boolean

        Dim Retorno As Boolean = False

        ' The record is deleted only for a non-zero Codigo. Otherwise the method returns False
        ' without running any SQL.
        If Not Codigo = 0 Then

            Try

                StrSql = "Delete from TblFormaPag "
                StrSql &= " Where Codigo=" & Codigo

                ClUtil.IniciaBase()

                If ClAcesso.ExecutaSql(StrSql, False) > 0 Then
                    Retorno = True
                End If

            Catch ex As Exception
                Erro = ex.Message
            End Try

        End If

        Return Retorno

    End Function

End Class
