''' <summary>
''' Lists, inserts, updates and deletes rows of tblGrupos as Grupo objects by building SQL text in
''' the shared StrSql. Lista filters by Contagem and by a RazaoSocial prefix, always orders by
''' RazaoSocial, and loads a DataSet that CriaLista maps from its first table. The write methods
''' return True only when ClAcesso.ExecutaSql reports more than zero rows, and ClUtil.IniciaBase is
''' called just before each ClAcesso call. Exceptions are caught and their message is stored in
''' Erro, which starts as Nothing here and is never cleared.
''' </summary>
Public Class AdoGrupo

    Private Dr As DataSet
    Public Property Erro As String

    Private Function TrataAspas(Valor As String) As String
        Return Replace(Valor, "'", "''")
    End Function

    ''' <summary>
    ''' Example: Codigo 3 and Nome Ped produce Select * from tblGrupos where Contagem=3 and
    ''' RazaoSocial like 'Ped%' order by RazaoSocial; with neither filter, no where clause is added.
    ''' </summary>
    Public Function Lista(Optional Codigo As Integer = 0, Optional Nome As String = "", Optional MostraBranco As Boolean = False) As List(Of Grupo)
        Dim _lista As New List(Of Grupo)
        Try
            StrWhere = ""
            StrSql = "Select * from tblGrupos"
            If Codigo > 0 Then
                ' Each condition starts with a space, so where and and are appended without
                ' trailing spaces.
                StrWhere = " Contagem=" & Codigo
            End If
            If Nome.Length > 0 Then
                If StrWhere.Length > 0 Then
                    StrWhere &= " and"
                End If
                StrWhere &= " RazaoSocial like '" & TrataAspas(Nome) & "%'"
            End If
            If StrWhere.Length > 0 Then
                StrSql &= " where" & StrWhere
            End If
            StrClassificacao = " order by RazaoSocial"
            StrSql &= StrClassificacao
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataset(StrSql, "")
            _lista = CriaLista(Dr)
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return _lista
    End Function

    ''' <summary>
    ''' A null ValorPL or Valor becomes 0. A null RazaoSocial, LancaComissao or MaterialPesado makes
    ''' its conversion throw, which ends the loop with the groups read so far and puts the message
    ''' in Erro.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of Grupo)
        Dim lista As New List(Of Grupo)
        Try
            For j As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim Lc As New Grupo
                Lc.Contagem = CInt(Dr.Tables(0).Rows(j).Item("Contagem"))
                Lc.RazaoSocial = CStr(Dr.Tables(0).Rows(j).Item("RazaoSocial"))
                Lc.ValorPL = CSng(IIf(IsDBNull(Dr.Tables(0).Rows(j).Item("ValorPL")), 0, Dr.Tables(0).Rows(j).Item("ValorPL")))
                Lc.Valor = CSng(IIf(IsDBNull(Dr.Tables(0).Rows(j).Item("Valor")), 0, Dr.Tables(0).Rows(j).Item("Valor")))
                Lc.LancaComissao = CBool(Dr.Tables(0).Rows(j).Item("LancaComissao"))
                Lc.MaterialPesado = CBool(Dr.Tables(0).Rows(j).Item("MaterialPesado"))
                lista.Add(Lc)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return lista
    End Function

    ''' <summary>
    ''' Contagem is not in the column list. The Booleans are written as the text True or False, and
    ''' Valor and ValorPL use a point as the decimal separator, e.g. 2,5 becomes 2.5.
    ''' </summary>
    Public Function Incluir(Lc As Grupo) As Boolean
        Dim _rtn As Boolean = False
        Try
            StrSql = "Insert into tblGrupos(RazaoSocial,LancaComissao,Valor,ValorPL,MaterialPesado)values("
            StrSql &= "'" & TrataAspas(Lc.RazaoSocial) & "',"
            StrSql &= Lc.LancaComissao & ","
            StrSql &= Lc.Valor.ToString.Replace(",", ".") & ","
            StrSql &= Lc.ValorPL.ToString.Replace(",", ".") & ","
            StrSql &= Lc.MaterialPesado.ToString.Replace(",", ".") & ")"
            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                _rtn = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return _rtn
    End Function

    Public Function Alterar(Lc As Grupo) As Boolean
        Dim _rtn As Boolean = False
        ' A zero Contagem skips the update and returns False.
        If Lc.Contagem <> 0 Then
            Try
                StrSql = "Update tblGrupos set "
                StrSql &= "RazaoSocial='" & TrataAspas(Lc.RazaoSocial) & "',"
                StrSql &= "LancaComissao=" & Lc.LancaComissao & ","
                StrSql &= "Valor=" & Lc.Valor.ToString.Replace(",", ".") & ","
                StrSql &= "ValorPL=" & Lc.ValorPL.ToString.Replace(",", ".") & ","
                StrSql &= "MaterialPesado=" & Lc.MaterialPesado
                StrSql &= " Where Contagem=" & Lc.Contagem
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                    _rtn = True
                End If
            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If
        Return _rtn
    End Function

    Public Function Excluir(Codigo As Long) As Boolean
        Dim _rtn As Boolean = False
        ' A zero Codigo converts to False, so nothing is deleted and False is returned.
        If Codigo Then
            Try
                StrSql = "Delete from tblGrupos Where Contagem=" & Codigo
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                    _rtn = True
                End If
            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If
        Return _rtn
    End Function

End Class
