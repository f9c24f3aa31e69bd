''' <summary>
''' Reads, inserts, updates and deletes rows of tblfuncionario by building SQL text, and moves the
''' data to and from Funcionario objects. Lista builds a filtered and ordered SELECT, then passes
''' the reader to CriaLista, which maps each row to a Funcionario. Incluir, Alterar and Excluir each
''' build one statement and report success when ClAcesso.ExecutaSql returns a count above zero. Each
''' method resets StrSql before use, Lista also resets StrWhere and StrClassificacao, and
''' ClUtil.IniciaBase is called right before each ClAcesso call. Errors are not thrown: the message
''' goes to Erro and the method returns the list built so far or False.
''' </summary>
Public Class AdoFuncionario

    Enum Classificacao
        CodFuncionario
        NomeFunc
        ValorDaComicao
    End Enum

    ''' <summary>
    ''' Holds the reader from the latest Lista call at class level so the Finally block can reach it
    ''' and close it.
    ''' </summary>
    Private Dr As IDataReader
    ''' <summary>
    ''' Only the Catch blocks assign Erro and no method clears it, so after a successful call it may
    ''' still hold a message from an earlier failure.
    ''' </summary>
    Public Property Erro As String = ""

    ''' <summary>
    ''' Doubles each single quote so the value stays inside a quoted SQL string literal, e.g.
    ''' Sant'Ana becomes Sant''Ana.
    ''' </summary>
    Private Function TrataAspas(Valor As String) As String
        Return Replace(Valor, "'", "''")
    End Function

    ''' <summary>
    ''' The first filter adds Where and each later one adds and; a zero code or an empty Nome adds
    ''' no condition. Example: CodFuncionario 5, Nome Sant'Ana and Decrescente True give Select *
    ''' from tblfuncionario Where CodFuncionario=5 and NomeFunc LIKE'Sant''Ana%' order by NomeFunc
    ''' desc.
    ''' </summary>
    Public Function Lista(Optional CodFuncionario As Long = 0, Optional Nome As String = "", Optional Classificar As Classificacao = Classificacao.NomeFunc, Optional Decrescente As Boolean = False, Optional MostraBranco As Boolean = False) As List(Of Funcionario)
        Dim _lista As New List(Of Funcionario)

        Try
            StrWhere = ""
            StrSql = "Select * from tblfuncionario"

            If CodFuncionario > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere += " and "
                End If
                StrWhere += "CodFuncionario=" & CodFuncionario
            End If
            If Nome.Length > 0 Then
                If StrWhere.Length = 0 Then
                    StrWhere = " Where "
                Else
                    StrWhere += " and "
                End If
                ' The trailing % makes this a prefix match on the name.
                StrWhere += "NomeFunc LIKE'" & TrataAspas(Nome) & "%'"
            End If

            Select Case Classificar
                Case Classificacao.CodFuncionario
                    StrClassificacao = " order by CodFuncionario "
                Case Classificacao.NomeFunc
                    StrClassificacao = " order by NomeFunc "
                Case Classificacao.ValorDaComicao
                    StrClassificacao = " order by ValorDaComicao "
            End Select
            If Decrescente Then
                ' Every order-by text above ends in a space, so desc can be appended directly.
                StrClassificacao += "desc"
            End If

            If StrWhere.Length > 0 Then
                StrSql += StrWhere
            End If

            StrSql += StrClassificacao

            ClUtil.IniciaBase()
            Dr = ClAcesso.ObtemDataRead(StrSql)
            _lista = CriaLista(Dr, MostraBranco)
            Dr.Close()
        Catch ex As Exception
            Erro = ex.Message
        Finally
            ' The reader is closed once on success and again here; this nested Try discards any
            ' error from the second Close, including when no reader was assigned.
            Try
                Dr.Close()
            Catch ex As Exception

            End Try
        End Try
        Return _lista
    End Function


    ''' <summary>
    ''' When mostrabranco is True, a Funcionario with code 0 is added ahead of the rows. A
    ''' conversion error stops the loop, stores the message in Erro and returns the rows mapped so
    ''' far; for example, an empty Ativo makes CBool fail.
    ''' </summary>
    Private Function CriaLista(Dr As IDataReader, mostrabranco As Boolean) As List(Of Funcionario)
        Dim lista As New List(Of Funcionario)

        Try
            If mostrabranco Then
                Dim LcBranco As New Funcionario
                LcBranco.CodFuncionario = 0
                lista.Add(LcBranco)
            End If
            Do While Dr.Read
                Dim Lc As New Funcionario
                Lc.CodFuncionario = CLng(Dr.Item("CodFuncionario").ToString)
                Lc.NomeFunc = Dr.Item("NomeFunc").ToString
                ' A null or non-numeric commission becomes 0 instead of making CSng fail.
                If IsNumeric(Dr.Item("ValorDaComicao")) Then
                    Lc.ValorDaComicao = CSng(Dr.Item("ValorDaComicao").ToString)
                Else
                    Lc.ValorDaComicao = 0
                End If
                Lc.FiliacaoPai = Dr.Item("FiliacaoPai").ToString
                Lc.FiliacaoMae = Dr.Item("FiliacaoMae").ToString
                Lc.Naturalidade = Dr.Item("Naturalidade").ToString
                Lc.Rua = Dr.Item("Rua").ToString
                Lc.Bairro = Dr.Item("Bairro").ToString
                Lc.Complemento = Dr.Item("Complemento").ToString
                Lc.Cidade = Dr.Item("Cidade").ToString
                Lc.Estado = Dr.Item("Estado").ToString
                Lc.CEP = Dr.Item("CEP").ToString
                Lc.Fone1 = Dr.Item("Fone1").ToString
                Lc.Fone2 = Dr.Item("Fone2").ToString
                Lc.CPF = Dr.Item("CPF").ToString
                Lc.RG = Dr.Item("RG").ToString
                Lc.NumCT = Dr.Item("NumCT").ToString
                Lc.Funcao = Dr.Item("Funcao").ToString
                ' Dates come back as dd/MM/yy text, e.g. 25 December 1990 becomes 25/12/90; null
                ' or non-date values give Nothing.
                If IsDate(Dr.Item("DataNasci")) Then
                    Lc.DataNasci = Format(CDate(Dr.Item("DataNasci")), "dd/MM/yy")
                Else
                    Lc.DataNasci = Nothing
                End If
                If IsDate(Dr.Item("DataAdmissao")) Then
                    Lc.DataAdmissao = Format(CDate(Dr.Item("DataAdmissao")), "dd/MM/yy")
                Else
                    Lc.DataAdmissao = Nothing
                End If
                If IsDate(Dr.Item("DataDemissao")) Then
                    Lc.DataDemissao = Format(CDate(Dr.Item("DataDemissao")), "dd/MM/yy")
                Else
                    Lc.DataDemissao = Nothing
                End If
                Lc.Ativo = CBool(Dr.Item("Ativo").ToString)
                Lc.Obs = Dr.Item("Obs").ToString
                ' A null Salario or Inss becomes 0.
                Lc.Salario = CDbl(IIf(Not IsDBNull(Dr.Item("Salario")), Dr.Item("Salario"), 0))
                Lc.Inss = CDbl(IIf(Not IsDBNull(Dr.Item("Inss")), Dr.Item("Inss"), 0))
                lista.Add(Lc)
            Loop

        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return lista
    End Function


    ''' <summary>
    ''' CodFuncionario is not in the column list, so Lc's code is not written. Returns True only
    ''' when ExecutaSql reports at least one affected row.
    ''' </summary>
    Public Function Incluir(Lc As Funcionario) As Boolean
        Dim _rtn As Boolean = False
        Try
            StrSql = "Insert into tblfuncionario(NomeFunc,DataNasci,FiliacaoPai,FiliacaoMae,Naturalidade,Rua,Bairro,"
            StrSql &= "Complemento,Cidade,Estado,CEP,Fone1,Fone2,CPF,RG,NumCT,Funcao,DataAdmissao,"
            StrSql &= "DataDemissao,ValorDaComicao,Ativo,Obs,Salario,Inss)values("
            StrSql &= "'" & TrataAspas(Lc.NomeFunc) & "',"
            ' CDate parses the text under the current culture and the date is written month first;
            ' the \/ escapes keep a literal slash whatever the culture's separator. Under a
            ' day-first culture 25/12/90 becomes #12/25/90#. DataNasci is wrapped in #, while the
            ' admission and dismissal dates below are wrapped in quotes.
            If IsDate(Lc.DataNasci) Then
                StrSql &= "#" & Format(CDate(Lc.DataNasci), "MM\/dd\/yy") & "#,"
            Else
                StrSql &= "Null,"
            End If
            StrSql &= "'" & TrataAspas(Lc.FiliacaoPai) & "',"
            StrSql &= "'" & TrataAspas(Lc.FiliacaoMae) & "',"
            StrSql &= "'" & TrataAspas(Lc.Naturalidade) & "',"
            StrSql &= "'" & TrataAspas(Lc.Rua) & "',"
            StrSql &= "'" & TrataAspas(Lc.Bairro) & "',"
            StrSql &= "'" & TrataAspas(Lc.Complemento) & "',"
            StrSql &= "'" & TrataAspas(Lc.Cidade) & "',"
            StrSql &= "'" & TrataAspas(Lc.Estado) & "',"
            StrSql &= "'" & TrataAspas(Lc.CEP) & "',"
            StrSql &= "'" & TrataAspas(Lc.Fone1) & "',"
            StrSql &= "'" & TrataAspas(Lc.Fone2) & "',"
            StrSql &= "'" & TrataAspas(Lc.CPF) & "',"
            StrSql &= "'" & TrataAspas(Lc.RG) & "',"
            StrSql &= "'" & TrataAspas(Lc.NumCT) & "',"
            StrSql &= "'" & TrataAspas(Lc.Funcao) & "',"
            If IsDate(Lc.DataAdmissao) Then
                StrSql &= "'" & Format(CDate(Lc.DataAdmissao), "MM\/dd\/yy") & "',"
            Else
                StrSql &= "Null,"
            End If
            If IsDate(Lc.DataDemissao) Then
                StrSql &= "'" & Format(CDate(Lc.DataDemissao), "MM\/dd\/yy") & "',"
            Else
                StrSql &= "Null,"
            End If
            ' ToString follows the current culture, so a comma decimal separator is swapped for a
            ' point: 1234,5 becomes 1234.5.
            StrSql &= Lc.ValorDaComicao.ToString.Replace(",", ".") & ","
            ' Concatenating a Boolean writes the text True or False.
            StrSql &= Lc.Ativo & ","
            StrSql &= "'" & TrataAspas(Lc.Obs) & "',"
            StrSql &= Lc.Salario.ToString.Replace(",", ".") & ","
            StrSql &= Lc.Inss.ToString.Replace(",", ".")
            StrSql &= ")"
            ClUtil.IniciaBase()
            If ClAcesso.ExecutaSql(StrSql, False, 0) > 0 Then
                _rtn = True
            End If
        Catch ex As Exception
            Erro = ex.Message
        End Try
        Return _rtn
    End Function


    ''' <summary>
    ''' Lc.CodFuncionario is read as a Boolean, so a code of 0 skips the update and returns False.
    ''' Any other value updates the row with that code, with each field formatted as in Incluir.
    ''' </summary>
    Public Function Alterar(Lc As Funcionario) As Boolean
        Dim _rtn As Boolean = False
        If Lc.CodFuncionario Then
            Try
                StrSql = "Update tblfuncionario set "
                StrSql &= "NomeFunc='" & TrataAspas(Lc.NomeFunc) & "',"
                If IsDate(Lc.DataNasci) Then
                    StrSql &= "DataNasci=#" & Format(CDate(Lc.DataNasci), "MM\/dd\/yy") & "#,"
                Else
                    StrSql &= "DataNasci=Null,"
                End If
                StrSql &= "FiliacaoPai='" & TrataAspas(Lc.FiliacaoPai) & "',"
                StrSql &= "FiliacaoMae='" & TrataAspas(Lc.FiliacaoMae) & "',"
                StrSql &= "Naturalidade='" & TrataAspas(Lc.Naturalidade) & "',"
                StrSql &= "Rua='" & TrataAspas(Lc.Rua) & "',"
                StrSql &= "Bairro='" & TrataAspas(Lc.Bairro) & "',"
                StrSql &= "Complemento='" & TrataAspas(Lc.Complemento) & "',"
                StrSql &= "Cidade='" & TrataAspas(Lc.Cidade) & "',"
                StrSql &= "Estado='" & TrataAspas(Lc.Estado) & "',"
                StrSql &= "CEP='" & TrataAspas(Lc.CEP) & "',"
                StrSql &= "Fone1='" & TrataAspas(Lc.Fone1) & "',"
                StrSql &= "Fone2='" & TrataAspas(Lc.Fone2) & "',"
                StrSql &= "CPF='" & TrataAspas(Lc.CPF) & "',"
                StrSql &= "RG='" & TrataAspas(Lc.RG) & "',"
                StrSql &= "NumCT='" & TrataAspas(Lc.NumCT) & "',"
                StrSql &= "Funcao='" & TrataAspas(Lc.Funcao) & "',"
                If IsDate(Lc.DataAdmissao) Then
                    StrSql &= "DataAdmissao='" & Format(CDate(Lc.DataAdmissao), "MM\/dd\/yy") & "',"
                Else
                    StrSql &= "DataAdmissao=Null,"
                End If
                If IsDate(Lc.DataDemissao) Then
                    StrSql &= "DataDemissao='" & Format(CDate(Lc.DataDemissao), "MM\/dd\/yy") & "',"
                Else
                    StrSql &= "DataDemissao=Null,"
                End If
                StrSql &= "ValorDaComicao=" & Lc.ValorDaComicao.ToString.Replace(",", ".") & ","
                StrSql &= "Ativo=" & Lc.Ativo & ","
                StrSql &= "Obs='" & TrataAspas(Lc.Obs) & "',"
                StrSql &= "Salario=" & Lc.Salario.ToString.Replace(",", ".") & ","
                StrSql &= "Inss=" & Lc.Inss.ToString.Replace(",", ".")

                StrSql &= " Where CodFuncionario=" & Lc.CodFuncionario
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


    ''' <summary>
    ''' As in Alterar, a zero Codigo converts to False and nothing is deleted.
    ''' </summary>
    Public Function Excluir(Codigo As Long) As Boolean
        Dim _rtn As Boolean = False
        If Codigo Then
            Try
                StrSql = "Delete from tblfuncionario Where CodFuncionario=" & Codigo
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
