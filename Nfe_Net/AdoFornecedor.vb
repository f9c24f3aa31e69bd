''' <summary>
''' Reads and writes supplier rows in tblFornecedor by building SQL text and passing it to ClAcesso,
''' calling ClUtil.IniciaBase before each access. Lista assembles a filtered, ordered SELECT and
''' hands the reader to CriaLista, which maps each row to a Fornecedor. Incluir, Alterar and Excluir
''' build INSERT, UPDATE and DELETE statements and return True only when ExecutaSql reports a count
''' above zero. Each public operation catches exceptions and stores the message in Erro, so callers
''' check the Boolean result or Erro rather than catching.
''' </summary>
Public Class AdoFornecedor
    ''' <summary>
    ''' Reader for the current Lista query, kept as a field so the Finally block can still reach it
    ''' to close it.
    ''' </summary>
    Private Dr As System.Data.IDataReader

    Public Enum Classificacao
        Codigo
        Nome
    End Enum
    ''' <summary>
    ''' Holds the message of the last caught exception; only the constructor resets it to an empty
    ''' string, so an earlier message stays after a later success.
    ''' </summary>
    Private _Erro As String
    Public Property Erro() As String
        Get
            Return _Erro
        End Get
        Set(ByVal value As String)
            _Erro = value
        End Set
    End Property

    Public Sub New()
        Erro = ""
    End Sub

    ''' <summary>
    ''' Each filter applies only when set: Codigo above zero, and Nome or Atividade non-empty as
    ''' prefix matches. For example Codigo=5, Nome="Ab", Decrescente=True gives Select * from
    ''' tblFornecedor Where CodFornecedor=5 and RazaoSocial LIKE'Ab%' order by RazaoSocial desc. On
    ''' failure it returns whatever list was built so far, normally empty, with Erro set.
    ''' </summary>
    Public Function Lista(Optional Codigo As Long = 0, Optional Nome As String = "", Optional Classificar As Classificacao = Classificacao.Nome, Optional Decrescente As Boolean = False, Optional Atividade As String = "") As List(Of Fornecedor)
        Dim Fornecedores As New List(Of Fornecedor)
        Try
            ' StrWhere is reset first so conditions from an earlier call are not carried over; the
            ' first condition adds Where, later ones join with and.
            StrWhere = ""
            StrSql = "Select * from tblFornecedor"
            If Codigo > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere += " and "
                End If
                StrWhere += "CodFornecedor=" & Codigo
            End If
            If Nome.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere += " and "
                End If
                StrWhere += "RazaoSocial LIKE'" & Aspas(Nome) & "%'"
            End If

            If Atividade.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere += " and "
                End If
                StrWhere += "Atividade LIKE'" & Aspas(Atividade) & "%'"
            End If
            Select Case Classificar
                Case Classificacao.Codigo
                    StrClassificacao = " order by CodFornecedor "
                Case Classificacao.Nome
                    StrClassificacao = " order by RazaoSocial "
            End Select
            ' Both order clauses end in a space, so appending desc yields order by RazaoSocial
            ' desc rather than a fused word.
            If Decrescente Then StrClassificacao = StrClassificacao & "desc"
            If StrWhere.Length > 0 Then StrSql = StrSql & StrWhere
            StrSql = StrSql & StrClassificacao
            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataRead(StrSql)
            Fornecedores = CriaLista(Dr)
            Dr.Close()
        Catch ex As Exception
            Me.Erro = ex.Message
        Finally
            ' Closing again here covers the failure path; any error from this second close,
            ' including when no reader was ever obtained, is swallowed so it cannot replace the
            ' message already in Erro.
            Try
                Dr.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Fornecedores
    End Function
    ''' <summary>
    ''' Reads forward until the reader is exhausted but does not close it, leaving that to Lista. If
    ''' a row fails, the rows already added are returned and Erro holds the message.
    ''' </summary>
    Private Function CriaLista(Dr As System.Data.IDataReader) As List(Of Fornecedor)
        Dim Lista As New List(Of Fornecedor)
        Try

            While Dr.Read
                Dim Lc As New Fornecedor
                ' The key is assigned without conversion, whereas every text column goes through
                ' ToString so a database null becomes an empty string.
                Lc.CodFornecedor = Dr.Item("CodFornecedor")
                Lc.RazaoSocial = Dr.Item("RazaoSocial").ToString
                Lc.Contato = Dr.Item("Contato").ToString
                Lc.CGC = Dr.Item("CGC").ToString
                Lc.InscEst = Dr.Item("InscEst").ToString
                Lc.Atividade = Dr.Item("Atividade").ToString
                Lc.Rua = Dr.Item("Rua").ToString
                Lc.Bairro = Dr.Item("Bairro").ToString
                Lc.Complemento = Dr.Item("Complemento").ToString
                Lc.Cidade = Dr.Item("Cidade").ToString
                Lc.UF = Dr.Item("UF").ToString
                Lc.CEP = Dr.Item("CEP").ToString
                Lc.Fone1 = Dr.Item("Fone1").ToString
                Lc.Fone2 = Dr.Item("Fone2").ToString
                Lc.Fax = Dr.Item("Fax").ToString
                Lc.Email = Dr.Item("Email").ToString
                Lc.Obs = Dr.Item("Obs").ToString
                Lista.Add(Lc)

            End While
        Catch ex As Exception
            Me.Erro = ex.Message
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Inserts every field except CodFornecedor, which is not in the column list. Returns True only
    ''' when ExecutaSql reports a count above zero; otherwise False, with Erro set if an exception
    ''' occurred.
    ''' </summary>
    Public Function Incluir(ByVal Lc As Fornecedor) As Boolean
        Incluir = False
        Try
            ' Only Obs is defaulted to empty here; any other field left as Nothing makes its
            ' Replace call throw, which is caught and returns False.
            If Lc.Obs Is Nothing Then Lc.Obs = ""

            StrSql = "Insert into tblFornecedor("
            StrSql &= "RazaoSocial,Contato,CGC,InscEst,Atividade,Rua,Bairro,Complemento,Cidade,UF,"
            StrSql &= "CEP,Fone1,Fone2,Fax,Email,Obs)values("
            ' Single quotes are doubled so a name such as D'Avila becomes D''Avila inside the
            ' quoted literal.
            StrSql &= "'" & Lc.RazaoSocial.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Contato.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.CGC.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.InscEst.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Atividade.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Rua.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Bairro.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Complemento.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Cidade.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.UF.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.CEP.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Fone1.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Fone2.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Fax.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Email.Replace("'", "''") & "',"
            StrSql &= "'" & Lc.Obs.ToString.Replace("'", "''") & "'"
            StrSql &= ")"
            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then Incluir = True
        Catch ex As Exception
            Me.Erro = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' A CodFornecedor of zero returns False at once, without touching the database or setting
    ''' Erro. Every column is rewritten from Lc, so fields left empty overwrite the stored values.
    ''' </summary>
    Public Function Alterar(ByVal Lc As Fornecedor) As Boolean
        Alterar = False
        If Lc.CodFornecedor <> 0 Then
            Try
                StrSql = "Update tblFornecedor set "
                StrSql &= "RazaoSocial='" & Aspas(Lc.RazaoSocial) & "',"
                StrSql &= "Contato='" & Aspas(Lc.Contato) & "',"
                StrSql &= "CGC='" & Aspas(Lc.CGC) & "',"
                StrSql &= "InscEst='" & Aspas(Lc.InscEst) & "',"
                StrSql &= "Atividade='" & Aspas(Lc.Atividade) & "',"
                StrSql &= "Rua='" & Aspas(Lc.Rua) & "',"
                StrSql &= "Bairro='" & Aspas(Lc.Bairro) & "',"
                StrSql &= "Complemento='" & Aspas(Lc.Complemento) & "',"
                StrSql &= "Cidade='" & Aspas(Lc.Cidade) & "',"
                StrSql &= "UF='" & Aspas(Lc.UF) & "',"
                StrSql &= "CEP='" & Aspas(Lc.CEP) & "',"
                StrSql &= "Fone1='" & Aspas(Lc.Fone1) & "',"
                StrSql &= "Fone2='" & Aspas(Lc.Fone2) & "',"
                StrSql &= "Fax='" & Aspas(Lc.Fax) & "',"
                StrSql &= "Email='" & Aspas(Lc.Email) & "',"
                StrSql &= "Obs='" & Aspas(Lc.Obs) & "'"


                ' The Where clause limits the update to one supplier code; a count of zero, as for
                ' a code absent from the table, leaves the result False.
                StrSql &= " Where CodFornecedor=" & Lc.CodFornecedor
                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then Alterar = True
            Catch ex As Exception
                Me.Erro = ex.Message
            End Try

        End If
    End Function

    ''' <summary>
    ''' Same guard as Alterar: a zero code returns False without running a query; otherwise True
    ''' only when ExecutaSql reports a count above zero.
    ''' </summary>
    Public Function Excluir(ByVal Codigo As Long) As Boolean
        Excluir = False
        If Codigo <> 0 Then
            Try
                StrSql = "Delete from tblFornecedor Where CodFornecedor=" & Codigo

                ClUtil.IniciaBase()
                If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then Excluir = True
            Catch ex As Exception
                Me.Erro = ex.Message
            End Try

        End If
    End Function

    ''' <summary>
    ''' Maps Nothing to an empty string and doubles single quotes so the value can sit inside a
    ''' quoted SQL literal; Lista and Alterar use it, while Incluir repeats the Replace inline.
    ''' </summary>
    Private Function Aspas(ByVal Valor As String) As String
        Return If(Valor, "").Replace("'", "''")
    End Function
End Class
