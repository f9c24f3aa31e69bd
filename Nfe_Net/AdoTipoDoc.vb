' Reads and writes tblTipoDoc rows, each keyed by CodTipoDoc and mapped to a TipoDoc object, using
' the same pattern as the other Ado classes. Lista builds a filtered SELECT ordered by DscTipoDoc
' and hands the DataSet to CriaLista. Incluir, Alterar and Excluir each build one statement and
' run it through ClAcesso after ClUtil.IniciaBase. Exceptions raised while building or running the
' SQL land in Erro instead of reaching the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports AcessoDados

Public Class AdoTipoDoc
    '############################### Váriaveis 
    Dim Dr As DataSet
    ''' <summary>
    ''' Each method writes this when it catches an exception, and nothing clears it.
    ''' </summary>
    Private _Erro As String
    '############################### Propriedades
    Public Property Erro As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property
    '############################### Métodos Comuns a classes 
    '1.Criar listar 
    Public Function Lista(Optional Codigo As Long = 0, Optional Nome As String = "", Optional Receita As Boolean = False, Optional Despesa As Boolean = False, Optional CFOP As String = "", Optional MostraBranco As Boolean = False) As List(Of TipoDoc)
        Dim ListaRetorno As New List(Of TipoDoc)
        Try
            'comando base 
            StrWhere = ""
            StrSql = "Select * from tblTipoDoc"
            'monta as clausulas do where da sql 
            If Codigo > 0 Then
                'Caso seja setado acrescenta no where
                StrWhere = " " & "CodTipoDoc" & "=" & Codigo
            End If
            ' An explicit Nothing for Nome or CFOP makes .Length throw, which the Catch turns into
            ' an empty list and a message in Erro. Only quotes are doubled, so % or _ typed in
            ' Nome still act as LIKE wildcards.
            If Nome.Length > 0 Then
                'Caso seja setado acrescenta no where
                If StrWhere.Length > 0 Then
                    StrWhere += " And"
                End If
                StrWhere = StrWhere & " " & "DscTipoDoc" & " like" & "'" & Replace(Nome, "'", "''") & "%'"
            End If
            If CFOP.Length > 0 Then
                'Caso seja setado acrescenta no where
                If StrWhere.Length > 0 Then
                    StrWhere += " And"
                End If
                StrWhere = StrWhere & " " & "CFOP" & " like" & "'" & Replace(CFOP, "'", "''") & "%'"
            End If

            ' A Boolean concatenated into a string becomes the text True, so this adds
            ' "Receita=True". A False argument adds no filter, so Lista cannot select rows where
            ' Receita is false.
            If Receita Then
                'Se where for maior que 0 acrecenta o and 
                If StrWhere.Length > 0 Then
                    StrWhere += " And"
                End If
                StrWhere = StrWhere & " " & "Receita" & "=" & Receita
            End If
            If Despesa Then
                'Se where for maior que 0 acrecenta o and 
                If StrWhere.Length > 0 Then
                    StrWhere += " And"
                End If
                StrWhere = StrWhere & " " & "Despesa" & "=" & Despesa
            End If
            '#Fim
            'Se where for maior que 0 acrecenta o where
            If StrWhere.Length > 0 Then
                ' For example, Nome="Nota" with Receita=True gives "Select * from tblTipoDoc where
                ' DscTipoDoc like'Nota%' And Receita=True order by DscTipoDoc".
                StrSql = StrSql & " where" & StrWhere
            End If
            'monta classificação
            StrClassificacao = " order by DscTipoDoc"
            StrSql += StrClassificacao
            ClUtil.IniciaBase()

            Dr = ClAcesso.ObtemDataset(StrSql, "")
            ListaRetorno = CriaLista(Dr)
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return ListaRetorno
    End Function
    'Metodo que cria lista não pertence a interface
    Private Function CriaLista(Dr As DataSet) As List(Of TipoDoc)
        Dim Lista As New List(Of TipoDoc)
        Try

            ' Reads only the first table. If a row fails, the Catch stops the loop and the rows
            ' mapped so far are returned with Erro set.
            For i As Integer = 0 To Dr.Tables(0).Rows.Count - 1
                Dim TipoDoc As New TipoDoc
                TipoDoc.CodTipoDoc = Dr.Tables(0).Rows(i)("CodTipoDoc")
                ' Text columns use ToString, so a NULL becomes an empty string.
                TipoDoc.DscTipoDoc = Dr.Tables(0).Rows(i)("DscTipoDoc").ToString
                ' Despesa, Receita and NLancaCaixa are assigned without an IsDBNull check, so a
                ' NULL in any of them can end the mapping at that row.
                TipoDoc.Despesa = Dr.Tables(0).Rows(i)("Despesa")
                TipoDoc.Receita = Dr.Tables(0).Rows(i)("Receita")
                TipoDoc.NLancaCaixa = Dr.Tables(0).Rows(i)("NLancaCaixa")
                TipoDoc.NomeAbreviado = Dr.Tables(0).Rows(i)("NomeAbreviado").ToString
                TipoDoc.Descricao = Dr.Tables(0).Rows(i)("Descricao").ToString
                TipoDoc.CFOP = Dr.Tables(0).Rows(i)("CFOP").ToString
                Lista.Add(TipoDoc)
            Next
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return Lista
    End Function
    'Incluir 
    Public Function Incluir(TipoDoc As TipoDoc) As Boolean
        Dim Incluiu As Boolean = False
        Try
            StrSql = "Insert into tblTipoDoc (DscTipoDoc,Despesa,Receita,NomeAbreviado,Descricao,CFOP,NLancaCaixa) values("
            ' DscTipoDoc goes through ClUtil.AcertaString, while the other text fields only have
            ' their single quotes doubled. CodTipoDoc is not inserted.
            StrSql += "'" & ClUtil.AcertaString(TipoDoc.DscTipoDoc) & "',"
            ' Boolean fields are concatenated as the text True or False.
            StrSql += TipoDoc.Despesa & ","
            StrSql += TipoDoc.Receita & ","
            StrSql += "'" & Replace(TipoDoc.NomeAbreviado, "'", "''") & "',"
            StrSql += "'" & Replace(TipoDoc.Descricao, "'", "''") & "',"
            StrSql += "'" & Replace(TipoDoc.CFOP, "'", "''") & "',"
            StrSql += TipoDoc.NLancaCaixa & ")"

            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                Incluiu = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        '4.retorna incluiu
        Return Incluiu

    End Function
    'Alterar
    Public Function Alterar(TipoDoc As TipoDoc) As Boolean
        Dim Alterou As Boolean = False
        ' A CodTipoDoc of zero returns False without running SQL; any other value, negative ones
        ' included, is used as the key. Every column except the key is rewritten.
        If TipoDoc.CodTipoDoc <> 0 Then
            Try
                StrSql = "Update TblTipoDoc set "
                StrSql += "DscTipoDoc='" & ClUtil.AcertaString(TipoDoc.DscTipoDoc) & "',"
                StrSql += "Despesa=" & TipoDoc.Despesa & ","
                StrSql += "Receita=" & TipoDoc.Receita & ","
                StrSql += "NLancaCaixa=" & TipoDoc.NLancaCaixa & ","
                StrSql += "NomeAbreviado='" & Replace(TipoDoc.NomeAbreviado, "'", "''") & "',"
                StrSql += "Descricao='" & Replace(TipoDoc.Descricao, "'", "''") & "',"
                StrSql += "CFOP='" & Replace(TipoDoc.CFOP, "'", "''") & "'"
                StrSql += " Where CodTipoDoc=" & TipoDoc.CodTipoDoc

                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                    Alterou = True
                End If
            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If
        Return Alterou
    End Function
    'Excluir
    Public Function Excluir(Codigo As Long) As Boolean
        Dim Excluiu As Boolean = False
        ' A Codigo of zero returns False and deletes nothing; any other value deletes the row with
        ' that CodTipoDoc, and True means ExecutaSql returned more than zero.
        If Codigo <> 0 Then
            Try
                StrSql = "Delete from TblTipoDoc "
                StrSql += " Where CodTipoDoc=" & Codigo

                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                    Excluiu = True
                End If
            Catch ex As Exception
                Erro = ex.Message
            End Try
        End If
        Return Excluiu
    End Function
End Class
