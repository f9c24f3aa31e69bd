' Reads and writes records of the naturezaoperacao table. Each query opens its own base with
' Variaveis.IniciaBase inside a Using block, builds its SQL in the outer StrSql variable, loads a
' DataSet and passes it to CriaLista, which turns the rows into NaturezaOperacao objects. Read
' failures go to TratamentoErro and a message box, and the method returns Nothing instead of a
' list. Exclui and SalvaNatureza show nothing; they return False and leave the message in GlErro.
' LancaReceita is stored inverted: SalvaNatureza writes it that way and CriaLista negates it on
' read, so the two must change together.
Imports System.Data
Imports AcessoDados
Imports BeltaRex

Public Class NaturezaFenravan
    Implements INaturezaOperacao
    ''' <summary>
    ''' Backing value for NomeProjeto; it is changed only through the property setter.
    ''' </summary>
    Protected GlNomeProjeto As String
    Protected SistemaImplementado As String
    Public Property NomeProjeto As String Implements INaturezaOperacao.NomeProjeto
        Get
            Return GlNomeProjeto
        End Get
        Set(value As String)
            ' A blank value leaves the global name as it is, but the field is still copied from
            ' the global, so assigning a blank picks up the current project name.
            If Not String.IsNullOrWhiteSpace(value) Then
                UtilNFe.Gl_NomeProjeto = value
            End If
            GlNomeProjeto = UtilNFe.Gl_NomeProjeto
        End Set
    End Property
    Public Sub InciciaAcessoBase() Implements INaturezaOperacao.InciciaAcessoBase
        Try
            Variaveis.IniciaBase(Nothing, False)
        Catch ex As Exception
            Dim Controle = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Strings.Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "Fornecedor.InciciaAcessoBase" & vbCr
            If Linha.Length > 1 Then Controle.LinhaErro = CInt(Val(Linha(1)))
            Controle.ProcessaErro()
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when the result table has no such column or the value is DBNull, and otherwise
    ''' returns the trimmed text. This lets CriaLista fill the Cfop and NomeNfe fields even when the
    ''' query result lacks those columns.
    ''' </summary>
    Private Shared Function ColunaTexto(ds As DataSet, linha As DataRow, coluna As String) As String
        If Not ds.Tables(0).Columns.Contains(coluna) OrElse IsDBNull(linha(coluna)) Then
            Return ""
        End If
        Return linha(coluna).ToString().Trim()
    End Function

    ''' <summary>
    ''' Maps the rows of the first table, in order, into new objects. Any failure reports the error,
    ''' shows a message box and returns Nothing rather than a partial list, so every query method
    ''' that uses it can return Nothing.
    ''' </summary>
    Private Function CriaLista(Dr As DataSet) As List(Of NaturezaOperacao)
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            For Lp1 = 0 To Dr.Tables(0).Rows.Count - 1
                With Dr.Tables(0).Rows(Lp1)
                    Dim linhaNatureza As New NaturezaOperacao

                    ' A non-numeric, zero or negative code becomes 0, which is the value
                    ' SalvaNatureza treats as a new record to insert.
                    If IsNumeric(!Codigo) AndAlso CInt(!Codigo) > 0 Then
                        linhaNatureza.Codigo = !Codigo
                    Else
                        linhaNatureza.Codigo = 0
                    End If
                    ' Unlike the columns read through ColunaTexto, nome, Origem and CFOPPadrao
                    ' must exist in the result. A DBNull value in them becomes an empty string
                    ' through ToString.
                    linhaNatureza.Nome = !nome.ToString()
                    linhaNatureza.Origem = !Origem.ToString()
                    linhaNatureza.CFOPPadrao = !CFOPPadrao.ToString()
                    ' A DBNull flag defaults to False. The column holds the inverse, as SalvaNatureza writes it.
                    If Not IsDBNull(!LancaReceita) Then
                        ' For example, a stored -1 converts to True, so LancaReceita is False; a
                        ' stored 0 gives True.
                        linhaNatureza.LancaReceita = Not CBool(!LancaReceita)
                    Else
                        linhaNatureza.LancaReceita = False
                    End If
                    If Not IsDBNull(!UsarFornecedor) Then
                        ' The column value is assigned straight to the Boolean property and
                        ' depends on implicit conversion.
                        linhaNatureza.UsarFornecedor = !UsarFornecedor
                    Else
                        linhaNatureza.UsarFornecedor = False
                    End If

                    If Not IsDBNull(!NaoCalcularDifal) Then
                        linhaNatureza.NaoCalcularDifal = !NaoCalcularDifal
                    Else
                        linhaNatureza.NaoCalcularDifal = False
                    End If

                    ' The same row is passed again so that ColunaTexto can check that the column
                    ' exists before reading it.
                    linhaNatureza.CfopDentro = ColunaTexto(Dr, Dr.Tables(0).Rows(Lp1), "CfopDentro")
                    linhaNatureza.CfopFora = ColunaTexto(Dr, Dr.Tables(0).Rows(Lp1), "CfopFora")
                    linhaNatureza.CfopExterior = ColunaTexto(Dr, Dr.Tables(0).Rows(Lp1), "CfopExterior")
                    linhaNatureza.NomeNfe = ColunaTexto(Dr, Dr.Tables(0).Rows(Lp1), "NomeNfe")
                    Lista.Add(linhaNatureza)
                End With
            Next
        Catch ex As Exception
            Lista = Nothing
            Dim Controle = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Strings.Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "ListaNatureza.crialista" & vbCr
            If Linha.Length > 1 Then Controle.LinhaErro = CInt(Val(Linha(1)))
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Criando a lista de Natureza:" & Chr(13) & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Erro Criando Lista")
        End Try
        Return Lista
    End Function

    ''' <summary>
    ''' Builds the filter from whichever of code and name are given and joins them with AND. For
    ''' example, Codigo 5 and Nome "Venda" give "codigo=5 and nome='Venda'". With Codigo 0 and an
    ''' empty Nome there is no WHERE clause, and the first row of the whole table decides the
    ''' result.
    ''' </summary>
    Public Function NaoCalcularDifal(Codigo As Long, Optional Nome As String = "") As Boolean Implements INaturezaOperacao.NaoCalcularDifal
        Dim Calcula As Boolean = False
        Try
            Using Nfe = Variaveis.IniciaBase(Nothing, False)
                Dim Chave As String = ""
                If IsNumeric(Codigo) AndAlso Codigo > 0 Then
                    Chave = "codigo=" & Codigo
                End If
                If Nome.Length > 0 Then
                    If Chave.Length > 0 Then
                        Chave &= " and "
                    End If
                    ' Single quotes are doubled so the name stays inside the SQL literal; for
                    ' example, d'água becomes d''água.
                    Chave &= "nome='" & Nome.Replace("'", "''") & "'"
                End If
                StrSql = "Select NaoCalcularDifal from naturezaoperacao "
                If Chave.Length > 0 Then
                    StrSql &= " where " & Chave
                End If
                Using dr = Nfe.ObtemDataSet(StrSql, "")
                    If dr.Tables(0).Rows.Count > 0 Then
                        ' Only the first matching row is read. A DBNull here fails the Boolean
                        ' conversion, so the method goes to the error handler and returns False.
                        ' No row at all also gives False.
                        Calcula = dr.Tables(0).Rows(0)("NaoCalcularDifal")
                    End If
                End Using
            End Using
        Catch ex As Exception
            Dim Controle = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Strings.Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NaturezaFenravan.NaoCalcularDifal" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & Chr(13) & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Erro gerando Lista")
        End Try
        Return Calcula
    End Function
    ''' <summary>
    ''' Returns every record ordered by name. The empty list created above is always replaced,
    ''' either by CriaLista's result or by Nothing on error.
    ''' </summary>
    Public Function ListaTodasNatureza() As List(Of NaturezaOperacao) Implements INaturezaOperacao.ListaTodasNatureza
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            Using Sind = Variaveis.IniciaBase(Nothing, False)
                StrSql = "Select * from naturezaoperacao order by nome"
                Using dr = Sind.ObtemDataSet(StrSql, "")
                    Lista = CriaLista(dr)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Controle = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Strings.Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NaturezaFenravan.ListaTodasNatureza" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & Chr(13) & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Erro gerando Lista")
        Finally
        End Try
        Return Lista
    End Function
    ''' <summary>
    ''' Returns a list, which is empty when no record has that code.
    ''' </summary>
    Public Function PesquisaNatureza_Codigo(Codigo As Long) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Codigo
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            Using Sind = Variaveis.IniciaBase(Nothing, False)
                StrSql = "Select * from naturezaoperacao where codigo=" & Codigo
                Using dr = Sind.ObtemDataSet(StrSql, "")
                    Lista = CriaLista(dr)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Controle = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Strings.Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NaturezaFenravan.PesquisaNatureza_Codigo" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & Chr(13) & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Erro gerando Lista")
        Finally
        End Try
        Return Lista
    End Function
    Public Function PesquisaNatureza_Nome(Nome As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Nome
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            Using Sind = Variaveis.IniciaBase(Nothing, False)
                ' LIKE is used without added wildcards, so it matches only the exact text unless
                ' the caller puts % or _ in Nome.
                StrSql = "Select * from naturezaoperacao where nome like '" & Replace(Nome, "'", "''") & "'"
                Using dr = Sind.ObtemDataSet(StrSql, "")
                    Lista = CriaLista(dr)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Controle = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Strings.Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NaturezaFenravan.PesquisaNatureza_Nome" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & Chr(13) & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Erro gerando Lista")
        Finally
        End Try
        Return Lista
    End Function
    Public Function PesquisaNatureza_Origem(Origem As String) As List(Of NaturezaOperacao) Implements INaturezaOperacao.PesquisaNatureza_Origem
        Dim Lista As New List(Of NaturezaOperacao)
        Try
            Using Sind = Variaveis.IniciaBase(Nothing, False)
                ' An empty Origem drops the filter and returns all records ordered by name, the
                ' same as ListaTodasNatureza.
                If Origem.Length > 0 Then
                    StrSql = "Select * from naturezaoperacao where origem='" & Replace(Origem, "'", "''") & "' order by nome"
                Else
                    StrSql = "Select * from naturezaoperacao order by nome"
                End If
                Using dr = Sind.ObtemDataSet(StrSql, "")
                    Lista = CriaLista(dr)
                End Using
            End Using
        Catch ex As Exception
            Lista = Nothing
            Dim Controle = TratamentoErro.IniciaControleErro
            Dim Linha As String() = Strings.Split(ex.ToString.ToUpper, "LINE")
            Controle.DescricaoErro = ex.ToString & vbCr & vbCr
            Controle.Metodo = "NaturezaFenravan.PesquisaNatureza_Origem" & vbCr
            Controle.ProcessaErro()
            MsgBox("Ocorreu o seguinte erro Gerando a Natureza de operação:" & Chr(13) & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Erro gerando Lista")
        Finally
        End Try
        Return Lista
    End Function

    Public Function Exclui(Codigo As Long) As Boolean Implements INaturezaOperacao.Exclui
        Dim Excluiu As Boolean = False
        ' GlErro is cleared first so that a message from an earlier call is not left behind after
        ' a successful delete.
        GlErro = ""
        Try
            Using Nfe = Variaveis.IniciaBase(Nothing, False)
                StrSql = "Delete From naturezaoperacao where Codigo=" & Codigo
                If Nfe.ExecutaSql(StrSql, False, 0, False) Then
                    Excluiu = True
                Else
                    ' A failed ExecutaSql is turned into an exception carrying Nfe.ErroOcorrido,
                    ' so its text ends up in GlErro and the method returns False.
                    Throw New Exception(Nfe.ErroOcorrido)
                End If
            End Using
        Catch ex As Exception
            GlErro = ex.Message
        End Try
        Return Excluiu
    End Function

    ''' <summary>
    ''' A Codigo of 0 inserts a new record and any other value updates the record with that code.
    ''' Success is reported only through the return value, and the error text through GlErro.
    ''' </summary>
    Public Function SalvaNatureza(Natureza As NaturezaOperacao) As Boolean Implements INaturezaOperacao.SalvaNatureza
        Dim Salvo As Boolean = False
        GlErro = ""
        Try
            If IsDBNull(Natureza.NaoCalcularDifal) Then
                Natureza.NaoCalcularDifal = True
            End If
            If Natureza.Codigo = 0 Then
                StrSql = "insert into naturezaoperacao (Nome,CFOPPadrao,LancaReceita,UsarFornecedor,origem,NaoCalcularDifal,CfopDentro,CfopFora,CfopExterior,NomeNfe) values("
                StrSql &= "'" & Natureza.Nome.Replace("'", "''") & "',"
                StrSql &= "'" & Natureza.CFOPPadrao.Replace("'", "''") & "',"
                ' LancaReceita is written inverted (True becomes 0, False becomes -1), while
                ' UsarFornecedor and NaoCalcularDifal use -1 for True. CriaLista undoes the
                ' inversion on read.
                StrSql += IIf(Natureza.LancaReceita, 0, -1) & ","
                StrSql += IIf(Natureza.UsarFornecedor, -1, 0) & ","
                StrSql &= "'" & Natureza.Origem.Replace("'", "''") & "',"
                StrSql += IIf(Natureza.NaoCalcularDifal, -1, 0) & ","
                ' If(..., "") turns Nothing into an empty string before Replace, so missing Cfop
                ' and NomeNfe values are saved as ''. Nome, CFOPPadrao and Origem are used
                ' directly and must be set.
                StrSql &= "'" & If(Natureza.CfopDentro, "").Replace("'", "''") & "',"
                StrSql &= "'" & If(Natureza.CfopFora, "").Replace("'", "''") & "',"
                StrSql &= "'" & If(Natureza.CfopExterior, "").Replace("'", "''") & "',"
                StrSql &= "'" & If(Natureza.NomeNfe, "").Replace("'", "''") & "')"
            Else
                StrSql = "Update naturezaoperacao set "
                StrSql &= "Nome='" & Natureza.Nome.Replace("'", "''") & "',"
                StrSql += "LancaReceita=" & IIf(Natureza.LancaReceita, 0, -1) & ","
                StrSql += "UsarFornecedor=" & IIf(Natureza.UsarFornecedor, -1, 0) & ","
                StrSql &= "Origem='" & Natureza.Origem.Replace("'", "''") & "',"
                StrSql &= "CFOPPadrao='" & Natureza.CFOPPadrao.Replace("'", "''") & "',"
                ' This item has no trailing comma, so each of the following columns starts with
                ' its own comma.
                StrSql += "NaoCalcularDifal=" & IIf(Natureza.NaoCalcularDifal, -1, 0)
                StrSql &= ",CfopDentro='" & If(Natureza.CfopDentro, "").Replace("'", "''") & "'"
                StrSql &= ",CfopFora='" & If(Natureza.CfopFora, "").Replace("'", "''") & "'"
                StrSql &= ",CfopExterior='" & If(Natureza.CfopExterior, "").Replace("'", "''") & "'"
                StrSql &= ",NomeNfe='" & If(Natureza.NomeNfe, "").Replace("'", "''") & "'"
                StrSql &= " where codigo=" & Natureza.Codigo
            End If
            ' The base is opened only after the SQL is built, so an error while building it also
            ' ends up in GlErro without opening a connection.
            Using Nfe = Variaveis.IniciaBase(Nothing, False)
                If Nfe.ExecutaSql(StrSql, False, 0, False) Then
                    Salvo = True
                Else
                    Throw New Exception(Nfe.ErroOcorrido)
                End If
            End Using
        Catch ex As Exception
            GlErro = ex.Message
        End Try
        Return Salvo
    End Function

End Class
